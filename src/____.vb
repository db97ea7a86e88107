Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Xml

Partial Public NotInheritable Class 采集
    Inherits UserControl

    Friend WithEvents TV_列表1 As TreeView
    Friend WithEvents Button1 As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents CheckBox入库 As CheckBox
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents TV_列表2 As TreeView
    Friend WithEvents Button2 As Button
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem

    Public Event 采集完毕 As 采集完毕EventHandler

    Private Sub 加载标记ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        加载提示.Visible = True
        加载标记ToolStripMenuItem.Enabled = False
        设置状态("*", True, -1, -1)
        Dim __thread As New Thread(AddressOf get加载标记)
        __thread.Start()
    End Sub
    Public Sub get加载标记()
        Dim __xd As XmlDocument
        Dim __nodes As XmlNodeList

        __xd = 获取网页Xml("", Encoding.Default, Nothing, Nothing)

        __nodes = __xd.SelectNodes("script/body")

        ' Invoke runs the tree update on the UI thread and blocks this worker until that update
        ' finishes.
        Me.Invoke(New Delegate_加载标记xml(AddressOf 加载标记xml), __nodes)
    End Sub
    Private Sub 加载标记xml(ByVal 数据 As XmlNodeList)
        ' The menu item is re-enabled only when nothing came back, so the load can be retried.
        ' After a successful load it stays disabled, so the top-level tags are not added a second
        ' time.
        If 数据.Count > 0 Then
            Dim __node As XmlNode
            Dim __tn As TreeNode
            For Each __node In 数据
                __tn = TV_标记.Nodes.Add(__node.InnerText)
                __tn.Tag = "标记选择:" & __node.Attributes("value").Value
                ' The "loading" placeholder child makes the node expandable. TV_标记_BeforeExpand
                ' treats it as the signal that the children have not been fetched yet.
                __tn.Nodes.Add("*").Name = "loading"
            Next
        Else
            加载标记ToolStripMenuItem.Enabled = True
        End If
        加载提示.Visible = False
        设置状态("", False, -1, -1)
    End Sub
    Private Sub 加载标记(ByVal 数据 As ArrayList, ByVal 父节点 As TreeNode)
        Dim __v As Boolean = 数据 IsNot Nothing AndAlso 数据.Count > 0

        Dim __xd As XmlDocument
        Dim __nodes As XmlNodeList
        Dim __ps As Integer
        Dim __n As Integer

        Dim __tn As TreeNode
        Dim __subtn As TreeNode

        If __v Then
            If CType(数据(0), Hashtable).Count > 0 Then
                ' The body is wrapped in brackets to make it a JSON array, then in a body element
                ' so that body/jsonType can be selected.
                __xd = Json转Xml("<body>[" & CType(数据(0), Hashtable)("body") & "]</body>") 'DOM模式

                __nodes = __xd.SelectNodes("body/jsonType")

                For __ps = 0 To __nodes.Count - 1
                    __tn = New TreeNode
                    For __n = 0 To __nodes(__ps).ChildNodes.Count - 1
                        ' The jsonCategory child supplies this node's own text and tag. Every
                        ' other child becomes a sub-node. If there is no jsonCategory child, the
                        ' node keeps an empty text.
                        If __nodes(__ps).ChildNodes(__n).Name = "jsonCategory" Then
                            __tn.Text = __nodes(__ps).ChildNodes(__n).ChildNodes(0).InnerText
                            __tn.Tag = "标记包含:" & __nodes(__ps).ChildNodes(__n).ChildNodes(0).Attributes("value").Value & "&change_category=yes"
                        Else
                            __subtn = New TreeNode(__nodes(__ps).ChildNodes(__n).InnerText)
                            __subtn.Tag = "标记包含:" & __nodes(__ps).ChildNodes(__n).Attributes("value").Value & "&change_category=yes"
                            __tn.Nodes.Add(__subtn)
                        End If
                    Next
                    父节点.Nodes.Add(__tn)
                Next
                父节点.Nodes.RemoveByKey("loading")
            End If
        Else
            ' This runs when the data is null or empty.
            MessageBox.Show("标记数加载失败，请检查是否登录淘宝或者网络！", "失败", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        加载提示.Visible = False
        设置状态("", False, -1, -1)
    End Sub

    Public Sub 加载标记(ByVal 父节点 As TreeNode)
        Dim __json As String = 获取网页(CStr(父节点.Tag), Nothing, Nothing, Nothing, True, False, Nothing)
        Dim __arry As Json对象 = New Json对象(__json)
        Dim __data As ArrayList = __arry.序列化()
        Dim __d As New Delegate_加载标记(AddressOf 加载标记)
        ' In VB an upper bound of 1 gives two slots. Their order must match the delegate's
        ' parameters: data, then parent node.
        Dim __obj(1) As Object

        __obj(0) = __data
        __obj(1) = 父节点

        Me.Invoke(__d, __obj)
    End Sub
    Private Sub TV_标记_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs)

        ' Only nodes still holding the placeholder start a fetch, so expanding an already loaded
        ' node costs nothing.
        If e.Node.Nodes.ContainsKey("loading") Then
            加载提示.Visible = True
            设置状态("*", True, -1, -1)
            Dim __thread As New Thread(AddressOf get加载子标记)
            __thread.Start(e.Node)
        End If

    End Sub

    Private Sub 开始采集_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim __dt As DataTable
        Dim __thread As Thread
        Dim __i As Integer
        Dim __header As String

        ' If the user declines the login prompt, or login fails, nothing starts.
        If Not 已登录 Then
            If MessageBox.Show("", "", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                If Not 登录() Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        ' The button caption doubles as the run state. "定时开始" means idle; any other caption makes
        ' this click a stop request.
        If MeNow.按钮定时采集.Text = "定时开始" Then
            停止采集 = False
            TV_标记.Focus()
            ' Each mode needs its own source to be non-empty. The check runs before the grid is
            ' reset, so a refused start keeps the old results.
            Select Case 采集方式
                Case 0
                    If TV_列表1.Nodes.Count = 0 Then
                        MessageBox.Show("", "定时开始", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Case 1
                    If TV_列表2.Nodes.Count = 0 Then
                        MessageBox.Show("", "定时开始", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Case 2
                    If TV_标记.SelectedNode Is Nothing Then
                        MessageBox.Show("", "定时开始", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
            End Select
            设置状态("", True, -1, -1)
            __dt = 创建数据表()
            DGV_数据.DataSource = __dt
            For __i = 0 To DGV_数据.ColumnCount - 1
                __header = DGV_数据.Columns(__i).HeaderText
                ' Columns with the listed headers stay visible with weight 10. All others are
                ' hidden and get weight 1.
                If __header = "" OrElse __header = "" OrElse __header = "" OrElse __header = "" OrElse __header = "" OrElse __header = "" Then
                    DGV_数据.Columns(__i).FillWeight = 10
                Else
                    DGV_数据.Columns(__i).Visible = False
                    DGV_数据.Columns(__i).FillWeight = 1
                End If
            Next
            采集中 = True
            DGV_数据.Columns(0).Width = 35
            DGV_数据.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            DGV_数据.Columns(1).FillWeight = 40
            设置状态("", True, -1, -1)
            采集结果 = New List(Of Dictionary(Of String, String))
            ' 采集线程 switches on 采集方式 again. The argument must therefore be a TreeNodeCollection for
            ' modes 0 and 1, and a tag string for mode 2.
            __thread = New Thread(AddressOf 采集线程)
            Select Case 采集方式
                Case 0
                    __thread.Start(TV_列表1.Nodes)
                Case 1
                    __thread.Start(TV_列表2.Nodes)
                Case 2
                    __thread.Start(TV_标记.SelectedNode.Tag)
            End Select
            MeNow.按钮定时采集.Text = "停止采集"
            MeNow.按钮定时采集.ToolTipText = "停止采集"
            MeNow.按钮定时采集.Image = Global.ralrilio.My.Resources.Resources.采集提示
        Else
            MeNow.按钮定时采集.Text = "定时开始"
            MeNow.按钮定时采集.ToolTipText = "开始采集"
            MeNow.按钮定时采集.Image = Global.ralrilio.My.Resources.Resources.播放
            ' The button is disabled after a stop request and stays disabled until 重置采集按钮 runs.
            ' This keeps a new run from starting while the worker is still finishing its current
            ' item.
            MeNow.按钮定时采集.Enabled = False
            停止采集 = True
        End If
    End Sub

    Private Sub 重置采集按钮()
        ' This may be called from the worker thread, so it marshals itself onto the UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf 重置采集按钮))
        Else
            采集中 = False
            MeNow.按钮定时采集.Text = "定时开始"
            MeNow.按钮定时采集.Image = Global.ralrilio.My.Resources.Resources.播放
            MeNow.按钮定时采集.ToolTipText = String.Empty
            MeNow.按钮定时采集.Enabled = True
        End If
    End Sub

    Private Sub 采集线程(ByVal v As Object)
        Select Case 采集方式
            Case 0
                采集节点列表(CType(v, TreeNodeCollection), CType(DGV_数据.DataSource, DataTable))
            Case 1
                采集文本列表(CType(v, TreeNodeCollection), CType(DGV_数据.DataSource, DataTable))
            Case 2
                采集单个(CStr(v), DGV_数据.DataSource)
        End Select
    End Sub

    Private Sub 采集文本列表(ByVal 列表 As TreeNodeCollection, ByVal 表 As DataTable)
        Dim __count As Integer
        Dim __helper As New 采集助手()
        Dim __md5 As New MD5CryptoServiceProvider()
        设置状态("", False, 0, 列表.Count)
        Dim __row As DataRow
        Dim __node As TreeNode
        Dim __retry As Integer

        For Each __node In 列表
            ' The stop flag is checked only between nodes, so the item in progress always
            ' completes.
            If 停止采集 Then Exit For
            __count += 1
            设置节点状态(__node, 1)
            ' The total number of attempts is ReDoCnt + 1. For example, ReDoCnt 2 gives 3 tries
            ' before the node is marked failed (status 3).
            __retry = 程序配置.读取().ReDoCnt
            Do
                __row = 采集文本(__node.Text, 表, Nothing, __md5, __helper)
                If __row IsNot Nothing Then
                    添加数据行(__row)
                    设置节点状态(__node, 2)
                    设置状态("", False, __count, -1)
                    If 停止采集 Then Exit For
                    ' This skips the failure status below, so a node that succeeded keeps status
                    ' 2.
                    Continue For
                End If
                If __retry > 0 Then
                    __retry -= 1
                Else
                    Exit Do
                End If
            Loop
            设置节点状态(__node, 3)
        Next

        设置状态("", False, -1, -1)
        ' This is raised on the worker thread, including after a stop, so handlers must marshal
        ' any UI work.
        RaiseEvent 采集完毕()
        ' One MD5 instance serves every item in the run and is cleared only at the end.
        __md5.Clear()
    End Sub

    Private Sub 采集节点列表(ByVal 列表 As TreeNodeCollection, ByVal 表 As DataTable)
        Dim __helper As New 采集助手()
        Dim __md5 As New MD5CryptoServiceProvider()
        设置状态("", False, -1, -1)
        Dim __node As TreeNode

        For Each __node In 列表
            If 停止采集 Then Exit For
            采集节点(__node, 表, __helper, __md5)
            If 停止采集 Then Exit For
        Next

        设置状态("", False, -1, -1)
        RaiseEvent 采集完毕()
        __md5.Clear()
    End Sub

End Class
