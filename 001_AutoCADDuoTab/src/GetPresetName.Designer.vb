<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GetPresetName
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
        Me.CeTextbox1 = New AutoCAD_DuoTab.CeTextbox
        Me.CeButton1 = New AutoCAD_DuoTab.CeButton
        Me.SuspendLayout()
        '
        'CeTextbox1
        '
        Me.CeTextbox1.BackColor = System.Drawing.Color.White
        Me.CeTextbox1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CeTextbox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CeTextbox1.Location = New System.Drawing.Point(12, 12)
        Me.CeTextbox1.Name = "CeTextbox1"
        Me.CeTextbox1.Size = New System.Drawing.Size(240, 23)
        Me.CeTextbox1.TabIndex = 0
        '
        'CeButton1
        '
        Me.CeButton1.Enabled = False
        Me.CeButton1.Location = New System.Drawing.Point(258, 12)
        Me.CeButton1.Name = "CeButton1"
        Me.CeButton1.Size = New System.Drawing.Size(75, 23)
        Me.CeButton1.TabIndex = 1
        Me.CeButton1.Text = "确定"
        Me.CeButton1.UseVisualStyleBackColor = True
        '
        'GetPresetName
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(345, 48)
        Me.Controls.Add(Me.CeButton1)
        Me.Controls.Add(Me.CeTextbox1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GetPresetName"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "输入方案名称"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CeTextbox1 As CeTextbox
    Friend WithEvents CeButton1 As CeButton
End Class
