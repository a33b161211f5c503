<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtraEditerForm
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
        Me.components = New System.ComponentModel.Container
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.Label6 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PutIn = New AutoCAD_DuoTab.CeButton
        Me.PutOut = New AutoCAD_DuoTab.CeButton
        Me.CeGroupBox1 = New AutoCAD_DuoTab.CeGroupBox
        Me.INFOSumit = New AutoCAD_DuoTab.CeButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.CMD_kind = New AutoCAD_DuoTab.CeComboBox
        Me.FindFile = New AutoCAD_DuoTab.CeButton
        Me.CMD_tips = New AutoCAD_DuoTab.CeTextbox
        Me.FindICO = New AutoCAD_DuoTab.CeButton
        Me.CMD_ICO = New AutoCAD_DuoTab.CeTextbox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.CMD_args = New AutoCAD_DuoTab.CeTextbox
        Me.CMD_name = New AutoCAD_DuoTab.CeTextbox
        Me.Label4 = New System.Windows.Forms.Label
        Me.DELCMD = New AutoCAD_DuoTab.CeButton
        Me.AddCMD = New AutoCAD_DuoTab.CeButton
        Me.GetIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.chooseicon = New System.Windows.Forms.ToolStripMenuItem
        Me.AutoGet = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearIcon = New System.Windows.Forms.ToolStripMenuItem
        Me.Label7 = New System.Windows.Forms.Label
        Me.AddCtrl = New System.Windows.Forms.ToolStripMenuItem
        Me.AddAlt = New System.Windows.Forms.ToolStripMenuItem
        Me.AddShift = New System.Windows.Forms.ToolStripMenuItem
        Me.AddEnter = New System.Windows.Forms.ToolStripMenuItem
        Me.AddESC = New System.Windows.Forms.ToolStripMenuItem
        Me.AddTab = New System.Windows.Forms.ToolStripMenuItem
        Me.AddCB = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.CeGroupBox1.SuspendLayout()
        Me.GetIcon.SuspendLayout()
        Me.AddCB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(4)
        Me.Panel1.Size = New System.Drawing.Size(427, 32)
        Me.Panel1.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowItemReorder = True
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Location = New System.Drawing.Point(4, 4)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.Size = New System.Drawing.Size(419, 24)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.Label6.Location = New System.Drawing.Point(9, 218)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(409, 66)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "如需同时按下某些按键请将这些按键放在圆括号中，如(Ab)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "如需添加功能键请使用 {键名} 形式，键名不包含空格，如{F1},{UP}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "打开exe程序参数中可以包含exe参" & _
            "数" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "如果文件名中包含逗号应该用双引号包含"
        '
        'PutIn
        '
        Me.PutIn.Location = New System.Drawing.Point(149, 39)
        Me.PutIn.Name = "PutIn"
        Me.PutIn.Size = New System.Drawing.Size(49, 20)
        Me.PutIn.TabIndex = 8
        Me.PutIn.Text = "导入"
        Me.PutIn.UseVisualStyleBackColor = True
        '
        'PutOut
        '
        Me.PutOut.Location = New System.Drawing.Point(204, 39)
        Me.PutOut.Name = "PutOut"
        Me.PutOut.Size = New System.Drawing.Size(49, 20)
        Me.PutOut.TabIndex = 7
        Me.PutOut.Text = "导出"
        Me.PutOut.UseVisualStyleBackColor = True
        '
        'CeGroupBox1
        '
        Me.CeGroupBox1.Controls.Add(Me.INFOSumit)
        Me.CeGroupBox1.Controls.Add(Me.Label1)
        Me.CeGroupBox1.Controls.Add(Me.CMD_kind)
        Me.CeGroupBox1.Controls.Add(Me.FindFile)
        Me.CeGroupBox1.Controls.Add(Me.CMD_tips)
        Me.CeGroupBox1.Controls.Add(Me.FindICO)
        Me.CeGroupBox1.Controls.Add(Me.CMD_ICO)
        Me.CeGroupBox1.Controls.Add(Me.Label2)
        Me.CeGroupBox1.Controls.Add(Me.Label5)
        Me.CeGroupBox1.Controls.Add(Me.Label3)
        Me.CeGroupBox1.Controls.Add(Me.CMD_args)
        Me.CeGroupBox1.Controls.Add(Me.CMD_name)
        Me.CeGroupBox1.Controls.Add(Me.Label4)
        Me.CeGroupBox1.Enabled = False
        Me.CeGroupBox1.Fcolor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CeGroupBox1.Location = New System.Drawing.Point(12, 59)
        Me.CeGroupBox1.Name = "CeGroupBox1"
        Me.CeGroupBox1.Size = New System.Drawing.Size(406, 156)
        Me.CeGroupBox1.TabIndex = 5
        Me.CeGroupBox1.TabStop = False
        Me.CeGroupBox1.Text = "命令信息（修改后记得保存）"
        '
        'INFOSumit
        '
        Me.INFOSumit.Location = New System.Drawing.Point(344, 118)
        Me.INFOSumit.Name = "INFOSumit"
        Me.INFOSumit.Size = New System.Drawing.Size(49, 20)
        Me.INFOSumit.TabIndex = 1
        Me.INFOSumit.Text = "保存"
        Me.INFOSumit.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "名称"
        '
        'CMD_kind
        '
        Me.CMD_kind.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CMD_kind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMD_kind.ForeColor = System.Drawing.Color.Black
        Me.CMD_kind.FormattingEnabled = True
        Me.CMD_kind.Items.AddRange(New Object() {"发送按键", "打开文件或程序", "打开文件夹"})
        Me.CMD_kind.Location = New System.Drawing.Point(201, 28)
        Me.CMD_kind.Name = "CMD_kind"
        Me.CMD_kind.Size = New System.Drawing.Size(121, 24)
        Me.CMD_kind.TabIndex = 4
        '
        'FindFile
        '
        Me.FindFile.Location = New System.Drawing.Point(366, 60)
        Me.FindFile.Name = "FindFile"
        Me.FindFile.Size = New System.Drawing.Size(27, 20)
        Me.FindFile.TabIndex = 1
        Me.FindFile.Text = "…"
        Me.FindFile.UseVisualStyleBackColor = True
        '
        'CMD_tips
        '
        Me.CMD_tips.BackColor = System.Drawing.Color.White
        Me.CMD_tips.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CMD_tips.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CMD_tips.ForeColor = System.Drawing.Color.Black
        Me.CMD_tips.Location = New System.Drawing.Point(57, 116)
        Me.CMD_tips.Name = "CMD_tips"
        Me.CMD_tips.Size = New System.Drawing.Size(281, 23)
        Me.CMD_tips.TabIndex = 3
        '
        'FindICO
        '
        Me.FindICO.Location = New System.Drawing.Point(366, 89)
        Me.FindICO.Name = "FindICO"
        Me.FindICO.Size = New System.Drawing.Size(27, 20)
        Me.FindICO.TabIndex = 1
        Me.FindICO.Text = "…"
        Me.FindICO.UseVisualStyleBackColor = True
        '
        'CMD_ICO
        '
        Me.CMD_ICO.BackColor = System.Drawing.Color.White
        Me.CMD_ICO.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CMD_ICO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CMD_ICO.ForeColor = System.Drawing.Color.Black
        Me.CMD_ICO.Location = New System.Drawing.Point(57, 87)
        Me.CMD_ICO.Name = "CMD_ICO"
        Me.CMD_ICO.ReadOnly = True
        Me.CMD_ICO.Size = New System.Drawing.Size(303, 23)
        Me.CMD_ICO.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(163, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "类型"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 17)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "提示"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "参数"
        '
        'CMD_args
        '
        Me.CMD_args.BackColor = System.Drawing.Color.White
        Me.CMD_args.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CMD_args.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CMD_args.ForeColor = System.Drawing.Color.Black
        Me.CMD_args.HideSelection = False
        Me.CMD_args.Location = New System.Drawing.Point(57, 58)
        Me.CMD_args.Name = "CMD_args"
        Me.CMD_args.Size = New System.Drawing.Size(303, 23)
        Me.CMD_args.TabIndex = 3
        '
        'CMD_name
        '
        Me.CMD_name.BackColor = System.Drawing.Color.White
        Me.CMD_name.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CMD_name.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CMD_name.ForeColor = System.Drawing.Color.Black
        Me.CMD_name.Location = New System.Drawing.Point(57, 29)
        Me.CMD_name.Name = "CMD_name"
        Me.CMD_name.Size = New System.Drawing.Size(100, 23)
        Me.CMD_name.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 17)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "图标"
        '
        'DELCMD
        '
        Me.DELCMD.Location = New System.Drawing.Point(313, 39)
        Me.DELCMD.Name = "DELCMD"
        Me.DELCMD.Size = New System.Drawing.Size(49, 20)
        Me.DELCMD.TabIndex = 1
        Me.DELCMD.Text = "删除"
        Me.DELCMD.UseVisualStyleBackColor = True
        '
        'AddCMD
        '
        Me.AddCMD.Location = New System.Drawing.Point(368, 39)
        Me.AddCMD.Name = "AddCMD"
        Me.AddCMD.Size = New System.Drawing.Size(50, 20)
        Me.AddCMD.TabIndex = 1
        Me.AddCMD.Text = "新建"
        Me.AddCMD.UseVisualStyleBackColor = True
        '
        'GetIcon
        '
        Me.GetIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.chooseicon, Me.AutoGet, Me.ClearIcon})
        Me.GetIcon.Name = "GetIcon"
        Me.GetIcon.Size = New System.Drawing.Size(173, 70)
        '
        'chooseicon
        '
        Me.chooseicon.ForeColor = System.Drawing.Color.Black
        Me.chooseicon.Name = "chooseicon"
        Me.chooseicon.Size = New System.Drawing.Size(172, 22)
        Me.chooseicon.Text = "浏览…"
        '
        'AutoGet
        '
        Me.AutoGet.ForeColor = System.Drawing.Color.Black
        Me.AutoGet.Name = "AutoGet"
        Me.AutoGet.Size = New System.Drawing.Size(172, 22)
        Me.AutoGet.Text = "自动获取"
        '
        'ClearIcon
        '
        Me.ClearIcon.ForeColor = System.Drawing.Color.Black
        Me.ClearIcon.Name = "ClearIcon"
        Me.ClearIcon.Size = New System.Drawing.Size(172, 22)
        Me.ClearIcon.Text = "清理未使用的缓存"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(1, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(119, 17)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "按住Alt键可调整顺序"
        '
        'AddCtrl
        '
        Me.AddCtrl.ForeColor = System.Drawing.Color.Black
        Me.AddCtrl.Name = "AddCtrl"
        Me.AddCtrl.Size = New System.Drawing.Size(142, 22)
        Me.AddCtrl.Text = "插入Ctrl键"
        '
        'AddAlt
        '
        Me.AddAlt.ForeColor = System.Drawing.Color.Black
        Me.AddAlt.Name = "AddAlt"
        Me.AddAlt.Size = New System.Drawing.Size(142, 22)
        Me.AddAlt.Text = "插入Alt键"
        '
        'AddShift
        '
        Me.AddShift.ForeColor = System.Drawing.Color.Black
        Me.AddShift.Name = "AddShift"
        Me.AddShift.Size = New System.Drawing.Size(142, 22)
        Me.AddShift.Text = "插入Shift键"
        '
        'AddEnter
        '
        Me.AddEnter.ForeColor = System.Drawing.Color.Black
        Me.AddEnter.Name = "AddEnter"
        Me.AddEnter.Size = New System.Drawing.Size(142, 22)
        Me.AddEnter.Text = "插入Enter键"
        '
        'AddESC
        '
        Me.AddESC.ForeColor = System.Drawing.Color.Black
        Me.AddESC.Name = "AddESC"
        Me.AddESC.Size = New System.Drawing.Size(142, 22)
        Me.AddESC.Text = "插入ESC键"
        '
        'AddTab
        '
        Me.AddTab.ForeColor = System.Drawing.Color.Black
        Me.AddTab.Name = "AddTab"
        Me.AddTab.Size = New System.Drawing.Size(142, 22)
        Me.AddTab.Text = "插入Tab键"
        '
        'AddCB
        '
        Me.AddCB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddCtrl, Me.AddAlt, Me.AddShift, Me.AddEnter, Me.AddESC, Me.AddTab})
        Me.AddCB.Name = "AddCB"
        Me.AddCB.Size = New System.Drawing.Size(143, 136)
        '
        'ExtraEditerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(427, 292)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.PutIn)
        Me.Controls.Add(Me.PutOut)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CeGroupBox1)
        Me.Controls.Add(Me.DELCMD)
        Me.Controls.Add(Me.AddCMD)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExtraEditerForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "额外命令编辑器"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.CeGroupBox1.ResumeLayout(False)
        Me.CeGroupBox1.PerformLayout()
        Me.GetIcon.ResumeLayout(False)
        Me.AddCB.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents AddCMD As CeButton
    Friend WithEvents DELCMD As CeButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CMD_name As CeTextbox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CMD_kind As CeComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CMD_args As CeTextbox
    Friend WithEvents FindFile As CeButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CMD_ICO As CeTextbox
    Friend WithEvents FindICO As CeButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CMD_tips As CeTextbox
    Friend WithEvents CeGroupBox1 As CeGroupBox
    Friend WithEvents INFOSumit As CeButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PutOut As CeButton
    Friend WithEvents PutIn As CeButton
    Friend WithEvents GetIcon As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents chooseicon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoGet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearIcon As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents AddCtrl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddAlt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddShift As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddEnter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddESC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddTab As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddCB As System.Windows.Forms.ContextMenuStrip
End Class
