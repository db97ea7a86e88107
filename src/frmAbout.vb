''' <summary>
''' An about box that shows the application's title and version, separated by a space, and closes on
''' its button.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Label1.Text = My.Application.Info.Title & " " & My.Application.Info.Version.ToString
    End Sub

    Private Sub 确定Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 确定Button.Click
        Me.Close()
    End Sub
End Class
