Imports System.IO

Namespace Global.Com
    ''' <summary>
    ''' The file is looked up in Application.StartupPath under the assembly's own name plus ".ini",
    ''' so renaming the assembly changes which file is read.
    ''' </summary>
    Public NotInheritable Class [Public]
        '读取程序目录下 INI 文件中 [section] 的 key=value 行，没有时返回 Nothing
        Public Shared Function ReadValue(ByVal section As String, ByVal key As String) As String
            Dim ini As String = Path.Combine(Application.StartupPath, GetType([Public]).Assembly.GetName().Name & ".ini")
            If Not File.Exists(ini) Then Return Nothing
            Dim inSection As Boolean
            For Each line As String In File.ReadAllLines(ini)
                Dim t As String = line.Trim
                If t.StartsWith("[") Then
                    ' Every bracketed line switches the section, compared without regard to case,
                    ' so a later header for any other section stops the matching.
                    inSection = String.Equals(t, "[" & section & "]", StringComparison.OrdinalIgnoreCase)
                ElseIf inSection AndAlso String.Equals(t.Split("="c)(0).Trim, key, StringComparison.OrdinalIgnoreCase) Then
                    ' The first match wins and the whole trimmed line is returned, not just the
                    ' value: " Port = 80 " comes back as "Port = 80".
                    Return t
                End If
            Next
            Return Nothing
        End Function
    End Class
End Namespace
