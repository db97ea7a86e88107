Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Shared helpers: the program behind its licence gate, message boxes, a local page server, the login stand-in.
Public Module Harness

    ' Form1 created as the program creates it, not shown (so Form1_Load's key check is not run),
    ' with a handle, a client to the licence stand-in, set as 主窗体.
    Public Function NewMain() As Form1
        Dim f As New Form1()
        Dim h As IntPtr = f.Handle
        f.Client = New MyClient("localhost", Stub.LoginPort, String.Empty, f)
        主窗体 = f
        Return f
    End Function

    ' 采集 created the way StartWork creates it, hosted in a shown form so its controls can be used.
    Public Function NewPanel(ByVal f As Form1) As 采集
        Dim c As New 采集(f)
        c.Dock = DockStyle.Fill
        Host(c)
        Return c
    End Function

    ' Shows controls in a plain visible form (Form1 itself is never shown: its Load runs the licence check).
    Public Function Host(ByVal ParamArray controls As Control()) As Form
        Dim h As New Form With {.Size = New Size(1000, 700)}
        h.Controls.AddRange(controls)
        h.Show()
        Application.DoEvents()
        Return h
    End Function

    Public Sub Pump(ByVal until As Func(Of Boolean), Optional ByVal seconds As Integer = 10)
        Dim t As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not until() AndAlso DateTime.Now < t
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ' Runs action; every message box or dialog it opens is read ("caption|text") and closed with answer.
    Public Function Boxes(ByVal action As Action, Optional ByVal answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim seen As New List(Of String)
        Dim tm As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                    If fm.Modal AndAlso fm.Visible Then
                                        Dim fi As FieldInfo = fm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                        seen.Add(fm.Text & "|" & If(fi Is Nothing, String.Empty, CStr(fi.GetValue(fm))))
                                        ' a file dialog answers OK only through its own Save/Open button
                                        Dim b As Button = fm.Controls.OfType(Of Button).FirstOrDefault(Function(x) x.Text = "Save" OrElse x.Text = "Open")
                                        If b Is Nothing OrElse answer <> DialogResult.OK Then fm.DialogResult = answer Else b.PerformClick()
                                    End If
                                Next
                            End Sub
        tm.Start()
        Try
            action()
        Finally
            tm.Stop()
            tm.Dispose()
        End Try
        Return seen
    End Function

    Public Function FreePort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim p As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return p
    End Function
End Module

' The licence stand-in of stubs/, started once in this process on free ports of this machine.
Public Module Stub
    Public ReadOnly LoginPort As Integer = FreePort()
    Public ReadOnly HttpPort As Integer = FreePort()

    Sub New()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ralrilio.exe")
        Dim args As String() = {exe, CStr(LoginPort), CStr(HttpPort)}
        Dim t As New Thread(Sub() StubServer.StubServer.Main(args)) With {.IsBackground = True}
        t.Start()
        Pump(Function()
                 Try
                     Using c As New Sockets.TcpClient("localhost", LoginPort)
                         Return True
                     End Using
                 Catch ex As Exception
                     Return False
                 End Try
             End Function)
    End Sub
End Module

' Every web request of the program goes to this local server (it is set as the default proxy), so no test
' reaches an outside address. Pages are registered by full address; Hits counts the requests.
Public Class Pages
    Implements IDisposable
    Public ReadOnly Content As New Dictionary(Of String, String)
    Public ReadOnly Hits As New Dictionary(Of String, Integer)
    Private ReadOnly _web As New HttpListener()
    Public ReadOnly Port As Integer = FreePort()

    Public Sub New()
        _web.Prefixes.Add("http://*:" & Port & "/")
        _web.Start()
        WebRequest.DefaultWebProxy = New WebProxy("http://localhost:" & Port & "/")
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Serve()
        While _web.IsListening
            Try
                Dim c As HttpListenerContext = _web.GetContext()
                Dim url As String = If(c.Request.RawUrl.StartsWith("http"), c.Request.RawUrl, c.Request.Url.ToString())
                SyncLock Hits
                    Hits(url) = If(Hits.ContainsKey(url), Hits(url), 0) + 1
                End SyncLock
                Dim body As String = Nothing
                If Not Content.TryGetValue(url, body) Then c.Response.StatusCode = 404 : body = String.Empty
                Dim b As Byte() = Encoding.UTF8.GetBytes(body)
                c.Response.OutputStream.Write(b, 0, b.Length)
                c.Response.Close()
            Catch ex As Exception
            End Try
        End While
    End Sub

    Public Function HitCount(ByVal url As String) As Integer
        SyncLock Hits
            Return If(Hits.ContainsKey(url), Hits(url), 0)
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        WebRequest.DefaultWebProxy = Nothing
        _web.Close()
    End Sub
End Class

Public Module Events
    ' Raises a control's protected On… method, as the user's mouse or drag would.
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Type() {args.GetType()}, Nothing).Invoke(target, New Object() {args})
    End Sub
End Module
