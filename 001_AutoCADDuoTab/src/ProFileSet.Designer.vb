<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProFileSet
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CeButton1 = New AutoCAD_DuoTab.CeButton()
        Me.CeButton2 = New AutoCAD_DuoTab.CeButton()
        Me.CeButton3 = New AutoCAD_DuoTab.CeButton()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(12, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(506, 280)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(162, 17)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "选择需要加载DuoTab的配置"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(389, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(129, 17)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "需要重启CAD才能生效"
        '
        'CeButton1
        '
        Me.CeButton1.Location = New System.Drawing.Point(443, 315)
        Me.CeButton1.Name = "CeButton1"
        Me.CeButton1.Size = New System.Drawing.Size(75, 23)
        Me.CeButton1.TabIndex = 10
        Me.CeButton1.Text = "确定"
        Me.CeButton1.UseVisualStyleBackColor = True
        '
        'CeButton2
        '
        Me.CeButton2.Location = New System.Drawing.Point(12, 315)
        Me.CeButton2.Name = "CeButton2"
        Me.CeButton2.Size = New System.Drawing.Size(75, 23)
        Me.CeButton2.TabIndex = 11
        Me.CeButton2.Text = "全选"
        Me.CeButton2.UseVisualStyleBackColor = True
        '
        'CeButton3
        '
        Me.CeButton3.Location = New System.Drawing.Point(93, 315)
        Me.CeButton3.Name = "CeButton3"
        Me.CeButton3.Size = New System.Drawing.Size(75, 23)
        Me.CeButton3.TabIndex = 12
        Me.CeButton3.Text = "反选"
        Me.CeButton3.UseVisualStyleBackColor = True
        '
        'ProFileSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(530, 344)
        Me.Controls.Add(Me.CeButton3)
        Me.Controls.Add(Me.CeButton2)
        Me.Controls.Add(Me.CeButton1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProFileSet"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "配置加载设置"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CeButton1 As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeButton2 As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeButton3 As AutoCAD_DuoTab.CeButton
End Class
