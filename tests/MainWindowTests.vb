Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports R = ralrilio.My.Resources.Resources
Imports S = ralrilio.My.MySettingsProperty

' The main window (Form1) behind its licence gate; the start test runs the program itself.
Public Class MainWindowTests
    Implements IDisposable

    Private ReadOnly f As Form1 = NewMain()
    Private ReadOnly autoLogin As String = S.Settings.AutoLogin
    Private ReadOnly ini As String = Path.Combine(Application.StartupPath, "ralrilio.ini")
    Private srv As TcpListener, peer As TcpClient, sw As StreamWriter, sr As StreamReader, auto As Windows.Forms.Timer, stub As Process

    ''' <summary>
    ''' xyt_login and xyt_sf are globals shared by every Form1, so each test starts from logged-out,
    ''' empty values whatever an earlier test left behind.
    ''' </summary>
    Public Sub New()
        xyt_login = False
        xyt_sf = String.Empty
    End Sub

    ''' <summary>
    ''' Teardown runs in order: it stops the relogin timer and the stub process so nothing
    ''' reconnects, closes the test server and its peer, disconnects the client, closes every open
    ''' form (dialogs a test opened included), then restores the globals, deletes the ini file and
    ''' puts back AutoLogin.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If auto IsNot Nothing Then auto.Stop()
        If stub IsNot Nothing AndAlso Not stub.HasExited Then stub.Kill()
        ' In a single-line If, both statements after Then belong to it, so peer is closed only
        ' when Serve created a server.
        If srv IsNot Nothing Then srv.Stop() : peer.Close()
        f.Client.DisConnect()
        ' ToArray copies the list first, because closing a form removes it from
        ' Application.OpenForms while the loop walks it.
        For Each fm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            fm.Close()
        Next
        f.Dispose()
        File.Delete(ini)
        xyt_login = False
        xyt_sf = String.Empty
        ' Puts back the value the field captured when the test was built, since RememberPassword
        ' and the login-ok test both overwrite the saved setting.
        S.Settings.AutoLogin = autoLogin
    End Sub

    ' A login server of the test's own: Form1's client is connected to it.
    Private Sub Serve()
        ' Port 0 lets the system choose a free loopback port. The chosen port is read back from
        ' LocalEndpoint and handed to a new MyClient, which replaces Form1's own client for the
        ' rest of the test.
        srv = New TcpListener(IPAddress.Loopback, 0)
        srv.Start()
        f.Client = New MyClient("localhost", CType(srv.LocalEndpoint, IPEndPoint).Port, String.Empty, f)
        ' Connet must succeed before Accept, because Accept waits for the pending connection this
        ' call creates.
        Assert.True(f.Client.Connet())
        Accept()
    End Sub

    Private Sub Accept()
        ' The wait uses Pump rather than a blocking accept, so the UI thread keeps handling
        ' messages. The login-ok test calls Accept again to take the client's reconnection.
        Pump(Function() srv.Pending())
        peer = srv.AcceptTcpClient()
        ' A five-second read timeout stops a ReadLine on sr from hanging the test when the client
        ' sends nothing.
        peer.ReceiveTimeout = 5000
        ' AutoFlush and LF line endings make each WriteLine reach the client at once as exactly
        ' one line.
        sw = New StreamWriter(peer.GetStream()) With {.AutoFlush = True, .NewLine = vbLf}
        sr = New StreamReader(peer.GetStream())
    End Sub

    ' Runs act and pumps until the client has received n lines; returns the boxes shown.
    Private Function Answered(ByVal act As Action, Optional ByVal n As Integer = 1, Optional ByVal answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim got As Integer
        ' The handler counts ReceivMessage events, and Pump polls got >= n. With n = 2, for
        ' example, act must cause two received messages before the box list is returned.
        Dim h As MyClient.ReceivMessageEventHandler = Sub(m) got += 1
        AddHandler f.Client.ReceivMessage, h
        Try
            Return Boxes(Sub()
                             act()
                             Pump(Function() got >= n)
                         End Sub, answer)
        Finally
            ' The handler is removed in Finally so that a later Answered call on the same client
            ' does not keep counting.
            RemoveHandler f.Client.ReceivMessage, h
        End Try
    End Function

    Private Function Line(ByVal text As String, Optional ByVal answer As DialogResult = DialogResult.OK) As List(Of String)
        ' Writes one line from the server side, then waits until the client has raised one
        ' ReceivMessage.
        Return Answered(Sub() sw.WriteLine(text), 1, answer)
    End Function

    ' A refusal token from the server: its message, then the login button enabled again.
    Private Function Fail(ByVal token As String, Optional ByVal answer As DialogResult = DialogResult.OK) As List(Of String)
        ' The button is disabled first so that the wait on Enabled only ends after handling the
        ' token turns it back on, not immediately.
        f.登录Button.Enabled = False
        Dim seen As List(Of String) = Boxes(Sub()
                                                sw.WriteLine(token)
                                                Pump(Function() f.登录Button.Enabled)
                                            End Sub, answer)
        ' Checked again after Pump, so the test fails here if the token never re-enabled the
        ' button.
        Assert.True(f.登录Button.Enabled)
        Return seen
    End Function

    Private Function Run(ByVal exe As String, ByVal args As String) As Process
        ' .NET requires UseShellExecute to be False when output is redirected. The working
        ' directory is the test folder, so relative names such as ralrilio.exe and StubServer.exe
        ' resolve there.
        Dim p As New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        ' MONO_IOMAP=all makes Mono in the started process ignore case and accept backslash
        ' separators in paths.
        p.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(p)
    End Function

    ' The stand-ins of stubs/ on the program's own ports (LoginHost:5001, 5002), as a process of their own.
    Private Sub DefaultStub()
        stub = Run("mono", "StubServer.exe ralrilio.exe 5001 5002")
        ' Reading the first output line blocks until the stub reports it is ready, so nothing
        ' talks to its ports earlier.
        Assert.StartsWith("StubServer ready", stub.StandardOutput.ReadLine())
    End Sub

    ' What Process.Start of a web address does here: False when no opener (xdg-open) is found.
    Private Shared Function CanOpen() As Boolean
        Try
            ' HelpGuideWebsite uses the result to expect either no noIe6 boxes or one for each of
            ' its three buttons.
            Process.Start(R.LoginUrl)
            Return True
        Catch ex As ComponentModel.Win32Exception
            Return False
        End Try
    End Function

    Private Shared Function Text(ByVal p As String) As String
        Try
            ' FileNotFoundException is an IOException too, so a poll such as Text(exe).Length > 0
            ' keeps waiting while the file is missing or locked by its writer.
            Return File.ReadAllText(p)
        Catch ex As IOException
            Return String.Empty
        End Try
    End Function

    Private Shared Sub Mark(ByVal l As Label, ByVal marked As Boolean)
        ' A marked label shows R.CorrectFmt with an image; an unmarked one shows "*" with no
        ' image.
        Assert.Equal(If(marked, R.CorrectFmt, "*"), l.Text)
        Assert.Equal(marked, l.Image IsNot Nothing)
    End Sub

    ' Start
    <Fact>
    Public Sub StartEndsAtTheRefusedKey()
        DefaultStub()
        Dim app As Process = Run("mono", "ralrilio.exe")
        Try
            Dim shown As Boolean
            ' Polls up to 80 times with a half-second sleep, about 40 seconds in all, listing
            ' every window name through xdotool until one contains R.CFTitle.
            For i As Integer = 1 To 80
                Dim x As Process = Run("xdotool", "search --name . getwindowname %@")
                shown = x.StandardOutput.ReadToEnd().Contains(R.CFTitle)
                If shown Then Exit For
                Thread.Sleep(500)
            Next
            Assert.True(shown, "no " & R.CFTitle & " box")
            ' The box is up and the program is still waiting on it. Return answers the box, after
            ' which the program must end within five seconds.
            Assert.False(app.HasExited)
            Run("xdotool", "key Return").WaitForExit()
            Assert.True(app.WaitForExit(5000))
        Finally
            ' Kills a program that outlived the test so it does not keep its window open or hold
            ' the stub's ports.
            If Not app.HasExited Then app.Kill()
        End Try
    End Sub

    ' Log in
    <Fact>
    Public Sub LoginIsRefused()
        Host(f.GroupBox1)
        f.旺旺帐号TextBox.Text = "acc"
        f.密码TextBox.Text = "pw"
        ' Enter is raised directly through the password box's OnKeyDown.
        Dim seen As List(Of String) = Answered(Sub() Raise(f.密码TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter)))
        ' Each box is recorded as its caption, a bar and its text, so a refusal pairs R.cu_msg
        ' with the name/password error text.
        Assert.Equal({R.cu_msg & "|" & R.ck_LoginMsg_FailNamePwdErrTxt}, seen)
        Assert.True(f.登录Button.Enabled)
    End Sub

    <Fact>
    Public Sub LoginChecks()
        Host(f.GroupBox1)
        Serve()
        ' With no password typed, the click stops at the 登录 box holding R.PwdNull.
        Assert.Equal({"登录|" & R.PwdNull}, Boxes(AddressOf f.登录Button.PerformClick))
        f.密码TextBox.Text = "pw"
        ' With the login flag set, the click is refused with R.AlreadyLogined before anything is
        ' sent: after 200 ms the server side still has no bytes available.
        xyt_login = True
        Assert.Equal({"|" & R.AlreadyLogined}, Boxes(AddressOf f.登录Button.PerformClick))
        Thread.Sleep(200)
        Assert.Equal(0, peer.Available)
        ' A client pointed at a free port with nothing listening makes the same click fail with
        ' R.NoHost.
        f.Client = New MyClient("localhost", FreePort(), String.Empty, f)
        Assert.Equal({"登录|" & R.NoHost}, Boxes(AddressOf f.登录Button.PerformClick))
    End Sub

    ' Register
    <Fact>
    Public Sub RegisterIsRefused()
        Host(f.GroupBox1)
        f.注册Button.PerformClick()
        ' 注册Button switches the group into register mode: it shows the repeat-password box and
        ' 立即注册 and hides 登录.
        Assert.True(f.重复密码TextBox.Visible AndAlso f.立即注册Button.Visible AndAlso Not f.登录Button.Visible)
        f.旺旺帐号TextBox.Text = "acc"
        f.密码TextBox.Text = "pw"
        f.重复密码TextBox.Text = "pw"
        Dim seen As List(Of String) = Answered(AddressOf f.立即注册Button.PerformClick)
        Assert.Equal({R.cu_msgReg & "|" & R.ck_LoginMsg_FailNoRegTxt}, seen)
        Assert.True(f.立即注册Button.Enabled)
    End Sub

    <Fact>
    Public Sub RegisterChecksPasswords()
        Host(f.GroupBox1)
        f.注册Button.PerformClick()
        ' Single means each click must show exactly one box. Each step fills one more field, so
        ' the checks are reached in order: empty password, empty repeat, then "a" against "b".
        Dim reg As Func(Of String) = Function() Boxes(AddressOf f.立即注册Button.PerformClick).Single()
        Assert.Equal(R.cu_reg & "|" & R.PwdNull, reg())
        f.密码TextBox.Text = "a"
        Assert.Equal(R.cu_reg & "|" & R.RePwdNull, reg())
        f.重复密码TextBox.Text = "b"
        Assert.Equal(R.cu_reg & "|" & R.PwdNotSame, reg())
        Assert.True(f.立即注册Button.Enabled)
    End Sub

    ' Register form marks
    <Fact>
    Public Sub RegisterMarks()
        Host(f.GroupBox1)
        f.注册Button.PerformClick()
        Mark(f.Label6, False)
        f.旺旺帐号TextBox.Text = "acc"
        ' Typing an account marks the account label.
        Mark(f.Label6, True)
        f.重复密码TextBox.Text = "x"
        ' The repeat label is marked as soon as its box has text, while the password label stays
        ' unmarked until its own box has text.
        Mark(f.Label8, True)
        Mark(f.Label7, False)
        f.密码TextBox.Text = "y"
        Mark(f.Label7, True)
        Mark(f.Label8, True)
        f.重复密码TextBox.Text = String.Empty
        ' Emptying the repeat box unmarks its label again.
        Mark(f.Label8, False)
        f.暂不注册Button.PerformClick()
        ' 暂不注册 returns to login mode and hides the register-only controls.
        Assert.True(f.登录Button.Visible AndAlso Not f.重复密码TextBox.Visible AndAlso Not f.Label6.Visible)
    End Sub

    ' Verify account for a forgotten password
    <Fact>
    Public Sub VerifyAccount()
        Host(f.GroupBox1)
        ' The ini holds acc under the ForgetPwd section and key. acc therefore verifies, while bob
        ' gets the not-found box whose text wraps the typed name between two resource halves.
        File.WriteAllText(ini, "[" & R.ForgetPwd_Section & "]" & vbLf & R.ForgetPwd_Key & " = acc")
        f.旺旺帐号TextBox.Text = "acc"
        ' 验证帐号Button is never made visible (first commit), so its click is raised as the mouse would
        Dim verify As Func(Of List(Of String)) = Function() Boxes(Sub() Raise(f.验证帐号Button, "OnClick", EventArgs.Empty))
        Assert.Equal({R.forgetPwd_Confim_Ok_Caption & "|" & R.forgetPwd_Ok}, verify())
        f.旺旺帐号TextBox.Text = "bob"
        Assert.Equal({R.forgetPwd_Confim_NoExistFindStr_Caption & "|" & R.forgetPwd_ConfimErroTxtwFd & "bob" & R.forgetPwd_ConfimErroTxtwFk}, verify())
    End Sub

    <Fact>
    Public Sub IniReader()
        File.Delete(ini)
        ' With the file deleted, ReadValue returns Nothing.
        Assert.Null(Com.[Public].ReadValue("Account", "Name"))
        ' Section and key are found despite different case and surrounding spaces, and the result
        ' is the whole trimmed line "name = acc", not only its value. Name under [Other] does not
        ' count for Account.
        File.WriteAllText(ini, "[Other]" & vbLf & "Name=x" & vbLf & " [account] " & vbLf & " name = acc ")
        Assert.Equal("name = acc", Com.[Public].ReadValue("Account", "Name"))
        Assert.Null(Com.[Public].ReadValue("Account", "Key"))
        Assert.Null(Com.[Public].ReadValue("None", "Name"))
    End Sub

    ' Remember password
    <Fact>
    Public Sub RememberPassword()
        Host(f.GroupBox1)
        S.Settings.AutoLogin = "acc" & vbTab & "pw"
        ' The box is checked first so that setting it to False is a real uncheck, which clears the
        ' saved AutoLogin.
        f.记住密码CheckBox.Checked = True
        f.记住密码CheckBox.Checked = False
        Assert.Equal(String.Empty, S.Settings.AutoLogin)
    End Sub

    ' Retry count
    <Fact>
    Public Sub RetryCount()
        ' The saved retry count is captured here and, in Finally, restored and saved, because the
        ' handler writes the user's settings.
        Dim redo As Byte = S.Settings.ReDoCnt
        ' A maximum of Byte.MaxValue keeps any value the control allows inside ReDoCnt's Byte
        ' type.
        Dim nud As New NumericUpDown With {.Maximum = Byte.MaxValue}
        f.采集失败重试次数ToolStripMenuItem.DropDownItems.Add(New ToolStripControlHost(nud))
        ' The test builds its own NumericUpDown in the menu and binds Form1's handler to it by
        ' name through reflection.
        AddHandler nud.ValueChanged, CType([Delegate].CreateDelegate(GetType(EventHandler), f, "NumericUpDown_ValueChanged"), EventHandler)
        Try
            nud.Value = 7
            Assert.Equal(CByte(7), S.Settings.ReDoCnt)
        Finally
            S.Settings.ReDoCnt = redo
            S.Settings.Save()
        End Try
    End Sub

    ' Help, guide, website
    <Fact>
    Public Sub HelpGuideWebsite()
        f.ToolStripButton4.Visible = True
        Dim seen As List(Of String) = Boxes(Sub()
                                                f.ToolStripButton2.PerformClick()
                                                f.ToolStripButton3.PerformClick()
                                                f.ToolStripButton4.PerformClick()
                                            End Sub)
        ' Each of the three buttons opens an address. Where no opener exists, each shows R.noIe6
        ' with an empty caption, giving three boxes or none.
        Assert.Equal(Enumerable.Repeat("|" & R.noIe6, If(CanOpen(), 0, 3)), seen)
    End Sub

    ' About
    <Fact>
    Public Sub AboutShowsOnce()
        f.登录状态ToolStripStatusLabel.PerformClick()
        ' Clicking the status label while not logged in opens no About form.
        Assert.Empty(Application.OpenForms.OfType(Of frmAbout))
        f.ToolStripSplitButton1.Visible = True
        f.ToolStripSplitButton1.PerformButtonClick()
        f.ToolStripSplitButton1.PerformButtonClick()
        ' Two clicks still leave exactly one frmAbout, and it is visible. Its OK button then
        ' closes it.
        Dim a As frmAbout = Application.OpenForms.OfType(Of frmAbout).Single()
        Assert.True(a.Visible)
        a.确定Button.PerformClick()
        Assert.Empty(Application.OpenForms.OfType(Of frmAbout))
    End Sub

    ' Change password
    <Fact>
    Public Sub ChangePasswordIsRefused()
        xyt_sf = "acc" & vbTab & "pw"
        ' xyt_sf holds the account, a tab and the password of the session.
        Assert.True(f.Client.Connet()) ' logged in: connected
        f.修改密码RToolStripMenuItem.PerformClick()
        Dim s As 修改密码 = Application.OpenForms.OfType(Of 修改密码).Single()
        ' The dialog uses Form1's client rather than a connection of its own.
        Assert.Same(f.Client, s.Client)
        s.原密码TextBox.Text = "pw"
        s.新密码TextBox.Text = "n"
        s.重复密码TextBox.Text = "n"
        Assert.Equal({R.cu_msg & "|" & R.ck_LoginMsg_FailNamePwdErrTxt}, Answered(AddressOf s.确定Button.PerformClick))
    End Sub

    <Fact>
    Public Sub ChangePasswordChecks()
        xyt_sf = "acc" & vbTab & "pw"
        f.修改密码RToolStripMenuItem.PerformClick()
        Dim s As 修改密码 = Application.OpenForms.OfType(Of 修改密码).Single()
        Dim ok As Func(Of String) = Function() Boxes(AddressOf s.确定Button.PerformClick).Single()
        ' The old password is compared with the password part of xyt_sf. Empty gets 原密码不正确, pw
        ' passes on to the new-password checks in order.
        Assert.Equal(s.Text & "|原密码不正确", ok())
        s.原密码TextBox.Text = "pw"
        Assert.Equal(s.Text & "|" & R.PwdNull, ok())
        s.新密码TextBox.Text = "n"
        Assert.Equal(s.Text & "|" & R.RePwdNull, ok())
        s.重复密码TextBox.Text = "m"
        Assert.Equal(s.Text & "|" & R.PwdNotSame, ok())
    End Sub

    ' Reconnect / update
    <Fact>
    Public Sub UpdateWithoutLoginExe()
        ' Opening LoginUrl afterwards throws where Mono finds no way to open an address (as here).
        Assert.Equal({"|" & R.NoCapLib}, Boxes(Sub()
                                                   ' The catch sits inside Boxes' action, so the
                                                   ' NoCapLib box is still returned when opening the
                                                   ' address throws.
                                                   Try
                                                       f.检查更新CToolStripMenuItem.PerformClick()
                                                   Catch ex As ComponentModel.Win32Exception
                                                   End Try
                                               End Sub))
    End Sub

    ' Rolling messages
    <Fact>
    Public Sub RollingMessage()
        Host(f.RockMsgPanel1)
        Serve()
        ' A rock-message token, a tab, then "0|text|address". The 300-character text is long
        ' enough for the test to watch it scroll.
        Line(R.ck_LoginMsg_RockMsg & vbTab & "0|" & New String("m"c, 300) & "|http://localhost/")
        Dim l As LinkLabel = CType(f.RockMsgPanel.Controls(0), LinkLabel)
        Assert.True(f.RockMsgPanel1.Visible AndAlso f.关闭滚动信息LinkLabel.Visible)
        ' Waits until the label's Left goes negative, showing the text has moved leftwards.
        Pump(Function() l.Left < 0)
        Assert.True(l.Left < 0, "not scrolled")
        ' The close link's click is raised directly. It hides the panel and disposes the scrolling
        ' label.
        Raise(f.关闭滚动信息LinkLabel, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.关闭滚动信息LinkLabel.Links(0)))
        Assert.False(f.RockMsgPanel1.Visible)
        Assert.True(l.IsDisposed)
    End Sub

    <Fact>
    Public Sub NamedMessageOnce()
        Host(f.RockMsgPanel1)
        f.AddGg("1|a|", "n")
        ' A second message under the same name "n" adds no label, so only "a" remains.
        f.AddGg("0|b|", "n")
        Assert.Equal("a", f.RockMsgPanel.Controls.Cast(Of Control).Single().Text)
        Assert.True(f.RockMsgPanel1.Visible)
    End Sub

    ' Server messages
    <Fact>
    Public Sub LoginOkStartsWorkAndRelogsIn()
        ' A 60-second interval keeps the relogin timer from firing until the test shortens it.
        ' Reflection puts the timer into Form1's non-public AutoLoginTime property so the test
        ' controls it.
        auto = New Windows.Forms.Timer With {.Interval = 60000}
        f.GetType().GetProperty("AutoLoginTime", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, auto)
        Serve()
        xyt_sf = "acc" & vbTab & "pw"
        f.记住密码CheckBox.Checked = True
        f.旺旺帐号TextBox.Text = "acc"
        ' The password "p-w" is later checked to be absent from the saved setting.
        f.密码TextBox.Text = "p-w"
        Line(R.ck_LoginMsg_LoginOk)
        ' the remembered password is not kept in plain text
        Assert.StartsWith("acc" & vbTab, S.Settings.AutoLogin)
        Assert.DoesNotContain("p-w", S.Settings.AutoLogin)
        ' Login ok adds exactly one 采集 panel, shows 开始采集, sets the login flag and makes the status
        ' label a link reading the account plus R.LoginState.
        Assert.Single(f.Controls.OfType(Of 采集))
        Assert.True(f.开始采集ToolStripButton.Available AndAlso xyt_login AndAlso f.登录状态ToolStripStatusLabel.IsLink)
        Assert.Equal("acc" & R.LoginState, f.登录状态ToolStripStatusLabel.Text)
        ' Closing the server side drops the connection, after which the status text must end with
        ' R.NoLoginStateErr.
        peer.Close()
        Pump(Function() f.登录状态ToolStripStatusLabel.Text.EndsWith(R.NoLoginStateErr))
        Assert.EndsWith(R.NoLoginStateErr, f.登录状态ToolStripStatusLabel.Text)
        ' Shortening the timer lets relogin start. The new connection's first line is
        ' ck_CmdReLogin followed by xyt_sf, and the status returns to R.LoginState.
        auto.Interval = 50
        Accept()
        Assert.Equal(R.ck_CmdReLogin & xyt_sf, sr.ReadLine())
        Assert.EndsWith(R.LoginState, f.登录状态ToolStripStatusLabel.Text)
    End Sub

    <Fact>
    Public Sub ServerTokens()
        Host(f.GroupBox1)
        Serve()
        Dim reset As Boolean
        AddHandler f.ResetPasswordOk, Sub() reset = True
        Assert.Equal({R.ck_LoginMsg_Caption & "|" & R.ck_LoginMsg_FailDisabledTxt}, Fail(R.ck_LoginMsg_FailDisabled))
        ' This token asks a question; answering No leaves only the re-enabled button.
        Assert.Equal({R.ck_LoginMsg_Caption & "|" & R.ck_LoginMsg_FailNoexistsnameAsk}, Fail(R.ck_LoginMsg_FailNoExistsName, DialogResult.No))
        Assert.Equal({R.ck_LoginMsg_Caption & "|" & R.ck_LoginMsg_FailExpiredTxt}, Fail(R.ck_LoginMsg_FailExpired))
        ' The ReloadResPw token must raise ResetPasswordOk, which the handler above records.
        Line(R.ck_LoginMsg_ReloadResPw)
        Assert.True(reset)
        ' The stub runs before the DoSomeBefor token, whose handling writes R.Name_RockClientExe
        ' into the startup folder. The file is polled until it has content and is deleted
        ' afterwards.
        DefaultStub()
        Dim exe As String = Application.StartupPath & R.Name_RockClientExe
        Try
            Line(R.ck_LoginMsg_DoSomeBefor & vbTab & "2.0" & vbTab & R.LoginUrl)
            Pump(Function() Text(exe).Length > 0)
            Assert.Contains("stand-in", Text(exe))
        Finally
            File.Delete(exe)
        End Try
        ' GetContect creates CMWeb and adds no control host to ToolStrip1. RecentExpiredFlag adds
        ' a host instead and leaves CMWeb unset, which is why it is reset to Nothing between the
        ' two tokens.
        Line(R.ck_LoginMsg_ShowDeConvertString & vbTab & R.ck_LoginMsg_GetContect)
        Assert.True(f.CMWeb IsNot Nothing AndAlso Not f.ToolStrip1.Items.OfType(Of ToolStripControlHost).Any())
        f.CMWeb = Nothing
        Line(R.ck_LoginMsg_ShowDeConvertString & vbTab & R.ck_LoginMsg_RecentExpiredFlag)
        Assert.True(f.CMWeb Is Nothing AndAlso f.ToolStrip1.Items.OfType(Of ToolStripControlHost).Any())
    End Sub

    ' Ads
    <Fact>
    Public Sub AdsLoadWithoutEndingTheProgram()
        DefaultStub()
        Serve()
        Line(R.ck_LoginMsg_ShowDeConvertString & vbTab & R.CountStr_1)
        ' An always-false condition makes Pump use its whole span.
        Pump(Function() False, 2) ' time for a document that would end the program
        Assert.NotNull(f.CMWeb)
        ' The ad token leaves CMWeb set and exactly one control host in ToolStrip1.
        Assert.Single(f.ToolStrip1.Items.OfType(Of ToolStripControlHost))
    End Sub

    ' Closing
    <Fact>
    Public Sub ClosingDisconnectsAndEmptiesSave()
        Dim save As String = Application.StartupPath & R.save
        ' made records whether the test created the save folder, so Finally removes only a folder
        ' it made.
        Dim made As Boolean = Not Directory.Exists(save)
        Directory.CreateDirectory(save)
        File.WriteAllText(Path.Combine(save, "a.tmp"), "a")
        Try
            Serve()
            ' Closing Form1 disconnects its client. The server side then reads end of stream
            ' (Nothing), and the file put in save is deleted.
            f.Close()
            Assert.False(f.Client.IsConnected)
            Assert.Null(sr.ReadLine())
            Assert.Empty(Directory.GetFiles(save))
        Finally
            If made Then Directory.Delete(save, True)
        End Try
    End Sub

    <Fact>
    Public Sub ClientMessageRoundTrip()
        Dim c As New MyClient("localhost", FreePort(), String.Empty, f)
        ' This client was never connected, so SetMessage returns False.
        Assert.False(c.SetMessage("x"))
        Dim text As String = "登录" & vbTab & "a|b"
        ' ConvertString and DeConvertString round-trip text containing a tab and a bar, while a
        ' string that was not converted decodes to empty.
        Assert.Equal(text, c.DeConvertString(c.ConvertString(text)))
        Assert.Equal(String.Empty, c.DeConvertString("不是"))
        Serve()
        ' Over the test server, the text arrives as one unchanged line. A line sent back raises
        ' ReceivMessage with the same text.
        Assert.True(f.Client.SetMessage(text))
        Assert.Equal(text, sr.ReadLine())
        Dim got As String = Nothing
        AddHandler f.Client.ReceivMessage, Sub(m) got = m
        Line(text)
        Assert.Equal(text, got)
    End Sub
End Class
