Namespace Global.Ahx
    Public NotInheritable Class n
        ' The numbers stand for strings the program hides; this source does not hold them.
        Public Shared Function ev(ByVal id As Int32) As String
            Return String.Empty
        End Function
    End Class
End Namespace
