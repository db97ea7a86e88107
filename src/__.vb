Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class 采集
    Inherits System.Windows.Forms.UserControl

    'UserControl1 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even when disposing the component container throws, so
        ' the base control is always released.
        Try
            ' When disposing is False the call comes from the finalizer, and other managed objects
            ' must not be touched then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' This tree is disposed in the constructor, so the field keeps a reference to a disposed
    ''' control.
    ''' </summary>
    Friend WithEvents 类目列表TreeView As System.Windows.Forms.TreeView
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents 加载类目Button As System.Windows.Forms.Button
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents 属性DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Pic5 As System.Windows.Forms.PictureBox
    Friend WithEvents Pic4 As System.Windows.Forms.PictureBox
    Friend WithEvents Pic3 As System.Windows.Forms.PictureBox
    Friend WithEvents Pic2 As System.Windows.Forms.PictureBox
    Friend WithEvents Pic1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' This picture box is disposed in the constructor right after InitializeComponent, so any
    ''' later use through this field reaches a disposed control.
    ''' </summary>
    Friend WithEvents PicB As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The constructor moves this browser onto TabPage3.
    ''' </summary>
    Friend WithEvents 宝贝描述WebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents 宝贝描述源代码TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents 数据表DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents 加载类目Label As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents 宝贝标题TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents 一口价TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 所在地TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents 采集数量NumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents 店铺列表TreeView As System.Windows.Forms.TreeView
    Friend WithEvents 添加店铺Button As System.Windows.Forms.Button
    Friend WithEvents 店铺地址TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 整店采集CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 移除选择RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 移除全部AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents 单品列表TreeView As System.Windows.Forms.TreeView
    Friend WithEvents 添加单品Button As System.Windows.Forms.Button
    Friend WithEvents 单品地址TextBox As System.Windows.Forms.TextBox
    Friend WithEvents CMPanel As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 转到链接TToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 重试采集此链接CToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 重试所有失败链接SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' This list is not created in the constructor and stays Nothing until assigned.
    ''' </summary>
    Dim 采集数据 As List(Of Dictionary(Of String, String))
    ''' <summary>
    ''' The constructor fills this list. Plain and bracketed names such as 年份 and [年份] are separate
    ''' entries.
    ''' </summary>
    Dim 可用属性 As List(Of String)
    Dim 采集数 As Integer
    ''' <summary>
    ''' As a Byte this value can only range from 0 to 255.
    ''' </summary>
    Dim 采集环节 As Byte
    Dim 可以采集 As Boolean
    ''' <summary>
    ''' This list is public and not created in the constructor, so callers can see Nothing.
    ''' </summary>
    Public 下层节点集合 As List(Of TreeNode)
    Dim 采集同时意味着加入数据表 As Boolean
    ''' <summary>
    ''' e must not be Nothing, and 全局.主窗体 must already be set, because both are dereferenced here.
    ''' Every control is created in InitializeComponent, so it has to run before any control is
    ''' touched.
    ''' </summary>
    Sub New(ByVal e As Form1)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        PicB.Dispose()   '释放内存'发现VB.NET从Vb6时代沿袭下来的关于窗体的隐患实在太多，必须慎重
        ' Handlers added here are never removed in this class. The form's delegate keeps this
        ' control reachable, and a second instance would answer the same click.
        AddHandler e.tb连接.ButtonClick, AddressOf 全区域采集加载
        宝贝描述WebBrowser.Parent = TabPage3   '由于这个窗体隐藏且位置偏移，将其移回浏览器
        数据表DataGridView.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        数据表DataGridView.RowHeadersWidth = 50
        类目列表TreeView.Dispose()
        可用属性 = New List(Of String)
        可用属性.AddRange(New String() {"品牌", "风格", "颜色", "颜色分类", "尺码", "年份", "[年份]", "季节", "[风格]", "[身份]", "[地域]", "[焦点图]", "冬季", "男装款式", "夏季", "[性别]", "长短袖", "[面料]", "尺寸", "[叶片数]", "鞋底材质", "衣门襟样式", "[男士风格]", "[鞋面材质]", "[夏季]", "[夏季鞋面材料]", "", "", "", "", "", "", "", "", ""})
        ' The same rule as the click above applies: each new instance adds another subscription to
        ' the main form.
        AddHandler 全局.主窗体.添加无名地址.Click, AddressOf 添加无名店铺
        展示采集链接()
        AddHandler 全局.主窗体.CMCom, AddressOf 空键采集左边套件
    End Sub
End Class
