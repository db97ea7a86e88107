<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 修改密码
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
        Me.原密码TextBox = New System.Windows.Forms.TextBox()
        Me.新密码TextBox = New System.Windows.Forms.TextBox()
        Me.重复密码TextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.确定Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        '原密码TextBox
        '
        Me.原密码TextBox.Location = New System.Drawing.Point(100, 20)
        Me.原密码TextBox.Name = "原密码TextBox"
        Me.原密码TextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.原密码TextBox.Size = New System.Drawing.Size(160, 21)
        Me.原密码TextBox.TabIndex = 0
        '
        '新密码TextBox
        '
        Me.新密码TextBox.Location = New System.Drawing.Point(100, 50)
        Me.新密码TextBox.Name = "新密码TextBox"
        Me.新密码TextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.新密码TextBox.Size = New System.Drawing.Size(160, 21)
        Me.新密码TextBox.TabIndex = 1
        '
        '重复密码TextBox
        '
        Me.重复密码TextBox.Location = New System.Drawing.Point(100, 80)
        Me.重复密码TextBox.Name = "重复密码TextBox"
        Me.重复密码TextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.重复密码TextBox.Size = New System.Drawing.Size(160, 21)
        Me.重复密码TextBox.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "原密码"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "新密码"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "重复密码"
        '
        '确定Button
        '
        Me.确定Button.Location = New System.Drawing.Point(185, 113)
        Me.确定Button.Name = "确定Button"
        Me.确定Button.Size = New System.Drawing.Size(75, 23)
        Me.确定Button.TabIndex = 3
        Me.确定Button.Text = "确定"
        Me.确定Button.UseVisualStyleBackColor = True
        '
        '修改密码
        '
        Me.AcceptButton = Me.确定Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 150)
        Me.Controls.Add(Me.确定Button)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.重复密码TextBox)
        Me.Controls.Add(Me.新密码TextBox)
        Me.Controls.Add(Me.原密码TextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "修改密码"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "修改密码"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents 原密码TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 新密码TextBox As System.Windows.Forms.TextBox
    Friend WithEvents 重复密码TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents 确定Button As System.Windows.Forms.Button

End Class
