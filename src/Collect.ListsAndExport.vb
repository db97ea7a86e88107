' Exports the checked rows of the grid's DataTable to a tab-separated Unicode text file and copies
' related archive volumes and image attachments from the Downs folder into a folder named after
' that file. It also manages two URL tree lists, the shop list and the item list, which are filled
' from text boxes or by dragging text or .txt files onto them. A shared context menu records its
' source tree in ContextMenuStrip1.Tag, and its click handlers read that Tag to decide which list
' to act on. The retry actions gather nodes with image index 3 into 前台处理的节点 and then start
' StartCheck1 on a new thread, passing the grid's data source. 设置状态 lets a worker thread update
' the main form's status bar and progress bar by marshalling the call to the UI thread.
Imports Microsoft.Win32
Imports System.IO
Imports System.Data
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Threading
Imports System.Web

Partial Public Class 采集
    Inherits System.Windows.Forms.UserControl

    '设置缓存数据库文件的错误时如何处理，0为提示 1为自动路径，缓存放在当前路径下
    Private 数据库错误处理方式 As Byte
    '保存要处理的节点
    Public 前台处理的节点 As List(Of TreeNode)
    '避免菜单在自动关闭的情况
    Private 前台禁止菜单自动关闭 As Boolean
    '将html表格的数据转换为csv文件
    Private Sub TableToCsv(ByVal 保存文件路径 As String, ByVal 数据表 As DataTable)
        Dim 基本保存路径 As String = Path.GetDirectoryName(保存文件路径)
        ' Strips the extension from the export path, so "D:\out\a.csv" gives "D:\out\a". The
        ' result is the folder that receives copied files and the prefix added to full-text file
        ' names.
        Dim 文件保存路径 As String = 基本保存路径 & "\" & Path.GetFileNameWithoutExtension(保存文件路径)
        Dim 所有行 As New List(Of String)
        所有行.Add("#表格数据")
        Dim 每行数据 As New List(Of String)
        ' This fixed header row is written exactly as listed, whatever columns the DataTable
        ' actually has.
        Dim 表头 As String() = {"书箱编号", "档号", "案卷提名", "文号", "原文语种", "正文语种", "日期", "页码", "责任人", "密级", "载体形态", "材料大小", "文件语言", "缩微号", "案卷题名", "排列次序", "条形码", "全文检索", "起始时间", "终止时间", "档案类型", "馆藏地点", "提名页码", "互见号", "保管期限", "主题词", "附注", "图片航拍航向号", "保管期限", "摘要", "记录点", "结束时间", "启用标记", "人员信息", "曾用名", "年龄", "性别", "出生日期", "民族", "政治面貌", "国籍", "籍官", "迁徙经过", "农转非类别", "姓名", "职业", "户主", "与户主关系", "处理方式", "起始时间1", "终止时间1", "备用列1", "备用列2", "备用列3", "备用列4", "备用列5", "备用列6"}
        '第一行表头
        For I As Integer = 0 To UBound(表头)
            每行数据.Add(表头(I))
        Next
        所有行.Add(Join(每行数据.ToArray, vbTab))
        '第二行中文汉字头
        每行数据 = New List(Of String)
        ' Captions run from column 1 to Count-3, skipping column 0 and the last two columns. With
        ' 10 columns, that is columns 1 to 7.
        For I As Integer = 1 To 数据表.Columns.Count - 3
            每行数据.Add(数据表.Columns(I).Caption)
        Next
        所有行.Add(Join(每行数据.ToArray, vbTab))
        '设置允许补填前缀的列号
        Dim 允许前缀的列号 As New List(Of Integer)
        允许前缀的列号.AddRange(New Integer() {0, 2, 4, 5, 8, 19, 20, 21, 24, 25, 26, 28, 29, 30, 31, 32, 33, 34, 53})

        ' Only rows whose 选择 is true are written; the header and caption rows are always
        ' written.
        For I As Integer = 0 To 数据表.Rows.Count - 1
            '不勾选的行不保存
            If Not CBool(数据表.Rows(I).Item("选择")) Then Continue For

            每行数据 = New List(Of String)
            ' Data values run from column 1 to Count-4. C-1 is the position that gets checked
            ' against the prefix list, so C=1 is looked up as 0, which is in the list, and its
            ' value is quoted.
            For C As Integer = 1 To 数据表.Columns.Count - 4
                ' Columns in the prefix list are wrapped in double quotes with any embedded quotes
                ' doubled, and DBNull becomes a pair of quote characters. All other columns are
                ' written raw, and DBNull there becomes an empty field.
                If 允许前缀的列号.Contains(C - 1) Then
                    '允许补填前缀得列，一般是内容中有前面的是数字64 之后是逗号隔开的多个文件名
                    If IsDBNull(数据表.Rows(I).Item(C)) Then
                        每行数据.Add("""""")
                    ElseIf 数据表.Columns(C).Caption = "全文检索" Then
                        '特殊处理全文文件名增加相关路径
                        每行数据.Add(IIf(IsDBNull(数据表.Rows(I).Item("FileDir")), """""", """" & 数据表.Rows(I).Item("FileDir").ToString.Replace("""", """""").Replace(vbTab, 文件保存路径 & "\") & """"))
                    Else
                        每行数据.Add(""""c & 数据表.Rows(I).Item(C).Replace(""""c, """""") & """"c)
                    End If
                Else
                    每行数据.Add(IIf(IsDBNull(数据表.Rows(I).Item(C)), String.Empty, 数据表.Rows(I).Item(C)))
                End If

                '处理文件，自动生成文件夹,复制文件
                If Not IsDBNull(数据表.Rows(I).Item("压缩包分卷列表")) Then
                    ' This block sits inside the column loop, so it runs once per column. Because
                    ' the destination-exists check skips files already copied, the later passes do
                    ' not copy anything again.
                    Dim 分卷列表 As String() = 数据表.Rows(I).Item("压缩包分卷列表").ToString().Split(","c)
                    For J As Integer = 0 To UBound(分卷列表)
                        Dim 文件路径 As String = Application.StartupPath & "\Downs\" & 分卷列表(J)
                        If Not Directory.Exists(文件保存路径) Then
                            Directory.CreateDirectory(文件保存路径)
                        End If
                        ' Both containment checks reject a volume name that would resolve outside
                        ' Downs or outside the target folder, for example "..\x". An existing
                        ' destination file is left untouched.
                        If 位于目录内(Application.StartupPath & "\Downs", 分卷列表(J)) AndAlso 位于目录内(文件保存路径, 分卷列表(J)) AndAlso File.Exists(文件路径) AndAlso Not File.Exists(文件保存路径 & "\" & 分卷列表(J)) Then
                            File.Copy(文件路径, 文件保存路径 & "\" & 分卷列表(J))
                        End If
                    Next
                End If

                If Not IsDBNull(数据表.Rows(I).Item("附件列表")) Then
                    ' Attachments are separated by ";" and blank entries are skipped. Each entry
                    ' is split on ":", and only the first part is used as the base file name.
                    Dim 附件列表 As String() = 数据表.Rows(I).Item("附件列表").ToString().Split(";"c)
                    For K As Integer = 0 To UBound(附件列表)
                        If 附件列表(K).Trim().Length = 0 Then Continue For
                        Dim 附件 As String() = 附件列表(K).Split(":"c)
                        ' Entries whose first part is "文件路径" are ignored. The containment test is
                        ' run only against the "_看图.jpg" form of the name.
                        If 附件(0) <> "文件路径" AndAlso 位于目录内(Application.StartupPath & "\Downs", 附件(0) & "_看图.jpg") Then
                            Dim 附件名称 As String = String.Empty
                            ' The extensions .jpg, .jpeg, .gif and .png are tried in that order,
                            ' and the first file found is used. If none exists, the name stays
                            ' empty and nothing is copied.
                            If File.Exists(Application.StartupPath & "\Downs\" & 附件(0) & "_看图.jpg") Then
                                附件名称 = Application.StartupPath & "\Downs\" & 附件(0) & "_看图.jpg"
                            ElseIf File.Exists(Application.StartupPath & "\Downs\" & 附件(0) & "_看图.jpeg") Then
                                附件名称 = Application.StartupPath & "\Downs\" & 附件(0) & "_看图.jpeg"
                            ElseIf File.Exists(Application.StartupPath & "\Downs\" & 附件(0) & "_看图.gif") Then
                                附件名称 = Application.StartupPath & "\Downs\" & 附件(0) & "_看图.gif"
                            ElseIf File.Exists(Application.StartupPath & "\Downs\" & 附件(0) & "_看图.png") Then
                                附件名称 = Application.StartupPath & "\Downs\" & 附件(0) & "_看图.png"
                            End If
                            If 附件名称.Length > 0 Then
                                If Not Directory.Exists(文件保存路径) Then
                                    Directory.CreateDirectory(文件保存路径)
                                End If
                                If Not File.Exists(文件保存路径 & "\" & Path.GetFileNameWithoutExtension(附件名称) & ".txt") Then
                                    ' The image is copied under its own base name with a .txt
                                    ' extension, so "abc_看图.png" becomes "abc_看图.txt". An existing
                                    ' copy is not replaced.
                                    File.Copy(附件名称, 文件保存路径 & "\" & Path.GetFileNameWithoutExtension(附件名称) & ".txt")
                                End If
                            End If
                        End If
                    Next
                End If
            Next

            所有行.Add(Join(每行数据.ToArray, vbTab))
        Next

        保存文件(Join(所有行.ToArray, vbCrLf) & vbCrLf, 保存文件路径, System.Text.Encoding.Unicode)
    End Sub
    '导出数据
    Private Sub 导出数据(ByVal sender As Object, ByVal e As EventArgs)
        ' With no bound data there is nothing to export. The user is told, and no dialog is shown.
        If 数据表DataGridView.DataSource Is Nothing Then
            MessageBox.Show("采集列表为空。", "错误", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If SaveFileDialog1.ShowDialog <> DialogResult.OK Then Return
        ' The grid's DataSource is handed over as the DataTable, so it must actually be a
        ' DataTable for this call to work.
        TableToCsv(SaveFileDialog1.FileName, 数据表DataGridView.DataSource)
    End Sub
    '判断文件名组合后的路径是否仍在指定目录之内
    Private Shared Function 位于目录内(ByVal 基本目录 As String, ByVal 文件名 As String) As Boolean
        Try
            ' The base directory is normalised to end with exactly one separator. This way
            ' "C:\Downs" does not also match "C:\DownsX\a".
            Dim 完整基本目录 As String = Path.GetFullPath(基本目录).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            ' For example, a base of "C:\app\Downs" with the name "..\x.txt" resolves to
            ' "C:\app\x.txt". That path does not start with "C:\app\Downs\", so the result is
            ' False. If the name is rooted, Path.Combine returns it unchanged, and the test then
            ' fails unless that path lies inside the base.
            Dim 完整路径 As String = Path.GetFullPath(Path.Combine(基本目录, 文件名))
            Return 完整路径.StartsWith(完整基本目录, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' Names that Path.GetFullPath or Path.Combine reject, such as names with invalid
            ' characters, are treated as outside the directory.
            Return False
        End Try
    End Function
    '在主窗体上显示处理状态和进度
    Private Sub 设置状态(ByVal statusText As String, ByVal NeedBegin As Boolean, ByVal row As Integer, ByVal max As Integer)
        ' When called from a worker thread, the method re-queues itself on the UI thread through
        ' BeginInvoke and returns without waiting.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New StatusCallback(AddressOf 设置状态), New Object() {statusText, NeedBegin, row, max})
        Else
            主窗体.StateText.Text = statusText
            主窗体.loading.Visible = NeedBegin
            ' A negative row hides the progress bar. Value is assigned before Maximum, so a row
            ' must fit within the range that is already set.
            If row >= 0 Then
                主窗体.Progress.Visible = True
                主窗体.Progress.Value = row
            Else
                主窗体.Progress.Visible = False
            End If
            If max > 0 Then
                主窗体.Progress.Maximum = max
            End If
        End If
    End Sub
    '数据库报错处理方式
    Private Sub 设置数据库错误类型(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem14.SelectedIndexChanged
        ' Index 0 enables ToolStripMenuItem15 and shows ToolStripMenuItem29. Index 1 disables the
        ' first and hides the second. Index 2 enables the first and hides the second.
        Select Case Me.ToolStripMenuItem14.SelectedIndex
            Case 0
                Me.ToolStripMenuItem15.Enabled = True
                Me.ToolStripMenuItem29.Visible = True
            Case 1
                Me.ToolStripMenuItem15.Enabled = False
                Me.ToolStripMenuItem29.Visible = False
            Case 2
                Me.ToolStripMenuItem15.Enabled = True
                Me.ToolStripMenuItem29.Visible = False
                ' BrowserPath is enabled after ToolStripMenuItem29 is hidden. This matters because
                ' the VisibleChanged handler below disables BrowserPath whenever
                ' ToolStripMenuItem29 is not visible.
                Me.BrowserPath.Enabled = True
        End Select
        ' The chosen index is stored in the field, so 0, 1 or 2 becomes the error-handling mode.
        Me.数据库错误处理方式 = CByte(Me.ToolStripMenuItem14.SelectedIndex)
    End Sub
    '设置自动保存方式
    Private Sub 设置自动保存方式(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem29.CheckedChanged
        ' The path can only be browsed while ToolStripMenuItem29 is unchecked.
        Me.BrowserPath.Enabled = Not Me.ToolStripMenuItem29.Checked
    End Sub
    '设置自动保存方式
    Private Sub 设置自动保存方式可用性(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem29.VisibleChanged
        ' This keeps BrowserPath in line with the check state while ToolStripMenuItem29 is
        ' visible, and forces it off while it is hidden.
        If Me.ToolStripMenuItem29.Visible Then
            Me.BrowserPath.Enabled = Not Me.ToolStripMenuItem29.Checked
        Else
            Me.BrowserPath.Enabled = False
        End If
    End Sub
    '添加网址
    Private Sub 前台地址管理(ByVal sender As Object, ByVal e As System.EventArgs) Handles 添加店铺Button.Click
        If Me.店铺地址TextBox.Text.Trim.Length > 0 Then
            Dim 网址 As String = Me.店铺地址TextBox.Text.Trim
            Dim 添加http As Integer = If((网址.Length < 7) OrElse (Not 网址.Substring(0, 7) = "http://" AndAlso Not 网址.StartsWith("https://")), 1, 0)
            If 添加http Then 网址 = "http://" + 网址
            Try
                Dim u As New Uri(网址)
                网址 = String.Concat(u.Scheme, Uri.SchemeDelimiter, u.Authority)
                ' The node's Name doubles as its key, so the same site is added only once.
                If Not Me.店铺列表TreeView.Nodes.ContainsKey(网址) Then
                    Me.店铺列表TreeView.Nodes.Add(网址).Name = 网址
                End If
                Me.店铺地址TextBox.ResetText()
                Me.店铺地址TextBox.Focus()
            Catch ex As Exception
                MessageBox.Show("请输入有效的网址", "错误的网址", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
    '获取文本中的网址链接
    Private Sub GetUrlsForFront(ByVal sender As Object, ByVal e As DragEventArgs) Handles 店铺列表TreeView.DragDrop, 单品列表TreeView.DragDrop
        Dim treeView1 As TreeView = DirectCast(sender, TreeView)

        If e.Data.GetDataPresent(DataFormats.Text) Then
            ' The text is split on CR only. The LF that stays at the start of each following line
            ' is removed by Trim.
            Dim s As String() = e.Data.GetData(DataFormats.Text).ToString().Split(vbCr)
            For I As Integer = 0 To UBound(s)
                '空行跳过
                If s(I).Trim.Length = 0 Then Continue For
                Try
                    Dim u As String = s(I).Trim()
                    Dim 添加http As Integer = If((u.Length < 7) OrElse (Not u.Substring(0, 7) = "http://" AndAlso Not u.StartsWith("https://")), 1, 0)
                    If 添加http Then u = "http://" + u

                    ' Lines that fail to parse, or that yield an unknown host type, are skipped
                    ' quietly, so one bad line does not stop the rest.
                    Dim uri1 As New Uri(u)
                    '不合法的跳过
                    If uri1.HostNameType <> UriHostNameType.Unknown Then
                        '只能是http，https，file等才是有效的链接
                        If treeView1 Is 店铺列表TreeView Then u = [String].Concat(uri1.Scheme, Uri.SchemeDelimiter, uri1.Authority)
                        ' The shop list keeps only scheme and authority, while the item list keeps
                        ' the full URL. Duplicates are skipped by key in both lists.
                        If Not treeView1.Nodes.ContainsKey(u) Then
                            treeView1.Nodes.Add(u).Name = u
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Only dropped files with a .txt extension are read. Each one is processed line by
            ' line, in the same way as dropped text.
            Dim FilePaths As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())

            For m As Integer = 0 To UBound(FilePaths)
                '如果是文本文件，则判断里面的内容
                If Path.GetExtension(FilePaths(m)).ToLower = ".txt" Then
                    Dim s As String() = 读取文本文件(FilePaths(m)).Split(vbCr)
                    For I As Integer = 0 To UBound(s)
                        '空行跳过
                        If s(I).Trim.Length = 0 Then Continue For
                        Try
                            Dim u As String = s(I).Trim()
                            Dim 添加http As Integer = If((u.Length < 7) OrElse (Not u.Substring(0, 7) = "http://" AndAlso Not u.StartsWith("https://")), 1, 0)
                            If 添加http Then u = "http://" + u

                            Dim uri1 As New Uri(u)
                            '不合法的跳过
                            If uri1.HostNameType <> UriHostNameType.Unknown Then
                                '只能是http，https，file等才是有效的链接
                                If treeView1 Is 店铺列表TreeView Then u = [String].Concat(uri1.Scheme, Uri.SchemeDelimiter, uri1.Authority)
                                If Not treeView1.Nodes.ContainsKey(u) Then
                                    treeView1.Nodes.Add(u).Name = u
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If
            Next
        End If
    End Sub
    '拖放时显示什么样的鼠标
    Private Sub DragBegin(ByVal sender As Object, ByVal e As DragEventArgs) Handles 店铺列表TreeView.DragEnter, 单品列表TreeView.DragEnter
        ' Text is always accepted as a copy. A file drop is accepted only when its first file is a
        ' .txt file. Any other data gets no drop effect.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.[Copy]
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim FilePaths As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
            '只当第一个文件是文本文件时才处理
            If Path.GetExtension(FilePaths(0)).ToLower = ".txt" Then
                e.Effect = DragDropEffects.[Copy]
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    '显示前台列表右键菜单及子菜单
    Private Sub ShowFrontContextMenu(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' While 前台禁止菜单自动关闭 is True, the menu is kept from opening. The source tree is saved in Tag
        ' because the click handlers read Tag to find the list they act on.
        e.Cancel = 前台禁止菜单自动关闭
        ContextMenuStrip1.Tag = ContextMenuStrip1.SourceControl
        ' This assumes the menu was opened over one of the two TreeViews.
        Dim t As TreeView = ContextMenuStrip1.SourceControl
        移除选择RToolStripMenuItem.Enabled = t.SelectedNode IsNot Nothing
        If t Is 店铺列表TreeView Then
            If t.SelectedNode IsNot Nothing Then
                Dim n As TreeNode = t.SelectedNode
                转到链接TToolStripMenuItem.Enabled = (n.Parent Is Nothing)
                重试所有失败链接SToolStripMenuItem.Enabled = (n.Parent Is Nothing)
                ' On the shop list, child nodes with image 3 enable this item, while 转到链接 and
                ' 重试所有失败链接 are for root nodes only.
                重试采集此链接CToolStripMenuItem.Enabled = (n.Parent IsNot Nothing) AndAlso (n.ImageIndex = 3)
                n = Nothing
            Else
                转到链接TToolStripMenuItem.Enabled = False
                重试采集此链接CToolStripMenuItem.Enabled = False
            End If
        Else
            ' On the item list, any selected node enables navigating and retrying all. Retrying
            ' this one is enabled only for nodes with image index 3.
            If t.SelectedNode IsNot Nothing Then
                Dim n As TreeNode = t.SelectedNode
                转到链接TToolStripMenuItem.Enabled = True
                重试所有失败链接SToolStripMenuItem.Enabled = True
                重试采集此链接CToolStripMenuItem.Enabled = (n.ImageIndex = 3)
                n = Nothing
            Else
                转到链接TToolStripMenuItem.Enabled = False
                重试采集此链接CToolStripMenuItem.Enabled = False
            End If
        End If
    End Sub
    '从列表中移除节点
    Private Sub RemoveNodeFromLit(ByVal sender As Object, ByVal e As EventArgs) Handles 移除选择RToolStripMenuItem.Click
        ' Tag, which was set when the menu opened, decides which tree loses its selected node.
        If ContextMenuStrip1.Tag Is 店铺列表TreeView Then
            If 店铺列表TreeView.SelectedNode IsNot Nothing Then
                店铺列表TreeView.SelectedNode.Remove()
            End If
        Else
            If 单品列表TreeView.SelectedNode IsNot Nothing Then
                单品列表TreeView.SelectedNode.Remove()
            End If
        End If
    End Sub
    '清空列表
    Private Sub ClearListNode(ByVal sender As Object, ByVal e As EventArgs) Handles 移除全部AToolStripMenuItem.Click
        If ContextMenuStrip1.Tag Is 店铺列表TreeView Then
            ' Clearing asks for confirmation first and then empties the whole tree that the menu
            ' was opened on.
            If MessageBox.Show("清空已选择的节点吗？", "误操作警告", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.OK Then
                店铺列表TreeView.Nodes.Clear()
            End If
        Else
            If MessageBox.Show("清空已生成的节点吗？", "误操作警告", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.OK Then
                单品列表TreeView.Nodes.Clear()
            End If
        End If
    End Sub
    '打开相应的网页
    Private Sub OpenNodeText(ByVal sender As Object, ByVal e As EventArgs) Handles 转到链接TToolStripMenuItem.Click
        If ContextMenuStrip1.Tag IsNot Nothing Then
            Try
                ' The node text is opened through the shell as a URL. Failures, including having
                ' no selected node, are ignored.
                System.Diagnostics.Process.Start(DirectCast(ContextMenuStrip1.Tag, TreeView).SelectedNode.Text)
            Catch ex As Exception

            End Try
        End If
    End Sub
    '处理指定的节点
    Private Sub DoWorkForSelectedNode(sender As Object, e As EventArgs) Handles 重试采集此链接CToolStripMenuItem.Click

        ' When a node is selected, the work list is replaced with just that node. Otherwise the
        ' previous list is kept, and the thread still starts.
        If ContextMenuStrip1.Tag IsNot Nothing Then
            Dim tn As TreeNode = DirectCast(ContextMenuStrip1.Tag, TreeView).SelectedNode
            If tn IsNot Nothing Then
                前台处理的节点 = New List(Of TreeNode)
                前台处理的节点.Add(tn)
            End If
        End If

        主窗体.StateText.Text = "正在解析数据"
        主窗体.StateText.ToolTipText = "正在解析数据"
        主窗体.StateText.Image = Global.ralrilio.My.Resources.正在处理

        ' StartCheck1 runs on a separate thread and receives the grid's data source as its state
        ' object.
        Dim thread1 As New Thread(AddressOf StartCheck1)
        thread1.Start(Me.数据表DataGridView.DataSource)
    End Sub
    '处理所有节点
    Private Sub DoWorkForAllNode(sender As Object, e As EventArgs) Handles 重试所有失败链接SToolStripMenuItem.Click
        ' The tree is found through SourceControl at click time rather than through Tag.
        Dim ps As TreeView = ContextMenuStrip1.SourceControl
        前台处理的节点 = New List(Of TreeNode)
        ' The shop list is searched recursively, while the item list checks only its top-level
        ' nodes for image index 3.
        If ps Is 店铺列表TreeView Then
            ' The shop list is searched at every depth, but the item list only at the top level.
            FindFrontTn(ps.Nodes)
        Else
            For Each n As TreeNode In 单品列表TreeView.Nodes
                If n.ImageIndex = 3 Then 前台处理的节点.Add(n)
            Next
        End If
        主窗体.StateText.Text = "正在解析数据"
        主窗体.StateText.ToolTipText = "正在解析数据"
        主窗体.StateText.Image = Global.ralrilio.My.Resources.正在处理

        Dim thread1 As New Thread(AddressOf StartCheck1)
        thread1.Start(Me.数据表DataGridView.DataSource)
    End Sub
    '判断前台是否处于早期，将符合的添加到列表中
    Private Sub FindFrontTn(ByVal tns As TreeNodeCollection)
        For Each tn As TreeNode In tns
            ' A node with image index 3 is added and its children are not searched. Any other node
            ' with children is searched further down.
            If tn.ImageIndex = 3 Then
                前台处理的节点.Add(tn)
            ElseIf tn.Nodes.Count > 0 Then
                FindFrontTn(tn.Nodes)
            End If
        Next
    End Sub
    '添加网址 from 生成列表
    Private Sub AddUrlFromLater(ByVal sender As Object, ByVal e As EventArgs) Handles 添加单品Button.Click
        If 单品地址TextBox.Text.Trim.Length > 0 Then
            Dim 网址 As String = 单品地址TextBox.Text.Trim
            ' Same prefixing rule as for shop addresses. Here, though, the full URL is kept and
            ' used as the key, so two addresses that differ in path both get added.
            Dim 添加http As Integer = If((网址.Length < 7) OrElse (Not 网址.Substring(0, 7) = "http://" AndAlso Not 网址.StartsWith("https://")), 1, 0)
            If 添加http Then 网址 = "http://" + 网址
            Try
                Dim u As New Uri(网址)
                If Not 单品列表TreeView.Nodes.ContainsKey(网址) Then
                    单品列表TreeView.Nodes.Add(网址).Name = 网址
                End If
                单品地址TextBox.ResetText()
                单品地址TextBox.Focus()
            Catch ex As Exception
                MessageBox.Show("请输入有效的网址", "错误的网址", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
    '是否可以处理
    Public Function 可以处理() As Boolean
        ' Shows 添加界面 as a modal dialog and returns True only when it is closed with OK.
        Return Global.ralrilio.My.Forms.添加界面.ShowDialog = DialogResult.OK
    End Function
End Class
