<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddUrl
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txturl = New System.Windows.Forms.TextBox()
        Me.btnok = New System.Windows.Forms.Button()
        Me.btncancle = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "店铺地址："
        '
        'txturl
        '
        Me.txturl.Location = New System.Drawing.Point(73, 31)
        Me.txturl.Name = "txturl"
        Me.txturl.Size = New System.Drawing.Size(274, 21)
        Me.txturl.TabIndex = 1
        '
        'btnok
        '
        Me.btnok.Location = New System.Drawing.Point(71, 86)
        Me.btnok.Name = "btnok"
        Me.btnok.Size = New System.Drawing.Size(92, 33)
        Me.btnok.TabIndex = 12
        Me.btnok.Text = "确定(&O)"
        Me.btnok.UseVisualStyleBackColor = True
        '
        'btncancle
        '
        Me.btncancle.Location = New System.Drawing.Point(195, 86)
        Me.btncancle.Name = "btncancle"
        Me.btncancle.Size = New System.Drawing.Size(92, 33)
        Me.btncancle.TabIndex = 11
        Me.btncancle.Text = "取消(&C)"
        Me.btncancle.UseVisualStyleBackColor = True
        '
        'frmAddUrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(359, 131)
        Me.Controls.Add(Me.btnok)
        Me.Controls.Add(Me.btncancle)
        Me.Controls.Add(Me.txturl)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddUrl"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "增加店铺"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txturl As System.Windows.Forms.TextBox
    Friend WithEvents btnok As System.Windows.Forms.Button
    Friend WithEvents btncancle As System.Windows.Forms.Button
End Class
