<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GetGroupFileName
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
        Me.CeButton1 = New CeButton
        Me.CeTextbox1 = New CeTextbox
        Me.SuspendLayout()
        '
        'CeButton1
        '
        Me.CeButton1.Enabled = False
        Me.CeButton1.Location = New System.Drawing.Point(277, 12)
        Me.CeButton1.Name = "CeButton1"
        Me.CeButton1.Size = New System.Drawing.Size(75, 23)
        Me.CeButton1.TabIndex = 1
        Me.CeButton1.Text = "确定"
        Me.CeButton1.UseVisualStyleBackColor = True
        '
        'CeTextbox1
        '
        Me.CeTextbox1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CeTextbox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CeTextbox1.Location = New System.Drawing.Point(12, 12)
        Me.CeTextbox1.Name = "CeTextbox1"
        Me.CeTextbox1.Size = New System.Drawing.Size(259, 23)
        Me.CeTextbox1.TabIndex = 0
        '
        'GetGroupFileName
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 49)
        Me.Controls.Add(Me.CeButton1)
        Me.Controls.Add(Me.CeTextbox1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GetGroupFileName"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "输入文件组名称"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CeTextbox1 As CeTextbox
    Friend WithEvents CeButton1 As CeButton
End Class
