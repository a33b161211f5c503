<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LocalWorkSet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LocalWorkSet))
        Me.CeTabControl1 = New AutoCAD_DuoTab.CeTabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CeButton3 = New AutoCAD_DuoTab.CeButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CeButton2 = New AutoCAD_DuoTab.CeButton()
        Me.CeGroupBox2 = New AutoCAD_DuoTab.CeGroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Mac = New AutoCAD_DuoTab.CeComboBox()
        Me.CeButton1 = New AutoCAD_DuoTab.CeButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PortNumber = New AutoCAD_DuoTab.CeTextbox()
        Me.IPAdr = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CeGroupBox1 = New AutoCAD_DuoTab.CeGroupBox()
        Me.NotSHow = New AutoCAD_DuoTab.CeCheckBox()
        Me.UserName = New AutoCAD_DuoTab.CeTextbox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CePanel1 = New AutoCAD_DuoTab.CePanel()
        Me.CeListView1 = New AutoCAD_DuoTab.CeListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CeTabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.CeGroupBox2.SuspendLayout()
        Me.CeGroupBox1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.CePanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CeTabControl1
        '
        Me.CeTabControl1.Controls.Add(Me.TabPage2)
        Me.CeTabControl1.Controls.Add(Me.TabPage1)
        Me.CeTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CeTabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.CeTabControl1.Location = New System.Drawing.Point(3, 3)
        Me.CeTabControl1.Name = "CeTabControl1"
        Me.CeTabControl1.SelectedIndex = 0
        Me.CeTabControl1.Size = New System.Drawing.Size(424, 382)
        Me.CeTabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.CeButton3)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.CeButton2)
        Me.TabPage2.Controls.Add(Me.CeGroupBox2)
        Me.TabPage2.Controls.Add(Me.CeGroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(5)
        Me.TabPage2.Size = New System.Drawing.Size(416, 352)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "工作组设置"
        '
        'CeButton3
        '
        Me.CeButton3.Location = New System.Drawing.Point(333, 292)
        Me.CeButton3.Name = "CeButton3"
        Me.CeButton3.Size = New System.Drawing.Size(75, 23)
        Me.CeButton3.TabIndex = 12
        Me.CeButton3.Text = "关闭彩蛋"
        Me.CeButton3.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(5, 280)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(308, 68)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "发送消息快捷命令为 ：(中英文符号均可)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "指令" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "@LIST 获取在线列表" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "永远不要依赖该功能发送" & _
            "重要信息，你可能会错过它们！" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'CeButton2
        '
        Me.CeButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeButton2.Location = New System.Drawing.Point(333, 321)
        Me.CeButton2.Name = "CeButton2"
        Me.CeButton2.Size = New System.Drawing.Size(75, 23)
        Me.CeButton2.TabIndex = 9
        Me.CeButton2.Text = "确定"
        Me.CeButton2.UseVisualStyleBackColor = True
        '
        'CeGroupBox2
        '
        Me.CeGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeGroupBox2.Controls.Add(Me.Label1)
        Me.CeGroupBox2.Controls.Add(Me.Mac)
        Me.CeGroupBox2.Controls.Add(Me.CeButton1)
        Me.CeGroupBox2.Controls.Add(Me.Label2)
        Me.CeGroupBox2.Controls.Add(Me.PortNumber)
        Me.CeGroupBox2.Controls.Add(Me.IPAdr)
        Me.CeGroupBox2.Controls.Add(Me.Label3)
        Me.CeGroupBox2.Fcolor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CeGroupBox2.Location = New System.Drawing.Point(8, 117)
        Me.CeGroupBox2.Name = "CeGroupBox2"
        Me.CeGroupBox2.Size = New System.Drawing.Size(400, 142)
        Me.CeGroupBox2.TabIndex = 8
        Me.CeGroupBox2.TabStop = False
        Me.CeGroupBox2.Text = "网络设置（重启后生效）"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "选择网卡"
        '
        'Mac
        '
        Me.Mac.BackColor = System.Drawing.Color.White
        Me.Mac.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Mac.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Mac.ForeColor = System.Drawing.Color.Black
        Me.Mac.FormattingEnabled = True
        Me.Mac.Location = New System.Drawing.Point(73, 28)
        Me.Mac.Name = "Mac"
        Me.Mac.Size = New System.Drawing.Size(321, 24)
        Me.Mac.TabIndex = 1
        '
        'CeButton1
        '
        Me.CeButton1.Location = New System.Drawing.Point(315, 96)
        Me.CeButton1.Name = "CeButton1"
        Me.CeButton1.Size = New System.Drawing.Size(79, 23)
        Me.CeButton1.TabIndex = 6
        Me.CeButton1.Text = "随机选择"
        Me.CeButton1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "IP地址"
        '
        'PortNumber
        '
        Me.PortNumber.BackColor = System.Drawing.Color.White
        Me.PortNumber.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.PortNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PortNumber.ForeColor = System.Drawing.Color.Black
        Me.PortNumber.Location = New System.Drawing.Point(73, 96)
        Me.PortNumber.Name = "PortNumber"
        Me.PortNumber.Size = New System.Drawing.Size(236, 23)
        Me.PortNumber.TabIndex = 5
        Me.PortNumber.Text = "3628"
        '
        'IPAdr
        '
        Me.IPAdr.AutoSize = True
        Me.IPAdr.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.IPAdr.ForeColor = System.Drawing.Color.Red
        Me.IPAdr.Location = New System.Drawing.Point(73, 66)
        Me.IPAdr.Name = "IPAdr"
        Me.IPAdr.Size = New System.Drawing.Size(45, 17)
        Me.IPAdr.TabIndex = 3
        Me.IPAdr.Text = "0.0.0.0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "频道/端口"
        '
        'CeGroupBox1
        '
        Me.CeGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CeGroupBox1.Controls.Add(Me.NotSHow)
        Me.CeGroupBox1.Controls.Add(Me.UserName)
        Me.CeGroupBox1.Controls.Add(Me.Label4)
        Me.CeGroupBox1.Fcolor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CeGroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.CeGroupBox1.Name = "CeGroupBox1"
        Me.CeGroupBox1.Size = New System.Drawing.Size(400, 103)
        Me.CeGroupBox1.TabIndex = 7
        Me.CeGroupBox1.TabStop = False
        Me.CeGroupBox1.Text = "基本设置"
        '
        'NotSHow
        '
        Me.NotSHow.AutoSize = True
        Me.NotSHow.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.NotSHow.ForeColor = System.Drawing.Color.Black
        Me.NotSHow.Location = New System.Drawing.Point(73, 66)
        Me.NotSHow.Name = "NotSHow"
        Me.NotSHow.Size = New System.Drawing.Size(111, 21)
        Me.NotSHow.TabIndex = 9
        Me.NotSHow.Text = "不显示信息通知"
        Me.NotSHow.UseVisualStyleBackColor = False
        '
        'UserName
        '
        Me.UserName.BackColor = System.Drawing.Color.White
        Me.UserName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.UserName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UserName.ForeColor = System.Drawing.Color.Black
        Me.UserName.Location = New System.Drawing.Point(73, 26)
        Me.UserName.Name = "UserName"
        Me.UserName.Size = New System.Drawing.Size(321, 23)
        Me.UserName.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "用户昵称"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.CePanel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(416, 352)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "本组用户"
        '
        'CePanel1
        '
        Me.CePanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CePanel1.Controls.Add(Me.CeListView1)
        Me.CePanel1.Location = New System.Drawing.Point(6, 6)
        Me.CePanel1.Name = "CePanel1"
        Me.CePanel1.OutColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CePanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.CePanel1.Size = New System.Drawing.Size(404, 340)
        Me.CePanel1.TabIndex = 3
        '
        'CeListView1
        '
        Me.CeListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CeListView1.CheckRunlist = Nothing
        Me.CeListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader1, Me.ColumnHeader2})
        Me.CeListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CeListView1.FullRowSelect = True
        Me.CeListView1.GridLines = True
        Me.CeListView1.hasFileIcon = False
        Me.CeListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.CeListView1.Location = New System.Drawing.Point(1, 1)
        Me.CeListView1.Name = "CeListView1"
        Me.CeListView1.OwnerDraw = True
        Me.CeListView1.ShowItemToolTips = True
        Me.CeListView1.Size = New System.Drawing.Size(402, 338)
        Me.CeListView1.TabIndex = 0
        Me.CeListView1.UseCompatibleStateImageBehavior = False
        Me.CeListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "序号"
        Me.ColumnHeader3.Width = 44
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "用户昵称"
        Me.ColumnHeader1.Width = 155
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "IP"
        Me.ColumnHeader2.Width = 202
        '
        'LocalWorkSet
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(430, 388)
        Me.Controls.Add(Me.CeTabControl1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LocalWorkSet"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "工作组通信 - 这只是个彩蛋"
        Me.CeTabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.CeGroupBox2.ResumeLayout(False)
        Me.CeGroupBox2.PerformLayout()
        Me.CeGroupBox1.ResumeLayout(False)
        Me.CeGroupBox1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.CePanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CeTabControl1 As CeTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents IPAdr As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Mac As CeComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CeButton1 As CeButton
    Friend WithEvents PortNumber As CeTextbox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CeGroupBox2 As CeGroupBox
    Friend WithEvents CeGroupBox1 As CeGroupBox
    Friend WithEvents CeButton2 As CeButton
    Friend WithEvents UserName As CeTextbox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CeListView1 As CeListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CePanel1 As CePanel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents NotSHow As CeCheckBox
    Friend WithEvents CeButton3 As CeButton
End Class
