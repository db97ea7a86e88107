''' <summary>
''' Checks a password change and sends it through MyClient, so callers must set Pwd and Client
''' before the button is used. The checks run in order: the old password must equal Pwd, the new and
''' repeated ones must be non-empty, and they must match; the first failure shows a message and
''' focuses that box. On success one line goes out: the resource command, the first tab field of
''' xyt_sf, the old and the new password, separated by tabs. ResetOk confirms and closes the form,
''' and ResetErr only reports.
''' </summary>
Public Class 修改密码

    Public Pwd As String

    Public Client As MyClient

    Private Sub 确定Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 确定Button.Click
        If 原密码TextBox.Text <> Pwd Then
            MessageBox.Show("原密码不正确", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            原密码TextBox.Focus()
            原密码TextBox.SelectAll()
        ElseIf 新密码TextBox.Text.Length = 0 Then
            MessageBox.Show(My.Resources.PwdNull, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            新密码TextBox.Focus()
        ElseIf 重复密码TextBox.Text.Length = 0 Then
            MessageBox.Show(My.Resources.RePwdNull, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            重复密码TextBox.Focus()
        ElseIf 新密码TextBox.Text <> 重复密码TextBox.Text Then
            MessageBox.Show(My.Resources.PwdNotSame, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            新密码TextBox.Focus()
            新密码TextBox.SelectAll()
        Else
            Client.SetMessage(My.Resources.ck_CmdResetPwd & Split(xyt_sf, vbTab)(0) & vbTab & Pwd & vbTab & 新密码TextBox.Text)
        End If
    End Sub

    Public Sub ResetOk()
        MessageBox.Show("密码已修改", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Me.Close()
    End Sub

    Public Sub ResetErr()
        MessageBox.Show("密码未修改", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
End Class
