<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.LogoToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.开始采集ToolStripButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.采集失败重试次数ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.导出CSVToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.修改密码RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.检查更新CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.loading = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StateText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Progress = New System.Windows.Forms.ToolStripProgressBar()
        Me.登录状态ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.RockMsgPanel1 = New System.Windows.Forms.Panel()
        Me.RockMsgPanel = New System.Windows.Forms.Panel()
        Me.关闭滚动信息LinkLabel = New System.Windows.Forms.LinkLabel()
        Me.RockImgLabel = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.验证帐号Button = New System.Windows.Forms.Button()
        Me.旺旺帐号TextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.注册Button = New System.Windows.Forms.Button()
        Me.暂不注册Button = New System.Windows.Forms.Button()
        Me.立即注册Button = New System.Windows.Forms.Button()
        Me.登录Button = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.密码TextBox = New System.Windows.Forms.TextBox()
        Me.记住密码CheckBox = New System.Windows.Forms.CheckBox()
        Me.重复密码TextBox = New System.Windows.Forms.TextBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.RockMsgPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LogoToolStripLabel, Me.开始采集ToolStripButton, Me.ToolStripSeparator3, Me.导出CSVToolStripButton, Me.ToolStripSeparator1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripSeparator4, Me.ToolStripSplitButton1, Me.ToolStripLabel1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1008, 60)
        Me.ToolStrip1.TabIndex = 10
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'LogoToolStripLabel
        '
        Me.LogoToolStripLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.LogoToolStripLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LogoToolStripLabel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.LogoToolStripLabel.Name = "LogoToolStripLabel"
        Me.LogoToolStripLabel.Size = New System.Drawing.Size(0, 57)
        Me.LogoToolStripLabel.Text = "LogoLabel"
        '
        '开始采集ToolStripButton
        '
        Me.开始采集ToolStripButton.AutoSize = False
        Me.开始采集ToolStripButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.采集失败重试次数ToolStripMenuItem})
        Me.开始采集ToolStripButton.Image = Global.ralrilio.My.Resources.Resources.playgreen
        Me.开始采集ToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.开始采集ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.开始采集ToolStripButton.Name = "开始采集ToolStripButton"
        Me.开始采集ToolStripButton.Size = New System.Drawing.Size(66, 57)
        Me.开始采集ToolStripButton.Text = "定时开始"
        Me.开始采集ToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.开始采集ToolStripButton.Visible = False
        '
        '采集失败重试次数ToolStripMenuItem
        '
        Me.采集失败重试次数ToolStripMenuItem.Name = "采集失败重试次数ToolStripMenuItem"
        Me.采集失败重试次数ToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.采集失败重试次数ToolStripMenuItem.Text = "采集失败重试次数"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 60)
        Me.ToolStripSeparator3.Visible = False
        '
        '导出CSVToolStripButton
        '
        Me.导出CSVToolStripButton.AutoSize = False
        Me.导出CSVToolStripButton.Image = CType(resources.GetObject("导出CSVToolStripButton.Image"), System.Drawing.Image)
        Me.导出CSVToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.导出CSVToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.导出CSVToolStripButton.Name = "导出CSVToolStripButton"
        Me.导出CSVToolStripButton.Size = New System.Drawing.Size(66, 57)
        Me.导出CSVToolStripButton.Text = "导出数据"
        Me.导出CSVToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.导出CSVToolStripButton.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 60)
        Me.ToolStripSeparator1.Visible = False
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.AutoSize = False
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(66, 57)
        Me.ToolStripButton2.Text = "帮助文档"
        Me.ToolStripButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.AutoSize = False
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(66, 57)
        Me.ToolStripButton3.Text = "采集入门"
        Me.ToolStripButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.AutoSize = False
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(66, 57)
        Me.ToolStripButton4.Text = "关于我们"
        Me.ToolStripButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButton4.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 60)
        Me.ToolStripSeparator4.Visible = False
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.AutoSize = False
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.修改密码RToolStripMenuItem, Me.ToolStripSeparator6, Me.检查更新CToolStripMenuItem})
        Me.ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(72, 57)
        Me.ToolStripSplitButton1.Text = "参数设置"
        Me.ToolStripSplitButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripSplitButton1.Visible = False
        '
        '修改密码RToolStripMenuItem
        '
        Me.修改密码RToolStripMenuItem.Name = "修改密码RToolStripMenuItem"
        Me.修改密码RToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.修改密码RToolStripMenuItem.Text = "跳转到官网(&W)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(146, 6)
        '
        '检查更新CToolStripMenuItem
        '
        Me.检查更新CToolStripMenuItem.Name = "检查更新CToolStripMenuItem"
        Me.检查更新CToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.检查更新CToolStripMenuItem.Text = "重新连接服务器"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripLabel1.Image = CType(resources.GetObject("ToolStripLabel1.Image"), System.Drawing.Image)
        Me.ToolStripLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel1.Margin = New System.Windows.Forms.Padding(0, 1, 4, 2)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(191, 57)
        Me.ToolStripLabel1.Text = "ToolStripLabel1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.loading, Me.StateText, Me.Progress, Me.登录状态ToolStripStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 708)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1008, 22)
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'loading
        '
        Me.loading.Image = CType(resources.GetObject("loading.Image"), System.Drawing.Image)
        Me.loading.Name = "loading"
        Me.loading.Size = New System.Drawing.Size(16, 17)
        Me.loading.Visible = False
        '
        'StateText
        '
        Me.StateText.Name = "StateText"
        Me.StateText.Size = New System.Drawing.Size(949, 17)
        Me.StateText.Spring = True
        Me.StateText.Text = "提示信息"
        Me.StateText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Progress
        '
        Me.Progress.Name = "Progress"
        Me.Progress.Size = New System.Drawing.Size(600, 16)
        Me.Progress.Step = 1
        Me.Progress.Visible = False
        '
        '登录状态ToolStripStatusLabel
        '
        Me.登录状态ToolStripStatusLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.登录状态ToolStripStatusLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.登录状态ToolStripStatusLabel.LinkColor = System.Drawing.Color.Black
        Me.登录状态ToolStripStatusLabel.Name = "登录状态ToolStripStatusLabel"
        Me.登录状态ToolStripStatusLabel.Size = New System.Drawing.Size(44, 17)
        Me.登录状态ToolStripStatusLabel.Text = "未登录"
        '
        'RockMsgPanel1
        '
        Me.RockMsgPanel1.Controls.Add(Me.RockMsgPanel)
        Me.RockMsgPanel1.Controls.Add(Me.关闭滚动信息LinkLabel)
        Me.RockMsgPanel1.Controls.Add(Me.RockImgLabel)
        Me.RockMsgPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RockMsgPanel1.Location = New System.Drawing.Point(0, 691)
        Me.RockMsgPanel1.Name = "RockMsgPanel1"
        Me.RockMsgPanel1.Size = New System.Drawing.Size(1008, 17)
        Me.RockMsgPanel1.TabIndex = 17
        Me.RockMsgPanel1.Visible = False
        '
        'RockMsgPanel
        '
        Me.RockMsgPanel.BackColor = System.Drawing.SystemColors.Control
        Me.RockMsgPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RockMsgPanel.Location = New System.Drawing.Point(16, 0)
        Me.RockMsgPanel.Name = "RockMsgPanel"
        Me.RockMsgPanel.Size = New System.Drawing.Size(939, 17)
        Me.RockMsgPanel.TabIndex = 11
        '
        '关闭滚动信息LinkLabel
        '
        Me.关闭滚动信息LinkLabel.Dock = System.Windows.Forms.DockStyle.Right
        Me.关闭滚动信息LinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.关闭滚动信息LinkLabel.Location = New System.Drawing.Point(955, 0)
        Me.关闭滚动信息LinkLabel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.关闭滚动信息LinkLabel.Name = "关闭滚动信息LinkLabel"
        Me.关闭滚动信息LinkLabel.Size = New System.Drawing.Size(53, 17)
        Me.关闭滚动信息LinkLabel.TabIndex = 15
        Me.关闭滚动信息LinkLabel.TabStop = True
        Me.关闭滚动信息LinkLabel.Text = "关闭(&C)"
        Me.关闭滚动信息LinkLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.关闭滚动信息LinkLabel.Visible = False
        '
        'RockImgLabel
        '
        Me.RockImgLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.RockImgLabel.Image = CType(resources.GetObject("RockImgLabel.Image"), System.Drawing.Image)
        Me.RockImgLabel.Location = New System.Drawing.Point(0, 0)
        Me.RockImgLabel.Name = "RockImgLabel"
        Me.RockImgLabel.Size = New System.Drawing.Size(16, 17)
        Me.RockImgLabel.TabIndex = 14
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.验证帐号Button)
        Me.GroupBox1.Controls.Add(Me.旺旺帐号TextBox)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.注册Button)
        Me.GroupBox1.Controls.Add(Me.暂不注册Button)
        Me.GroupBox1.Controls.Add(Me.立即注册Button)
        Me.GroupBox1.Controls.Add(Me.登录Button)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.密码TextBox)
        Me.GroupBox1.Controls.Add(Me.记住密码CheckBox)
        Me.GroupBox1.Controls.Add(Me.重复密码TextBox)
        Me.GroupBox1.Location = New System.Drawing.Point(340, 236)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(329, 242)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "登录到ralrilio"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 214)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(221, 12)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "别字到帐号就行，帐号只能从淘宝网申请！"
        Me.Label10.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 194)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(293, 12)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "这俩个帐号不是指定给淘你妹的，你可以用来给你自己或朋友用。"
        Me.Label5.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(264, 104)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(11, 12)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "*"
        Me.Label8.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(264, 77)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 12)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "*"
        Me.Label7.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(264, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(11, 12)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "*"
        Me.Label6.Visible = False
        '
        '验证帐号Button
        '
        Me.验证帐号Button.Location = New System.Drawing.Point(183, 126)
        Me.验证帐号Button.Name = "验证帐号Button"
        Me.验证帐号Button.Size = New System.Drawing.Size(75, 23)
        Me.验证帐号Button.TabIndex = 4
        Me.验证帐号Button.Text = "验证帐号"
        Me.验证帐号Button.UseVisualStyleBackColor = True
        Me.验证帐号Button.Visible = False
        '
        '旺旺帐号TextBox
        '
        Me.旺旺帐号TextBox.Location = New System.Drawing.Point(135, 46)
        Me.旺旺帐号TextBox.Name = "旺旺帐号TextBox"
        Me.旺旺帐号TextBox.Size = New System.Drawing.Size(123, 21)
        Me.旺旺帐号TextBox.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(70, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "旺旺帐号"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(70, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "登录密码"
        '
        '注册Button
        '
        Me.注册Button.Location = New System.Drawing.Point(198, 100)
        Me.注册Button.Name = "注册Button"
        Me.注册Button.Size = New System.Drawing.Size(60, 23)
        Me.注册Button.TabIndex = 8
        Me.注册Button.Text = "注册"
        Me.注册Button.UseVisualStyleBackColor = True
        '
        '暂不注册Button
        '
        Me.暂不注册Button.Location = New System.Drawing.Point(102, 154)
        Me.暂不注册Button.Name = "暂不注册Button"
        Me.暂不注册Button.Size = New System.Drawing.Size(75, 23)
        Me.暂不注册Button.TabIndex = 6
        Me.暂不注册Button.Text = "暂不注册"
        Me.暂不注册Button.UseVisualStyleBackColor = True
        Me.暂不注册Button.Visible = False
        '
        '立即注册Button
        '
        Me.立即注册Button.Location = New System.Drawing.Point(183, 154)
        Me.立即注册Button.Name = "立即注册Button"
        Me.立即注册Button.Size = New System.Drawing.Size(75, 23)
        Me.立即注册Button.TabIndex = 5
        Me.立即注册Button.Text = "立即注册"
        Me.立即注册Button.UseVisualStyleBackColor = True
        Me.立即注册Button.Visible = False
        '
        '登录Button
        '
        Me.登录Button.Location = New System.Drawing.Point(135, 100)
        Me.登录Button.Name = "登录Button"
        Me.登录Button.Size = New System.Drawing.Size(60, 23)
        Me.登录Button.TabIndex = 7
        Me.登录Button.Text = "登录"
        Me.登录Button.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(70, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "重复密码"
        Me.Label3.Visible = False
        '
        '密码TextBox
        '
        Me.密码TextBox.Location = New System.Drawing.Point(135, 73)
        Me.密码TextBox.Name = "密码TextBox"
        Me.密码TextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.密码TextBox.Size = New System.Drawing.Size(123, 21)
        Me.密码TextBox.TabIndex = 1
        '
        '记住密码CheckBox
        '
        Me.记住密码CheckBox.AutoSize = True
        Me.记住密码CheckBox.Location = New System.Drawing.Point(135, 129)
        Me.记住密码CheckBox.Name = "记住密码CheckBox"
        Me.记住密码CheckBox.Size = New System.Drawing.Size(72, 16)
        Me.记住密码CheckBox.TabIndex = 5
        Me.记住密码CheckBox.Text = "记住密码"
        Me.记住密码CheckBox.UseVisualStyleBackColor = True
        '
        '重复密码TextBox
        '
        Me.重复密码TextBox.Location = New System.Drawing.Point(135, 100)
        Me.重复密码TextBox.Name = "重复密码TextBox"
        Me.重复密码TextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.重复密码TextBox.Size = New System.Drawing.Size(123, 21)
        Me.重复密码TextBox.TabIndex = 2
        Me.重复密码TextBox.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "LINK.gif")
        Me.ImageList1.Images.SetKeyName(1, "OK.gif")
        Me.ImageList1.Images.SetKeyName(2, "ERROR.gif")
        Me.ImageList1.Images.SetKeyName(3, "Loading.gif")
        '
        'Timer1
        '
        Me.Timer1.Interval = 3000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.RockMsgPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.RockMsgPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Public WithEvents LogoToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents 修改密码RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 检查更新CToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Public WithEvents loading As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents Progress As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents StateText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents 登录状态ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RockMsgPanel1 As System.Windows.Forms.Panel
    Friend WithEvents RockMsgPanel As System.Windows.Forms.Panel
    Friend WithEvents 关闭滚动信息LinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents RockImgLabel As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents 验证帐号Button As System.Windows.Forms.Button
    Friend WithEvents 旺旺帐号TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents 注册Button As System.Windows.Forms.Button
    Friend WithEvents 暂不注册Button As System.Windows.Forms.Button
    Friend WithEvents 立即注册Button As System.Windows.Forms.Button
    Friend WithEvents 登录Button As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents 密码TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 记住密码CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents 重复密码TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 导出CSVToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents 开始采集ToolStripButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents 采集失败重试次数ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
