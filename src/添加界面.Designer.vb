<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 添加界面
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
        Me.确定Button = New System.Windows.Forms.Button()
        Me.取消Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        '确定Button
        '
        Me.确定Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.确定Button.Location = New System.Drawing.Point(116, 60)
        Me.确定Button.Name = "确定Button"
        Me.确定Button.Size = New System.Drawing.Size(75, 23)
        Me.确定Button.TabIndex = 0
        Me.确定Button.Text = "确定"
        Me.确定Button.UseVisualStyleBackColor = True
        '
        '取消Button
        '
        Me.取消Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.取消Button.Location = New System.Drawing.Point(197, 60)
        Me.取消Button.Name = "取消Button"
        Me.取消Button.Size = New System.Drawing.Size(75, 23)
        Me.取消Button.TabIndex = 1
        Me.取消Button.Text = "取消"
        Me.取消Button.UseVisualStyleBackColor = True
        '
        '添加界面
        '
        Me.AcceptButton = Me.确定Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.取消Button
        Me.ClientSize = New System.Drawing.Size(284, 95)
        Me.Controls.Add(Me.取消Button)
        Me.Controls.Add(Me.确定Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "添加界面"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "添加"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents 确定Button As System.Windows.Forms.Button
    Friend WithEvents 取消Button As System.Windows.Forms.Button

End Class
