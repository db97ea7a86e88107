Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class 采集
    Inherits System.Windows.Forms.UserControl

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
    ''' e must not be Nothing, and 主窗体 must already be set, because both are dereferenced here.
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
        AddHandler 主窗体.开始采集ToolStripButton.ButtonClick, AddressOf 开始采集_Click
        宝贝描述WebBrowser.Parent = TabPage3   '由于这个窗体隐藏且位置偏移，将其移回浏览器
        数据表DataGridView.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        数据表DataGridView.RowHeadersWidth = 50
        类目列表TreeView.Dispose()
        可用属性 = New List(Of String)
        shopkeeperNames = New List(Of String)
        可用属性.AddRange(New String() {"品牌", "风格", "颜色", "颜色分类", "尺码", "年份", "[年份]", "季节", "[风格]", "[身份]", "[地域]", "[焦点图]", "冬季", "男装款式", "夏季", "[性别]", "长短袖", "[面料]", "尺寸", "[叶片数]", "鞋底材质", "衣门襟样式", "[男士风格]", "[鞋面材质]", "[夏季]", "[夏季鞋面材料]", "", "", "", "", "", "", "", "", ""})
        ' The same rule as the click above applies: each new instance adds another subscription to
        ' the main form.
        AddHandler 主窗体.导出CSVToolStripButton.Click, AddressOf 导出数据
        ShowCMWeb()
        AddHandler 主窗体.CMCom, AddressOf UpdateCMPanel
        AddHandler 采集完毕, AddressOf 重置采集按钮
        采集完毕回调 = AddressOf 重置采集按钮
        主窗体.ToolStripSplitButton1.DropDownItems.AddRange(New ToolStripItem() {ToolStripMenuItem14, ToolStripMenuItem15, ToolStripMenuItem29, BrowserPath})
    End Sub
End Class
