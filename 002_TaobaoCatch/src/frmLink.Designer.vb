<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLink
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
        Me.lnkTaobao = New System.Windows.Forms.LinkLabel
        Me.lnkSeller = New System.Windows.Forms.LinkLabel
        Me.btnclose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lnkTaobao
        '
        Me.lnkTaobao.AutoSize = True
        Me.lnkTaobao.Location = New System.Drawing.Point(24, 24)
        Me.lnkTaobao.Name = "lnkTaobao"
        Me.lnkTaobao.Size = New System.Drawing.Size(65, 12)
        Me.lnkTaobao.TabIndex = 0
        Me.lnkTaobao.TabStop = True
        Me.lnkTaobao.Text = "淘宝网首页"
        '
        'lnkSeller
        '
        Me.lnkSeller.AutoSize = True
        Me.lnkSeller.Location = New System.Drawing.Point(24, 52)
        Me.lnkSeller.Name = "lnkSeller"
        Me.lnkSeller.Size = New System.Drawing.Size(89, 12)
        Me.lnkSeller.TabIndex = 1
        Me.lnkSeller.TabStop = True
        Me.lnkSeller.Text = "淘宝卖家中心"
        '
        'btnclose
        '
        Me.btnclose.Location = New System.Drawing.Point(134, 80)
        Me.btnclose.Name = "btnclose"
        Me.btnclose.Size = New System.Drawing.Size(92, 33)
        Me.btnclose.TabIndex = 2
        Me.btnclose.Text = "关闭"
        Me.btnclose.UseVisualStyleBackColor = True
        '
        'frmLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(359, 125)
        Me.Controls.Add(Me.btnclose)
        Me.Controls.Add(Me.lnkSeller)
        Me.Controls.Add(Me.lnkTaobao)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmLink"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "开网店必备工具"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lnkTaobao As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkSeller As System.Windows.Forms.LinkLabel
    Friend WithEvents btnclose As System.Windows.Forms.Button
End Class
