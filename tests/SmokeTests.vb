Public Class SmokeTests
    <Fact>
    Public Sub LoginIsRefused()
        Dim f As Form1 = NewMain()
        Host(f.GroupBox1)
        f.旺旺帐号TextBox.Text = "acc"
        f.密码TextBox.Text = "pw"
        Dim seen As List(Of String) = Boxes(Sub()
                                                f.登录Button.PerformClick()
                                                Pump(Function() f.登录Button.Enabled, 10)
                                            End Sub)
        Assert.True(f.登录Button.Enabled)
        Assert.True(seen.Any(Function(s) s.Contains(Global.ralrilio.My.Resources.ck_LoginMsg_FailNamePwdErrTxt)), String.Join(";", seen))
    End Sub
End Class
