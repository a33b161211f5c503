<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatchWindow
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
        Me.AddDwgDialog = New System.Windows.Forms.OpenFileDialog()
        Me.AddDwgFloder = New System.Windows.Forms.FolderBrowserDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Deletlisp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DelFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.CeButton9 = New AutoCAD_DuoTab.CeButton()
        Me.CeButton3 = New AutoCAD_DuoTab.CeButton()
        Me.CeButton8 = New AutoCAD_DuoTab.CeButton()
        Me.CePanel2 = New AutoCAD_DuoTab.CePanel()
        Me.LispList = New AutoCAD_DuoTab.CeListView()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CePanel1 = New AutoCAD_DuoTab.CePanel()
        Me.LispRunList = New AutoCAD_DuoTab.CeListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CeGroupBox4 = New AutoCAD_DuoTab.CeGroupBox()
        Me.DeletPreset = New AutoCAD_DuoTab.CeButton()
        Me.PresetList = New AutoCAD_DuoTab.CeComboBox()
        Me.SaveasPreset = New AutoCAD_DuoTab.CeButton()
        Me.SavePreset = New AutoCAD_DuoTab.CeButton()
        Me.CeButton6 = New AutoCAD_DuoTab.CeButton()
        Me.CeButton5 = New AutoCAD_DuoTab.CeButton()
        Me.CeButton4 = New AutoCAD_DuoTab.CeButton()
        Me.CeGroupBox1 = New AutoCAD_DuoTab.CeGroupBox()
        Me.FileList = New AutoCAD_DuoTab.CeListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CeButton2 = New AutoCAD_DuoTab.CeButton()
        Me.CeButton1 = New AutoCAD_DuoTab.CeButton()
        Me.WorkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.CePanel2.SuspendLayout()
        Me.CePanel1.SuspendLayout()
        Me.CeGroupBox4.SuspendLayout()
        Me.CeGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'AddDwgDialog
        '
        Me.AddDwgDialog.Filter = "AutoCAD图形文件|*.dwg"
        Me.AddDwgDialog.Multiselect = True
        Me.AddDwgDialog.Title = "选择要添加的Dwg文件"
        '
        'AddDwgFloder
        '
        Me.AddDwgFloder.Description = "选择要添加的文件夹，程序不会搜索子文件夹中的文件"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Deletlisp})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(101, 26)
        '
        'Deletlisp
        '
        Me.Deletlisp.ForeColor = System.Drawing.Color.Black
        Me.Deletlisp.Name = "Deletlisp"
        Me.Deletlisp.Size = New System.Drawing.Size(100, 22)
        Me.Deletlisp.Text = "删除"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DelFile})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(101, 26)
        '
        'DelFile
        '
        Me.DelFile.ForeColor = System.Drawing.Color.Black
        Me.DelFile.Name = "DelFile"
        Me.DelFile.Size = New System.Drawing.Size(100, 22)
        Me.DelFile.Text = "删除"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(9, 486)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(549, 17)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "处理时，请勿对CAD进行任何操作，直至所有文件自动关闭。界面更新可能有所滞后或卡顿，请无视。"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(564, 486)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(104, 17)
        Me.LinkLabel1.TabIndex = 18
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "查看在线演示帮助"
        '
        'CeButton9
        '
        Me.CeButton9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeButton9.Location = New System.Drawing.Point(587, 450)
        Me.CeButton9.Name = "CeButton9"
        Me.CeButton9.Size = New System.Drawing.Size(60, 23)
        Me.CeButton9.TabIndex = 15
        Me.CeButton9.Text = "清空"
        Me.CeButton9.UseVisualStyleBackColor = True
        '
        'CeButton3
        '
        Me.CeButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeButton3.Location = New System.Drawing.Point(335, 450)
        Me.CeButton3.Name = "CeButton3"
        Me.CeButton3.Size = New System.Drawing.Size(60, 23)
        Me.CeButton3.TabIndex = 14
        Me.CeButton3.Text = "刷新"
        Me.CeButton3.UseVisualStyleBackColor = True
        '
        'CeButton8
        '
        Me.CeButton8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeButton8.Location = New System.Drawing.Point(401, 450)
        Me.CeButton8.Name = "CeButton8"
        Me.CeButton8.Size = New System.Drawing.Size(60, 23)
        Me.CeButton8.TabIndex = 14
        Me.CeButton8.Text = "清空"
        Me.CeButton8.UseVisualStyleBackColor = True
        '
        'CePanel2
        '
        Me.CePanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CePanel2.Controls.Add(Me.LispList)
        Me.CePanel2.Location = New System.Drawing.Point(653, 70)
        Me.CePanel2.Name = "CePanel2"
        Me.CePanel2.OutColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CePanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.CePanel2.Size = New System.Drawing.Size(180, 373)
        Me.CePanel2.TabIndex = 13
        '
        'LispList
        '
        Me.LispList.BackColor = System.Drawing.Color.White
        Me.LispList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LispList.CheckRunlist = Nothing
        Me.LispList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6})
        Me.LispList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LispList.ForeColor = System.Drawing.Color.Black
        Me.LispList.FullRowSelect = True
        Me.LispList.GridLines = True
        Me.LispList.hasFileIcon = True
        Me.LispList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LispList.Location = New System.Drawing.Point(1, 1)
        Me.LispList.Name = "LispList"
        Me.LispList.OwnerDraw = True
        Me.LispList.ShowItemToolTips = True
        Me.LispList.Size = New System.Drawing.Size(178, 371)
        Me.LispList.TabIndex = 0
        Me.LispList.UseCompatibleStateImageBehavior = False
        Me.LispList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "预设Lisp（双击/拖动添加）"
        Me.ColumnHeader6.Width = 178
        '
        'CePanel1
        '
        Me.CePanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CePanel1.Controls.Add(Me.LispRunList)
        Me.CePanel1.Location = New System.Drawing.Point(467, 70)
        Me.CePanel1.Name = "CePanel1"
        Me.CePanel1.OutColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CePanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.CePanel1.Size = New System.Drawing.Size(180, 373)
        Me.CePanel1.TabIndex = 13
        '
        'LispRunList
        '
        Me.LispRunList.AllowDrop = True
        Me.LispRunList.BackColor = System.Drawing.Color.White
        Me.LispRunList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LispRunList.CheckRunlist = Me.LispList
        Me.LispRunList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5})
        Me.LispRunList.ContextMenuStrip = Me.ContextMenuStrip1
        Me.LispRunList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LispRunList.ForeColor = System.Drawing.Color.Black
        Me.LispRunList.FullRowSelect = True
        Me.LispRunList.GridLines = True
        Me.LispRunList.hasFileIcon = False
        Me.LispRunList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LispRunList.Location = New System.Drawing.Point(1, 1)
        Me.LispRunList.Name = "LispRunList"
        Me.LispRunList.OwnerDraw = True
        Me.LispRunList.ShowItemToolTips = True
        Me.LispRunList.Size = New System.Drawing.Size(178, 371)
        Me.LispRunList.TabIndex = 0
        Me.LispRunList.UseCompatibleStateImageBehavior = False
        Me.LispRunList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "加载Lisp（拖动排序）"
        Me.ColumnHeader5.Width = 178
        '
        'CeGroupBox4
        '
        Me.CeGroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeGroupBox4.Controls.Add(Me.DeletPreset)
        Me.CeGroupBox4.Controls.Add(Me.PresetList)
        Me.CeGroupBox4.Controls.Add(Me.SaveasPreset)
        Me.CeGroupBox4.Controls.Add(Me.SavePreset)
        Me.CeGroupBox4.Fcolor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CeGroupBox4.Location = New System.Drawing.Point(467, 12)
        Me.CeGroupBox4.Name = "CeGroupBox4"
        Me.CeGroupBox4.Size = New System.Drawing.Size(365, 52)
        Me.CeGroupBox4.TabIndex = 12
        Me.CeGroupBox4.TabStop = False
        Me.CeGroupBox4.Text = "Lisp方案"
        '
        'DeletPreset
        '
        Me.DeletPreset.Location = New System.Drawing.Point(304, 19)
        Me.DeletPreset.Name = "DeletPreset"
        Me.DeletPreset.Size = New System.Drawing.Size(55, 23)
        Me.DeletPreset.TabIndex = 7
        Me.DeletPreset.Text = "删除"
        Me.DeletPreset.UseVisualStyleBackColor = True
        '
        'PresetList
        '
        Me.PresetList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.PresetList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PresetList.ForeColor = System.Drawing.Color.Black
        Me.PresetList.FormattingEnabled = True
        Me.PresetList.Location = New System.Drawing.Point(6, 19)
        Me.PresetList.Name = "PresetList"
        Me.PresetList.Size = New System.Drawing.Size(174, 24)
        Me.PresetList.TabIndex = 5
        '
        'SaveasPreset
        '
        Me.SaveasPreset.Location = New System.Drawing.Point(245, 19)
        Me.SaveasPreset.Name = "SaveasPreset"
        Me.SaveasPreset.Size = New System.Drawing.Size(55, 23)
        Me.SaveasPreset.TabIndex = 6
        Me.SaveasPreset.Text = "另存"
        Me.SaveasPreset.UseVisualStyleBackColor = True
        '
        'SavePreset
        '
        Me.SavePreset.Location = New System.Drawing.Point(186, 19)
        Me.SavePreset.Name = "SavePreset"
        Me.SavePreset.Size = New System.Drawing.Size(55, 23)
        Me.SavePreset.TabIndex = 6
        Me.SavePreset.Text = "保存"
        Me.SavePreset.UseVisualStyleBackColor = True
        '
        'CeButton6
        '
        Me.CeButton6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeButton6.Location = New System.Drawing.Point(772, 450)
        Me.CeButton6.Name = "CeButton6"
        Me.CeButton6.Size = New System.Drawing.Size(61, 23)
        Me.CeButton6.TabIndex = 11
        Me.CeButton6.Text = "管理lisp"
        Me.CeButton6.UseVisualStyleBackColor = True
        '
        'CeButton5
        '
        Me.CeButton5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeButton5.Location = New System.Drawing.Point(758, 481)
        Me.CeButton5.Name = "CeButton5"
        Me.CeButton5.Size = New System.Drawing.Size(75, 23)
        Me.CeButton5.TabIndex = 8
        Me.CeButton5.Text = "开始处理"
        Me.CeButton5.UseVisualStyleBackColor = True
        '
        'CeButton4
        '
        Me.CeButton4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeButton4.Location = New System.Drawing.Point(705, 450)
        Me.CeButton4.Name = "CeButton4"
        Me.CeButton4.Size = New System.Drawing.Size(61, 23)
        Me.CeButton4.TabIndex = 7
        Me.CeButton4.Text = "刷新列表"
        Me.CeButton4.UseVisualStyleBackColor = True
        '
        'CeGroupBox1
        '
        Me.CeGroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeGroupBox1.Controls.Add(Me.FileList)
        Me.CeGroupBox1.Fcolor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CeGroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.CeGroupBox1.Name = "CeGroupBox1"
        Me.CeGroupBox1.Size = New System.Drawing.Size(449, 432)
        Me.CeGroupBox1.TabIndex = 2
        Me.CeGroupBox1.TabStop = False
        Me.CeGroupBox1.Text = "文件列表（支持鼠标拖入，拖动排序）"
        '
        'FileList
        '
        Me.FileList.AllowDrop = True
        Me.FileList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FileList.CheckRunlist = Nothing
        Me.FileList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader4, Me.ColumnHeader3, Me.ColumnHeader2})
        Me.FileList.ContextMenuStrip = Me.ContextMenuStrip2
        Me.FileList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FileList.ForeColor = System.Drawing.Color.Black
        Me.FileList.FullRowSelect = True
        Me.FileList.GridLines = True
        Me.FileList.hasFileIcon = False
        Me.FileList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.FileList.Location = New System.Drawing.Point(3, 19)
        Me.FileList.Name = "FileList"
        Me.FileList.OwnerDraw = True
        Me.FileList.ShowItemToolTips = True
        Me.FileList.Size = New System.Drawing.Size(443, 410)
        Me.FileList.TabIndex = 0
        Me.FileList.UseCompatibleStateImageBehavior = False
        Me.FileList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "状态"
        Me.ColumnHeader1.Width = 40
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "文件名"
        Me.ColumnHeader4.Width = 100
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "文件版本"
        Me.ColumnHeader3.Width = 80
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "文件路径"
        Me.ColumnHeader2.Width = 500
        '
        'CeButton2
        '
        Me.CeButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CeButton2.Location = New System.Drawing.Point(93, 450)
        Me.CeButton2.Name = "CeButton2"
        Me.CeButton2.Size = New System.Drawing.Size(75, 23)
        Me.CeButton2.TabIndex = 1
        Me.CeButton2.Text = "添加文件夹"
        Me.CeButton2.UseVisualStyleBackColor = True
        '
        'CeButton1
        '
        Me.CeButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CeButton1.Location = New System.Drawing.Point(12, 450)
        Me.CeButton1.Name = "CeButton1"
        Me.CeButton1.Size = New System.Drawing.Size(75, 23)
        Me.CeButton1.TabIndex = 1
        Me.CeButton1.Text = "添加文件"
        Me.CeButton1.UseVisualStyleBackColor = True
        '
        'WorkTimer
        '
        Me.WorkTimer.Interval = 500
        '
        'BatchWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(844, 512)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CeButton9)
        Me.Controls.Add(Me.CeButton3)
        Me.Controls.Add(Me.CeButton8)
        Me.Controls.Add(Me.CePanel2)
        Me.Controls.Add(Me.CePanel1)
        Me.Controls.Add(Me.CeGroupBox4)
        Me.Controls.Add(Me.CeButton6)
        Me.Controls.Add(Me.CeButton5)
        Me.Controls.Add(Me.CeButton4)
        Me.Controls.Add(Me.CeGroupBox1)
        Me.Controls.Add(Me.CeButton2)
        Me.Controls.Add(Me.CeButton1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BatchWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lisp批处理"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.CePanel2.ResumeLayout(False)
        Me.CePanel1.ResumeLayout(False)
        Me.CeGroupBox4.ResumeLayout(False)
        Me.CeGroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CeButton1 As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeButton2 As AutoCAD_DuoTab.CeButton
    Friend WithEvents FileList As AutoCAD_DuoTab.CeListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CeGroupBox1 As AutoCAD_DuoTab.CeGroupBox
    Friend WithEvents PresetList As AutoCAD_DuoTab.CeComboBox
    Friend WithEvents SavePreset As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeButton4 As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeButton5 As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeButton6 As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeGroupBox4 As AutoCAD_DuoTab.CeGroupBox
    Friend WithEvents SaveasPreset As AutoCAD_DuoTab.CeButton
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents AddDwgDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents AddDwgFloder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents LispRunList As AutoCAD_DuoTab.CeListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CePanel1 As AutoCAD_DuoTab.CePanel
    Friend WithEvents CePanel2 As AutoCAD_DuoTab.CePanel
    Friend WithEvents LispList As AutoCAD_DuoTab.CeListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CeButton8 As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeButton9 As AutoCAD_DuoTab.CeButton
    Friend WithEvents DeletPreset As AutoCAD_DuoTab.CeButton
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Deletlisp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DelFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CeButton3 As AutoCAD_DuoTab.CeButton
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents WorkTimer As System.Windows.Forms.Timer
End Class
