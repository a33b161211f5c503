<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MagicHookWin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MagicHookWin))
        Me.MH = New AutoCAD_DuoTab.CeGroupBox()
        Me.Input = New AutoCAD_DuoTab.CeButton()
        Me.Output = New AutoCAD_DuoTab.CeButton()
        Me.CeGroupBox1 = New AutoCAD_DuoTab.CeGroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.shieldAltBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.Tab = New AutoCAD_DuoTab.CeCheckButton()
        Me.ShowTips1 = New AutoCAD_DuoTab.ShowTips()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Commit = New AutoCAD_DuoTab.CeButton()
        Me.DEL = New AutoCAD_DuoTab.CeCheckButton()
        Me.BackSpace = New AutoCAD_DuoTab.CeCheckButton()
        Me.FindFile = New AutoCAD_DuoTab.CeButton()
        Me.Shift = New AutoCAD_DuoTab.CeCheckButton()
        Me.CMD_args = New AutoCAD_DuoTab.CeTextbox()
        Me.Ctrl = New AutoCAD_DuoTab.CeCheckButton()
        Me.CMD_Kind = New AutoCAD_DuoTab.CeComboBox()
        Me.Alt = New AutoCAD_DuoTab.CeCheckButton()
        Me.NomalKey = New AutoCAD_DuoTab.CeTextbox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MGview = New AutoCAD_DuoTab.CeListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.RemoveHook = New AutoCAD_DuoTab.CeButton()
        Me.AddHook = New AutoCAD_DuoTab.CeButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CeButton2 = New AutoCAD_DuoTab.CeButton()
        Me.CeButton1 = New AutoCAD_DuoTab.CeButton()
        Me.MH.SuspendLayout()
        Me.CeGroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MH
        '
        Me.MH.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MH.Controls.Add(Me.CeButton2)
        Me.MH.Controls.Add(Me.CeButton1)
        Me.MH.Controls.Add(Me.Input)
        Me.MH.Controls.Add(Me.Output)
        Me.MH.Controls.Add(Me.CeGroupBox1)
        Me.MH.Controls.Add(Me.Panel1)
        Me.MH.Controls.Add(Me.RemoveHook)
        Me.MH.Controls.Add(Me.AddHook)
        Me.MH.Fcolor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.MH.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MH.ForeColor = System.Drawing.Color.Black
        Me.MH.Location = New System.Drawing.Point(12, 12)
        Me.MH.Name = "MH"
        Me.MH.Size = New System.Drawing.Size(560, 439)
        Me.MH.TabIndex = 1
        Me.MH.TabStop = False
        Me.MH.Text = "MagicHook"
        '
        'Input
        '
        Me.Input.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Input.ForeColor = System.Drawing.Color.Black
        Me.Input.Location = New System.Drawing.Point(6, 236)
        Me.Input.Name = "Input"
        Me.Input.Size = New System.Drawing.Size(50, 23)
        Me.Input.TabIndex = 26
        Me.Input.Text = "导入"
        Me.Input.UseVisualStyleBackColor = True
        '
        'Output
        '
        Me.Output.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Output.ForeColor = System.Drawing.Color.Black
        Me.Output.Location = New System.Drawing.Point(63, 236)
        Me.Output.Name = "Output"
        Me.Output.Size = New System.Drawing.Size(50, 23)
        Me.Output.TabIndex = 25
        Me.Output.Text = "导出"
        Me.Output.UseVisualStyleBackColor = True
        '
        'CeGroupBox1
        '
        Me.CeGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeGroupBox1.Controls.Add(Me.Label3)
        Me.CeGroupBox1.Controls.Add(Me.shieldAltBox)
        Me.CeGroupBox1.Controls.Add(Me.Tab)
        Me.CeGroupBox1.Controls.Add(Me.ShowTips1)
        Me.CeGroupBox1.Controls.Add(Me.Label1)
        Me.CeGroupBox1.Controls.Add(Me.Commit)
        Me.CeGroupBox1.Controls.Add(Me.DEL)
        Me.CeGroupBox1.Controls.Add(Me.BackSpace)
        Me.CeGroupBox1.Controls.Add(Me.FindFile)
        Me.CeGroupBox1.Controls.Add(Me.Shift)
        Me.CeGroupBox1.Controls.Add(Me.CMD_args)
        Me.CeGroupBox1.Controls.Add(Me.Ctrl)
        Me.CeGroupBox1.Controls.Add(Me.CMD_Kind)
        Me.CeGroupBox1.Controls.Add(Me.Alt)
        Me.CeGroupBox1.Controls.Add(Me.NomalKey)
        Me.CeGroupBox1.Controls.Add(Me.Label5)
        Me.CeGroupBox1.Controls.Add(Me.Label6)
        Me.CeGroupBox1.Controls.Add(Me.Label4)
        Me.CeGroupBox1.Controls.Add(Me.Label2)
        Me.CeGroupBox1.Fcolor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CeGroupBox1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CeGroupBox1.ForeColor = System.Drawing.Color.Black
        Me.CeGroupBox1.Location = New System.Drawing.Point(6, 265)
        Me.CeGroupBox1.Name = "CeGroupBox1"
        Me.CeGroupBox1.Size = New System.Drawing.Size(548, 168)
        Me.CeGroupBox1.TabIndex = 24
        Me.CeGroupBox1.TabStop = False
        Me.CeGroupBox1.Text = "组合命令"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(6, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(244, 17)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "你需要打开快捷键功能才能使用MagicHook"
        '
        'shieldAltBox
        '
        Me.shieldAltBox.AutoSize = True
        Me.shieldAltBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.shieldAltBox.ForeColor = System.Drawing.Color.Black
        Me.shieldAltBox.Location = New System.Drawing.Point(6, 122)
        Me.shieldAltBox.Name = "shieldAltBox"
        Me.shieldAltBox.Size = New System.Drawing.Size(167, 21)
        Me.shieldAltBox.TabIndex = 27
        Me.shieldAltBox.Text = "屏蔽Alt键的Windows行为"
        Me.shieldAltBox.UseVisualStyleBackColor = False
        '
        'Tab
        '
        Me.Tab.Checked = False
        Me.Tab.Location = New System.Drawing.Point(150, 44)
        Me.Tab.Name = "Tab"
        Me.Tab.Size = New System.Drawing.Size(42, 23)
        Me.Tab.TabIndex = 23
        Me.Tab.Text = "TAB"
        Me.Tab.UseVisualStyleBackColor = True
        '
        'ShowTips1
        '
        Me.ShowTips1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ShowTips1.ForeColor = System.Drawing.Color.Red
        Me.ShowTips1.Location = New System.Drawing.Point(275, 139)
        Me.ShowTips1.Name = "ShowTips1"
        Me.ShowTips1.ShowInteval = 150
        Me.ShowTips1.ShowTimes = 4
        Me.ShowTips1.Size = New System.Drawing.Size(183, 23)
        Me.ShowTips1.TabIndex = 24
        Me.ShowTips1.TipsText = "不是有效的按键组合"
        Me.ShowTips1.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 17)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "特殊通用按键"
        '
        'Commit
        '
        Me.Commit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Commit.Location = New System.Drawing.Point(464, 138)
        Me.Commit.Name = "Commit"
        Me.Commit.Size = New System.Drawing.Size(75, 23)
        Me.Commit.TabIndex = 22
        Me.Commit.Tag = "add"
        Me.Commit.Text = "添加"
        Me.Commit.UseVisualStyleBackColor = True
        '
        'DEL
        '
        Me.DEL.Checked = False
        Me.DEL.Location = New System.Drawing.Point(102, 44)
        Me.DEL.Name = "DEL"
        Me.DEL.Size = New System.Drawing.Size(42, 23)
        Me.DEL.TabIndex = 5
        Me.DEL.Text = "DEL"
        Me.DEL.UseVisualStyleBackColor = True
        '
        'BackSpace
        '
        Me.BackSpace.Checked = False
        Me.BackSpace.Location = New System.Drawing.Point(6, 44)
        Me.BackSpace.Name = "BackSpace"
        Me.BackSpace.Size = New System.Drawing.Size(90, 23)
        Me.BackSpace.TabIndex = 6
        Me.BackSpace.Text = "BackSpace"
        Me.BackSpace.UseVisualStyleBackColor = True
        '
        'FindFile
        '
        Me.FindFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FindFile.Location = New System.Drawing.Point(512, 93)
        Me.FindFile.Name = "FindFile"
        Me.FindFile.Size = New System.Drawing.Size(27, 23)
        Me.FindFile.TabIndex = 20
        Me.FindFile.Text = "…"
        Me.FindFile.UseVisualStyleBackColor = True
        '
        'Shift
        '
        Me.Shift.Checked = False
        Me.Shift.Location = New System.Drawing.Point(70, 93)
        Me.Shift.Name = "Shift"
        Me.Shift.Size = New System.Drawing.Size(58, 23)
        Me.Shift.TabIndex = 9
        Me.Shift.Text = "Shift"
        Me.Shift.UseVisualStyleBackColor = True
        '
        'CMD_args
        '
        Me.CMD_args.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMD_args.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CMD_args.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CMD_args.Location = New System.Drawing.Point(198, 94)
        Me.CMD_args.Name = "CMD_args"
        Me.CMD_args.Size = New System.Drawing.Size(308, 23)
        Me.CMD_args.TabIndex = 19
        '
        'Ctrl
        '
        Me.Ctrl.Checked = False
        Me.Ctrl.Location = New System.Drawing.Point(6, 93)
        Me.Ctrl.Name = "Ctrl"
        Me.Ctrl.Size = New System.Drawing.Size(58, 23)
        Me.Ctrl.TabIndex = 11
        Me.Ctrl.Text = "Ctrl"
        Me.Ctrl.UseVisualStyleBackColor = True
        '
        'CMD_Kind
        '
        Me.CMD_Kind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CMD_Kind.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CMD_Kind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMD_Kind.FormattingEnabled = True
        Me.CMD_Kind.Items.AddRange(New Object() {"发送命令", "打开文件或程序", "打开文件夹", "屏蔽"})
        Me.CMD_Kind.Location = New System.Drawing.Point(338, 44)
        Me.CMD_Kind.Name = "CMD_Kind"
        Me.CMD_Kind.Size = New System.Drawing.Size(201, 24)
        Me.CMD_Kind.TabIndex = 18
        '
        'Alt
        '
        Me.Alt.Checked = False
        Me.Alt.Location = New System.Drawing.Point(134, 93)
        Me.Alt.Name = "Alt"
        Me.Alt.Size = New System.Drawing.Size(58, 23)
        Me.Alt.TabIndex = 12
        Me.Alt.Text = "Alt"
        Me.Alt.UseVisualStyleBackColor = True
        '
        'NomalKey
        '
        Me.NomalKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NomalKey.BackColor = System.Drawing.SystemColors.Window
        Me.NomalKey.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.NomalKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NomalKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.NomalKey.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.NomalKey.Location = New System.Drawing.Point(198, 45)
        Me.NomalKey.Name = "NomalKey"
        Me.NomalKey.ReadOnly = True
        Me.NomalKey.Size = New System.Drawing.Size(134, 23)
        Me.NomalKey.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(195, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 17)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "参数"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 17)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "修改键"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(335, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 17)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "类型"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(195, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 17)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "指定通用按键"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.MGview)
        Me.Panel1.ForeColor = System.Drawing.Color.Black
        Me.Panel1.Location = New System.Drawing.Point(6, 22)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(548, 208)
        Me.Panel1.TabIndex = 21
        '
        'MGview
        '
        Me.MGview.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.MGview.CheckRunlist = Nothing
        Me.MGview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.MGview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MGview.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.MGview.ForeColor = System.Drawing.Color.Black
        Me.MGview.FullRowSelect = True
        Me.MGview.GridLines = True
        Me.MGview.hasFileIcon = False
        Me.MGview.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.MGview.Location = New System.Drawing.Point(2, 2)
        Me.MGview.Name = "MGview"
        Me.MGview.OwnerDraw = True
        Me.MGview.ShowItemToolTips = True
        Me.MGview.Size = New System.Drawing.Size(544, 204)
        Me.MGview.TabIndex = 1
        Me.MGview.UseCompatibleStateImageBehavior = False
        Me.MGview.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "组合键"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "按键类型"
        Me.ColumnHeader2.Width = 114
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "参数"
        Me.ColumnHeader3.Width = 230
        '
        'RemoveHook
        '
        Me.RemoveHook.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemoveHook.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RemoveHook.ForeColor = System.Drawing.Color.Black
        Me.RemoveHook.Location = New System.Drawing.Point(398, 236)
        Me.RemoveHook.Name = "RemoveHook"
        Me.RemoveHook.Size = New System.Drawing.Size(75, 23)
        Me.RemoveHook.TabIndex = 3
        Me.RemoveHook.Text = "删除"
        Me.RemoveHook.UseVisualStyleBackColor = True
        '
        'AddHook
        '
        Me.AddHook.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddHook.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.AddHook.ForeColor = System.Drawing.Color.Black
        Me.AddHook.Location = New System.Drawing.Point(479, 236)
        Me.AddHook.Name = "AddHook"
        Me.AddHook.Size = New System.Drawing.Size(75, 23)
        Me.AddHook.TabIndex = 2
        Me.AddHook.Text = "新建"
        Me.AddHook.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "提示"
        '
        'CeButton2
        '
        Me.CeButton2.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CeButton2.Location = New System.Drawing.Point(281, 236)
        Me.CeButton2.Name = "CeButton2"
        Me.CeButton2.Size = New System.Drawing.Size(23, 23)
        Me.CeButton2.TabIndex = 30
        Me.CeButton2.Text = "↓"
        Me.CeButton2.UseVisualStyleBackColor = True
        '
        'CeButton1
        '
        Me.CeButton1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CeButton1.Location = New System.Drawing.Point(253, 236)
        Me.CeButton1.Name = "CeButton1"
        Me.CeButton1.Size = New System.Drawing.Size(23, 23)
        Me.CeButton1.TabIndex = 29
        Me.CeButton1.Text = "↑"
        Me.CeButton1.UseVisualStyleBackColor = True
        '
        'MagicHookWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(584, 463)
        Me.Controls.Add(Me.MH)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MagicHookWin"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MagicHook"
        Me.MH.ResumeLayout(False)
        Me.CeGroupBox1.ResumeLayout(False)
        Me.CeGroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MH As AutoCAD_DuoTab.CeGroupBox
    Friend WithEvents RemoveHook As AutoCAD_DuoTab.CeButton
    Friend WithEvents AddHook As AutoCAD_DuoTab.CeButton
    Friend WithEvents MGview As AutoCAD_DuoTab.CeListView
    Friend WithEvents Alt As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Ctrl As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Shift As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NomalKey As AutoCAD_DuoTab.CeTextbox
    Friend WithEvents CMD_Kind As AutoCAD_DuoTab.CeComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FindFile As AutoCAD_DuoTab.CeButton
    Friend WithEvents CMD_args As AutoCAD_DuoTab.CeTextbox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Commit As AutoCAD_DuoTab.CeButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BackSpace As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents DEL As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Tab As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents CeGroupBox1 As AutoCAD_DuoTab.CeGroupBox
    Friend WithEvents ShowTips1 As AutoCAD_DuoTab.ShowTips
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Input As AutoCAD_DuoTab.CeButton
    Friend WithEvents Output As AutoCAD_DuoTab.CeButton
    Friend WithEvents shieldAltBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CeButton2 As AutoCAD_DuoTab.CeButton
    Friend WithEvents CeButton1 As AutoCAD_DuoTab.CeButton
End Class
