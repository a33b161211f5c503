<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutTab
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
        Me.AboutTabControl = New AutoCAD_DuoTab.CeTabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.ShowThumBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.ShowIconBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.ShowVerBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.ShowCloseBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.WhiteBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.HideExtBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.OneHideBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.MidCloseBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.DataChangeBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.ShortLabBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.ShortLenBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.MaxLenNum = New AutoCAD_DuoTab.CeNumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PathFullRadio = New AutoCAD_DuoTab.CeRadioButton()
        Me.PathNameRadio = New AutoCAD_DuoTab.CeRadioButton()
        Me.PathAutoRadio = New AutoCAD_DuoTab.CeRadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LocPanel = New System.Windows.Forms.Panel()
        Me.TopRadio = New AutoCAD_DuoTab.CeRadioButton()
        Me.BottomRadio = New AutoCAD_DuoTab.CeRadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BackClrPanel = New System.Windows.Forms.Panel()
        Me.BackClrButton = New AutoCAD_DuoTab.CeButton()
        Me.HotKeyBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.HideMenuBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.MenuAniBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.SaveBakBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.SaveRemarkBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.UninstallGroup = New AutoCAD_DuoTab.CeGroupBox()
        Me.HoldInisBox = New AutoCAD_DuoTab.CeCheckBox()
        Me.UninstallButton = New AutoCAD_DuoTab.CeButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ASBox = New AutoCAD_DuoTab.ASTextbox()
        Me.ASPanel = New System.Windows.Forms.Panel()
        Me.ASClearRadio = New AutoCAD_DuoTab.CeRadioButton()
        Me.ASBinRadio = New AutoCAD_DuoTab.CeRadioButton()
        Me.ASRenameRadio = New AutoCAD_DuoTab.CeRadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ThemeList = New AutoCAD_DuoTab.CeListBox()
        Me.ThemePic = New System.Windows.Forms.PictureBox()
        Me.ThemeDesc = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ThemeR = New AutoCAD_DuoTab.CeNumericUpDown()
        Me.ThemeG = New AutoCAD_DuoTab.CeNumericUpDown()
        Me.ThemeB = New AutoCAD_DuoTab.CeNumericUpDown()
        Me.ThemeW = New AutoCAD_DuoTab.CeNumericUpDown()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.VerLabel = New System.Windows.Forms.Label()
        Me.BuildLabel = New System.Windows.Forms.Label()
        Me.LogBox = New AutoCAD_DuoTab.CeTextbox()
        Me.OKButton = New AutoCAD_DuoTab.CeButton()
        Me.CancelButton1 = New AutoCAD_DuoTab.CeButton()
        Me.AboutTabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.LocPanel.SuspendLayout()
        Me.UninstallGroup.SuspendLayout()
        Me.ASPanel.SuspendLayout()
        CType(Me.MaxLenNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThemePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThemeR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThemeG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThemeB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThemeW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AboutTabControl
        '
        Me.AboutTabControl.Controls.Add(Me.TabPage1)
        Me.AboutTabControl.Controls.Add(Me.TabPage2)
        Me.AboutTabControl.Controls.Add(Me.TabPage3)
        Me.AboutTabControl.Controls.Add(Me.TabPage4)
        Me.AboutTabControl.Location = New System.Drawing.Point(8, 8)
        Me.AboutTabControl.Name = "AboutTabControl"
        Me.AboutTabControl.SelectedIndex = 0
        Me.AboutTabControl.Size = New System.Drawing.Size(458, 322)
        Me.AboutTabControl.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.PathAutoRadio)
        Me.TabPage1.Controls.Add(Me.PathNameRadio)
        Me.TabPage1.Controls.Add(Me.PathFullRadio)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.MaxLenNum)
        Me.TabPage1.Controls.Add(Me.ShortLenBox)
        Me.TabPage1.Controls.Add(Me.ShortLabBox)
        Me.TabPage1.Controls.Add(Me.DataChangeBox)
        Me.TabPage1.Controls.Add(Me.MidCloseBox)
        Me.TabPage1.Controls.Add(Me.OneHideBox)
        Me.TabPage1.Controls.Add(Me.HideExtBox)
        Me.TabPage1.Controls.Add(Me.WhiteBox)
        Me.TabPage1.Controls.Add(Me.ShowCloseBox)
        Me.TabPage1.Controls.Add(Me.ShowVerBox)
        Me.TabPage1.Controls.Add(Me.ShowIconBox)
        Me.TabPage1.Controls.Add(Me.ShowThumBox)
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(450, 292)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "标签"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.UninstallGroup)
        Me.TabPage2.Controls.Add(Me.SaveRemarkBox)
        Me.TabPage2.Controls.Add(Me.SaveBakBox)
        Me.TabPage2.Controls.Add(Me.MenuAniBox)
        Me.TabPage2.Controls.Add(Me.HideMenuBox)
        Me.TabPage2.Controls.Add(Me.HotKeyBox)
        Me.TabPage2.Controls.Add(Me.BackClrButton)
        Me.TabPage2.Controls.Add(Me.BackClrPanel)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.LocPanel)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(450, 292)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "工具条"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ThemeW)
        Me.TabPage3.Controls.Add(Me.ThemeB)
        Me.TabPage3.Controls.Add(Me.ThemeG)
        Me.TabPage3.Controls.Add(Me.ThemeR)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.ThemeDesc)
        Me.TabPage3.Controls.Add(Me.ThemePic)
        Me.TabPage3.Controls.Add(Me.ThemeList)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.ASPanel)
        Me.TabPage3.Controls.Add(Me.ASBox)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TabPage3.Location = New System.Drawing.Point(4, 26)
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(450, 292)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "AutoSweeper与主题"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.LogBox)
        Me.TabPage4.Controls.Add(Me.BuildLabel)
        Me.TabPage4.Controls.Add(Me.VerLabel)
        Me.TabPage4.Controls.Add(Me.NameLabel)
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.TabPage4.Location = New System.Drawing.Point(4, 26)
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(450, 292)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "关于"
        '
        'ShowThumBox
        '
        Me.ShowThumBox.AutoSize = True
        Me.ShowThumBox.Location = New System.Drawing.Point(12, 12)
        Me.ShowThumBox.Name = "ShowThumBox"
        Me.ShowThumBox.Size = New System.Drawing.Size(190, 21)
        Me.ShowThumBox.TabIndex = 0
        Me.ShowThumBox.Text = "悬停时显示缩略图"
        '
        'ShowIconBox
        '
        Me.ShowIconBox.AutoSize = True
        Me.ShowIconBox.Location = New System.Drawing.Point(12, 38)
        Me.ShowIconBox.Name = "ShowIconBox"
        Me.ShowIconBox.Size = New System.Drawing.Size(190, 21)
        Me.ShowIconBox.TabIndex = 1
        Me.ShowIconBox.Text = "显示文件图标"
        '
        'ShowVerBox
        '
        Me.ShowVerBox.AutoSize = True
        Me.ShowVerBox.Location = New System.Drawing.Point(12, 64)
        Me.ShowVerBox.Name = "ShowVerBox"
        Me.ShowVerBox.Size = New System.Drawing.Size(190, 21)
        Me.ShowVerBox.TabIndex = 2
        Me.ShowVerBox.Text = "显示版本图标"
        '
        'ShowCloseBox
        '
        Me.ShowCloseBox.AutoSize = True
        Me.ShowCloseBox.Location = New System.Drawing.Point(12, 90)
        Me.ShowCloseBox.Name = "ShowCloseBox"
        Me.ShowCloseBox.Size = New System.Drawing.Size(190, 21)
        Me.ShowCloseBox.TabIndex = 3
        Me.ShowCloseBox.Text = "显示关闭按钮"
        '
        'WhiteBox
        '
        Me.WhiteBox.AutoSize = True
        Me.WhiteBox.Location = New System.Drawing.Point(12, 116)
        Me.WhiteBox.Name = "WhiteBox"
        Me.WhiteBox.Size = New System.Drawing.Size(190, 21)
        Me.WhiteBox.TabIndex = 4
        Me.WhiteBox.Text = "白色文字"
        '
        'HideExtBox
        '
        Me.HideExtBox.AutoSize = True
        Me.HideExtBox.Location = New System.Drawing.Point(12, 142)
        Me.HideExtBox.Name = "HideExtBox"
        Me.HideExtBox.Size = New System.Drawing.Size(190, 21)
        Me.HideExtBox.TabIndex = 5
        Me.HideExtBox.Text = "隐藏扩展名"
        '
        'OneHideBox
        '
        Me.OneHideBox.AutoSize = True
        Me.OneHideBox.Location = New System.Drawing.Point(12, 168)
        Me.OneHideBox.Name = "OneHideBox"
        Me.OneHideBox.Size = New System.Drawing.Size(190, 21)
        Me.OneHideBox.TabIndex = 6
        Me.OneHideBox.Text = "只有一个标签时隐藏"
        '
        'MidCloseBox
        '
        Me.MidCloseBox.AutoSize = True
        Me.MidCloseBox.Location = New System.Drawing.Point(12, 194)
        Me.MidCloseBox.Name = "MidCloseBox"
        Me.MidCloseBox.Size = New System.Drawing.Size(190, 21)
        Me.MidCloseBox.TabIndex = 7
        Me.MidCloseBox.Text = "中键单击关闭标签"
        '
        'DataChangeBox
        '
        Me.DataChangeBox.AutoSize = True
        Me.DataChangeBox.Location = New System.Drawing.Point(12, 220)
        Me.DataChangeBox.Name = "DataChangeBox"
        Me.DataChangeBox.Size = New System.Drawing.Size(190, 21)
        Me.DataChangeBox.TabIndex = 8
        Me.DataChangeBox.Text = "标出同一文件夹的图形"
        '
        'ShortLabBox
        '
        Me.ShortLabBox.AutoSize = True
        Me.ShortLabBox.Location = New System.Drawing.Point(230, 12)
        Me.ShortLabBox.Name = "ShortLabBox"
        Me.ShortLabBox.Size = New System.Drawing.Size(190, 21)
        Me.ShortLabBox.TabIndex = 9
        Me.ShortLabBox.Text = "缩短过长的标签"
        '
        'ShortLenBox
        '
        Me.ShortLenBox.AutoSize = True
        Me.ShortLenBox.Location = New System.Drawing.Point(246, 38)
        Me.ShortLenBox.Name = "ShortLenBox"
        Me.ShortLenBox.Size = New System.Drawing.Size(120, 21)
        Me.ShortLenBox.TabIndex = 10
        Me.ShortLenBox.Text = "最大长度(像素)"
        '
        'MaxLenNum
        '
        Me.MaxLenNum.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.MaxLenNum.Location = New System.Drawing.Point(370, 36)
        Me.MaxLenNum.Name = "MaxLenNum"
        Me.MaxLenNum.Size = New System.Drawing.Size(60, 23)
        Me.MaxLenNum.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(230, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "路径提示"
        '
        'PathFullRadio
        '
        Me.PathFullRadio.AutoSize = True
        Me.PathFullRadio.Location = New System.Drawing.Point(246, 96)
        Me.PathFullRadio.Name = "PathFullRadio"
        Me.PathFullRadio.Size = New System.Drawing.Size(180, 21)
        Me.PathFullRadio.TabIndex = 13
        Me.PathFullRadio.Text = "完整路径"
        '
        'PathNameRadio
        '
        Me.PathNameRadio.AutoSize = True
        Me.PathNameRadio.Location = New System.Drawing.Point(246, 122)
        Me.PathNameRadio.Name = "PathNameRadio"
        Me.PathNameRadio.Size = New System.Drawing.Size(180, 21)
        Me.PathNameRadio.TabIndex = 14
        Me.PathNameRadio.Text = "总是只显示文件名"
        '
        'PathAutoRadio
        '
        Me.PathAutoRadio.AutoSize = True
        Me.PathAutoRadio.Location = New System.Drawing.Point(246, 148)
        Me.PathAutoRadio.Name = "PathAutoRadio"
        Me.PathAutoRadio.Size = New System.Drawing.Size(180, 21)
        Me.PathAutoRadio.TabIndex = 15
        Me.PathAutoRadio.Text = "标签被截短时显示文件名"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "工具条位置"
        '
        'LocPanel
        '
        Me.LocPanel.Controls.Add(Me.Label3)
        Me.LocPanel.Controls.Add(Me.BottomRadio)
        Me.LocPanel.Controls.Add(Me.TopRadio)
        Me.LocPanel.Location = New System.Drawing.Point(20, 32)
        Me.LocPanel.Name = "LocPanel"
        Me.LocPanel.Size = New System.Drawing.Size(420, 26)
        Me.LocPanel.TabIndex = 1
        '
        'TopRadio
        '
        Me.TopRadio.AutoSize = True
        Me.TopRadio.Location = New System.Drawing.Point(0, 2)
        Me.TopRadio.Name = "TopRadio"
        Me.TopRadio.Size = New System.Drawing.Size(100, 21)
        Me.TopRadio.TabIndex = 0
        Me.TopRadio.Text = "绘图区顶部"
        '
        'BottomRadio
        '
        Me.BottomRadio.AutoSize = True
        Me.BottomRadio.Location = New System.Drawing.Point(110, 2)
        Me.BottomRadio.Name = "BottomRadio"
        Me.BottomRadio.Size = New System.Drawing.Size(100, 21)
        Me.BottomRadio.TabIndex = 1
        Me.BottomRadio.Text = "绘图区底部"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(220, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "重启CAD后生效"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 17)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "背景颜色"
        '
        'BackClrPanel
        '
        Me.BackClrPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BackClrPanel.Location = New System.Drawing.Point(90, 68)
        Me.BackClrPanel.Name = "BackClrPanel"
        Me.BackClrPanel.Size = New System.Drawing.Size(40, 20)
        Me.BackClrPanel.TabIndex = 3
        '
        'BackClrButton
        '
        Me.BackClrButton.Location = New System.Drawing.Point(140, 66)
        Me.BackClrButton.Name = "BackClrButton"
        Me.BackClrButton.Size = New System.Drawing.Size(75, 23)
        Me.BackClrButton.TabIndex = 4
        Me.BackClrButton.Text = "选择..."
        Me.BackClrButton.UseVisualStyleBackColor = True
        '
        'HotKeyBox
        '
        Me.HotKeyBox.AutoSize = True
        Me.HotKeyBox.Location = New System.Drawing.Point(12, 104)
        Me.HotKeyBox.Name = "HotKeyBox"
        Me.HotKeyBox.Size = New System.Drawing.Size(190, 21)
        Me.HotKeyBox.TabIndex = 5
        Me.HotKeyBox.Text = "启用快捷键"
        '
        'HideMenuBox
        '
        Me.HideMenuBox.AutoSize = True
        Me.HideMenuBox.Location = New System.Drawing.Point(12, 130)
        Me.HideMenuBox.Name = "HideMenuBox"
        Me.HideMenuBox.Size = New System.Drawing.Size(190, 21)
        Me.HideMenuBox.TabIndex = 6
        Me.HideMenuBox.Text = "隐藏菜单"
        '
        'MenuAniBox
        '
        Me.MenuAniBox.AutoSize = True
        Me.MenuAniBox.Location = New System.Drawing.Point(12, 156)
        Me.MenuAniBox.Name = "MenuAniBox"
        Me.MenuAniBox.Size = New System.Drawing.Size(190, 21)
        Me.MenuAniBox.TabIndex = 7
        Me.MenuAniBox.Text = "菜单动画"
        '
        'SaveBakBox
        '
        Me.SaveBakBox.AutoSize = True
        Me.SaveBakBox.Location = New System.Drawing.Point(12, 182)
        Me.SaveBakBox.Name = "SaveBakBox"
        Me.SaveBakBox.Size = New System.Drawing.Size(190, 21)
        Me.SaveBakBox.TabIndex = 8
        Me.SaveBakBox.Text = "保存时备份图形"
        '
        'SaveRemarkBox
        '
        Me.SaveRemarkBox.AutoSize = True
        Me.SaveRemarkBox.Location = New System.Drawing.Point(12, 208)
        Me.SaveRemarkBox.Name = "SaveRemarkBox"
        Me.SaveRemarkBox.Size = New System.Drawing.Size(190, 21)
        Me.SaveRemarkBox.TabIndex = 9
        Me.SaveRemarkBox.Text = "保留标签备注"
        '
        'UninstallGroup
        '
        Me.UninstallGroup.Controls.Add(Me.UninstallButton)
        Me.UninstallGroup.Controls.Add(Me.HoldInisBox)
        Me.UninstallGroup.Location = New System.Drawing.Point(230, 100)
        Me.UninstallGroup.Name = "UninstallGroup"
        Me.UninstallGroup.Size = New System.Drawing.Size(210, 110)
        Me.UninstallGroup.TabIndex = 10
        Me.UninstallGroup.Text = "卸载"
        '
        'HoldInisBox
        '
        Me.HoldInisBox.AutoSize = True
        Me.HoldInisBox.Location = New System.Drawing.Point(12, 28)
        Me.HoldInisBox.Name = "HoldInisBox"
        Me.HoldInisBox.Size = New System.Drawing.Size(150, 21)
        Me.HoldInisBox.TabIndex = 0
        Me.HoldInisBox.Text = "保留设置"
        '
        'UninstallButton
        '
        Me.UninstallButton.Location = New System.Drawing.Point(12, 60)
        Me.UninstallButton.Name = "UninstallButton"
        Me.UninstallButton.Size = New System.Drawing.Size(100, 23)
        Me.UninstallButton.TabIndex = 1
        Me.UninstallButton.Text = "卸载DuoTab"
        Me.UninstallButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(300, 17)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "AutoSweeper：打开图形时处理同一文件夹中的文件(以;分隔，@me为图形名)"
        '
        'ASBox
        '
        Me.ASBox.Location = New System.Drawing.Point(12, 32)
        Me.ASBox.Name = "ASBox"
        Me.ASBox.Size = New System.Drawing.Size(428, 23)
        Me.ASBox.TabIndex = 1
        '
        'ASPanel
        '
        Me.ASPanel.Controls.Add(Me.ASRenameRadio)
        Me.ASPanel.Controls.Add(Me.ASBinRadio)
        Me.ASPanel.Controls.Add(Me.ASClearRadio)
        Me.ASPanel.Location = New System.Drawing.Point(12, 60)
        Me.ASPanel.Name = "ASPanel"
        Me.ASPanel.Size = New System.Drawing.Size(428, 26)
        Me.ASPanel.TabIndex = 2
        '
        'ASClearRadio
        '
        Me.ASClearRadio.AutoSize = True
        Me.ASClearRadio.Location = New System.Drawing.Point(0, 2)
        Me.ASClearRadio.Name = "ASClearRadio"
        Me.ASClearRadio.Size = New System.Drawing.Size(70, 21)
        Me.ASClearRadio.TabIndex = 0
        Me.ASClearRadio.Text = "删除"
        '
        'ASBinRadio
        '
        Me.ASBinRadio.AutoSize = True
        Me.ASBinRadio.Location = New System.Drawing.Point(80, 2)
        Me.ASBinRadio.Name = "ASBinRadio"
        Me.ASBinRadio.Size = New System.Drawing.Size(100, 21)
        Me.ASBinRadio.TabIndex = 1
        Me.ASBinRadio.Text = "放入回收站"
        '
        'ASRenameRadio
        '
        Me.ASRenameRadio.AutoSize = True
        Me.ASRenameRadio.Location = New System.Drawing.Point(190, 2)
        Me.ASRenameRadio.Name = "ASRenameRadio"
        Me.ASRenameRadio.Size = New System.Drawing.Size(80, 21)
        Me.ASRenameRadio.TabIndex = 2
        Me.ASRenameRadio.Text = "重命名"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 94)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 17)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "主题"
        '
        'ThemeList
        '
        Me.ThemeList.Location = New System.Drawing.Point(12, 114)
        Me.ThemeList.Name = "ThemeList"
        Me.ThemeList.Size = New System.Drawing.Size(150, 144)
        Me.ThemeList.TabIndex = 4
        '
        'ThemePic
        '
        Me.ThemePic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ThemePic.Location = New System.Drawing.Point(172, 114)
        Me.ThemePic.Name = "ThemePic"
        Me.ThemePic.Size = New System.Drawing.Size(130, 100)
        Me.ThemePic.TabIndex = 5
        '
        'ThemeDesc
        '
        Me.ThemeDesc.Location = New System.Drawing.Point(172, 218)
        Me.ThemeDesc.Name = "ThemeDesc"
        Me.ThemeDesc.Size = New System.Drawing.Size(268, 40)
        Me.ThemeDesc.TabIndex = 6
        Me.ThemeDesc.Text = ""
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 266)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(92, 17)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "主题颜色(R,G,B,W)"
        '
        'ThemeR
        '
        Me.ThemeR.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.ThemeR.Minimum = New Decimal(New Integer() {255, 0, 0, -2147483648})
        Me.ThemeR.Location = New System.Drawing.Point(130, 264)
        Me.ThemeR.Name = "ThemeR"
        Me.ThemeR.Size = New System.Drawing.Size(55, 23)
        Me.ThemeR.TabIndex = 8
        '
        'ThemeG
        '
        Me.ThemeG.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.ThemeG.Minimum = New Decimal(New Integer() {255, 0, 0, -2147483648})
        Me.ThemeG.Location = New System.Drawing.Point(192, 264)
        Me.ThemeG.Name = "ThemeG"
        Me.ThemeG.Size = New System.Drawing.Size(55, 23)
        Me.ThemeG.TabIndex = 9
        '
        'ThemeB
        '
        Me.ThemeB.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.ThemeB.Minimum = New Decimal(New Integer() {255, 0, 0, -2147483648})
        Me.ThemeB.Location = New System.Drawing.Point(254, 264)
        Me.ThemeB.Name = "ThemeB"
        Me.ThemeB.Size = New System.Drawing.Size(55, 23)
        Me.ThemeB.TabIndex = 10
        '
        'ThemeW
        '
        Me.ThemeW.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.ThemeW.Minimum = New Decimal(New Integer() {255, 0, 0, -2147483648})
        Me.ThemeW.Location = New System.Drawing.Point(316, 264)
        Me.ThemeW.Name = "ThemeW"
        Me.ThemeW.Size = New System.Drawing.Size(55, 23)
        Me.ThemeW.TabIndex = 11
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.NameLabel.Location = New System.Drawing.Point(12, 12)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(100, 17)
        Me.NameLabel.TabIndex = 0
        Me.NameLabel.Text = ""
        '
        'VerLabel
        '
        Me.VerLabel.AutoSize = True
        Me.VerLabel.Location = New System.Drawing.Point(12, 36)
        Me.VerLabel.Name = "VerLabel"
        Me.VerLabel.Size = New System.Drawing.Size(100, 17)
        Me.VerLabel.TabIndex = 1
        Me.VerLabel.Text = ""
        '
        'BuildLabel
        '
        Me.BuildLabel.AutoSize = True
        Me.BuildLabel.Location = New System.Drawing.Point(12, 60)
        Me.BuildLabel.Name = "BuildLabel"
        Me.BuildLabel.Size = New System.Drawing.Size(100, 17)
        Me.BuildLabel.TabIndex = 2
        Me.BuildLabel.Text = ""
        '
        'LogBox
        '
        Me.LogBox.Multiline = True
        Me.LogBox.ReadOnly = True
        Me.LogBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LogBox.Location = New System.Drawing.Point(12, 86)
        Me.LogBox.Name = "LogBox"
        Me.LogBox.Size = New System.Drawing.Size(428, 196)
        Me.LogBox.TabIndex = 3
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(306, 338)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 1
        Me.OKButton.Text = "确定"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CancelButton1
        '
        Me.CancelButton1.Location = New System.Drawing.Point(391, 338)
        Me.CancelButton1.Name = "CancelButton1"
        Me.CancelButton1.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton1.TabIndex = 2
        Me.CancelButton1.Text = "取消"
        Me.CancelButton1.UseVisualStyleBackColor = True
        '
        'AboutTab
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CancelButton = Me.CancelButton1
        Me.ClientSize = New System.Drawing.Size(474, 370)
        Me.Controls.Add(Me.CancelButton1)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.AboutTabControl)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutTab"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DuoTab设置"
        CType(Me.MaxLenNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThemePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThemeR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThemeG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThemeB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThemeW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ASPanel.ResumeLayout(False)
        Me.ASPanel.PerformLayout()
        Me.UninstallGroup.ResumeLayout(False)
        Me.UninstallGroup.PerformLayout()
        Me.LocPanel.ResumeLayout(False)
        Me.LocPanel.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.AboutTabControl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AboutTabControl As AutoCAD_DuoTab.CeTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ShowThumBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents ShowIconBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents ShowVerBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents ShowCloseBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents WhiteBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents HideExtBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents OneHideBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents MidCloseBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents DataChangeBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents ShortLabBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents ShortLenBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents MaxLenNum As AutoCAD_DuoTab.CeNumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PathFullRadio As AutoCAD_DuoTab.CeRadioButton
    Friend WithEvents PathNameRadio As AutoCAD_DuoTab.CeRadioButton
    Friend WithEvents PathAutoRadio As AutoCAD_DuoTab.CeRadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LocPanel As System.Windows.Forms.Panel
    Friend WithEvents TopRadio As AutoCAD_DuoTab.CeRadioButton
    Friend WithEvents BottomRadio As AutoCAD_DuoTab.CeRadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BackClrPanel As System.Windows.Forms.Panel
    Friend WithEvents BackClrButton As AutoCAD_DuoTab.CeButton
    Friend WithEvents HotKeyBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents HideMenuBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents MenuAniBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents SaveBakBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents SaveRemarkBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents UninstallGroup As AutoCAD_DuoTab.CeGroupBox
    Friend WithEvents HoldInisBox As AutoCAD_DuoTab.CeCheckBox
    Friend WithEvents UninstallButton As AutoCAD_DuoTab.CeButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ASBox As AutoCAD_DuoTab.ASTextbox
    Friend WithEvents ASPanel As System.Windows.Forms.Panel
    Friend WithEvents ASClearRadio As AutoCAD_DuoTab.CeRadioButton
    Friend WithEvents ASBinRadio As AutoCAD_DuoTab.CeRadioButton
    Friend WithEvents ASRenameRadio As AutoCAD_DuoTab.CeRadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ThemeList As AutoCAD_DuoTab.CeListBox
    Friend WithEvents ThemePic As System.Windows.Forms.PictureBox
    Friend WithEvents ThemeDesc As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ThemeR As AutoCAD_DuoTab.CeNumericUpDown
    Friend WithEvents ThemeG As AutoCAD_DuoTab.CeNumericUpDown
    Friend WithEvents ThemeB As AutoCAD_DuoTab.CeNumericUpDown
    Friend WithEvents ThemeW As AutoCAD_DuoTab.CeNumericUpDown
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents VerLabel As System.Windows.Forms.Label
    Friend WithEvents BuildLabel As System.Windows.Forms.Label
    Friend WithEvents LogBox As AutoCAD_DuoTab.CeTextbox
    Friend WithEvents OKButton As AutoCAD_DuoTab.CeButton
    Friend WithEvents CancelButton1 As AutoCAD_DuoTab.CeButton
End Class
