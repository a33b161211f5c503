<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JSControls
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
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.RunScr = New System.Windows.Forms.ToolStripButton
        Me.NewScr = New System.Windows.Forms.ToolStripButton
        Me.SaveScr = New System.Windows.Forms.ToolStripButton
        Me.SaveAllScr = New System.Windows.Forms.ToolStripButton
        Me.ImportScr = New System.Windows.Forms.ToolStripButton
        Me.Outport = New System.Windows.Forms.ToolStripButton
        Me.DelScr = New System.Windows.Forms.ToolStripButton
        Me.FindScr = New System.Windows.Forms.ToolStripButton
        Me.RefreshScr = New System.Windows.Forms.ToolStripButton
        Me.SC = New System.Windows.Forms.SplitContainer
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SCRs = New AutoCAD_DuoTab.CeGroupBox
        Me.ScrTV = New System.Windows.Forms.TreeView
        Me.Editor = New AutoCAD_DuoTab.CeGroupBox
        Me.ToolStrip1.SuspendLayout()
        Me.SC.Panel1.SuspendLayout()
        Me.SC.Panel2.SuspendLayout()
        Me.SC.SuspendLayout()
        Me.SCRs.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RunScr, Me.NewScr, Me.SaveScr, Me.SaveAllScr, Me.ImportScr, Me.Outport, Me.DelScr, Me.FindScr, Me.RefreshScr})
        Me.ToolStrip1.Location = New System.Drawing.Point(2, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.Size = New System.Drawing.Size(662, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'RunScr
        '
        Me.RunScr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RunScr.ForeColor = System.Drawing.Color.Black
        Me.RunScr.Image = My.Resources.Resources.Run
        Me.RunScr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RunScr.Name = "RunScr"
        Me.RunScr.Size = New System.Drawing.Size(23, 22)
        Me.RunScr.Text = "运行"
        '
        'NewScr
        '
        Me.NewScr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewScr.ForeColor = System.Drawing.Color.Black
        Me.NewScr.Image = My.Resources.Resources.NewScr
        Me.NewScr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewScr.Name = "NewScr"
        Me.NewScr.Size = New System.Drawing.Size(23, 22)
        Me.NewScr.Text = "新建"
        '
        'SaveScr
        '
        Me.SaveScr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveScr.ForeColor = System.Drawing.Color.Black
        Me.SaveScr.Image = My.Resources.Resources.SaveScr
        Me.SaveScr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveScr.Name = "SaveScr"
        Me.SaveScr.Size = New System.Drawing.Size(23, 22)
        Me.SaveScr.Text = "保存"
        '
        'SaveAllScr
        '
        Me.SaveAllScr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveAllScr.ForeColor = System.Drawing.Color.Black
        Me.SaveAllScr.Image = My.Resources.Resources.SaveAllScr
        Me.SaveAllScr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveAllScr.Name = "SaveAllScr"
        Me.SaveAllScr.Size = New System.Drawing.Size(23, 22)
        Me.SaveAllScr.Text = "保存全部"
        '
        'ImportScr
        '
        Me.ImportScr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ImportScr.ForeColor = System.Drawing.Color.Black
        Me.ImportScr.Image = My.Resources.Resources.inport
        Me.ImportScr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ImportScr.Name = "ImportScr"
        Me.ImportScr.Size = New System.Drawing.Size(23, 22)
        Me.ImportScr.Text = "导入"
        '
        'Outport
        '
        Me.Outport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Outport.ForeColor = System.Drawing.Color.Black
        Me.Outport.Image = My.Resources.Resources.outport
        Me.Outport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Outport.Name = "Outport"
        Me.Outport.Size = New System.Drawing.Size(23, 22)
        Me.Outport.Text = "导出"
        '
        'DelScr
        '
        Me.DelScr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DelScr.ForeColor = System.Drawing.Color.Black
        Me.DelScr.Image = My.Resources.Resources.DelScr
        Me.DelScr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DelScr.Name = "DelScr"
        Me.DelScr.Size = New System.Drawing.Size(23, 22)
        Me.DelScr.Text = "删除"
        '
        'FindScr
        '
        Me.FindScr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FindScr.ForeColor = System.Drawing.Color.Black
        Me.FindScr.Image = My.Resources.Resources.FindScr
        Me.FindScr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FindScr.Name = "FindScr"
        Me.FindScr.Size = New System.Drawing.Size(23, 22)
        Me.FindScr.Text = "查找"
        '
        'RefreshScr
        '
        Me.RefreshScr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RefreshScr.ForeColor = System.Drawing.Color.Black
        Me.RefreshScr.Image = My.Resources.Resources.refresht
        Me.RefreshScr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshScr.Name = "RefreshScr"
        Me.RefreshScr.Size = New System.Drawing.Size(23, 22)
        Me.RefreshScr.Text = "刷新/重载"
        '
        'SC
        '
        Me.SC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.SC.ForeColor = System.Drawing.Color.Black
        Me.SC.Location = New System.Drawing.Point(2, 25)
        Me.SC.Name = "SC"
        '
        'SC.Panel1
        '
        Me.SC.Panel1.Controls.Add(Me.SCRs)
        '
        'SC.Panel2
        '
        Me.SC.Panel2.Controls.Add(Me.Editor)
        Me.SC.Size = New System.Drawing.Size(662, 391)
        Me.SC.SplitterDistance = 243
        Me.SC.TabIndex = 1
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'SCRs
        '
        Me.SCRs.Controls.Add(Me.ScrTV)
        Me.SCRs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SCRs.Fcolor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.SCRs.Location = New System.Drawing.Point(0, 0)
        Me.SCRs.Name = "SCRs"
        Me.SCRs.Size = New System.Drawing.Size(243, 391)
        Me.SCRs.TabIndex = 0
        Me.SCRs.TabStop = False
        Me.SCRs.Text = "预设脚本"
        '
        'ScrTV
        '
        Me.ScrTV.BackColor = System.Drawing.SystemColors.Control
        Me.ScrTV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ScrTV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScrTV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.ScrTV.FullRowSelect = True
        Me.ScrTV.HideSelection = False
        Me.ScrTV.LabelEdit = True
        Me.ScrTV.LineColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.ScrTV.Location = New System.Drawing.Point(3, 19)
        Me.ScrTV.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ScrTV.Name = "ScrTV"
        Me.ScrTV.ShowNodeToolTips = True
        Me.ScrTV.Size = New System.Drawing.Size(237, 369)
        Me.ScrTV.TabIndex = 0
        '
        'Editor
        '
        Me.Editor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Editor.Fcolor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.Editor.Location = New System.Drawing.Point(0, 0)
        Me.Editor.Name = "Editor"
        Me.Editor.Size = New System.Drawing.Size(415, 391)
        Me.Editor.TabIndex = 1
        Me.Editor.TabStop = False
        Me.Editor.Text = "编辑框"
        '
        'JSControls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SC)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "JSControls"
        Me.Padding = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Size = New System.Drawing.Size(666, 416)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SC.Panel1.ResumeLayout(False)
        Me.SC.Panel2.ResumeLayout(False)
        Me.SC.ResumeLayout(False)
        Me.SCRs.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RunScr As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewScr As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveScr As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveAllScr As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImportScr As System.Windows.Forms.ToolStripButton
    Friend WithEvents Outport As System.Windows.Forms.ToolStripButton
    Friend WithEvents DelScr As System.Windows.Forms.ToolStripButton
    Friend WithEvents FindScr As System.Windows.Forms.ToolStripButton
    Friend WithEvents SC As System.Windows.Forms.SplitContainer
    Friend WithEvents SCRs As AutoCAD_DuoTab.CeGroupBox
    Friend WithEvents Editor As AutoCAD_DuoTab.CeGroupBox
    Friend WithEvents ScrTV As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RefreshScr As System.Windows.Forms.ToolStripButton

End Class
