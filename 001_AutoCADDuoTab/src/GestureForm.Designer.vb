<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GestureForm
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
        Me.UseGestureBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GesturePanel = New System.Windows.Forms.Panel()
        Me.CeButton1 = New AutoCAD_DuoTab.CeButton()
        Me.SuspendLayout()
        '
        'UseGestureBox
        '
        Me.UseGestureBox.AutoSize = True
        Me.UseGestureBox.Location = New System.Drawing.Point(12, 9)
        Me.UseGestureBox.Name = "UseGestureBox"
        Me.UseGestureBox.Size = New System.Drawing.Size(99, 21)
        Me.UseGestureBox.TabIndex = 0
        Me.UseGestureBox.Text = "启用鼠标手势"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(150, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "按住右键在图形中划出手势；需将SHORTCUTMENU设为0"
        '
        'GesturePanel
        '
        Me.GesturePanel.AutoScroll = True
        Me.GesturePanel.BackColor = System.Drawing.Color.White
        Me.GesturePanel.Location = New System.Drawing.Point(12, 36)
        Me.GesturePanel.Name = "GesturePanel"
        Me.GesturePanel.Padding = New System.Windows.Forms.Padding(2)
        Me.GesturePanel.Size = New System.Drawing.Size(506, 300)
        Me.GesturePanel.TabIndex = 2
        '
        'CeButton1
        '
        Me.CeButton1.Location = New System.Drawing.Point(443, 342)
        Me.CeButton1.Name = "CeButton1"
        Me.CeButton1.Size = New System.Drawing.Size(75, 23)
        Me.CeButton1.TabIndex = 3
        Me.CeButton1.Text = "确定"
        Me.CeButton1.UseVisualStyleBackColor = True
        '
        'GestureForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(530, 371)
        Me.Controls.Add(Me.CeButton1)
        Me.Controls.Add(Me.GesturePanel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.UseGestureBox)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GestureForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "鼠标手势"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UseGestureBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GesturePanel As System.Windows.Forms.Panel
    Friend WithEvents CeButton1 As AutoCAD_DuoTab.CeButton
End Class
