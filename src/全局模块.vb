Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Holds the shared global state and a set of web, XML, JSON and file helpers.
''' </summary>
Public Module 全局模块

    ''' <summary>
    ''' 采集's constructor dereferences this form, so it must be assigned before any 采集 is created.
    ''' </summary>
    Public 主窗体 As Form1
    Public xyt_rekeys As List(Of String)
    ''' <summary>
    ''' The first tab-separated field of this string is sent as the account field in the
    ''' password-change request.
    ''' </summary>
    Public xyt_sf As String = String.Empty
    Public xyt_uname As String
    Public xyt_login As Boolean
    Public IsRecentExpired As Boolean

    '取网页文本，失败时返回空串
    Public Function GetWebPage(ByVal url As String, ByVal encoding As Encoding, ByVal cookies As CookieContainer, ByVal referer As String, ByVal isGet As Boolean, ByVal isPost As Boolean, ByVal postData As String) As String
        ' A Nothing encoding means UTF-8, both for a POST body and for decoding the response.
        If encoding Is Nothing Then encoding = System.Text.Encoding.UTF8
        Try
            Dim req As WebRequest = WebRequest.Create(url)
            ' Cookies and referer apply only to HTTP requests; other schemes ignore them.
            Dim http As HttpWebRequest = TryCast(req, HttpWebRequest)
            If http IsNot Nothing Then
                http.CookieContainer = cookies
                If referer IsNot Nothing Then http.Referer = referer
            End If
            ' Only isPost switches to POST; otherwise the request keeps WebRequest's default
            ' method.
            If isPost Then
                Dim body As Byte() = encoding.GetBytes(If(postData, String.Empty))
                req.Method = "POST"
                req.ContentType = "application/x-www-form-urlencoded"
                Using s As Stream = req.GetRequestStream()
                    s.Write(body, 0, body.Length)
                End Using
            End If
            Using resp As WebResponse = req.GetResponse(), reader As New StreamReader(resp.GetResponseStream(), encoding)
                Return reader.ReadToEnd()
            End Using
        Catch ex As WebException
            ' Error responses such as a 404 are closed and give an empty string, like every other
            ' failure, so callers cannot tell an empty page from an error.
            If ex.Response IsNot Nothing Then ex.Response.Close()
            Return String.Empty
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Function 获取网页Xml(ByVal url As String, ByVal encoding As Encoding, ByVal cookies As CookieContainer, ByVal referer As String) As XmlDocument
        Dim doc As New XmlDocument
        Try
            ' A failed fetch returns "", which makes LoadXml throw, so the caller gets an empty
            ' document rather than Nothing.
            doc.LoadXml(GetWebPage(url, encoding, cookies, referer, True, False, Nothing))
        Catch ex As Exception
            Return New XmlDocument
        End Try
        Return doc
    End Function

    Public Function JsonToXml(ByVal text As String) As XmlDocument
        Try
            ' The root element is named "json", so {"a":1} becomes <json><a>1</a></json>; invalid
            ' JSON returns Nothing.
            Return JsonConvert.DeserializeXmlNode(text, "json")
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub 保存文件(ByVal text As String, ByVal path As String, ByVal encoding As Encoding)
        ' An existing file at path is overwritten.
        File.WriteAllText(path, text, encoding)
    End Sub

    Public Function 读取文本文件(ByVal path As String) As String
        Return File.ReadAllText(path)
    End Function

End Module

'一次采集使用一个
Public Class HttpHelper
    Public Function GetPage(ByVal url As String, ByVal referer As String) As String
        ' Sends a GET decoded as UTF-8, without cookies.
        Return GetWebPage(url, Nothing, Nothing, referer, True, False, Nothing)
    End Function
End Class

'JSON 文本转为 Hashtable（对象）、ArrayList（数组）或值
Public Class Json对象
    Private ReadOnly 文本 As String

    Public Sub New(ByVal text As String)
        文本 = text
    End Sub

    Public Function 序列化() As Object
        ' JToken.Parse throws on invalid JSON, and nothing here catches it.
        Return 转换(JToken.Parse(文本))
    End Function

    Private Shared Function 转换(ByVal token As JToken) As Object
        Select Case token.Type
            Case JTokenType.Object
                Dim h As New Hashtable
                For Each p As JProperty In DirectCast(token, JObject).Properties
                    h(p.Name) = 转换(p.Value)
                Next
                Return h
            Case JTokenType.Array
                Dim a As New ArrayList
                For Each t As JToken In token
                    a.Add(转换(t))
                Next
                Return a
            Case Else
                ' Scalars come from JValue.Value, so [1,"x",null] becomes an ArrayList holding a
                ' Long 1, "x" and Nothing.
                Return DirectCast(token, JValue).Value
        End Select
    End Function
End Class
