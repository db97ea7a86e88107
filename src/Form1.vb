''' <summary>
''' Runs a login and registration front end that talks to a server through a MyClient connection,
''' then adds a 采集 work panel once the server accepts the login. Login and register send a
''' tab-joined command, set IsLogined, and start a one-shot 15-second timer; any failure or success
''' reply handled in RecvMessage clears IsLogined, so the timeout message only shows when no reply
''' came. After the first successful login, AutoLoginTime ticks every minute to reconnect and resend
''' the stored credentials, or to send "0" while connected. A second strand turns server text into
''' LinkLabels and scrolls them one at a time through RockMsgPanel, using Timer1 as a state machine
''' over _LinkIndex and _NewLinkTag. Two EWebBrowser instances load HTML fetched by GetWebPage and
''' are kept or discarded depending on the body id of the loaded page.
''' </summary>
Public Class Form1

    Public Const rms As String = "rms"


    ''' <summary>
    ''' True while the form is in registration layout. IsLoginSet shows the registration controls,
    ''' and the TextChanged and GotFocus handlers only update their hint and mark labels when this
    ''' is set.
    ''' </summary>
    Private IsLoginVar As Boolean

    ''' <summary>
    ''' Account value read by GetForgetPwdStr from a stored section and key. It is Nothing when the
    ''' value is absent or lacks the ForgetPwd_Sign marker. RegNowBtn_Click compares the account box
    ''' against it to choose the flag it sends.
    ''' </summary>
    Dim ForgetPwdStr As String

    Public WithEvents Client As MyClient

    ''' <summary>
    ''' Set to True just before a login or register command is sent. Every failure reply, the
    ''' success reply and ckCnnetedTimeout set it back to False, so the timeout handler reports only
    ''' while no reply has arrived.
    ''' </summary>
    Public IsLogined As Boolean


    ''' <summary>
    ''' Created in Form1_Load with a one-minute interval, but started only when the first successful
    ''' login reply arrives.
    ''' </summary>
    Private WithEvents AutoLoginTime As Timer

    ''' <summary>
    ''' Makes StartWork add the 采集 panel at most once, even if a success reply is handled again.
    ''' </summary>
    Private ExistPanel As Boolean

    ''' <summary>
    ''' Labels for the rolling message panel, in display order. Only the label at _LinkIndex sits in
    ''' RockMsgPanel at any moment; the others wait here.
    ''' </summary>
    Private ExistLinkLabel As List(Of LinkLabel)

    Private MovedLinkLabel As Boolean

    Private _LinkIndex As Byte 'RockMsgPanel 上的当前显示的LinkLabel的索引

    ''' <summary>
    ''' MoveGg treats this as its phase: 0 waits, 1 scrolls a wide label left, 2 lifts the current
    ''' label out of view and swaps in the next, and 3 raises the new label into view.
    ''' </summary>
    Private _NewLinkTag As Byte 'RockMsgPanel 是否有了新的LinkLabel了 ，下一个需要显示的LinkLabel index


    ''' <summary>
    ''' Raised when the server sends the reload-password reply. ReSetShopPwd subscribes each 修改密码
    ''' window it opens.
    ''' </summary>
    Public Event ResetPasswordOk()

    Public Event ResetPasswordErr()

    Public cko As String = My.Resources.ck_Origin

    ''' <summary>
    ''' Raised by RecvMessage with the whole raw reply and handled by AddGUI in this same form,
    ''' which rebuilds the label list from it.
    ''' </summary>
    Public Event NewRockMessage(ByVal str As String)



    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Disconnects the client, then deletes every file in the save folder under the startup path.
    ''' When the folder does not exist it returns early.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, _
                                  ByVal e As Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        If Client IsNot Nothing Then
            Client.DisConnect()
        End If
        ' StartupPath is joined to the resource without adding a separator, so the resource must
        ' begin with its own separator.
        Dim tmpPath As String = System.Windows.Forms.Application.StartupPath & My.Resources.save

        If Not IO.Directory.Exists(tmpPath) Then
            Exit Sub
        End If

        Dim allFiles As String() = IO.Directory.GetFiles(tmpPath)
        For Each filename As String In allFiles
            ' A file that is locked or in use throws here. The exception is swallowed so that the
            ' remaining files are still deleted.
            Try
                IO.File.Delete(filename)
            Catch ex As Exception

            End Try

        Next

    End Sub

    ''' <summary>
    ''' Creates the client on port 5001, restores remembered credentials, loads the key list (ending
    ''' the program when none comes back), hosts a NumericUpDown bound to the ReDoCnt setting in the
    ''' menu, and loads both web panels. 主窗体 is set before later code reads it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Client = New MyClient(My.Resources.LoginHost, 5001, String.Empty, Me)
        登录状态ToolStripStatusLabel.Image = ImageList1.Images(0)

        AutoLoginTime = New Timer()
        AutoLoginTime.Interval = 60000

        ' The AutoLogin setting holds "account<TAB>base64 of the user-protected password", as
        ' written by the success case in RecvMessage. An empty setting splits into one element, so
        ' the restore block is skipped. "abc<TAB>QUJD" splits into two parts, so the checkbox is
        ' checked and the account box gets "abc".
        Dim an_loginstr As String() = My.Settings.AutoLogin.Split(New Char() {vbTab})
        If an_loginstr.Length > 1 Then
            记住密码CheckBox.Checked = True

            旺旺帐号TextBox.Text = an_loginstr(0)
            ' The password is kept protected for this user; a setting saved in plain text is read as it is.
            Try
                密码TextBox.Text = System.Text.Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(an_loginstr(1)), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
            Catch ex As Exception
                密码TextBox.Text = an_loginstr(1)
            End Try

        End If
        主窗体 = Me

        ' An empty result means no key list came back. In that case the error is shown and End
        ' stops the program before the form is used.
        Dim xyt_rekey As String = GetWebPage(My.Resources.ResyKeyUrl, Nothing, Nothing, Nothing, False, True, My.Resources.ResKeyCMD)
        If xyt_rekey.Length > 0 Then
            xyt_rekeys = New List(Of String)

            ' The reply is a comma-separated list, so "k1,k2" gives two entries in xyt_rekeys.
            xyt_rekeys.AddRange(xyt_rekey.Split(New Char() {","c}))
        Else
            MessageBox.Show(My.Resources.CantFoundUpdateKey, My.Resources.CFTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        ' The upper limit is 255 because NumericUpDown_ValueChanged stores the value with
        ' Convert.ToByte, which throws above Byte.MaxValue.
        Dim nud As New NumericUpDown()
        nud.Maximum = Byte.MaxValue
        Dim nudhost As New ToolStripControlHost(nud)

        采集失败重试次数ToolStripMenuItem.DropDownItems.Add(nudhost)
        ' The saved value is assigned before the ValueChanged handler is attached, so loading the
        ' form does not trigger a settings save.
        nud.Value = My.Settings.ReDoCnt

        AddHandler nud.ValueChanged, AddressOf NumericUpDown_ValueChanged

        ' Both web panels are fetched at startup. The ShowDeConvertString reply in RecvMessage can
        ' reload either one, or both, later.
        AddRT()
        AddCM()


    End Sub

    ''' <summary>
    ''' While disconnected it reconnects and, if that succeeds, resends the relogin command with
    ''' xyt_sf (account, password, version). While connected it sends the string "0" once a minute.
    ''' </summary>
    Private Sub AutoLoginTime_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AutoLoginTime.Tick
        If Not Client.IsConnected Then

            If Client.Connet() Then
                Client.SetMessage(My.Resources.ck_CmdReLogin & xyt_sf)
            End If

        Else
            Client.SetMessage(CStr(0))
        End If
    End Sub

    ''' <summary>
    ''' Adds the 采集 panel docked to fill the form and brings it to the front over the login
    ''' controls. It then reveals the work toolbar items. ExistPanel is set last, so later calls
    ''' return at the first line.
    ''' </summary>
    Private Sub StartWork()
        If ExistPanel Then Return
        Dim cUI As 采集 = New 采集(Me)
        cUI.Dock = DockStyle.Fill
        Me.Controls.Add(cUI)
        cUI.BringToFront()

        开始采集ToolStripButton.Visible = True
        导出CSVToolStripButton.Visible = True

        ToolStripSeparator1.Visible = True
        ToolStripSeparator3.Visible = True

        ToolStripSplitButton1.Visible = True

        ToolStripSeparator4.Visible = True
        ToolStripButton4.Visible = True
        ExistPanel = True

    End Sub


    ''' <summary>
    ''' A reply is a tab-separated string whose first field is matched against the resource command
    ''' strings. Split always returns at least one element, even for an empty string, so tmp(0)
    ''' always exists. The later fields are read per case.
    ''' </summary>
    Private Sub RecvMessage(ByVal info As String) Handles Client.ReceivMessage

        Dim tmp As String() = Split(info, vbTab)
        If tmp.Length > 0 Then
            Select Case tmp(0)
                ' Shows field 1 inside the message, then runs the update program that sits next to
                ' the executable, or opens the login page when that program is missing. Either way
                ' End terminates the program.
                Case My.Resources.ck_LoginFailedV1
                    xyt_login = False
                    MessageBox.Show(My.Resources.ck_AppName & tmp(1) & My.Resources.ck_LoginFailedV2, _
                                    My.Resources.TC_CaptureName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' Adds a separator only when StartupPath does not already end with one.
                    ' "C:\app" becomes "C:\app\" followed by the file name, while "C:\" is used as
                    ' it is.
                    Dim toexcute As String = System.Windows.Forms.Application.StartupPath & IIf(System.Windows.Forms.Application.StartupPath.Substring(System.Windows.Forms.Application.StartupPath.Length - 1, 1) <> IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar, String.Empty) & My.Resources.Update
                    If IO.File.Exists(toexcute) Then
                        Process.Start(toexcute)
                        End
                    Else
                        MessageBox.Show(My.Resources.NoUpdateFile)
                        Process.Start(My.Resources.LoginUrl)
                        End

                    End If


                ' Wrong name or password: clears both login flags, hides the progress display, and
                ' calls RetBtn_Click to switch the form back to the login layout before showing
                ' the message.
                Case My.Resources.ck_LoginMsg_FailNamePwdErr

                    xyt_login = False
                    IsLogined = False

                    loading.Visible = False
                    StateText.Text = "提示信息"
                    登录Button.Enabled = True
                    RetBtn_Click(Nothing, Nothing)
                    MessageBox.Show(My.Resources.ck_LoginMsg_FailNamePwdErrTxt, _
                        My.Resources.cu_msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                ' Not registered: the 立即注册 button is re-enabled as well, so the user can register
                ' straight away.
                Case My.Resources.ck_LoginMsg_FailNoReg


                    xyt_login = False

                    IsLogined = False

                    loading.Visible = False
                    StateText.Text = "提示信息"
                    登录Button.Enabled = True
                    立即注册Button.Enabled = True
                    MessageBox.Show(My.Resources.ck_LoginMsg_FailNoRegTxt, _
                        My.Resources.cu_msgReg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                ' Expired: after the message, the login page is opened in the default handler.
                Case My.Resources.ck_LoginMsg_FailExpired
                    xyt_login = False

                    IsLogined = False

                    loading.Visible = False
                    StateText.Text = "提示信息"
                    登录Button.Enabled = True
                    MessageBox.Show(My.Resources.ck_LoginMsg_FailExpiredTxt, _
                        My.Resources.ck_LoginMsg_Caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Process.Start(My.Resources.LoginUrl)
                Case My.Resources.ck_LoginMsg_FailDisabled
                    xyt_login = False

                    IsLogined = False

                    loading.Visible = False
                    StateText.Text = "提示信息"
                    登录Button.Enabled = True
                    MessageBox.Show(My.Resources.ck_LoginMsg_FailDisabledTxt, _
                        My.Resources.ck_LoginMsg_Caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Unknown account: the login page is opened only when the user answers Yes.
                Case My.Resources.ck_LoginMsg_FailNoExistsName
                    IsLogined = False
                    xyt_login = False

                    loading.Visible = False
                    StateText.Text = "提示信息"
                    If MessageBox.Show(My.Resources.ck_LoginMsg_FailNoexistsnameAsk, _
                                       My.Resources.ck_LoginMsg_Caption, _
                                       MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Error) = DialogResult.Yes Then
                        Process.Start(My.Resources.LoginUrl)


                    End If
                    登录Button.Enabled = True
                ' This case has no body, so a reply with this code changes nothing.
                Case My.Resources.ck_LoginMsg_LoginOk_RecentExpired

                ' IsLogined is cleared first so the pending 15-second timer stays silent. When
                ' xyt_login is already True (a relogin sent by AutoLoginTime_Tick), only the
                ' status label is refreshed; the panel, the saved settings and the timer are left
                ' as they are.
                Case My.Resources.ck_LoginMsg_LoginOk
                    IsLogined = False
                    If xyt_login Then
                        登录状态ToolStripStatusLabel.Image = ImageList1.Images(1)
                        登录状态ToolStripStatusLabel.Text = xyt_sf.Split(New Char() {CChar(vbTab)})(0) & My.Resources.LoginState
                        登录状态ToolStripStatusLabel.IsLink = True
                        Exit Sub
                    End If
                    If 记住密码CheckBox.Checked Then
                        ' The password is protected with DPAPI for the current user and
                        ' base64-encoded after a tab. Form1_Load reverses these steps.
                        My.Settings.AutoLogin = 旺旺帐号TextBox.Text & vbTab & Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(密码TextBox.Text), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
                    End If

                    StartWork()
                    xyt_login = True
                    ' The optional second field sets IsRecentExpired only when it equals
                    ' RecentExpiredFlag; without that field, IsRecentExpired keeps its previous
                    ' value.
                    If tmp.Length > 1 Then
                        IsRecentExpired = tmp(1) = My.Resources.ck_LoginMsg_RecentExpiredFlag
                    End If

                    loading.Visible = False
                    StateText.Text = "提示信息"
                    登录状态ToolStripStatusLabel.Image = ImageList1.Images(1)
                    登录状态ToolStripStatusLabel.Text = xyt_sf.Split(New Char() {CChar(vbTab)})(0) & My.Resources.LoginState
                    登录状态ToolStripStatusLabel.IsLink = True

                    ' This is the only place AutoLoginTime is started, so periodic relogin begins
                    ' only after the first accepted login.
                    AutoLoginTime.Start()
                Case My.Resources.ck_LoginMsg_DoSomeBefor
                    ' Field 1 is the server's version string and field 2 is the download address
                    ' passed to update.
                    update(tmp(1), tmp(2))
                Case My.Resources.ck_LoginMsg_ReloadResPw
                    RaiseEvent ResetPasswordOk()
                Case My.Resources.ck_LoginMsg_RockMsg
                    ' The whole reply is forwarded, command field included. AddGUI starts reading
                    ' at index 1 for that reason.
                    RaiseEvent NewRockMessage(info)
                Case My.Resources.ck_LoginMsg_ShowDeConvertString
                    ' The second field picks which panels to reload: CountStr_1 reloads both,
                    ' RecentExpiredFlag reloads only the RT panel, and GetContect reloads only the
                    ' CM panel.
                    If tmp.Length > 1 Then
                        Select Case tmp(1)
                            Case My.Resources.CountStr_1
                                AddRT()
                                AddCM()
                            Case My.Resources.ck_LoginMsg_RecentExpiredFlag
                                AddRT()
                            Case My.Resources.ck_LoginMsg_GetContect
                                AddCM()
                        End Select
                    End If

            End Select

        End If

    End Sub


    ''' <summary>
    ''' Passes the text straight to the client and returns the client's Boolean result.
    ''' </summary>
    Public Function SendMessage(ByVal msg As String) As Boolean
        Return Client.SetMessage(msg)

    End Function

    ''' <summary>
    ''' On a disconnect the status shows image 2 and the error text. On a reconnect the logged-in
    ''' state is restored only if a login has already succeeded. The first tab field of xyt_sf is
    ''' the account name.
    ''' </summary>
    Public Sub StateChange(ByVal T As MyClient.TState, ByVal info As String) Handles Client.StateChangeed
        If T = MyClient.TState.连接断开 Then

            登录状态ToolStripStatusLabel.Image = ImageList1.Images(2)
            登录状态ToolStripStatusLabel.Text = xyt_sf.Split(New Char() {CChar(vbTab)})(0) & My.Resources.NoLoginStateErr
        ElseIf xyt_login AndAlso T = MyClient.TState.连接成功 Then
            登录状态ToolStripStatusLabel.Image = ImageList1.Images(1)
            登录状态ToolStripStatusLabel.Text = xyt_sf.Split(New Char() {CChar(vbTab)})(0) & My.Resources.LoginState
        End If
    End Sub

    Private Sub textbox_key(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
   Handles 重复密码TextBox.KeyDown, 密码TextBox.KeyDown
        ' Enter in either password box submits the form: it registers when the repeat box is
        ' visible (registration layout) and logs in otherwise.
        If e.KeyData = Keys.Enter Then
            If Me.重复密码TextBox.Visible Then
                RegNowBtn_Click(Nothing, Nothing)
            Else
                loginBtn_Click(Nothing, Nothing)
            End If


        End If
    End Sub


    Private Sub loginBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 登录Button.Click

        ' Connects on demand. If the connection fails, the progress display is reset and nothing
        ' is sent.
        If Not Client.IsConnected Then
            If Not Client.Connet Then
                MessageBox.Show(My.Resources.NoHost, "登录", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                loading.Visible = False
                StateText.Text = "提示信息"
                Return
            End If
        End If

        If xyt_login Then
            MessageBox.Show(My.Resources.AlreadyLogined)
            loading.Visible = False
            StateText.Text = "提示信息"
            Exit Sub
        End If
        Dim wwid As String = 旺旺帐号TextBox.Text


        If Me.密码TextBox.Text.Length > 0 Then

            登录Button.Enabled = False
            ' xyt_sf holds account, tab, password, tab, then the version followed by the NoLongger
            ' resource. AutoLoginTime_Tick, StateChange and ReSetShopPwd read it later; field 1 is
            ' the password.
            xyt_sf = 旺旺帐号TextBox.Text & vbTab & 密码TextBox.Text & vbTab & My.Application.Info.Version.ToString & My.Resources.NoLongger

            loading.Visible = True
            StateText.Text = My.Resources.Login
            Dim uname As String = wwid
            ' xyt_uname is fixed at eight characters: longer names are cut to their first eight,
            ' and shorter ones have CountStr_1 appended repeatedly. With a one-character pad,
            ' "abc" gets five copies.
            If uname.Length > 8 Then
                xyt_uname = uname.ToString.Substring(0, 8)
            ElseIf uname.Length = 8 Then
                xyt_uname = uname
            ElseIf uname.Length < 8 Then

                While uname.Length <> 8

                    uname &= My.Resources.CountStr_1

                End While
                xyt_uname = uname

            End If

            ' Set before sending, so a reply that beats the timer clears it and the timeout stays
            ' quiet.
            IsLogined = True
            Client.SetMessage(My.Resources.ck_CmdLogin & xyt_sf)

            ' A new timer is made for each attempt. ckCnnetedTimeout disposes it on its first
            ' tick, which makes it fire once after 15 seconds.
            Dim lt As New Timer()
            lt.Interval = 15000
            With lt


                AddHandler lt.Tick, AddressOf ckCnnetedTimeout

                .Start()
            End With


        Else
            MessageBox.Show(My.Resources.PwdNull, "登录", _
                       MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            密码TextBox.Focus()
            密码TextBox.SelectAll()
        End If


    End Sub
    ''' <summary>
    ''' Used by both login and register. The sender is disposed so it never ticks again. If
    ''' IsLogined is still True, meaning no reply came, it reports the timeout and re-enables both
    ''' buttons.
    ''' </summary>
    Private Sub ckCnnetedTimeout(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, Windows.Forms.Timer).Dispose()
        If IsLogined Then
            IsLogined = False

            MessageBox.Show(My.Resources.TimeOutCaption, _
                           My.Resources.logincap, _
                           MessageBoxButtons.OK, _
                           MessageBoxIcon.Exclamation)


            立即注册Button.Enabled = True
            登录Button.Enabled = True
            loading.Visible = False
            StateText.Text = "提示信息"
        End If
    End Sub

    ''' <summary>
    ''' Switches to the registration layout and reloads ForgetPwdStr. It then calls the text-changed
    ''' handlers directly, so the marks reflect text already typed into the boxes.
    ''' </summary>
    Private Sub 注册Btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 注册Button.Click
        ' registing
        IsLoginVar = True
        IsLoginSet(IsLoginVar)
        GetForgetPwdStr()
        TextBox1Textchang(Nothing, Nothing)
        PwdChang(Nothing, Nothing)
        Label5.Visible = True
        Label10.Visible = True
    End Sub

    ''' <summary>
    ''' Returns to the login layout. The wrong-password case in RecvMessage also calls this method.
    ''' </summary>
    Private Sub RetBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 暂不注册Button.Click

        IsLoginVar = False
        IsLoginSet(IsLoginVar)


        旺旺帐号TextBox.Focus()

        Label5.Visible = False
        Label10.Visible = False
    End Sub

    ''' <summary>
    ''' er True selects the registration layout. The login button, register button and remember
    ''' checkbox are hidden, and the three mark labels are reset to "*" with no image, so marks from
    ''' an earlier visit do not linger.
    ''' </summary>
    Private Sub IsLoginSet(ByVal er As Boolean)

        登录Button.Visible = Not er
        注册Button.Visible = Not er

        Label3.Visible = er
        重复密码TextBox.Visible = er
        记住密码CheckBox.Visible = Not er
        Label6.Visible = er
        Label7.Visible = er
        Label8.Visible = er

        暂不注册Button.Visible = er
        立即注册Button.Visible = er
        Label6.Text = "*"
        Label7.Text = "*"
        Label8.Text = "*"
        Label6.Image = Nothing
        Label7.Image = Nothing
        Label8.Image = Nothing

    End Sub


    ''' <summary>
    ''' Has three outcomes: no stored value, a stored value that differs from the trimmed account,
    ''' or a match. The last If is reached only when the values are equal.
    ''' </summary>
    Private Sub ForgetPwdStrLable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 验证帐号Button.Click
        GetForgetPwdStr()
        TextBox1Textchang(Nothing, Nothing)
        If ForgetPwdStr Is Nothing Then
            MessageBox.Show(My.Resources.forgetPwd_Confim_NoExistFindStr, My.Resources.forgetPwd_Confim_NoExistFindStr_Caption, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If ForgetPwdStr <> 旺旺帐号TextBox.Text.Trim Then
            MessageBox.Show(My.Resources.forgetPwd_ConfimErroTxtwFd & 旺旺帐号TextBox.Text.Trim & My.Resources.forgetPwd_ConfimErroTxtwFk, My.Resources.forgetPwd_Confim_NoExistFindStr_Caption, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If ForgetPwdStr = 旺旺帐号TextBox.Text.Trim Then

            MessageBox.Show(My.Resources.forgetPwd_Ok, _
                            My.Resources.forgetPwd_Confim_Ok_Caption, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If
    End Sub

    Private Sub RePwdChang(ByVal sender As Object, ByVal e As System.EventArgs) Handles 重复密码TextBox.TextChanged

        ' The branch order matters. Both boxes empty gives "*". Equal texts (not both empty at
        ' this point) give the correct mark. An empty repeat gives "*". A filled repeat with an
        ' empty password gives the empty-password image. Anything else is a mismatch. Texts are
        ' trimmed here, so "ab " and "ab" count as matching.
        If IsLoginVar AndAlso Me.重复密码TextBox.Text.Trim.Length = 0 AndAlso Me.密码TextBox.Text.Trim.Length = 0 Then
            Label8.Text = "*"
            Label8.Image = Nothing
        ElseIf IsLoginVar AndAlso Me.密码TextBox.Text.Trim = Me.重复密码TextBox.Text.Trim Then
            Label8.Text = My.Resources.CorrectFmt
            Label8.Image = My.Resources.CorrectImg
        ElseIf IsLoginVar AndAlso Me.重复密码TextBox.Text.Trim.Length = 0 Then
            Label8.Text = "*"
            Label8.Image = Nothing
        ElseIf IsLoginVar AndAlso Me.重复密码TextBox.Text.Trim.Length > 0 AndAlso Me.密码TextBox.Text.Trim.Length = 0 Then
            Label8.Text = My.Resources.CorrectFmt
            Label8.Image = My.Resources.EmptyPwdImg
        ElseIf IsLoginVar Then
            Label8.Text = My.Resources.CorrectFmt
            Label8.Image = My.Resources.ErrorImg
        End If
    End Sub

    ''' <summary>
    ''' When the stored text contains ForgetPwd_Sign, the part after the first "=" is kept, trimmed;
    ''' otherwise the field becomes Nothing. A stored "k = name" that contains the sign gives
    ''' "name".
    ''' </summary>
    Private Sub GetForgetPwdStr()
        ForgetPwdStr = Com.Public.ReadValue(My.Resources.ForgetPwd_Section, My.Resources.ForgetPwd_Key)
        If ForgetPwdStr IsNot Nothing Then
            ForgetPwdStr = ForgetPwdStr.Trim
            If ForgetPwdStr.IndexOf(My.Resources.ForgetPwd_Sign) >= 0 Then
                ForgetPwdStr = ForgetPwdStr.Split(New Char() {"="c})(1).Trim
            Else
                ForgetPwdStr = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Connects on demand. It then checks, in order, a non-empty password, a non-empty repeat, and
    ''' an exact untrimmed match before building the command: account, password, version and flag,
    ''' separated by tabs.
    ''' </summary>
    Private Sub RegNowBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 立即注册Button.Click

        If Not Client.IsConnected Then
            If Not Client.Connet Then
                MessageBox.Show(My.Resources.NoHost, My.Resources.cu_reg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        Dim wwid As String = 旺旺帐号TextBox.Text

        If Me.密码TextBox.Text.Length > 0 Then
            If Me.重复密码TextBox.Text.Length > 0 Then
                If Me.密码TextBox.Text = Me.重复密码TextBox.Text Then
                    Dim findflag As String = My.Resources.CountStr_1
                    ' The flag is RecentExpiredFlag when the account equals the stored
                    ' ForgetPwdStr, and CountStr_1 otherwise.
                    If ForgetPwdStr IsNot Nothing AndAlso 旺旺帐号TextBox.Text = ForgetPwdStr Then
                        findflag = My.Resources.ck_LoginMsg_RecentExpiredFlag
                    End If

                    Dim regcmd As String = My.Resources.ck_CmdReg & 旺旺帐号TextBox.Text & vbTab & 密码TextBox.Text & vbTab & My.Application.Info.Version.ToString & vbTab & findflag

                    立即注册Button.Enabled = False
                    loading.Visible = True
                    StateText.Text = My.Resources.Registing

                    ' Uses the same pending flag and one-shot 15-second timeout as the login path.
                    IsLogined = True
                    Client.SetMessage(regcmd)

                    Dim lt As New Timer()
                    lt.Interval = 15000
                    With lt
                        AddHandler lt.Tick, AddressOf ckCnnetedTimeout
                        .Start()
                    End With
                Else
                    MessageBox.Show(My.Resources.PwdNotSame, My.Resources.cu_reg, _
                               MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    密码TextBox.Focus()
                    密码TextBox.SelectAll()
                End If
            Else
                MessageBox.Show(My.Resources.RePwdNull, My.Resources.cu_reg, _
                           MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                重复密码TextBox.Focus()
                重复密码TextBox.SelectAll()
            End If
        Else
            MessageBox.Show(My.Resources.PwdNull, My.Resources.cu_reg, _
                       MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            密码TextBox.Focus()
            密码TextBox.SelectAll()
        End If

    End Sub

    ''' <summary>
    ''' In registration mode only, focusing the account box puts its length and help hints in Label5
    ''' and Label10.
    ''' </summary>
    Private Sub textBox_Gotfo(ByVal sender As Object, ByVal e As System.EventArgs) Handles 旺旺帐号TextBox.GotFocus
        If IsLoginVar Then
            Label5.Text = My.Resources.len_pointer_Myrps
            Label10.Text = My.Resources.len_pointer_Help
        End If
    End Sub

    Private Sub Textbox4_gotfouc(ByVal sender As Object, ByVal e As System.EventArgs) Handles 密码TextBox.GotFocus

        If IsLoginVar Then
            Label5.Text = My.Resources.pwd_pointer_Myrps
            Label10.Text = String.Empty

        End If

    End Sub

    Private Sub RePwd_Gotfo(ByVal sender As Object, ByVal e As System.EventArgs) Handles 重复密码TextBox.GotFocus
        If IsLoginVar Then
            Label5.Text = My.Resources.repwd_pointer_Myrps
            Label10.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' In registration mode, a non-blank account shows the correct mark and a blank one resets to
    ''' "*".
    ''' </summary>
    Private Sub TextBox1Textchang(ByVal sender As Object, ByVal e As System.EventArgs) Handles 旺旺帐号TextBox.TextChanged

        If IsLoginVar AndAlso Me.旺旺帐号TextBox.Text.Trim.Length > 0 Then
            Label6.Text = My.Resources.CorrectFmt

            Label6.Image = My.Resources.CorrectImg
        ElseIf IsLoginVar AndAlso Me.旺旺帐号TextBox.Text.Trim.Length = 0 Then
            Label6.Text = "*"

            Label6.Image = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The repeat mark is refreshed too, because whether the two boxes match depends on both of
    ''' them.
    ''' </summary>
    Private Sub PwdChang(ByVal sender As Object, ByVal e As System.EventArgs) Handles 密码TextBox.TextChanged

        If IsLoginVar AndAlso Me.密码TextBox.Text.Trim.Length > 0 Then

            Label7.Text = My.Resources.CorrectFmt

            Label7.Image = My.Resources.CorrectImg
            RePwdChang(Nothing, Nothing)
        ElseIf IsLoginVar Then
            Label7.Text = "*"
            Label7.Image = Nothing
            RePwdChang(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Unchecking clears the saved credentials at once. Checking saves nothing until the next
    ''' successful login.
    ''' </summary>
    Private Sub checkBox1_Checkedchange(ByVal sender As Object, ByVal e As System.EventArgs) Handles 记住密码CheckBox.CheckedChanged

        Dim unMember As Boolean = Not 记住密码CheckBox.Checked
        If unMember Then
            My.Settings.AutoLogin = String.Empty

        End If
    End Sub

    ''' <summary>
    ''' The body is empty, so calling this has no effect.
    ''' </summary>
    Public Sub VisitInternet(Optional ByVal IsVisit As Boolean = True)


    End Sub

    Private Sub update(ByVal updateserver As String, ByVal savefilepath As String)
        Dim reVal As String = FileVersion(System.Windows.Forms.Application.StartupPath & My.Resources.Name_RockClientExe)

        If Not reVal Is Nothing Then


            If Not updateserver = reVal Then
                Dim wc As New System.Net.WebClient

                ' DownloadFileAsync returns at once; the file is written in the background over
                ' the target path.
                wc.DownloadFileAsync(New Uri(savefilepath), System.Windows.Forms.Application.StartupPath & My.Resources.Name_RockClientExe)

            End If
        Else

            Dim wc As New System.Net.WebClient

            wc.DownloadFileAsync(New Uri(savefilepath), System.Windows.Forms.Application.StartupPath & My.Resources.Name_RockClientExe)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing on any failure, such as a missing file. FileVersion itself can also be
    ''' Nothing for a file that has no version resource.
    ''' </summary>
    Private Function FileVersion(ByVal filepath As String) As String
        Try
            Return FileVersionInfo.GetVersionInfo(filepath).FileVersion
        Catch ex As Exception

            Return Nothing
        End Try
    End Function


    Private Sub ShowVercion(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripSplitButton1.ButtonClick
        ShowAbout()
    End Sub

    ''' <summary>
    ''' IsLink becomes True only after a successful login, so before that a click does nothing.
    ''' </summary>
    Private Sub ToolStripStatusLabel15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 登录状态ToolStripStatusLabel.Click
        If 登录状态ToolStripStatusLabel.IsLink Then

            ShowAbout()
        End If
    End Sub
    Public Sub ShowAbout()


        ' frmAbout is shown modeless and owned by this form, and only when it is not already
        ' visible.
        If Not frmAbout.Visible Then frmAbout.Show(Me)

    End Sub


    ''' <summary>
    ''' Opens a 修改密码 window with the current password (field 1 of xyt_sf) and the shared client, and
    ''' hooks its handlers to this form's reset events. If xyt_sf has no tab, index 1 throws and the
    ''' message box shows the error.
    ''' </summary>
    Private Sub ReSetShopPwd(ByVal sender As Object, ByVal e As EventArgs) Handles 修改密码RToolStripMenuItem.Click

        Try
            Dim s As New 修改密码

            s.Pwd = Split(xyt_sf, vbTab)(1)
            s.Client = 主窗体.Client


            AddHandler 主窗体.ResetPasswordOk, AddressOf s.ResetOk
            AddHandler 主窗体.ResetPasswordErr, AddressOf s.ResetErr
            s.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ReShowLoginsForm(ByVal sender As Object, ByVal e As EventArgs) Handles 检查更新CToolStripMenuItem.Click

        ' The separator is added only when needed, as in the failed-login case in RecvMessage.
        Dim toexcute As String = System.Windows.Forms.Application.StartupPath & IIf(System.Windows.Forms.Application.StartupPath.Substring(System.Windows.Forms.Application.StartupPath.Length - 1, 1) <> IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar, String.Empty) & My.Resources.LoginExe

        If IO.File.Exists(toexcute) Then
            Process.Start(toexcute)
        Else
            MessageBox.Show(My.Resources.NoCapLib)
            Process.Start(My.Resources.LoginUrl)
        End If

    End Sub

    Private Sub Jx_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton2.Click
        Try
            ' When the default handler cannot be started, the noIe6 message is shown instead. The
            ' help and guide buttons below do the same.
            Process.Start(My.Resources.LoginUrl)
        Catch ex As Exception
            MessageBox.Show(My.Resources.noIe6)

        End Try

    End Sub

    Private Sub Help_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton3.Click
        Try
            Process.Start(My.Resources.HelpUrl)
        Catch ex As Exception
            MessageBox.Show(My.Resources.noIe6)

        End Try

    End Sub

    Private Sub Guide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton4.Click
        Try
            Process.Start(My.Resources.guide)
        Catch ex As Exception
            MessageBox.Show(My.Resources.noIe6)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the rolling list from scratch: the old labels are disposed, then each tab field
    ''' after the command becomes a label. Any failure, for example a reply with no items, where
    ''' ExistLinkLabel(0) throws, is swallowed, and the panel is left as far as it got.
    ''' </summary>
    Private Sub AddGUI(ByVal msgstr As String) Handles Me.NewRockMessage
        Try

            If ExistLinkLabel IsNot Nothing Then

                For Idx As Integer = 0 To ExistLinkLabel.Count - 1
                    With ExistLinkLabel(Idx)
                        .Dispose()

                    End With
                Next
                ExistLinkLabel.Clear()
            End If

            ExistLinkLabel = New List(Of LinkLabel)

            Dim tmp As String() = Split(msgstr, vbTab)
            For Idx As Integer = 1 To UBound(tmp)
                ' Each item is "imageIndex|text|url|color|bold". "2|Hello||-16777216" gives image
                ' index 2, the text Hello, no link, and a color built from the ARGB integer
                ' -16777216.
                Dim ls As String() = tmp(Idx).Split(New Char() {"|"c})

                Dim item As New LinkLabel
                item.Text = ls(1)
                item.LinkBehavior = Windows.Forms.LinkBehavior.NeverUnderline
                item.AutoSize = True
                ' Each optional field has its own Try, so a missing field or a bad color number
                ' skips only that property and keeps the label.
                Try
                    ' A URL makes the label clickable. The URL is kept in Tag for JumpUrl.
                    If ls.Length > 1 AndAlso ls(2).Length > 0 Then


                        item.Tag = ls(2)

                        item.LinkBehavior = Windows.Forms.LinkBehavior.HoverUnderline
                        AddHandler item.Click, AddressOf JumpUrl


                    End If
                Catch ex As Exception

                End Try

                Try
                    If ls.Length > 2 AndAlso ls(3).Length > 0 Then


                        item.LinkColor = System.Drawing.Color.FromArgb(CInt(ls(3)))
                    End If
                Catch ex As Exception
                End Try

                Try
                    If ls.Length > 3 AndAlso ls(4) = My.Resources.IsBold Then
                        item.Font = New Drawing.Font(item.Font, FontStyle.Bold)
                    End If
                Catch ex As Exception

                End Try

                ExistLinkLabel.Add(item)


                ' ImageIndex doubles as a flag in this form: labels with index 1 never offer the
                ' close link.
                item.ImageIndex = CInt(ls(0))
            Next
            For Idx As Integer = 0 To ExistLinkLabel.Count - 1
                ' Every label starts at (2,2), but only the first is put into the panel. MoveGg
                ' moves the others in when their turn comes.
                ExistLinkLabel(Idx).Location = New Point(2, 2)
            Next

            RockMsgPanel.Controls.Clear()
            RockMsgPanel.Controls.Add(ExistLinkLabel(0))
            _LinkIndex = 0
            _NewLinkTag = 0


            ' Timer1 is recreated when RockMsgChangeed has set it to Nothing. Because Timer1 is
            ' handled by MoveGg through Handles, assigning a new instance hooks it up again.
            If Timer1 Is Nothing Then
                Timer1 = New Timer
                Timer1.Interval = 30
            End If
            Timer1.Start()

            RockMsgPanel1.Visible = True
            ' For labels whose index is not 1, the close link's Tag points at the label on show,
            ' so RockMsgChangeed knows which one to remove.
            If ExistLinkLabel(_LinkIndex).ImageIndex <> 1 Then
                关闭滚动信息LinkLabel.Tag = ExistLinkLabel(_LinkIndex)
                关闭滚动信息LinkLabel.Visible = True

            Else
                关闭滚动信息LinkLabel.Visible = False
            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Appends one item in the same "|" format as AddGUI. A non-empty name is skipped when a
    ''' control with that name is already in the panel. That check covers only the panel's current
    ''' control, not the waiting list.
    ''' </summary>
    Public Sub AddGg(ByVal msgstr As String, Optional ByVal nam As String = "")
        If nam.Length > 0 AndAlso RockMsgPanel.Controls.ContainsKey(nam) Then
            Exit Sub
        End If
        If ExistLinkLabel Is Nothing Then
            ExistLinkLabel = New List(Of LinkLabel)
        End If

        Dim ls As String() = msgstr.Split(New Char() {"|"c})

        Dim item As New LinkLabel()
        item.Text = ls(1)

        If nam.Length > 0 Then item.Name = nam
        item.LinkBehavior = Windows.Forms.LinkBehavior.NeverUnderline
        item.AutoSize = True
        Try
            If ls.Length > 1 AndAlso ls(2).Length > 0 Then


                item.Tag = ls(2)

                item.LinkBehavior = Windows.Forms.LinkBehavior.HoverUnderline
                AddHandler item.Click, AddressOf JumpUrl


            End If
        Catch ex As Exception

        End Try

        Try
            If ls.Length > 2 AndAlso ls(3).Length > 0 Then


                item.LinkColor = System.Drawing.Color.FromArgb(CInt(ls(3)))
            End If
        Catch ex As Exception
        End Try

        Try
            If ls.Length > 3 AndAlso ls(4) = My.Resources.IsBold Then
                item.Font = New Drawing.Font(item.Font, FontStyle.Bold)
            End If
        Catch ex As Exception

        End Try

        item.Location = New Point(2, 2)
        ExistLinkLabel.Add(item)


        item.ImageIndex = CInt(ls(0))
        ' The animation is started only when the panel is empty. Otherwise the new label waits in
        ' the list until MoveGg reaches it.
        If RockMsgPanel.Controls.Count = 0 Then
            RockMsgPanel.Controls.Add(item)
            _LinkIndex = 0
            _NewLinkTag = 0


            If Timer1 Is Nothing Then
                Timer1 = New Timer
                Timer1.Interval = 30
            End If
            Timer1.Start()

            RockMsgPanel1.Visible = True
            If ExistLinkLabel(_LinkIndex).ImageIndex <> 1 Then
                关闭滚动信息LinkLabel.Tag = ExistLinkLabel(_LinkIndex)
                关闭滚动信息LinkLabel.Visible = True

            Else
                关闭滚动信息LinkLabel.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each tick first runs the movement of the current phase and returns while that movement is
    ''' unfinished. Only when it is done does it fall through to the transition checks below.
    ''' </summary>
    Private Sub MoveGg(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Try
            Select Case _NewLinkTag
                Case 1 'move to left
                    ' Phase 1 shifts a wide label left one pixel every 30 ms until its right edge
                    ' is inside the panel.
                    If ExistLinkLabel(_LinkIndex).Right > RockMsgPanel.Width Then

                        With ExistLinkLabel(_LinkIndex)
                            .Left -= 1
                        End With
                        Exit Sub
                    End If

                Case 2 'move to top
                    ' Phase 2 may start after a 3000 ms pause, so the interval is set back to 30
                    ' ms before the label climbs two pixels per tick until its bottom passes the
                    ' top edge.
                    If ExistLinkLabel(_LinkIndex).Bottom > 0 Then
                        If Timer1.Interval <> 30 Then
                            Timer1.Interval = 30

                        End If
                        With ExistLinkLabel(_LinkIndex)
                            .Top = .Top - 2
                        End With
                        Exit Sub
                    End If
                Case 3
                    ' Phase 3 raises the new label two pixels per tick. From Top 23 in a 20-pixel
                    ' panel it passes 21, 19 … 3, stops at 1 after 11 ticks (about 330 ms), and
                    ' only then falls through.
                    If ExistLinkLabel(_LinkIndex).Top > 2 Then
                        With ExistLinkLabel(_LinkIndex)
                            .Top = .Top - 2
                        End With
                        Exit Sub
                    End If
                Case Else

            End Select
            ' From idle, a label wider than the panel that overflows it starts scrolling left.
            If ExistLinkLabel(_LinkIndex).Width > RockMsgPanel.Width AndAlso ExistLinkLabel(_LinkIndex).Right > RockMsgPanel.Width AndAlso _NewLinkTag = 0 Then
                Timer1.Interval = 30
                _NewLinkTag = 1
            ElseIf ExistLinkLabel(_LinkIndex).Right <= RockMsgPanel.Width AndAlso _NewLinkTag = 1 Then
                Timer1.Interval = 3000
                _NewLinkTag = 2

            ElseIf _NewLinkTag = 2 Then 'move to top
                ' With one label, that same label is placed just below the panel to rise again.
                ' With more labels, the next one is swapped in; after the last label the list
                ' wraps to index 0.
                If ExistLinkLabel.Count = 1 Then
                    ExistLinkLabel(_LinkIndex).Location = New Point(2, RockMsgPanel.Height + 3)
                ElseIf ExistLinkLabel.Count > _LinkIndex + 1 Then
                    RockMsgPanel.Controls.Clear()
                    _LinkIndex += 1
                    With ExistLinkLabel(_LinkIndex)
                        .Location = New Point(2, RockMsgPanel.Height + 3)
                    End With
                    RockMsgPanel.Controls.Add(ExistLinkLabel(_LinkIndex))

                    If ExistLinkLabel(_LinkIndex).ImageIndex <> 1 Then
                        关闭滚动信息LinkLabel.Tag = ExistLinkLabel(_LinkIndex)
                        关闭滚动信息LinkLabel.Visible = True

                    Else
                        关闭滚动信息LinkLabel.Visible = False
                    End If

                Else

                    RockMsgPanel.Controls.Clear()

                    _LinkIndex = 0

                    With ExistLinkLabel(_LinkIndex)
                        .Location = New Point(2, RockMsgPanel.Height + 3)
                    End With
                    RockMsgPanel.Controls.Add(ExistLinkLabel(_LinkIndex))

                    If ExistLinkLabel(_LinkIndex).ImageIndex <> 1 Then
                        关闭滚动信息LinkLabel.Tag = ExistLinkLabel(_LinkIndex)
                        关闭滚动信息LinkLabel.Visible = True

                    Else
                        关闭滚动信息LinkLabel.Visible = False
                    End If

                End If
                _NewLinkTag = 3

            ElseIf _NewLinkTag = 3 Then
                Timer1.Interval = 3000
                _NewLinkTag = 0
                If ExistLinkLabel(_LinkIndex).ImageIndex <> 1 Then
                    关闭滚动信息LinkLabel.Tag = ExistLinkLabel(_LinkIndex)
                    关闭滚动信息LinkLabel.Visible = True

                Else
                    关闭滚动信息LinkLabel.Visible = False
                End If

            ElseIf _NewLinkTag = 0 Then
                ' A label that fits stays idle when it is the only one. With several labels, the
                ' rotation carries on.
                If ExistLinkLabel.Count > 1 Then
                    _NewLinkTag = 2
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes and disposes the label named by the close link's Tag and steps _LinkIndex back one.
    ''' When the list is now empty, the timer is dropped and the panel hidden. Otherwise the label
    ''' at the new index is placed below the panel and phase 2 is set, so MoveGg lifts it through
    ''' the view and then swaps in the label that followed the removed one.
    ''' </summary>
    Private Sub RockMsgChangeed(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles 关闭滚动信息LinkLabel.LinkClicked
        If 关闭滚动信息LinkLabel.Tag Is Nothing Then
            Exit Sub
        End If

        ExistLinkLabel.Remove(CType(关闭滚动信息LinkLabel.Tag, LinkLabel))
        CType(关闭滚动信息LinkLabel.Tag, LinkLabel).Dispose()


        ' At index 0 the index stays 0, which now refers to the label that followed the removed
        ' one.
        If _LinkIndex > 0 Then
            _LinkIndex -= 1
        End If
        If ExistLinkLabel.Count = 0 Then


            ' Timer1 is set to Nothing after disposal so that AddGUI or AddGg creates a new one.
            Timer1.Dispose()


            Timer1 = Nothing

            RockMsgPanel1.Visible = False
        Else
            With ExistLinkLabel(_LinkIndex)
                .Location = New Point(2, RockMsgPanel.Height + 3)
            End With


            RockMsgPanel.Controls.Add(ExistLinkLabel(_LinkIndex))
        End If
        关闭滚动信息LinkLabel.Visible = False
        _NewLinkTag = 2
    End Sub
    ''' <summary>
    ''' Tag holds the URL from field 2 of the message item. Start failures are swallowed.
    ''' </summary>
    Private Sub JumpUrl(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim rk As String = CStr(CType(sender, System.Windows.Forms.LinkLabel).Tag)
            Process.Start(rk)
        Catch ex As Exception
        End Try

    End Sub


#Region "1：Web征集登录Web调用事例"

    ''' <summary>
    ''' The RT browser lives in the toolbar through the host item ck. CMWeb is not placed on this
    ''' form; it is handed to CMCom subscribers once it has loaded.
    ''' </summary>
    Private WithEvents RTWeb As EWebBrowser
    Public WithEvents CMWeb As EWebBrowser
    Dim ck As ToolStripControlHost
    Public HasCM As Boolean

    Public Event CMCom(ByVal W As EWebBrowser)

    ''' <summary>
    ''' Disposes the previous browser and host item before adding new ones, so repeated reloads do
    ''' not pile up in ToolStrip1. The new host stays hidden until RTWeb_DocumentCompleted decides
    ''' from the page whether to show it.
    ''' </summary>
    Private Sub AddRT()

        Try

            If RTWeb IsNot Nothing AndAlso Not RTWeb.IsDisposed Then RTWeb.Dispose()

            Dim tmpstr As String = GetWebPage(My.Resources.RTurl, Nothing, Nothing, Nothing, True, False, Nothing)
            If tmpstr.Length > 0 Then
                RTWeb = New EWebBrowser With {.Dock = DockStyle.Fill, .DocumentText = tmpstr}


                If ck IsNot Nothing AndAlso Not ck.IsDisposed Then
                    ck.Dispose()
                End If
                ck = New ToolStripControlHost(RTWeb) With {.Alignment = ToolStripItemAlignment.Right, .AutoSize = True, .Visible = False}
                ToolStrip1.Items.Add(ck)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same fetch-and-replace pattern as AddRT, but without a toolbar host. CMWeb_DocumentCompleted
    ''' decides whether it is kept.
    ''' </summary>
    Private Sub AddCM()
        Try

            If CMWeb IsNot Nothing AndAlso Not CMWeb.IsDisposed Then CMWeb.Dispose()

            Dim tmpstr As String = GetWebPage(My.Resources.CMUrl, Nothing, Nothing, Nothing, True, False, Nothing)
            If tmpstr.Length > 0 Then
                CMWeb = New EWebBrowser With {.Dock = DockStyle.Fill, .DocumentText = tmpstr}
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RTWeb_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles RTWeb.DocumentCompleted
        Try
            ' A missing body id ends the program. An id of 1 drops the browser and shows
            ' ToolStripLabel1 instead. Any other id shows the host. The comparison with 1 converts
            ' the string to a number, so a non-numeric id throws inside the Try and the host stays
            ' hidden.
            If RTWeb.Document.Body.Id Is Nothing Then
                MessageBox.Show(My.Resources.CantFoundUpdateKey, My.Resources.CFTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            ElseIf RTWeb.Document.Body.Id = 1 Then
                RTWeb.Dispose()
                ck.Dispose()
                ToolStripLabel1.Visible = True
            Else
                ' A numeric width attribute on the body sets the browser's width, so the page
                ' decides how much toolbar space it takes.
                Dim ive As String = RTWeb.Document.Body.GetAttribute("width")
                If ive IsNot Nothing Then

                    If IsNumeric(ive) Then
                        RTWeb.Width = CInt(ive)
                    End If
                End If
                ck.Visible = True

                ToolStripLabel1.Visible = False
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CMWeb_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles CMWeb.DocumentCompleted
        Try

            ' The rules match the RT page: no id ends the program, and id 1 drops the browser and
            ' sets HasCM to False. CMCom is raised in both kept and dropped cases, carrying the
            ' browser or Nothing.
            If CMWeb.Document.Body.Id Is Nothing Then
                MessageBox.Show(My.Resources.CantFoundUpdateKey, My.Resources.CFTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
            If CMWeb.Document.Body.Id = 1 Then
                CMWeb.Dispose()
                CMWeb = Nothing
                HasCM = False

            Else

                HasCM = True
            End If
            RaiseEvent CMCom(CMWeb)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub RTWeb_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles RTWeb.NewWindow, CMWeb.NewWindow
        ' New windows from either browser are cancelled. The browser's current StatusText is
        ' opened in the default handler instead.
        e.Cancel = True


        Try
            Process.Start(DirectCast(sender, EWebBrowser).StatusText)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the retry count on every change. Convert.ToByte cannot overflow, because Form1_Load
    ''' caps the control at 255.
    ''' </summary>
    Private Sub NumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As EventArgs)
        Dim nu As NumericUpDown = CType(sender, NumericUpDown)
        My.Settings.ReDoCnt = Convert.ToByte(nu.Value)
        My.Settings.Save()
    End Sub

    Private Sub ReloadRT(ByVal sender As Object, ByVal e As EventArgs)
        AddRT()
    End Sub

    Private Sub GetContectsClick(ByVal sender As Object, ByVal e As EventArgs)
        AddCM()
    End Sub

    ''' <summary>
    ''' Raises CMCom with Nothing, the same value subscribers get when the CM page was dropped.
    ''' </summary>
    Private Sub KeepToocSendMsg(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CMCom(Nothing)
    End Sub

    Private Sub ShowMeg(ByVal sender As Object, ByVal e As EventArgs)
        MessageBox.Show(Client.DeConvertString(My.Resources.ck_ShowMsgStr))
    End Sub
#End Region

    ''' <summary>
    ''' A WebBrowser that turns on the underlying control's Silent mode as soon as the native object
    ''' is attached, which keeps the browser from showing its own dialog boxes. The native reference
    ''' is released in DetachInterfaces before the base class detaches.
    ''' </summary>
    Public Class EWebBrowser
        Inherits WebBrowser

        Public Sub New()
            MyBase.New()

        End Sub
        Private interBrowser As SHDocVw.IWebBrowser2
        Protected Overrides Sub AttachInterfaces(ByVal nativeActiveXObject As Object)

            Me.interBrowser = CType(nativeActiveXObject, SHDocVw.IWebBrowser2)
            Me.interBrowser.Silent = True

            MyBase.AttachInterfaces(nativeActiveXObject)
        End Sub

        Protected Overrides Sub DetachInterfaces()

            Me.interBrowser = Nothing

            MyBase.DetachInterfaces()
        End Sub
    End Class
End Class
