Imports Microsoft.Win32
Imports Autodesk.AutoCAD.DatabaseServices
''' <summary>
''' The bar's settings ("设置"), page 3 the About page ("关于DuoTab"). Each setting is saved under
''' the plug-in's key with the value name the start reads, and applied to the open bar; the bar's
''' location is read only at start.
''' </summary>
Class AboutTab
    ''' <summary>
    ''' Name of the built-in look. It is listed first in ThemeList, it is the default when THEMEICO
    ''' is missing, and it is stored when nothing is selected.
    ''' </summary>
    Private Const BuiltInTheme As String = "预设"

    Private Function AppKey() As RegistryKey
        ' Opens the plug-in's key under the current user's product root for writing. Load and OK
        ' each close the key they get.
        Return My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll", True)
    End Function

    ''' <summary>
    ''' The check boxes are filled from the bar TP and the shared variables. The registry is read
    ''' only for values not held in memory: location, AutoSweeper text and theme name.
    ''' </summary>
    Private Sub AboutTab_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.acad_exe
        ShowThumBox.Checked = TP.IsShowThum
        ShowIconBox.Checked = TP.IsShowFileIcon
        ShowVerBox.Checked = TP.ShowVer
        ShowCloseBox.Checked = TP.ShowCloseButton
        WhiteBox.Checked = TP.IsWhite
        HideExtBox.Checked = TP.HideExtension
        OneHideBox.Checked = TP.OneHide
        MidCloseBox.Checked = TP.MidClose
        DataChangeBox.Checked = TP.ShowDataChange
        ShortLabBox.Checked = TP.ShortLab
        ShortLenBox.Checked = TP.ShortLabLength
        MaxLenNum.Value = TP.MaxLabLength
        ' PathTips holds one value, so the comparison is True only for the radio matching it.
        PathFullRadio.Checked = TP.PathTips = DocumentsTabPanel.PathTipsEnum.FullPath
        PathNameRadio.Checked = TP.PathTips = DocumentsTabPanel.PathTipsEnum.OnlyName_Always
        PathAutoRadio.Checked = TP.PathTips = DocumentsTabPanel.PathTipsEnum.OnlyName_Auto
        HotKeyBox.Checked = UseHotKey
        HideMenuBox.Checked = TP.HideMenu
        MenuAniBox.Checked = TP.ShowMenuAni
        SaveBakBox.Checked = TP.SaveBak
        SaveRemarkBox.Checked = TP.SaveRemarkName
        BackClrPanel.BackColor = BBclr
        HoldInisBox.Checked = HoldInis
        ThemeR.Value = C_R : ThemeG.Value = C_G : ThemeB.Value = C_B : ThemeW.Value = C_W
        Dim Regs As RegistryKey = AppKey()
        ' The location saved here is the one the next start reads, which may differ from the bar's.
        TopRadio.Checked = Regs.GetValue("BASESTLoc", 0) = 0
        ' A missing BASESTLoc reads as 0 and checks Top. Any other value checks Bottom.
        BottomRadio.Checked = Not TopRadio.Checked
        ASBox.Text = Regs.GetValue("AutoSweeper", "")
        ' SendToBin and Rename pick their radios; any other style checks Clear. OK stores these as
        ' 1, 2 and 0.
        Select Case AutoSweeperClass.GetASStyle()
            Case AutoSweeperClass.ASHandleStyle.SendToBin : ASBinRadio.Checked = True
            Case AutoSweeperClass.ASHandleStyle.Rename : ASRenameRadio.Checked = True
            Case Else : ASClearRadio.Checked = True
        End Select
        ' CurTheme is read before Regs is closed, because the selection is made only after the
        ' list is built.
        Dim CurTheme As String = Regs.GetValue("THEMEICO", BuiltInTheme)
        Regs.Close()
        ' The built-in look comes first, then one item per .dtheme file in the themes folder
        ' beside the assembly, named without its extension. Without that folder only the built-in
        ' look is listed.
        ThemeList.Items.Add(BuiltInTheme)
        Dim ThemePath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Themes"
        If IO.Directory.Exists(ThemePath) Then
            For Each F As String In IO.Directory.GetFiles(ThemePath, "*.dtheme")
                ThemeList.Items.Add(IO.Path.GetFileNameWithoutExtension(F))
            Next
        End If
        ' Setting the selection raises ThemeList_SelectedIndexChanged, which shows the picture and
        ' description.
        ThemeList.SelectedItem = CurTheme
        Dim Info As ApplicationServices.AssemblyInfo = My.Application.Info
        NameLabel.Text = Info.Title
        VerLabel.Text = "版本 " & Info.Version.ToString
        BuildLabel.Text = "编译时间 " & My.Resources.BuildTime
        ' Mixed line endings are evened out. "a\r\nb\nc" becomes "a\nb\nc", then "a\r\nb\r\nc".
        ' Without the first Replace, a CRLF would become CR CR LF.
        LogBox.Text = My.Resources.DouTabChangelog.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
    End Sub

    Private Sub ThemeList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThemeList.SelectedIndexChanged
        ' The built-in look has no package, so it shows neither picture nor description.
        Dim Thum As Object() = ThemeClass.GetThum(ThemeList.SelectedItem)
        ThemePic.Image = Thum(0)
        ThemeDesc.Text = If(Thum(1) Is Nothing, "", New String(CType(Thum(1), Char())))
    End Sub

    Private Sub BackClrButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackClrButton.Click
        Dim CD As New ColorDialog
        ' The dialog starts at the panel's colour. Cancel leaves the panel as it was, and the
        ' colour is saved and applied only by OK.
        CD.Color = BackClrPanel.BackColor
        If CD.ShowDialog() = Windows.Forms.DialogResult.OK Then BackClrPanel.BackColor = CD.Color
    End Sub

    ''' <summary>
    ''' Uninstalling only marks it; DuoTab.AppQuit removes the settings (or, keeping them, the
    ''' loader) when AutoCAD quits.
    ''' </summary>
    Private Sub UninstallButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UninstallButton.Click
        If MsgBox("DuoTab将在AutoCAD退出时卸载，确定卸载？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "卸载DuoTab") = MsgBoxResult.Yes Then
            Uninstalled = True
            ' HoldInisBox is read only here, at uninstall time. OK does not save it.
            HoldInis = HoldInisBox.Checked
            MsgBox("退出AutoCAD后完成卸载。", MsgBoxStyle.Information, "卸载DuoTab")
        End If
    End Sub

    Private Sub CancelButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton1.Click
        ' Closing without OK writes nothing, so picks made on the form are dropped.
        Me.Close()
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' The order is: save to the registry, apply to the bar and shared variables, set the
        ' theme, then repaint. Each flag is stored as 1 or 0.
        Dim Regs As RegistryKey = AppKey()
        Regs.SetValue("SHOWTHUM", IIf(ShowThumBox.Checked, 1, 0))
        Regs.SetValue("SHOWICON", IIf(ShowIconBox.Checked, 1, 0))
        Regs.SetValue("SHOWVER", IIf(ShowVerBox.Checked, 1, 0))
        Regs.SetValue("ShowCloseButton", IIf(ShowCloseBox.Checked, 1, 0))
        Regs.SetValue("WHITE", IIf(WhiteBox.Checked, 1, 0))
        Regs.SetValue("HideExtension", IIf(HideExtBox.Checked, 1, 0))
        Regs.SetValue("ONEHIDE", IIf(OneHideBox.Checked, 1, 0))
        Regs.SetValue("MidClose", IIf(MidCloseBox.Checked, 1, 0))
        Regs.SetValue("ShowDataChange", IIf(DataChangeBox.Checked, 1, 0))
        Regs.SetValue("ShortLab", IIf(ShortLabBox.Checked, 1, 0))
        Regs.SetValue("ShortLabLength", IIf(ShortLenBox.Checked, 1, 0))
        Regs.SetValue("MaxLabLength", CInt(MaxLenNum.Value))
        ' FullPath is the fallback. The two checks below override it, so it stays only when
        ' neither other radio is checked.
        Dim Tips As DocumentsTabPanel.PathTipsEnum = DocumentsTabPanel.PathTipsEnum.FullPath
        If PathNameRadio.Checked Then Tips = DocumentsTabPanel.PathTipsEnum.OnlyName_Always
        If PathAutoRadio.Checked Then Tips = DocumentsTabPanel.PathTipsEnum.OnlyName_Auto
        Regs.SetValue("PathTips", CInt(Tips))
        Regs.SetValue("USEHOTKEY", IIf(HotKeyBox.Checked, 1, 0))
        Regs.SetValue("HideMenu", IIf(HideMenuBox.Checked, 1, 0))
        Regs.SetValue("ShowMenuAni", IIf(MenuAniBox.Checked, 1, 0))
        Regs.SetValue("SaveBak", IIf(SaveBakBox.Checked, 1, 0))
        Regs.SetValue("SaveRemarkName", IIf(SaveRemarkBox.Checked, 1, 0))
        ' Top gives 0 and Bottom gives 1, matching what Load reads.
        Regs.SetValue("BASESTLoc", IIf(TopRadio.Checked, 0, 1))
        Dim Clr As Color = BackClrPanel.BackColor
        ' Stored as "R,G,B", e.g. "30,30,30"; alpha is not kept.
        Regs.SetValue("BACKCLR", Clr.R & "," & Clr.G & "," & Clr.B)
        Regs.SetValue("AutoSweeper", ASBox.Text)
        ' The nested IIf gives 1 for bin, 2 for rename and 0 otherwise.
        Regs.SetValue("AutoSweeperHandle", IIf(ASBinRadio.Checked, 1, IIf(ASRenameRadio.Checked, 2, 0)))
        Dim Theme As String = IIf(ThemeList.SelectedItem Is Nothing, BuiltInTheme, ThemeList.SelectedItem)
        Regs.SetValue("THEMEICO", Theme)
        ' The four slider values are joined in R, G, B, W order, e.g. "10,20,30,40".
        Regs.SetValue("THEME", ThemeR.Value & "," & ThemeG.Value & "," & ThemeB.Value & "," & ThemeW.Value)
        Regs.Close()

        ' The open bar takes the settings now; the location waits for the next start.
        With TP
            .IsShowThum = ShowThumBox.Checked
            .IsShowFileIcon = ShowIconBox.Checked
            .ShowVer = ShowVerBox.Checked
            .ShowCloseButton = ShowCloseBox.Checked
            .IsWhite = WhiteBox.Checked
            .HideExtension = HideExtBox.Checked
            .OneHide = OneHideBox.Checked
            .MidClose = MidCloseBox.Checked
            .ShowDataChange = DataChangeBox.Checked
            .ShortLab = ShortLabBox.Checked
            .ShortLabLength = ShortLenBox.Checked
            .MaxLabLength = MaxLenNum.Value
            .PathTips = Tips
            .HideMenu = HideMenuBox.Checked
            ' Hiding the menu hides both the menu bar and the extra command bar.
            .MenuBa.Visible = Not .HideMenu
            .ExtraCMD.Visible = Not .HideMenu
            .ShowMenuAni = MenuAniBox.Checked
            .SaveBak = SaveBakBox.Checked
            .SaveRemarkName = SaveRemarkBox.Checked
            ' Existing tabs are updated in place: white or black text, and image with text or text
            ' only, from the new flags.
            For Each c As ToolstripButtonWithCloseButton In .DocsPanels.Items
                c.ForeColor = IIf(.IsWhite, Color.White, Color.Black)
                c.DisplayStyle = IIf(.IsShowFileIcon, ToolStripItemDisplayStyle.ImageAndText, ToolStripItemDisplayStyle.Text)
            Next
            ' One colour goes to BBclr and to every bar part, so all of them match.
            BBclr = Clr
            .TableLayoutPanel1.BackColor = Clr
            .DocsPanels.BackColor = Clr
            .MenuBa.BackColor = Clr
            .ExtraCMD.BackColor = Clr
            PureN.BackColor = Clr
        End With
        ' The hook is set only when turning on and removed only when turning off. Both tests read
        ' the old UseHotKey, so it must be updated afterwards.
        If HotKeyBox.Checked AndAlso Not UseHotKey Then SetHook()
        If Not HotKeyBox.Checked AndAlso UseHotKey Then UnHook()
        UseHotKey = HotKeyBox.Checked
        ' These run after Regs is closed with the new AutoSweeper values written.
        ASFiles = AutoSweeperClass.GetASFile
        ASHStyle = AutoSweeperClass.GetASStyle
        C_R = ThemeR.Value : C_G = ThemeG.Value : C_B = ThemeB.Value : C_W = ThemeW.Value
        ' If the chosen theme cannot be set, the look falls back to ResetTheme.
        If ThemeClass.SetTheme(Theme) = False Then ThemeClass.ResetTheme()
        ' The items are rebuilt and the bars repainted so the new settings show before the form
        ' closes.
        TP.ChangeItem()
        TP.DocsPanels.Refresh()
        TP.MenuBa.Refresh()
        Me.Close()
    End Sub
End Class
