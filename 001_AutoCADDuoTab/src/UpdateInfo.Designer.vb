<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateInfo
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
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.CePanel1 = New AutoCAD_DuoTab.CePanel()
        Me.Notes = New System.Windows.Forms.Label()
        Me.Download = New AutoCAD_DuoTab.CeButton()
        Me.Later = New AutoCAD_DuoTab.CeButton()
        Me.CePanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.VersionLabel.Location = New System.Drawing.Point(12, 12)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(68, 17)
        Me.VersionLabel.TabIndex = 0
        Me.VersionLabel.Text = "新版本："
        '
        'CePanel1
        '
        Me.CePanel1.AutoScroll = True
        Me.CePanel1.BackColor = System.Drawing.Color.White
        Me.CePanel1.Controls.Add(Me.Notes)
        Me.CePanel1.Location = New System.Drawing.Point(12, 38)
        Me.CePanel1.Name = "CePanel1"
        Me.CePanel1.Size = New System.Drawing.Size(360, 170)
        Me.CePanel1.TabIndex = 1
        '
        'Notes
        '
        Me.Notes.AutoSize = True
        Me.Notes.Location = New System.Drawing.Point(6, 6)
        Me.Notes.MaximumSize = New System.Drawing.Size(340, 0)
        Me.Notes.Name = "Notes"
        Me.Notes.Size = New System.Drawing.Size(0, 17)
        Me.Notes.TabIndex = 0
        '
        'Download
        '
        Me.Download.Location = New System.Drawing.Point(196, 218)
        Me.Download.Name = "Download"
        Me.Download.Size = New System.Drawing.Size(85, 27)
        Me.Download.TabIndex = 2
        Me.Download.Text = "下载"
        Me.Download.UseVisualStyleBackColor = True
        '
        'Later
        '
        Me.Later.Location = New System.Drawing.Point(287, 218)
        Me.Later.Name = "Later"
        Me.Later.Size = New System.Drawing.Size(85, 27)
        Me.Later.TabIndex = 3
        Me.Later.Text = "以后再说"
        Me.Later.UseVisualStyleBackColor = True
        '
        'UpdateInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(384, 257)
        Me.Controls.Add(Me.Later)
        Me.Controls.Add(Me.Download)
        Me.Controls.Add(Me.CePanel1)
        Me.Controls.Add(Me.VersionLabel)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UpdateInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "下载新版本"
        Me.CePanel1.ResumeLayout(False)
        Me.CePanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents CePanel1 As AutoCAD_DuoTab.CePanel
    Friend WithEvents Notes As System.Windows.Forms.Label
    Friend WithEvents Download As AutoCAD_DuoTab.CeButton
    Friend WithEvents Later As AutoCAD_DuoTab.CeButton
End Class
