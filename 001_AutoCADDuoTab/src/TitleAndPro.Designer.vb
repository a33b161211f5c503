<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TitleAndPro
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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
        Me.TitleLabel = New CeTextbox()
        Me.ProLabel = New System.Windows.Forms.Label()
        Me.CeButton1 = New CeButton()
        Me.CeButton2 = New CeButton()
        Me.CeButton3 = New CeButton()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TitleLabel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.TitleLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(71, 23)
        Me.TitleLabel.TabIndex = 0
        '
        'ProLabel
        '
        Me.ProLabel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProLabel.AutoEllipsis = True
        Me.ProLabel.BackColor = System.Drawing.Color.White
        Me.ProLabel.ForeColor = System.Drawing.Color.Gray
        Me.ProLabel.Location = New System.Drawing.Point(74, 0)
        Me.ProLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ProLabel.Name = "ProLabel"
        Me.ProLabel.Size = New System.Drawing.Size(165, 25)
        Me.ProLabel.TabIndex = 1
        Me.ProLabel.Text = "Label1"
        Me.ProLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CeButton1
        '
        Me.CeButton1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeButton1.Location = New System.Drawing.Point(274, 0)
        Me.CeButton1.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.CeButton1.Name = "CeButton1"
        Me.CeButton1.Size = New System.Drawing.Size(16, 24)
        Me.CeButton1.TabIndex = 2
        Me.CeButton1.Text = "×"
        Me.CeButton1.UseVisualStyleBackColor = True
        '
        'CeButton2
        '
        Me.CeButton2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeButton2.Location = New System.Drawing.Point(257, 0)
        Me.CeButton2.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.CeButton2.Name = "CeButton2"
        Me.CeButton2.Size = New System.Drawing.Size(16, 24)
        Me.CeButton2.TabIndex = 3
        Me.CeButton2.Text = "↓"
        Me.CeButton2.UseVisualStyleBackColor = True
        '
        'CeButton3
        '
        Me.CeButton3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeButton3.Location = New System.Drawing.Point(240, 0)
        Me.CeButton3.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.CeButton3.Name = "CeButton3"
        Me.CeButton3.Size = New System.Drawing.Size(16, 24)
        Me.CeButton3.TabIndex = 4
        Me.CeButton3.Text = "↑"
        Me.CeButton3.UseVisualStyleBackColor = True
        '
        'TitleAndPro
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.CeButton3)
        Me.Controls.Add(Me.CeButton2)
        Me.Controls.Add(Me.CeButton1)
        Me.Controls.Add(Me.ProLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Margin = New System.Windows.Forms.Padding(1, 1, 0, 2)
        Me.MaximumSize = New System.Drawing.Size(290, 26)
        Me.MinimumSize = New System.Drawing.Size(290, 26)
        Me.Name = "TitleAndPro"
        Me.Size = New System.Drawing.Size(290, 26)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TitleLabel As AutoCAD_DuoTab.CeTextbox
    Friend WithEvents ProLabel As System.Windows.Forms.Label
    Friend WithEvents CeButton1 As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeButton2 As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeButton3 As AutoCAD_DuoTab.CeButton

End Class
