' Stand-in for the vendor's servers, which no machine here reaches:
'  - the login (licence) server on TCP (default port 5001): it always refuses;
'  - the key and page server on HTTP (default port 5002): no keys, no ads, no vendor site.
' The protocol words and addresses come from ralrilio.exe's own resources ("ralrilio.Resources").
' Usage: mono StubServer.exe [path of ralrilio.exe] [login port] [http port]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Resources
Imports System.Text
Imports System.Threading

Public Module StubServer

    Private R As ResourceManager
    Private ReadOnly Utf8 As New UTF8Encoding(False)

    Sub Main(ByVal args As String())
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        Dim exe As String = Path.Combine(here, "ralrilio.exe")
        If Not File.Exists(exe) Then exe = Path.Combine(here, "..", "..", "..", "..", "src", "bin", "Debug", "net48", "ralrilio.exe")
        If args.Length > 0 Then exe = args(0)
        Dim loginPort As Integer = If(args.Length > 1, CInt(args(1)), 5001)
        Dim httpPort As Integer = If(args.Length > 2, CInt(args(2)), 5002)

        exe = Path.GetFullPath(exe)
        ' the program's resource reader (System.Resources.Extensions) and its dependencies sit beside the exe
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(s, e)
                Dim dll As String = Path.Combine(Path.GetDirectoryName(exe), New AssemblyName(e.Name).Name & ".dll")
                Return If(File.Exists(dll), Assembly.LoadFrom(dll), Nothing)
            End Function
        R = New ResourceManager("ralrilio.Resources", Assembly.LoadFrom(exe))
        Dim refused As String = R.GetString("ck_LoginMsg_FailNamePwdErr")
        Dim answers As New Dictionary(Of String, String)
        answers(Word("ck_CmdLogin")) = refused
        answers(Word("ck_CmdReLogin")) = refused
        answers(Word("ck_CmdResetPwd")) = refused
        answers(Word("ck_CmdReg")) = R.GetString("ck_LoginMsg_FailNoReg")
        Dim noAd As String = "<html><body id=""1""></body></html>"
        Dim notHere As String = "<html><body><p>The vendor's site is not here: this is a stand-in server.</p></body></html>"
        Dim pages As New Dictionary(Of String, String)
        pages(UrlPath("LoginUrl")) = notHere
        pages(UrlPath("HelpUrl")) = notHere
        pages(UrlPath("guide")) = notHere
        pages(UrlPath("RTurl")) = noAd
        pages(UrlPath("CMUrl")) = noAd
        pages(UrlPath("ResyKeyUrl")) = String.Empty

        Dim tcp As New TcpListener(IPAddress.Loopback, loginPort)
        tcp.Start()
        Dim web As New HttpListener()
        web.Prefixes.Add("http://localhost:" & httpPort & "/")
        web.Start()
        Dim t As New Thread(Sub() AcceptLogins(tcp, answers))
        t.IsBackground = True
        t.Start()
        Console.WriteLine("StubServer ready: login port " & loginPort & ", http port " & httpPort)
        ServePages(web, pages)
    End Sub

    Private Function Word(ByVal name As String) As String
        Return R.GetString(name).TrimEnd(ControlChars.Tab)
    End Function

    ' login server: one line of UTF-8 text per message, fields separated by tabs; "0" is the keep-alive
    ' answers: command word (field 0 of a line) -> the refusal sent back; anything else gets no answer
    Private Sub AcceptLogins(ByVal tcp As TcpListener, ByVal answers As Dictionary(Of String, String))
        While True
            Dim c As TcpClient = tcp.AcceptTcpClient()
            Dim t As New Thread(
                Sub()
                    Try
                        Dim sr As New StreamReader(c.GetStream(), Utf8)
                        Dim sw As New StreamWriter(c.GetStream(), Utf8) With {.AutoFlush = True, .NewLine = vbLf}
                        Dim line As String = sr.ReadLine()
                        While line IsNot Nothing
                            Dim answer As String = Nothing
                            If answers.TryGetValue(line.Split(ControlChars.Tab)(0), answer) Then sw.WriteLine(answer)
                            line = sr.ReadLine()
                        End While
                    Catch ex As IOException
                    End Try
                    c.Close()
                End Sub)
            t.IsBackground = True
            t.Start()
        End While
    End Sub

    ' key and page server
    Private Sub ServePages(ByVal web As HttpListener, ByVal pages As Dictionary(Of String, String))
        While True
            Dim ctx As HttpListenerContext = web.GetContext()
            Dim body As String = Nothing
            If Not pages.TryGetValue(ctx.Request.Url.AbsolutePath, body) Then
                ctx.Response.StatusCode = 404
                body = String.Empty
            End If
            Dim data As Byte() = Utf8.GetBytes(body)
            ctx.Response.ContentType = "text/html; charset=utf-8"
            ctx.Response.ContentLength64 = data.Length
            ctx.Response.OutputStream.Write(data, 0, data.Length)
            ctx.Response.Close()
        End While
    End Sub

    Private Function UrlPath(ByVal name As String) As String
        Return New Uri(R.GetString(name)).AbsolutePath
    End Function

End Module
