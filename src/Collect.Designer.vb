Partial Class 采集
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(采集))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.店铺列表TreeView = New System.Windows.Forms.TreeView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.移除选择RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.移除全部AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.转到链接TToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.重试采集此链接CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.重试所有失败链接SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.店铺地址TextBox = New System.Windows.Forms.TextBox()
        Me.添加店铺Button = New System.Windows.Forms.Button()
        Me.整店采集CheckBox = New System.Windows.Forms.CheckBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.单品列表TreeView = New System.Windows.Forms.TreeView()
        Me.单品地址TextBox = New System.Windows.Forms.TextBox()
        Me.添加单品Button = New System.Windows.Forms.Button()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.类目列表TreeView = New System.Windows.Forms.TreeView()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.加载类目Button = New System.Windows.Forms.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.加载类目Label = New System.Windows.Forms.Label()
        Me.CMPanel = New System.Windows.Forms.Panel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.数据表DataGridView = New System.Windows.Forms.DataGridView()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.属性DataGridView = New System.Windows.Forms.DataGridView()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Pic1 = New System.Windows.Forms.PictureBox()
        Me.Pic2 = New System.Windows.Forms.PictureBox()
        Me.Pic3 = New System.Windows.Forms.PictureBox()
        Me.Pic4 = New System.Windows.Forms.PictureBox()
        Me.Pic5 = New System.Windows.Forms.PictureBox()
        Me.PicB = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.宝贝标题TextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.一口价TextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.所在地TextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.宝贝描述源代码TextBox = New System.Windows.Forms.TextBox()
        Me.宝贝描述WebBrowser = New System.Windows.Forms.WebBrowser()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.采集数量NumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btn采集_CJB_BatchCJChoiced = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.openfd采集 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrowserPath = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.数据表DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.属性DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl2)
        Me.Panel1.Controls.Add(Me.CMPanel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(260, 600)
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Name = "TabControl2"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox5)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Text = "店铺"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.店铺列表TreeView)
        Me.GroupBox5.Controls.Add(Me.店铺地址TextBox)
        Me.GroupBox5.Controls.Add(Me.添加店铺Button)
        Me.GroupBox5.Controls.Add(Me.整店采集CheckBox)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Text = "店铺地址"
        '
        '店铺列表TreeView
        '
        Me.店铺列表TreeView.AllowDrop = True
        Me.店铺列表TreeView.ContextMenuStrip = Me.ContextMenuStrip1
        Me.店铺列表TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.店铺列表TreeView.ImageIndex = 0
        Me.店铺列表TreeView.ImageList = Me.ImageList1
        Me.店铺列表TreeView.Name = "店铺列表TreeView"
        Me.店铺列表TreeView.SelectedImageIndex = 0
        Me.店铺列表TreeView.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.移除选择RToolStripMenuItem, Me.移除全部AToolStripMenuItem, Me.ToolStripSeparator1, Me.转到链接TToolStripMenuItem, Me.ToolStripSeparator2, Me.重试采集此链接CToolStripMenuItem, Me.重试所有失败链接SToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        '移除选择RToolStripMenuItem
        '
        Me.移除选择RToolStripMenuItem.Name = "移除选择RToolStripMenuItem"
        Me.移除选择RToolStripMenuItem.Text = "移除选择(&R)"
        '
        '移除全部AToolStripMenuItem
        '
        Me.移除全部AToolStripMenuItem.Name = "移除全部AToolStripMenuItem"
        Me.移除全部AToolStripMenuItem.Text = "移除全部(&A)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        '转到链接TToolStripMenuItem
        '
        Me.转到链接TToolStripMenuItem.Name = "转到链接TToolStripMenuItem"
        Me.转到链接TToolStripMenuItem.Text = "转到链接(&T)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        '重试采集此链接CToolStripMenuItem
        '
        Me.重试采集此链接CToolStripMenuItem.Name = "重试采集此链接CToolStripMenuItem"
        Me.重试采集此链接CToolStripMenuItem.Text = "重试采集此链接(&C)"
        '
        '重试所有失败链接SToolStripMenuItem
        '
        Me.重试所有失败链接SToolStripMenuItem.Name = "重试所有失败链接SToolStripMenuItem"
        Me.重试所有失败链接SToolStripMenuItem.Text = "重试所有失败链接(&S)"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        '店铺地址TextBox
        '
        Me.店铺地址TextBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.店铺地址TextBox.Name = "店铺地址TextBox"
        Me.店铺地址TextBox.Size = New System.Drawing.Size(240, 21)
        Me.店铺地址TextBox.TabIndex = 1
        '
        '添加店铺Button
        '
        Me.添加店铺Button.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.添加店铺Button.Name = "添加店铺Button"
        Me.添加店铺Button.Size = New System.Drawing.Size(240, 23)
        Me.添加店铺Button.TabIndex = 2
        Me.添加店铺Button.Text = "添加"
        '
        '整店采集CheckBox
        '
        Me.整店采集CheckBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.整店采集CheckBox.Name = "整店采集CheckBox"
        Me.整店采集CheckBox.Size = New System.Drawing.Size(240, 20)
        Me.整店采集CheckBox.TabIndex = 3
        Me.整店采集CheckBox.Text = "整店采集"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox6)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Text = "单品"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.单品列表TreeView)
        Me.GroupBox6.Controls.Add(Me.单品地址TextBox)
        Me.GroupBox6.Controls.Add(Me.添加单品Button)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Text = "单品地址"
        '
        '单品列表TreeView
        '
        Me.单品列表TreeView.AllowDrop = True
        Me.单品列表TreeView.ContextMenuStrip = Me.ContextMenuStrip1
        Me.单品列表TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.单品列表TreeView.ImageIndex = 0
        Me.单品列表TreeView.ImageList = Me.ImageList1
        Me.单品列表TreeView.Name = "单品列表TreeView"
        Me.单品列表TreeView.SelectedImageIndex = 0
        Me.单品列表TreeView.TabIndex = 0
        '
        '单品地址TextBox
        '
        Me.单品地址TextBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.单品地址TextBox.Name = "单品地址TextBox"
        Me.单品地址TextBox.Size = New System.Drawing.Size(240, 21)
        Me.单品地址TextBox.TabIndex = 1
        '
        '添加单品Button
        '
        Me.添加单品Button.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.添加单品Button.Name = "添加单品Button"
        Me.添加单品Button.Size = New System.Drawing.Size(240, 23)
        Me.添加单品Button.TabIndex = 2
        Me.添加单品Button.Text = "添加"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.类目列表TreeView)
        Me.TabPage7.Controls.Add(Me.Panel5)
        Me.TabPage7.Controls.Add(Me.Panel6)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Text = "类目"
        '
        '类目列表TreeView
        '
        Me.类目列表TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.类目列表TreeView.Name = "类目列表TreeView"
        Me.类目列表TreeView.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.加载类目Button)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(252, 30)
        '
        '加载类目Button
        '
        Me.加载类目Button.Location = New System.Drawing.Point(3, 3)
        Me.加载类目Button.Name = "加载类目Button"
        Me.加载类目Button.Size = New System.Drawing.Size(75, 23)
        Me.加载类目Button.TabIndex = 0
        Me.加载类目Button.Text = "加载类目"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.加载类目Label)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(252, 24)
        '
        '加载类目Label
        '
        Me.加载类目Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.加载类目Label.Name = "加载类目Label"
        Me.加载类目Label.Text = "正在加载…"
        Me.加载类目Label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.加载类目Label.Visible = False
        '
        'CMPanel
        '
        Me.CMPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CMPanel.Name = "CMPanel"
        Me.CMPanel.Size = New System.Drawing.Size(260, 150)
        Me.CMPanel.Visible = False
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(260, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 600)
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.Splitter2)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Name = "Panel2"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.数据表DataGridView)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Name = "Panel3"
        '
        '数据表DataGridView
        '
        Me.数据表DataGridView.AllowUserToAddRows = False
        Me.数据表DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.数据表DataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.数据表DataGridView.Name = "数据表DataGridView"
        Me.数据表DataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.数据表DataGridView.TabIndex = 0
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(737, 3)
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.TabControl1)
        Me.Panel4.Controls.Add(Me.宝贝描述WebBrowser)
        Me.Panel4.Controls.Add(Me.GroupBox4)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(737, 220)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "属性与图片"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.属性DataGridView)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Text = "属性"
        '
        '属性DataGridView
        '
        Me.属性DataGridView.AllowUserToAddRows = False
        Me.属性DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.属性DataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column6, Me.Column7})
        Me.属性DataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.属性DataGridView.Name = "属性DataGridView"
        Me.属性DataGridView.TabIndex = 0
        '
        'Column6
        '
        Me.Column6.HeaderText = "属性"
        Me.Column6.Name = "Column6"
        '
        'Column7
        '
        Me.Column7.HeaderText = "值"
        Me.Column7.Name = "Column7"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Pic1)
        Me.GroupBox2.Controls.Add(Me.Pic2)
        Me.GroupBox2.Controls.Add(Me.Pic3)
        Me.GroupBox2.Controls.Add(Me.Pic4)
        Me.GroupBox2.Controls.Add(Me.Pic5)
        Me.GroupBox2.Controls.Add(Me.PicB)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Text = "图片"
        '
        'Pic1
        '
        Me.Pic1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic1.Location = New System.Drawing.Point(6, 17)
        Me.Pic1.Name = "Pic1"
        Me.Pic1.Size = New System.Drawing.Size(32, 32)
        '
        'Pic2
        '
        Me.Pic2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic2.Location = New System.Drawing.Point(40, 17)
        Me.Pic2.Name = "Pic2"
        Me.Pic2.Size = New System.Drawing.Size(32, 32)
        '
        'Pic3
        '
        Me.Pic3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic3.Location = New System.Drawing.Point(74, 17)
        Me.Pic3.Name = "Pic3"
        Me.Pic3.Size = New System.Drawing.Size(32, 32)
        '
        'Pic4
        '
        Me.Pic4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic4.Location = New System.Drawing.Point(108, 17)
        Me.Pic4.Name = "Pic4"
        Me.Pic4.Size = New System.Drawing.Size(32, 32)
        '
        'Pic5
        '
        Me.Pic5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic5.Location = New System.Drawing.Point(142, 17)
        Me.Pic5.Name = "Pic5"
        Me.Pic5.Size = New System.Drawing.Size(32, 32)
        '
        'PicB
        '
        Me.PicB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicB.Location = New System.Drawing.Point(6, 55)
        Me.PicB.Name = "PicB"
        Me.PicB.Size = New System.Drawing.Size(168, 120)
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "基本信息"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.宝贝标题TextBox, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.一口价TextBox, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.所在地TextBox, 1, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(523, 81)
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "宝贝标题"
        '
        '宝贝标题TextBox
        '
        Me.宝贝标题TextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.宝贝标题TextBox.Name = "宝贝标题TextBox"
        Me.宝贝标题TextBox.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "一口价"
        '
        '一口价TextBox
        '
        Me.一口价TextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.一口价TextBox.Name = "一口价TextBox"
        Me.一口价TextBox.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "所在地"
        '
        '所在地TextBox
        '
        Me.所在地TextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.所在地TextBox.Name = "所在地TextBox"
        Me.所在地TextBox.TabIndex = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.FlowLayoutPanel1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Text = "图片"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'TabPage3
        '
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "描述"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.宝贝描述源代码TextBox)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Text = "源代码"
        '
        '宝贝描述源代码TextBox
        '
        Me.宝贝描述源代码TextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.宝贝描述源代码TextBox.Multiline = True
        Me.宝贝描述源代码TextBox.Name = "宝贝描述源代码TextBox"
        Me.宝贝描述源代码TextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.宝贝描述源代码TextBox.TabIndex = 0
        '
        '宝贝描述WebBrowser
        '
        Me.宝贝描述WebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.宝贝描述WebBrowser.Name = "宝贝描述WebBrowser"
        Me.宝贝描述WebBrowser.TabIndex = 1
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DataGridView2)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(200, 220)
        Me.GroupBox4.Text = "文本"
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5})
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.HeaderText = "Column3"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.HeaderText = "Column4"
        Me.Column4.Name = "Column4"
        '
        'Column5
        '
        Me.Column5.HeaderText = "Column5"
        Me.Column5.Name = "Column5"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Controls.Add(Me.采集数量NumericUpDown)
        Me.Panel7.Controls.Add(Me.Label5)
        Me.Panel7.Controls.Add(Me.btn采集_CJB_BatchCJChoiced)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(737, 30)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "采集数量"
        '
        '采集数量NumericUpDown
        '
        Me.采集数量NumericUpDown.Location = New System.Drawing.Point(66, 5)
        Me.采集数量NumericUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.采集数量NumericUpDown.Name = "采集数量NumericUpDown"
        Me.采集数量NumericUpDown.Size = New System.Drawing.Size(80, 21)
        Me.采集数量NumericUpDown.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(152, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "件"
        '
        'btn采集_CJB_BatchCJChoiced
        '
        Me.btn采集_CJB_BatchCJChoiced.Location = New System.Drawing.Point(184, 4)
        Me.btn采集_CJB_BatchCJChoiced.Name = "btn采集_CJB_BatchCJChoiced"
        Me.btn采集_CJB_BatchCJChoiced.Size = New System.Drawing.Size(75, 23)
        Me.btn采集_CJB_BatchCJChoiced.TabIndex = 3
        Me.btn采集_CJB_BatchCJChoiced.Text = "解析页面"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "表格数据|*.csv|所有文件|*.*"
        '
        'openfd采集
        '
        Me.openfd采集.Filter = "网页文件|*.htm;*.html|所有文件|*.*"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripMenuItem14.Items.AddRange(New Object() {"出错时提示", "使用当前目录", "使用指定路径"})
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Text = "缓存数据库"
        '
        'ToolStripMenuItem29
        '
        Me.ToolStripMenuItem29.CheckOnClick = True
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.Text = "自动保存"
        '
        'BrowserPath
        '
        Me.BrowserPath.Name = "BrowserPath"
        Me.BrowserPath.Text = "选择路径"
        '
        '采集
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "采集"
        Me.Size = New System.Drawing.Size(1000, 600)
        CType(Me.数据表DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.属性DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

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
    Friend WithEvents openfd采集 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btn采集_CJB_BatchCJChoiced As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrowserPath As System.Windows.Forms.ToolStripMenuItem
End Class
