' Drives the collection runs of the 采集 control by walking category nodes page by page or single
' item nodes, turning each item into a DataRow through CollectItem and passing it to AddRow.
' Because these methods may run off the UI thread, tree changes go through 添加子节点, 清除子节点 and
' 设置节点状态, which re-invoke themselves on the control's thread when needed. Node images track
' progress: 1 while working, 2 when done, 3 after retries are spent. The 停止采集 flag is checked at
' several points to end a run early, and 采集完毕回调 runs once a run finishes.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Xml
Imports Ahx


Partial Public NotInheritable Class 采集
    Inherits UserControl

    ''' <summary>
    ''' Checked by the run loops between pages, after stored rows and after failed attempts.
    ''' </summary>
    Private 停止采集 As Boolean '是否要求停止采集

    ''' <summary>
    ''' Invoked, if set, at the end of both 采集单个 and StartCheck1.
    ''' </summary>
    Private 采集完毕回调 As NoArgsCallback

    ''' <summary>
    ''' Set True when StartCheck1 begins.
    ''' </summary>
    Private 采集中 As Boolean

    ''' <summary>
    ''' Collects every list page of one category node, appending the page number, from 1 upward, to
    ''' the node text plus a fixed suffix. Each page gets its own retry budget from ReDoCnt; with
    ''' ReDoCnt 2 a page is fetched up to three times before the category is marked 3 and the method
    ''' returns.
    ''' </summary>
    Private Sub 采集节点(ByVal categoryNode As TreeNode, ByVal table As DataTable, ByVal client As HttpHelper, ByVal hasher As MD5CryptoServiceProvider)
        ' Old children are removed so a rerun does not add duplicate item nodes.
        Me.清除子节点(categoryNode, 0)
        设置节点状态(categoryNode, 1)
        Dim page As Int32 = 1
        Dim baseUrl As String = categoryNode.Text & n.ev(-562521163)
        While 停止采集 = False
            Dim pageUrl As String = baseUrl & CStr(page)
            ' Reset for each page, so failures on earlier pages do not reduce the attempts left
            ' for later pages.
            Dim retries As Int32 = Global.ralrilio.My.Settings.ReDoCnt
            While True
                Dim html As String = client.GetPage(pageUrl, n.ev(-562514403))
                If Not html Is Nothing AndAlso html.Length > 0 Then
                    ' A response that cannot be turned into XML counts as a failed attempt, the
                    ' same as an empty response.
                    Dim doc As XmlDocument = JsonToXml(html)
                    If Not doc Is Nothing Then
                        Dim items As XmlNodeList = doc.SelectNodes(n.ev(-562521121))
                        If items.Count > 0 Then '如果有列表
                            For Each item As XmlNode In items
                                Dim link As XmlNode = item.SelectSingleNode(n.ev(-562521325))
                                If Not link Is Nothing Then
                                    Dim itemNode As TreeNode = Me.添加子节点(categoryNode, link.Attributes(n.ev(-562522843)).Value) '当前分类下采集页的文件夹
                                    设置节点状态(itemNode, 1)
                                    ' Each item has its own retry counter, separate from the
                                    ' page's counter.
                                    Dim itemRetries As Int32 = Global.ralrilio.My.Settings.ReDoCnt
                                    While True
                                        Dim row As DataRow = Me.CollectItem(link.Attributes(n.ev(-562522843)).Value, table, Nothing, hasher, client)
                                        If Not row Is Nothing Then
                                            Me.AddRow(row)
                                            设置节点状态(itemNode, 2)
                                            If 停止采集 Then
                                                设置节点状态(categoryNode, 2)
                                                Return
                                            End If
                                            ' After a stored row, leaves the retry loop and moves
                                            ' on to the next item.
                                            Continue For
                                        Else
                                            If itemRetries > 0 Then
                                                itemRetries -= 1
                                            Else
                                                设置节点状态(itemNode, 3)
                                                ' A failed item ends only that item; the remaining
                                                ' items on the page are still tried.
                                                Exit While
                                            End If
                                        End If
                                    End While
                                End If
                            Next
                            page += 1
                            ' Leaves the fetch loop so the outer loop checks the stop flag and
                            ' builds the next page's URL.
                            Exit While
                        Else
                            ' An empty list on page 2 or later ends the category as done, while on
                            ' page 1 it is retried like any other failure.
                            If page > 1 Then
                                设置节点状态(categoryNode, 2)
                                Return
                            Else
                                If retries > 0 Then
                                    retries -= 1
                                Else
                                    设置节点状态(categoryNode, 3)
                                    Return
                                End If
                            End If
                        End If
                    Else
                        If retries > 0 Then
                            retries -= 1
                        Else
                            设置节点状态(categoryNode, 3)
                            Return
                        End If
                    End If
                Else
                    If retries > 0 Then
                        retries -= 1
                    Else
                        设置节点状态(categoryNode, 3)
                        Return
                    End If
                End If
            End While
        End While
    End Sub

    ''' <summary>
    ''' Adds a child node and scrolls it into view; from another thread, the call is marshalled with
    ''' Invoke and the node created there is returned.
    ''' </summary>
    Private Function 添加子节点(ByVal parentNode As TreeNode, ByVal text As String) As TreeNode
        If Me.InvokeRequired Then
            Return DirectCast(Me.Invoke(New AddNodeCallback(AddressOf Me.添加子节点), New Object() {parentNode, text}), TreeNode)
        Else
            Dim node As TreeNode = parentNode.Nodes.Add(text)
            node.EnsureVisible()
            Return node
        End If
    End Function

    ''' <summary>
    ''' Removes all children of node, marshalling onto the control's thread in the same way as
    ''' 添加子节点.
    ''' </summary>
    Private Sub 清除子节点(ByVal node As TreeNode, ByVal value As Int32)
        If Me.InvokeRequired Then
            Me.Invoke(New NodeIndexCallback(AddressOf Me.清除子节点), New Object() {node, value})
        Else
            node.Nodes.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Sets both image indexes so the node shows the same status icon whether or not it is
    ''' selected.
    ''' </summary>
    Private Sub 设置节点状态(ByVal node As TreeNode, ByVal imageIndex As Int32)
        If Me.InvokeRequired Then
            Me.Invoke(New NodeIndexCallback(AddressOf 设置节点状态), New Object() {node, imageIndex})
        Else
            node.ImageIndex = imageIndex
            node.SelectedImageIndex = imageIndex
        End If
    End Sub

    ''' <summary>
    ''' Collects items from a JSON feed starting at startUrl. Json对象 parses each response into a
    ''' Hashtable, and every entry under one key goes to CollectItem as a Hashtable, so no item
    ''' address is passed. Any exception, such as a Nothing response reaching Trim or an entry that
    ''' is not a Hashtable, silently ends the loop.
    ''' </summary>
    Public Sub 采集单个(ByVal startUrl As String, ByRef table As DataTable)
        Dim savedList As New List(Of String)
        Dim count As Int32
        If File.Exists(Application.StartupPath & n.ev(-562521254)) Then
            Dim fileText As String = File.ReadAllText(Application.StartupPath & n.ev(-562521254))
            savedList.AddRange(fileText.Split(","c))
        End If
        Dim hasher As MD5CryptoServiceProvider = New MD5CryptoServiceProvider
        Dim client As HttpHelper = New HttpHelper
        Dim pageUrl As String = startUrl
        Dim page As Int32 = 1
        Try
            While 停止采集 = False
                Me.设置状态(n.ev(-562521237), True, -1, -1)
                Dim response As String = client.GetPage(pageUrl, n.ev(-562514403))
                Dim parser As Json对象 = New Json对象(response.Trim)
                Dim data As Hashtable = DirectCast(parser.序列化(), Hashtable)
                If Not data Is Nothing AndAlso data.Count > 0 Then
                    If data.ContainsKey(n.ev(-562521464)) Then
                        Me.设置状态(n.ev(-562521188), False, count, -1)
                        ' An entry that is not a Hashtable throws here and ends the whole run
                        ' through the Catch.
                        For Each entry As Hashtable In DirectCast(data.Item(n.ev(-562521464)), IEnumerable)
                            Dim row As DataRow = Me.CollectItem(Nothing, table, entry, hasher, client)
                            If Not row Is Nothing Then
                                Me.AddRow(row)
                                count += 1
                                ' The run stops once the stored count reaches maxCount. With maxCount 0 it
                                ' stops after the first stored row.
                                If count >= maxCount Then
                                    Exit While
                                Else
                                    Me.设置状态(n.ev(-562521188), False, count, -1)
                                    If 停止采集 Then
                                        Exit While
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
                ' Later pages use an offset of 95 per page. The first request uses startUrl
                ' unchanged, then the suffix is followed by 95, 190, 285 and so on.
                pageUrl = startUrl & n.ev(-562521441) & (page * 95)
                page += 1
            End While
        Catch ex As Exception
        End Try
        ' Reached after a normal end and after a swallowed exception alike, so the callback always
        ' runs.
        Me.设置状态(n.ev(-562513774), False, -1, -1)
        If Not 采集完毕回调 Is Nothing Then
            采集完毕回调.Invoke()
        End If
    End Sub

    ''' <summary>
    ''' Processes the nodes in 前台处理的节点 in order, sharing one HttpHelper and one hasher. Root nodes
    ''' of 店铺列表TreeView are categories handed to 采集节点. Any other node is a single item whose Text is
    ''' passed to CollectItem as the address, with up to ReDoCnt extra attempts.
    ''' </summary>
    Public Sub StartCheck1(ByVal table As DataTable)
        ' 停止采集 is cleared so a stop from an earlier run does not end this one at once.
        采集中 = True
        停止采集 = False
        Dim client As HttpHelper = New HttpHelper
        Dim hasher As MD5CryptoServiceProvider = New MD5CryptoServiceProvider
        Me.设置状态(n.ev(-562521188), False, -1, -1)
        If Not Me.前台处理的节点 Is Nothing Then
            For index As Int32 = 0 To Me.前台处理的节点.Count - 1 Step 1
                If 停止采集 Then Exit For
                ' A node that has a parent, or that belongs to another tree, is treated as a
                ' single item.
                If Me.前台处理的节点(index).TreeView Is Me.店铺列表TreeView AndAlso Me.前台处理的节点(index).Parent Is Nothing Then
                    Me.采集节点(Me.前台处理的节点(index), table, client, hasher)
                Else
                    设置节点状态(Me.前台处理的节点(index), 1)
                    Dim retries As Int32 = Global.ralrilio.My.Settings.ReDoCnt
                    While True
                        Dim row As DataRow = CollectItem(Me.前台处理的节点(index).Text, table, Nothing, hasher, client)
                        If Not row Is Nothing Then
                            AddRow(row)
                            设置节点状态(Me.前台处理的节点(index), 2)
                            If 停止采集 Then
                                Exit For
                            Else
                                Exit While
                            End If
                        Else
                            ' Checked on failure too, so a stop request ends the run without using
                            ' up the remaining retries.
                            If 停止采集 Then
                                Exit For
                            End If
                            If retries > 0 Then
                                retries -= 1
                            Else
                                设置节点状态(Me.前台处理的节点(index), 3)
                                Exit While
                            End If
                        End If
                    End While
                End If
                ' Catches a stop raised inside 采集节点, which only returns, so the loop has to end
                ' here.
                If 停止采集 Then Exit For
            Next
        End If
        Me.设置状态(n.ev(-562513774), False, -1, -1)
        If Not 采集完毕回调 Is Nothing Then
            采集完毕回调.Invoke()
        End If
    End Sub

End Class
