<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FavGroup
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
        Me.components = New System.ComponentModel.Container()
        Me.Panels = New System.Windows.Forms.Panel()
        Me.CeVerScroll1 = New AutoCAD_DuoTab.CeVerScroll()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.St = New System.Windows.Forms.Timer(Me.components)
        Me.Panels.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panels
        '
        Me.Panels.Controls.Add(Me.CeVerScroll1)
        Me.Panels.Controls.Add(Me.Panel1)
        Me.Panels.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panels.Location = New System.Drawing.Point(0, 0)
        Me.Panels.Name = "Panels"
        Me.Panels.Padding = New System.Windows.Forms.Padding(3, 11, 2, 3)
        Me.Panels.Size = New System.Drawing.Size(276, 490)
        Me.Panels.TabIndex = 0
        '
        'CeVerScroll1
        '
        Me.CeVerScroll1.ClientHeight = 475
        Me.CeVerScroll1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CeVerScroll1.Location = New System.Drawing.Point(271, 11)
        Me.CeVerScroll1.Margin = New System.Windows.Forms.Padding(0)
        Me.CeVerScroll1.Name = "CeVerScroll1"
        Me.CeVerScroll1.ScrollValue = 0
        Me.CeVerScroll1.Size = New System.Drawing.Size(2, 475)
        Me.CeVerScroll1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(3, 11)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(266, 475)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(266, 475)
        Me.Panel2.TabIndex = 0
        '
        'St
        '
        Me.St.Interval = 15
        '
        'FavGroup
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(276, 490)
        Me.Controls.Add(Me.Panels)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FavGroup"
        Me.Opacity = 0.06R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "FavGroup"
        Me.TopMost = True
        Me.Panels.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panels As System.Windows.Forms.Panel
    Friend WithEvents St As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CeVerScroll1 As AutoCAD_DuoTab.CeVerScroll
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
