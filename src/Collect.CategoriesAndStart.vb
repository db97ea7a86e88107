' Loads a category tree on demand and runs collection passes on worker threads. Clicking
' 加载类目Button fetches the top-level entries on a background thread and hands them back through
' Invoke to 加载标记xml, which gives each node a "loading" placeholder child; expanding such a node
' fetches its children through the public 加载标记, whose result the private 加载标记 overload turns into
' nodes. 开始采集_Click acts as a toggle: on start it checks the login, validates the source for the
' selected tab, binds a fresh DataTable and passes the matching nodes or tag to 采集线程. On stop it
' resets the toolbar button, disables it and sets 停止采集, which the worker loops poll between items.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Xml

Partial Public NotInheritable Class 采集
    Inherits UserControl

    ''' <summary>
    ''' Raised by 采集文本列表 and 采集节点列表 from their worker thread, so handlers run off the UI thread; it
    ''' fires whether the pass finished or was stopped.
    ''' </summary>
    Public Event 采集完毕 As NoArgsCallback

    ''' <summary>
    ''' The button stays disabled so repeated clicks cannot start parallel loads; only 加载标记xml
    ''' re-enables it, and only when no entries came back.
    ''' </summary>
    Private Sub 加载类目Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 加载类目Button.Click
        加载类目Label.Visible = True
        加载类目Button.Enabled = False
        设置状态("*", True, -1, -1)
        Dim __thread As New Thread(AddressOf get加载标记)
        __thread.Start()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread; Invoke blocks it until 加载标记xml has built the top-level nodes on
    ''' the UI thread.
    ''' </summary>
    Public Sub get加载标记()
        Dim __xd As XmlDocument
        Dim __nodes As XmlNodeList

        __xd = 获取网页Xml("", Encoding.Default, Nothing, Nothing)

        __nodes = __xd.SelectNodes("script/body")

        Me.Invoke(New XmlNodesCallback(AddressOf 加载标记xml), __nodes)
    End Sub
    ''' <summary>
    ''' Each entry's text becomes the label, and its "value" attribute with the "标记选择:" prefix
    ''' becomes the Tag, which the public 加载标记 later passes as a whole to GetWebPage.
    ''' </summary>
    Private Sub 加载标记xml(ByVal 数据 As XmlNodeList)
        If 数据.Count > 0 Then
            Dim __node As XmlNode
            Dim __tn As TreeNode
            For Each __node In 数据
                __tn = 类目列表TreeView.Nodes.Add(__node.InnerText)
                __tn.Tag = "标记选择:" & __node.Attributes("value").Value
                ' The "loading" placeholder child makes the node expandable. 类目列表TreeView_BeforeExpand
                ' treats it as the signal that the children have not been fetched yet.
                __tn.Nodes.Add("*").Name = "loading"
            Next
        Else
            加载类目Button.Enabled = True
        End If
        加载类目Label.Visible = False
        设置状态("", False, -1, -1)
    End Sub
    ''' <summary>
    ''' UI-thread half of a child fetch. Only the first element of 数据 is used; its "body" is wrapped
    ''' in brackets and a body element and converted by JsonToXml. Each jsonType element becomes one
    ''' child node: its jsonCategory child supplies the text and tag, and every other child becomes
    ''' a grandchild. For example, a jsonType holding one jsonCategory and two other elements yields
    ''' one node with two children.
    ''' </summary>
    Private Sub 加载标记(ByVal 数据 As ArrayList, ByVal 父节点 As TreeNode)
        Dim __v As Boolean = 数据 IsNot Nothing AndAlso 数据.Count > 0

        Dim __xd As XmlDocument
        Dim __nodes As XmlNodeList
        Dim __ps As Integer
        Dim __n As Integer

        Dim __tn As TreeNode
        Dim __subtn As TreeNode

        If __v Then
            ' An empty first table adds nothing and shows no message, so the placeholder stays and
            ' is reset below.
            If CType(数据(0), Hashtable).Count > 0 Then
                __xd = JsonToXml("<body>[" & CType(数据(0), Hashtable)("body") & "]</body>") 'DOM模式

                __nodes = __xd.SelectNodes("body/jsonType")

                For __ps = 0 To __nodes.Count - 1
                    __tn = New TreeNode
                    For __n = 0 To __nodes(__ps).ChildNodes.Count - 1
                        If __nodes(__ps).ChildNodes(__n).Name = "jsonCategory" Then
                            __tn.Text = __nodes(__ps).ChildNodes(__n).ChildNodes(0).InnerText
                            ' Both levels append "&change_category=yes", so every fetched node
                            ' carries a "标记包含:" tag usable as a category source.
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
            ' Shown when the list is Nothing or empty; the placeholder then remains for a retry.
            MessageBox.Show("标记数加载失败，请检查是否登录淘宝或者网络！", "失败", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' A placeholder left by a failed fetch may start another one.
        If 父节点.Nodes.ContainsKey("loading") Then 父节点.Nodes("loading").Tag = Nothing

        加载类目Label.Visible = False
        设置状态("", False, -1, -1)
    End Sub

    ''' <summary>
    ''' Runs on the thread started in 类目列表TreeView_BeforeExpand with the expanded node as its
    ''' argument; the node's Tag string is the address fetched.
    ''' </summary>
    Public Sub 加载标记(ByVal 父节点 As TreeNode)
        Dim __json As String = GetWebPage(CStr(父节点.Tag), Nothing, Nothing, Nothing, True, False, Nothing)
        Dim __arry As Json对象 = New Json对象(__json)
        Dim __data As ArrayList = __arry.序列化()
        ' The arguments' order must match the delegate's parameters: data, then parent node.
        Me.Invoke(New ListNodeCallback(AddressOf 加载标记), New Object() {__data, 父节点})
    End Sub
    Private Sub 类目列表TreeView_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles 类目列表TreeView.BeforeExpand

        ' Only nodes still holding the placeholder start a fetch, so expanding an already loaded
        ' node costs nothing. The placeholder's Tag marks a fetch under way, so expanding again
        ' before it ends starts no second one.
        If e.Node.Nodes.ContainsKey("loading") AndAlso e.Node.Nodes("loading").Tag Is Nothing Then
            加载类目Label.Visible = True
            设置状态("*", True, -1, -1)
            Dim __thread As New Thread(AddressOf 加载标记)
            ' Storing the thread in the placeholder's Tag is the in-progress marker; the private
            ' 加载标记 overload clears it if the placeholder survives.
            e.Node.Nodes("loading").Tag = __thread
            __thread.Start(e.Node)
        End If

    End Sub

    ''' <summary>
    ''' 0 selects the shop tree, 1 the item tree and 2 the selected category node; both 开始采集_Click
    ''' and 采集线程 switch on this index.
    ''' </summary>
    Private ReadOnly Property 采集方式 As Integer
        Get
            Return TabControl2.SelectedIndex
        End Get
    End Property

    ''' <summary>
    ''' The result is xyt_login as read right after the message is sent to 主窗体.
    ''' </summary>
    Private Function 登录() As Boolean
        主窗体.SendMessage(Global.ralrilio.My.Resources.ck_CmdReLogin & xyt_sf)
        Return xyt_login
    End Function

    ''' <summary>
    ''' Column 0 "选择" is the only Boolean column and column 1 is 宝贝ID; 开始采集_Click sizes both by
    ''' index, so that order must stay. Every other column holds strings.
    ''' </summary>
    Private Function 创建数据表() As DataTable
        Dim __dt As New DataTable
        __dt.Columns.Add("选择", GetType(Boolean))
        For Each __name As String In New String() {"宝贝ID", "卖家店铺", "宝贝标题", "宝贝类型", "掌柜旺旺", "跟踪客服", "后台类目", "一口价", "秒杀价", "时间安排", "安排备注", "及时下架", _
                                          "上下架时间", "放入仓库", "有效期", "新-旧", "闪电发货", "橱窗推荐", "加入会员打折", "有无发票", "描述内容", "描述图路径", "描述图文件名", "产品图片", _
                                          "颜色图片", "付款方式拍下减库存", "付款方式款到发货", "其它", "标准物流运费承担", "重量选项", "主图说明", "主图路径", "宝贝数量", "销售属性共享", _
                                          "以下特性商城不认可", "类目属性", "品牌", "售后2", "退换货承诺", "物流时效跟不上", "物流突发疫情", "物流体积约为标准体积", "买家上传照片", "质量处罚", _
                                          "信誉退货", "保证五个七天退换", "描述不符处罚", "不合理要求", "运费处罚", "纠纷处理", "DSR低于所在分组平均值", "保存时校对宝贝属性", "特色功能", "宝贝属性", _
                                          "展会信息", "物流费用计算方式", "物流费用", "钻石展位", "旺铺推荐版位", "宝贝卖点", "FileDir", "压缩包分卷列表", "附件列表", "图片路径", "图片描述"}
            __dt.Columns.Add(__name)
        Next
        Return __dt
    End Function

    Private Sub 开始采集_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim __dt As DataTable
        Dim __thread As Thread
        Dim __i As Integer
        Dim __header As String

        ' Declining the prompt, or a failed 登录, ends the click without starting anything.
        If Not xyt_login Then
            If MessageBox.Show("", "", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                If Not 登录() Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        ' The button text decides the direction: "定时开始" means idle, so the click starts a pass;
        ' any other text means a pass is running and the click stops it.
        If 主窗体.开始采集ToolStripButton.Text = "定时开始" Then
            停止采集 = False
            类目列表TreeView.Focus()
            Select Case 采集方式
                Case 0
                    If 店铺列表TreeView.Nodes.Count = 0 Then
                        MessageBox.Show("", "定时开始", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Case 1
                    If 单品列表TreeView.Nodes.Count = 0 Then
                        MessageBox.Show("", "定时开始", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Case 2
                    If 类目列表TreeView.SelectedNode Is Nothing Then
                        MessageBox.Show("", "定时开始", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
            End Select
            设置状态("", True, -1, -1)
            ' A new table each start drops the rows of the previous pass from the grid.
            __dt = 创建数据表()
            数据表DataGridView.DataSource = __dt
            For __i = 0 To 数据表DataGridView.ColumnCount - 1
                __header = 数据表DataGridView.Columns(__i).HeaderText
                If __header = "" OrElse __header = "" OrElse __header = "" OrElse __header = "" OrElse __header = "" OrElse __header = "" Then
                    数据表DataGridView.Columns(__i).FillWeight = 10
                Else
                    数据表DataGridView.Columns(__i).Visible = False
                    数据表DataGridView.Columns(__i).FillWeight = 1
                End If
            Next
            采集中 = True
            数据表DataGridView.Columns(0).Width = 35
            数据表DataGridView.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            数据表DataGridView.Columns(1).FillWeight = 40
            设置状态("", True, -1, -1)
            ' Reset before the worker starts, so the new pass begins with an empty image queue.
            imageQueue = New List(Of Dictionary(Of String, String))
            __thread = New Thread(AddressOf 采集线程)
            Select Case 采集方式
                Case 0
                    __thread.Start(店铺列表TreeView.Nodes)
                Case 1
                    __thread.Start(单品列表TreeView.Nodes)
                Case 2
                    ' Mode 2 passes the selected node's Tag string, which 采集线程 turns into a String
                    ' with CStr.
                    __thread.Start(类目列表TreeView.SelectedNode.Tag)
            End Select
            主窗体.开始采集ToolStripButton.Text = "停止采集"
            主窗体.开始采集ToolStripButton.ToolTipText = "停止采集"
            主窗体.开始采集ToolStripButton.Image = Global.ralrilio.My.Resources.Resources.采集提示
        Else
            主窗体.开始采集ToolStripButton.Text = "定时开始"
            主窗体.开始采集ToolStripButton.ToolTipText = "开始采集"
            主窗体.开始采集ToolStripButton.Image = Global.ralrilio.My.Resources.Resources.播放
            主窗体.开始采集ToolStripButton.Enabled = False
            停止采集 = True
        End If
    End Sub

    ''' <summary>
    ''' Can be called from a worker thread; it re-enters itself on the UI thread and re-enables the
    ''' button the stop path disabled.
    ''' </summary>
    Private Sub 重置采集按钮()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf 重置采集按钮))
        Else
            采集中 = False
            主窗体.开始采集ToolStripButton.Text = "定时开始"
            主窗体.开始采集ToolStripButton.Image = Global.ralrilio.My.Resources.Resources.播放
            主窗体.开始采集ToolStripButton.ToolTipText = String.Empty
            主窗体.开始采集ToolStripButton.Enabled = True
        End If
    End Sub

    Private Sub 采集线程(ByVal v As Object)
        Select Case 采集方式
            Case 0
                采集节点列表(CType(v, TreeNodeCollection), CType(数据表DataGridView.DataSource, DataTable))
            Case 1
                采集文本列表(CType(v, TreeNodeCollection), CType(数据表DataGridView.DataSource, DataTable))
            Case 2
                采集单个(CStr(v), 数据表DataGridView.DataSource)
        End Select
    End Sub

    ''' <summary>
    ''' Each node's text is handed to CollectItem, with one HttpHelper and one MD5 instance shared
    ''' across all items. A node is marked 1 while in progress, 2 on success and 3 once every
    ''' attempt has failed.
    ''' </summary>
    Private Sub 采集文本列表(ByVal 列表 As TreeNodeCollection, ByVal 表 As DataTable)
        Dim __count As Integer
        Dim __helper As New HttpHelper()
        Dim __md5 As New MD5CryptoServiceProvider()
        设置状态("", False, 0, 列表.Count)
        Dim __row As DataRow
        Dim __node As TreeNode
        Dim __retry As Integer

        For Each __node In 列表
            If 停止采集 Then Exit For
            __count += 1
            设置节点状态(__node, 1)
            ' ReDoCnt counts extra attempts: with ReDoCnt = 2 a failing item is tried three times
            ' before it is marked 3.
            __retry = Global.ralrilio.My.Settings.ReDoCnt
            Do
                __row = CollectItem(__node.Text, 表, Nothing, __md5, __helper)
                If __row IsNot Nothing Then
                    AddRow(__row)
                    设置节点状态(__node, 2)
                    设置状态("", False, __count, -1)
                    If 停止采集 Then Exit For
                    ' Leaves the Do loop and moves to the next node, skipping the failure mark
                    ' below.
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
        ' The MD5 instance is cleared only after the event's handlers have returned.
        RaiseEvent 采集完毕()
        __md5.Clear()
    End Sub

    ''' <summary>
    ''' Each node is passed to 采集节点 together with one shared HttpHelper and MD5 instance; 停止采集 is
    ''' checked before and after every node.
    ''' </summary>
    Private Sub 采集节点列表(ByVal 列表 As TreeNodeCollection, ByVal 表 As DataTable)
        Dim __helper As New HttpHelper()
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
