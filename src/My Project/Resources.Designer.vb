Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ralrilio.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property playgreen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("playgreen"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ck_Origin() As String
            Get
                Return ResourceManager.GetString("ck_Origin")
            End Get
        End Property

        Friend ReadOnly Property save() As String
            Get
                Return ResourceManager.GetString("save")
            End Get
        End Property

        Friend ReadOnly Property LoginHost() As String
            Get
                Return ResourceManager.GetString("LoginHost")
            End Get
        End Property

        Friend ReadOnly Property ResyKeyUrl() As String
            Get
                Return ResourceManager.GetString("ResyKeyUrl")
            End Get
        End Property

        Friend ReadOnly Property ResKeyCMD() As String
            Get
                Return ResourceManager.GetString("ResKeyCMD")
            End Get
        End Property

        Friend ReadOnly Property CantFoundUpdateKey() As String
            Get
                Return ResourceManager.GetString("CantFoundUpdateKey")
            End Get
        End Property

        Friend ReadOnly Property CFTitle() As String
            Get
                Return ResourceManager.GetString("CFTitle")
            End Get
        End Property

        Friend ReadOnly Property ck_CmdReLogin() As String
            Get
                Return ResourceManager.GetString("ck_CmdReLogin")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginFailedV1() As String
            Get
                Return ResourceManager.GetString("ck_LoginFailedV1")
            End Get
        End Property

        Friend ReadOnly Property ck_AppName() As String
            Get
                Return ResourceManager.GetString("ck_AppName")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginFailedV2() As String
            Get
                Return ResourceManager.GetString("ck_LoginFailedV2")
            End Get
        End Property

        Friend ReadOnly Property TC_CaptureName() As String
            Get
                Return ResourceManager.GetString("TC_CaptureName")
            End Get
        End Property

        Friend ReadOnly Property Update() As String
            Get
                Return ResourceManager.GetString("Update")
            End Get
        End Property

        Friend ReadOnly Property NoUpdateFile() As String
            Get
                Return ResourceManager.GetString("NoUpdateFile")
            End Get
        End Property

        Friend ReadOnly Property LoginUrl() As String
            Get
                Return ResourceManager.GetString("LoginUrl")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_FailNamePwdErr() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_FailNamePwdErr")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_FailNamePwdErrTxt() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_FailNamePwdErrTxt")
            End Get
        End Property

        Friend ReadOnly Property cu_msg() As String
            Get
                Return ResourceManager.GetString("cu_msg")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_FailNoReg() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_FailNoReg")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_FailNoRegTxt() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_FailNoRegTxt")
            End Get
        End Property

        Friend ReadOnly Property cu_msgReg() As String
            Get
                Return ResourceManager.GetString("cu_msgReg")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_FailExpired() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_FailExpired")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_FailExpiredTxt() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_FailExpiredTxt")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_Caption() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_Caption")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_FailDisabled() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_FailDisabled")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_FailDisabledTxt() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_FailDisabledTxt")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_FailNoExistsName() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_FailNoExistsName")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_FailNoexistsnameAsk() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_FailNoexistsnameAsk")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_LoginOk_RecentExpired() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_LoginOk_RecentExpired")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_LoginOk() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_LoginOk")
            End Get
        End Property

        Friend ReadOnly Property LoginState() As String
            Get
                Return ResourceManager.GetString("LoginState")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_RecentExpiredFlag() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_RecentExpiredFlag")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_DoSomeBefor() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_DoSomeBefor")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_ReloadResPw() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_ReloadResPw")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_RockMsg() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_RockMsg")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_ShowDeConvertString() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_ShowDeConvertString")
            End Get
        End Property

        Friend ReadOnly Property CountStr_1() As String
            Get
                Return ResourceManager.GetString("CountStr_1")
            End Get
        End Property

        Friend ReadOnly Property ck_LoginMsg_GetContect() As String
            Get
                Return ResourceManager.GetString("ck_LoginMsg_GetContect")
            End Get
        End Property

        Friend ReadOnly Property NoLoginStateErr() As String
            Get
                Return ResourceManager.GetString("NoLoginStateErr")
            End Get
        End Property

        Friend ReadOnly Property NoHost() As String
            Get
                Return ResourceManager.GetString("NoHost")
            End Get
        End Property

        Friend ReadOnly Property AlreadyLogined() As String
            Get
                Return ResourceManager.GetString("AlreadyLogined")
            End Get
        End Property

        Friend ReadOnly Property NoLongger() As String
            Get
                Return ResourceManager.GetString("NoLongger")
            End Get
        End Property

        Friend ReadOnly Property Login() As String
            Get
                Return ResourceManager.GetString("Login")
            End Get
        End Property

        Friend ReadOnly Property ck_CmdLogin() As String
            Get
                Return ResourceManager.GetString("ck_CmdLogin")
            End Get
        End Property

        Friend ReadOnly Property PwdNull() As String
            Get
                Return ResourceManager.GetString("PwdNull")
            End Get
        End Property

        Friend ReadOnly Property TimeOutCaption() As String
            Get
                Return ResourceManager.GetString("TimeOutCaption")
            End Get
        End Property

        Friend ReadOnly Property logincap() As String
            Get
                Return ResourceManager.GetString("logincap")
            End Get
        End Property

        Friend ReadOnly Property forgetPwd_Confim_NoExistFindStr() As String
            Get
                Return ResourceManager.GetString("forgetPwd_Confim_NoExistFindStr")
            End Get
        End Property

        Friend ReadOnly Property forgetPwd_Confim_NoExistFindStr_Caption() As String
            Get
                Return ResourceManager.GetString("forgetPwd_Confim_NoExistFindStr_Caption")
            End Get
        End Property

        Friend ReadOnly Property forgetPwd_ConfimErroTxtwFd() As String
            Get
                Return ResourceManager.GetString("forgetPwd_ConfimErroTxtwFd")
            End Get
        End Property

        Friend ReadOnly Property forgetPwd_ConfimErroTxtwFk() As String
            Get
                Return ResourceManager.GetString("forgetPwd_ConfimErroTxtwFk")
            End Get
        End Property

        Friend ReadOnly Property forgetPwd_Ok() As String
            Get
                Return ResourceManager.GetString("forgetPwd_Ok")
            End Get
        End Property

        Friend ReadOnly Property forgetPwd_Confim_Ok_Caption() As String
            Get
                Return ResourceManager.GetString("forgetPwd_Confim_Ok_Caption")
            End Get
        End Property

        Friend ReadOnly Property CorrectFmt() As String
            Get
                Return ResourceManager.GetString("CorrectFmt")
            End Get
        End Property

        Friend ReadOnly Property CorrectImg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CorrectImg"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EmptyPwdImg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EmptyPwdImg"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ErrorImg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ErrorImg"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ForgetPwd_Section() As String
            Get
                Return ResourceManager.GetString("ForgetPwd_Section")
            End Get
        End Property

        Friend ReadOnly Property ForgetPwd_Key() As String
            Get
                Return ResourceManager.GetString("ForgetPwd_Key")
            End Get
        End Property

        Friend ReadOnly Property ForgetPwd_Sign() As String
            Get
                Return ResourceManager.GetString("ForgetPwd_Sign")
            End Get
        End Property

        Friend ReadOnly Property cu_reg() As String
            Get
                Return ResourceManager.GetString("cu_reg")
            End Get
        End Property

        Friend ReadOnly Property ck_CmdReg() As String
            Get
                Return ResourceManager.GetString("ck_CmdReg")
            End Get
        End Property

        Friend ReadOnly Property Registing() As String
            Get
                Return ResourceManager.GetString("Registing")
            End Get
        End Property

        Friend ReadOnly Property PwdNotSame() As String
            Get
                Return ResourceManager.GetString("PwdNotSame")
            End Get
        End Property

        Friend ReadOnly Property RePwdNull() As String
            Get
                Return ResourceManager.GetString("RePwdNull")
            End Get
        End Property

        Friend ReadOnly Property len_pointer_Myrps() As String
            Get
                Return ResourceManager.GetString("len_pointer_Myrps")
            End Get
        End Property

        Friend ReadOnly Property len_pointer_Help() As String
            Get
                Return ResourceManager.GetString("len_pointer_Help")
            End Get
        End Property

        Friend ReadOnly Property pwd_pointer_Myrps() As String
            Get
                Return ResourceManager.GetString("pwd_pointer_Myrps")
            End Get
        End Property

        Friend ReadOnly Property repwd_pointer_Myrps() As String
            Get
                Return ResourceManager.GetString("repwd_pointer_Myrps")
            End Get
        End Property

        Friend ReadOnly Property Name_RockClientExe() As String
            Get
                Return ResourceManager.GetString("Name_RockClientExe")
            End Get
        End Property

        Friend ReadOnly Property LoginExe() As String
            Get
                Return ResourceManager.GetString("LoginExe")
            End Get
        End Property

        Friend ReadOnly Property NoCapLib() As String
            Get
                Return ResourceManager.GetString("NoCapLib")
            End Get
        End Property

        Friend ReadOnly Property noIe6() As String
            Get
                Return ResourceManager.GetString("noIe6")
            End Get
        End Property

        Friend ReadOnly Property HelpUrl() As String
            Get
                Return ResourceManager.GetString("HelpUrl")
            End Get
        End Property

        Friend ReadOnly Property guide() As String
            Get
                Return ResourceManager.GetString("guide")
            End Get
        End Property

        Friend ReadOnly Property IsBold() As String
            Get
                Return ResourceManager.GetString("IsBold")
            End Get
        End Property

        Friend ReadOnly Property RTurl() As String
            Get
                Return ResourceManager.GetString("RTurl")
            End Get
        End Property

        Friend ReadOnly Property CMUrl() As String
            Get
                Return ResourceManager.GetString("CMUrl")
            End Get
        End Property

        Friend ReadOnly Property ck_ShowMsgStr() As String
            Get
                Return ResourceManager.GetString("ck_ShowMsgStr")
            End Get
        End Property

        Friend ReadOnly Property 正在处理() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("正在处理"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 采集提示() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("采集提示"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 播放() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("播放"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ck_CmdResetPwd() As String
            Get
                Return ResourceManager.GetString("ck_CmdResetPwd")
            End Get
        End Property
    End Module
End Namespace
