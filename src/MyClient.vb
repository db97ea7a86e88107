Imports System.Net.Sockets
Imports System.IO
Imports System.Text
Imports System.Threading

''' <summary>程序到登录服务器的 TCP 客户端：一条消息为一行 UTF-8 文本，字段以 Tab 分隔。</summary>
Public Class MyClient

    Public Enum TState
        连接成功
        连接断开
    End Enum

    Public Event ReceivMessage(ByVal info As String)

    Public Event StateChangeed(ByVal T As TState, ByVal info As String)

    Private ReadOnly _host As String
    Private ReadOnly _port As Integer
    Private ReadOnly _owner As Form1
    ''' <summary>
    ''' The live connection, or Nothing when disconnected; only Connet sets it and only Drop clears
    ''' it.
    ''' </summary>
    Private _tcp As TcpClient

    Public Sub New(ByVal host As String, ByVal port As Integer, ByVal name As String, ByVal owner As Form1)
        _host = host
        _port = port
        _owner = owner
    End Sub

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Dim tcp As TcpClient = _tcp
            Return tcp IsNot Nothing AndAlso tcp.Connected
        End Get
    End Property

    ''' <summary>
    ''' Waits at most 3000 ms; on a timeout or error the client is closed and False comes back with
    ''' no event raised. On success the background reader starts and 连接成功 is raised on the calling
    ''' thread, not posted.
    ''' </summary>
    Public Function Connet() As Boolean
        Dim tcp As New TcpClient()
        Try
            If Not tcp.ConnectAsync(_host, _port).Wait(3000) Then
                tcp.Close()
                Return False
            End If
        Catch ex As Exception
            tcp.Close()
            Return False
        End Try
        _tcp = tcp
        Dim reader As New Thread(AddressOf ReadLines)
        reader.IsBackground = True
        reader.Start(tcp)
        RaiseEvent StateChangeed(TState.连接成功, _host)
        Return True
    End Function

    ''' <summary>
    ''' The loop ends when the server closes the stream or a read throws, for example after
    ''' DisConnect has closed the socket; Drop then decides whether the loss is reported.
    ''' </summary>
    Private Sub ReadLines(ByVal state As Object)
        Dim tcp As TcpClient = CType(state, TcpClient)
        Try
            Dim sr As New StreamReader(tcp.GetStream(), Encoding.UTF8)
            Dim line As String = sr.ReadLine()
            While line IsNot Nothing
                Dim info As String = line
                Post(Sub() RaiseEvent ReceivMessage(info))
                line = sr.ReadLine()
            End While
        Catch ex As Exception
        End Try
        If Drop(tcp) Then Post(Sub() RaiseEvent StateChangeed(TState.连接断开, _host))
    End Sub

    Public Sub DisConnect()
        If Drop(_tcp) Then RaiseEvent StateChangeed(TState.连接断开, _host)
    End Sub

    Private Function Drop(ByVal tcp As TcpClient) As Boolean
        ' CompareExchange clears _tcp only while it still holds this client, so DisConnect and the
        ' reader cannot both report one loss: whichever runs first closes and returns True, the
        ' other gets False. An old reader also never clears a newer connection.
        If tcp Is Nothing OrElse Interlocked.CompareExchange(_tcp, Nothing, tcp) IsNot tcp Then Return False
        tcp.Close()
        Return True
    End Function

    '读取线程上收到的一切都在 owner 的界面线程上引发（owner 已关闭或尚无窗口句柄时丢弃）
    Private Sub Post(ByVal action As MethodInvoker)
        Try
            _owner.BeginInvoke(action)
        Catch ex As InvalidOperationException
        End Try
    End Sub

    ''' <summary>
    ''' The LF appended here ends the line the server reads; a failed write returns False but leaves
    ''' the connection in place.
    ''' </summary>
    Public Function SetMessage(ByVal text As String) As Boolean
        Dim tcp As TcpClient = _tcp
        If tcp Is Nothing OrElse Not tcp.Connected Then Return False
        Try
            Dim data As Byte() = Encoding.UTF8.GetBytes(text & vbLf)
            tcp.GetStream().Write(data, 0, data.Length)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Base64 of the UTF-8 bytes, so "ab" gives "YWI=".
    ''' </summary>
    Public Function ConvertString(ByVal text As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(text))
    End Function

    ''' <summary>
    ''' Text that is not valid Base64 gives an empty string, the same result as decoding an encoded
    ''' empty string.
    ''' </summary>
    Public Function DeConvertString(ByVal text As String) As String
        Try
            Return Encoding.UTF8.GetString(Convert.FromBase64String(text))
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

End Class
