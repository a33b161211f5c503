<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BuffTipsForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UseBuffTipsCheck = New AutoCAD_DuoTab.CeCheckBox()
        Me.CeGroupBox1 = New AutoCAD_DuoTab.CeGroupBox()
        Me.Output = New AutoCAD_DuoTab.CeButton()
        Me.Input = New AutoCAD_DuoTab.CeButton()
        Me.ChooseCom = New AutoCAD_DuoTab.CeButton()
        Me.CePanel4 = New AutoCAD_DuoTab.CePanel()
        Me.ComProList = New AutoCAD_DuoTab.CeListBox()
        Me.Sens = New AutoCAD_DuoTab.CeNumericUpDown()
        Me.TimeOut = New AutoCAD_DuoTab.CeNumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TitleText = New AutoCAD_DuoTab.CeTextbox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ZdyNoShow3Check = New AutoCAD_DuoTab.CeCheckBox()
        Me.Show3Check = New AutoCAD_DuoTab.CeCheckBox()
        Me.YLbutton = New AutoCAD_DuoTab.CeButton()
        Me.AddEntity = New AutoCAD_DuoTab.CeButton()
        Me.RemoveEntity = New AutoCAD_DuoTab.CeButton()
        Me.CePanel3 = New AutoCAD_DuoTab.CePanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.CePanel2 = New AutoCAD_DuoTab.CePanel()
        Me.ProList = New AutoCAD_DuoTab.CeListBox()
        Me.CePanel1 = New AutoCAD_DuoTab.CePanel()
        Me.EntityList = New AutoCAD_DuoTab.CeListBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New AutoCAD_DuoTab.BuffDrawTips()
        Me.CeGroupBox1.SuspendLayout()
        Me.CePanel4.SuspendLayout()
        CType(Me.Sens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CePanel3.SuspendLayout()
        Me.CePanel2.SuspendLayout()
        Me.CePanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UseBuffTipsCheck
        '
        Me.UseBuffTipsCheck.AutoSize = True
        Me.UseBuffTipsCheck.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.UseBuffTipsCheck.ForeColor = System.Drawing.Color.Black
        Me.UseBuffTipsCheck.Location = New System.Drawing.Point(15, 8)
        Me.UseBuffTipsCheck.Name = "UseBuffTipsCheck"
        Me.UseBuffTipsCheck.Size = New System.Drawing.Size(99, 21)
        Me.UseBuffTipsCheck.TabIndex = 0
        Me.UseBuffTipsCheck.Text = "显示对象信息"
        Me.UseBuffTipsCheck.UseVisualStyleBackColor = False
        '
        'CeGroupBox1
        '
        Me.CeGroupBox1.Controls.Add(Me.Output)
        Me.CeGroupBox1.Controls.Add(Me.Input)
        Me.CeGroupBox1.Controls.Add(Me.ChooseCom)
        Me.CeGroupBox1.Controls.Add(Me.CePanel4)
        Me.CeGroupBox1.Controls.Add(Me.Sens)
        Me.CeGroupBox1.Controls.Add(Me.TimeOut)
        Me.CeGroupBox1.Controls.Add(Me.Label6)
        Me.CeGroupBox1.Controls.Add(Me.Label4)
        Me.CeGroupBox1.Controls.Add(Me.TitleText)
        Me.CeGroupBox1.Controls.Add(Me.Label5)
        Me.CeGroupBox1.Controls.Add(Me.ZdyNoShow3Check)
        Me.CeGroupBox1.Controls.Add(Me.Show3Check)
        Me.CeGroupBox1.Controls.Add(Me.YLbutton)
        Me.CeGroupBox1.Controls.Add(Me.AddEntity)
        Me.CeGroupBox1.Controls.Add(Me.RemoveEntity)
        Me.CeGroupBox1.Controls.Add(Me.CePanel3)
        Me.CeGroupBox1.Controls.Add(Me.CePanel2)
        Me.CeGroupBox1.Controls.Add(Me.CePanel1)
        Me.CeGroupBox1.Controls.Add(Me.Label7)
        Me.CeGroupBox1.Controls.Add(Me.Label2)
        Me.CeGroupBox1.Controls.Add(Me.Label1)
        Me.CeGroupBox1.Controls.Add(Me.Label3)
        Me.CeGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CeGroupBox1.Enabled = False
        Me.CeGroupBox1.Fcolor = System.Drawing.Color.Silver
        Me.CeGroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.CeGroupBox1.Name = "CeGroupBox1"
        Me.CeGroupBox1.Size = New System.Drawing.Size(715, 485)
        Me.CeGroupBox1.TabIndex = 0
        Me.CeGroupBox1.TabStop = False
        Me.CeGroupBox1.Text = " "
        '
        'Output
        '
        Me.Output.Location = New System.Drawing.Point(91, 383)
        Me.Output.Name = "Output"
        Me.Output.Size = New System.Drawing.Size(67, 23)
        Me.Output.TabIndex = 23
        Me.Output.Text = "导出"
        Me.Output.UseVisualStyleBackColor = True
        '
        'Input
        '
        Me.Input.Location = New System.Drawing.Point(18, 383)
        Me.Input.Name = "Input"
        Me.Input.Size = New System.Drawing.Size(67, 23)
        Me.Input.TabIndex = 22
        Me.Input.Text = "导入"
        Me.Input.UseVisualStyleBackColor = True
        '
        'ChooseCom
        '
        Me.ChooseCom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChooseCom.Enabled = False
        Me.ChooseCom.Location = New System.Drawing.Point(194, 383)
        Me.ChooseCom.Name = "ChooseCom"
        Me.ChooseCom.Size = New System.Drawing.Size(170, 23)
        Me.ChooseCom.TabIndex = 19
        Me.ChooseCom.Text = "选择实例以获取COM属性"
        Me.ChooseCom.UseVisualStyleBackColor = True
        '
        'CePanel4
        '
        Me.CePanel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CePanel4.BackColor = System.Drawing.Color.White
        Me.CePanel4.Controls.Add(Me.ComProList)
        Me.CePanel4.Location = New System.Drawing.Point(194, 245)
        Me.CePanel4.Name = "CePanel4"
        Me.CePanel4.OutColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CePanel4.Padding = New System.Windows.Forms.Padding(1)
        Me.CePanel4.Size = New System.Drawing.Size(170, 130)
        Me.CePanel4.TabIndex = 18
        '
        'ComProList
        '
        Me.ComProList.BackColor = System.Drawing.Color.White
        Me.ComProList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ComProList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComProList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComProList.Force = False
        Me.ComProList.ForeColor = System.Drawing.Color.Black
        Me.ComProList.FormattingEnabled = True
        Me.ComProList.ItemHeight = 20
        Me.ComProList.Location = New System.Drawing.Point(1, 1)
        Me.ComProList.Name = "ComProList"
        Me.ComProList.Size = New System.Drawing.Size(168, 128)
        Me.ComProList.TabIndex = 0
        '
        'Sens
        '
        Me.Sens.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Sens.Location = New System.Drawing.Point(578, 446)
        Me.Sens.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.Sens.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.Sens.Name = "Sens"
        Me.Sens.Size = New System.Drawing.Size(120, 23)
        Me.Sens.TabIndex = 17
        Me.Sens.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'TimeOut
        '
        Me.TimeOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TimeOut.Location = New System.Drawing.Point(393, 446)
        Me.TimeOut.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.TimeOut.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.TimeOut.Name = "TimeOut"
        Me.TimeOut.Size = New System.Drawing.Size(120, 23)
        Me.TimeOut.TabIndex = 15
        Me.TimeOut.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(535, 424)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(164, 17)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "若不能总是显示请调高灵敏度"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(383, 424)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 17)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "延迟显示时间（毫秒）"
        '
        'TitleText
        '
        Me.TitleText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TitleText.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.TitleText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TitleText.Location = New System.Drawing.Point(446, 45)
        Me.TitleText.Name = "TitleText"
        Me.TitleText.Size = New System.Drawing.Size(202, 23)
        Me.TitleText.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(384, 47)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 17)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "标题名称"
        '
        'ZdyNoShow3Check
        '
        Me.ZdyNoShow3Check.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZdyNoShow3Check.AutoSize = True
        Me.ZdyNoShow3Check.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ZdyNoShow3Check.ForeColor = System.Drawing.Color.Black
        Me.ZdyNoShow3Check.Location = New System.Drawing.Point(175, 424)
        Me.ZdyNoShow3Check.Name = "ZdyNoShow3Check"
        Me.ZdyNoShow3Check.Size = New System.Drawing.Size(183, 55)
        Me.ZdyNoShow3Check.TabIndex = 9
        Me.ZdyNoShow3Check.Text = "自定义对象不显示公共属性" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（你依然可以在可显示属性中" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    找到它们，并自行设置）"
        Me.ZdyNoShow3Check.UseVisualStyleBackColor = False
        '
        'Show3Check
        '
        Me.Show3Check.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Show3Check.AutoSize = True
        Me.Show3Check.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Show3Check.Checked = True
        Me.Show3Check.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Show3Check.ForeColor = System.Drawing.Color.Black
        Me.Show3Check.Location = New System.Drawing.Point(18, 424)
        Me.Show3Check.Name = "Show3Check"
        Me.Show3Check.Size = New System.Drawing.Size(151, 55)
        Me.Show3Check.TabIndex = 8
        Me.Show3Check.Text = "显示公共属性" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（颜色 图层 线形）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    该项对所有图元有效"
        Me.Show3Check.UseVisualStyleBackColor = False
        '
        'YLbutton
        '
        Me.YLbutton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YLbutton.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.YLbutton.Location = New System.Drawing.Point(655, 45)
        Me.YLbutton.Name = "YLbutton"
        Me.YLbutton.Size = New System.Drawing.Size(43, 24)
        Me.YLbutton.TabIndex = 7
        Me.YLbutton.Text = "预览"
        Me.YLbutton.UseVisualStyleBackColor = True
        '
        'AddEntity
        '
        Me.AddEntity.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddEntity.Image = My.Resources.AddCmd
        Me.AddEntity.Location = New System.Drawing.Point(163, 381)
        Me.AddEntity.Name = "AddEntity"
        Me.AddEntity.Size = New System.Drawing.Size(24, 24)
        Me.AddEntity.TabIndex = 7
        Me.AddEntity.UseVisualStyleBackColor = True
        '
        'RemoveEntity
        '
        Me.RemoveEntity.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RemoveEntity.Image = My.Resources.Removes
        Me.RemoveEntity.Location = New System.Drawing.Point(163, 351)
        Me.RemoveEntity.Name = "RemoveEntity"
        Me.RemoveEntity.Size = New System.Drawing.Size(24, 24)
        Me.RemoveEntity.TabIndex = 6
        Me.RemoveEntity.UseVisualStyleBackColor = True
        '
        'CePanel3
        '
        Me.CePanel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CePanel3.BackColor = System.Drawing.Color.White
        Me.CePanel3.Controls.Add(Me.FlowLayoutPanel1)
        Me.CePanel3.Location = New System.Drawing.Point(386, 74)
        Me.CePanel3.Name = "CePanel3"
        Me.CePanel3.OutColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CePanel3.Padding = New System.Windows.Forms.Padding(1)
        Me.CePanel3.Size = New System.Drawing.Size(312, 333)
        Me.CePanel3.TabIndex = 2
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(1, 1)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(310, 331)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'CePanel2
        '
        Me.CePanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CePanel2.BackColor = System.Drawing.Color.White
        Me.CePanel2.Controls.Add(Me.ProList)
        Me.CePanel2.Location = New System.Drawing.Point(194, 47)
        Me.CePanel2.Name = "CePanel2"
        Me.CePanel2.OutColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CePanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.CePanel2.Size = New System.Drawing.Size(170, 175)
        Me.CePanel2.TabIndex = 2
        '
        'ProList
        '
        Me.ProList.BackColor = System.Drawing.Color.White
        Me.ProList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ProList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ProList.Force = False
        Me.ProList.ForeColor = System.Drawing.Color.Black
        Me.ProList.FormattingEnabled = True
        Me.ProList.ItemHeight = 17
        Me.ProList.Location = New System.Drawing.Point(1, 1)
        Me.ProList.Name = "ProList"
        Me.ProList.Size = New System.Drawing.Size(168, 173)
        Me.ProList.Sorted = True
        Me.ProList.TabIndex = 1
        '
        'CePanel1
        '
        Me.CePanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CePanel1.BackColor = System.Drawing.Color.White
        Me.CePanel1.Controls.Add(Me.EntityList)
        Me.CePanel1.Location = New System.Drawing.Point(18, 47)
        Me.CePanel1.Name = "CePanel1"
        Me.CePanel1.OutColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CePanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.CePanel1.Size = New System.Drawing.Size(140, 328)
        Me.CePanel1.TabIndex = 2
        '
        'EntityList
        '
        Me.EntityList.BackColor = System.Drawing.Color.White
        Me.EntityList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.EntityList.DisplayMember = "EntityName"
        Me.EntityList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EntityList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.EntityList.Force = False
        Me.EntityList.ForeColor = System.Drawing.Color.Black
        Me.EntityList.FormattingEnabled = True
        Me.EntityList.ItemHeight = 17
        Me.EntityList.Location = New System.Drawing.Point(1, 1)
        Me.EntityList.Name = "EntityList"
        Me.EntityList.Size = New System.Drawing.Size(138, 326)
        Me.EntityList.Sorted = True
        Me.EntityList.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(191, 225)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(182, 17)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "可显示的COM属性（双击添加）"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(192, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "可显示的.Net属性（双击添加）"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "自定义的对象"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(384, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "要显示的属性"
        '
        'ToolTip1
        '
        Me.ToolTip1.OwnerDraw = True
        '
        'BuffTipsForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(735, 505)
        Me.Controls.Add(Me.UseBuffTipsCheck)
        Me.Controls.Add(Me.CeGroupBox1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.Name = "BuffTipsForm"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "对象信息提示 - 使用该功能请关闭CAD自身的鼠标提示功能"
        Me.CeGroupBox1.ResumeLayout(False)
        Me.CeGroupBox1.PerformLayout()
        Me.CePanel4.ResumeLayout(False)
        CType(Me.Sens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CePanel3.ResumeLayout(False)
        Me.CePanel2.ResumeLayout(False)
        Me.CePanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CeGroupBox1 As AutoCAD_DuoTab.CeGroupBox
    Friend WithEvents UseBuffTipsCheck As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents EntityList As AutoCAD_DuoTab.CeListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CePanel1 As AutoCAD_DuoTab.CePanel
    Friend WithEvents AddEntity As AutoCAD_DuoTab.CeButton
    Friend WithEvents RemoveEntity As AutoCAD_DuoTab.CeButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CePanel2 As AutoCAD_DuoTab.CePanel
    Friend WithEvents ProList As AutoCAD_DuoTab.CeListBox
    Friend WithEvents YLbutton As AutoCAD_DuoTab.CeButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CePanel3 As AutoCAD_DuoTab.CePanel
    Friend WithEvents ZdyNoShow3Check As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents Show3Check As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents TitleText As AutoCAD_DuoTab.CeTextbox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TimeOut As AutoCAD_DuoTab.CeNumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Sens As AutoCAD_DuoTab.CeNumericUpDown
    Friend WithEvents ToolTip1 As AutoCAD_DuoTab.BuffDrawTips
    Friend WithEvents CePanel4 As AutoCAD_DuoTab.CePanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComProList As AutoCAD_DuoTab.CeListBox
    Friend WithEvents ChooseCom As AutoCAD_DuoTab.CeButton
    Friend WithEvents Output As AutoCAD_DuoTab.CeButton
    Friend WithEvents Input As AutoCAD_DuoTab.CeButton
End Class
