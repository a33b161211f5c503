' Builds the drawing tab bar that sits in the AutoCAD window and keeps one tab per open document
' in sync with that document. The constructor reads the saved options from the per-user registry
' key for the add-in. The Load handler then runs the startup steps, shows the first-run setup only
' when no options were found, and starts the work group messaging only when it is switched on.
' IniDocs and AddDocs create the tabs and attach database and command events, and those handlers
' mark edits with "*" and refresh tabs after saves. ActiveTbn holds the current tab, and the
' handlers act on it.
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Partial Public Class DocumentsTabPanel
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents DownloadNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepDown As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MouseMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DwtFiles As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Batch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LocalMsg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MagicHook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Choose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetRemark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChooseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChooseChain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddAsGroupFile As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DragTips As System.Windows.Forms.ToolTip
    Friend WithEvents SynViewButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SynTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PareToStyle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PareToH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PareToV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetSynPoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SameSynPoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomSynPoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BuffTipsButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSysPro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MouseGesture As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents helpchm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pluginMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PluginStore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoPlotButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PluginButton As System.Windows.Forms.ToolStripDropDownButton
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Backing field for ActiveTbn. AddDocs uses it without a Nothing check, so IniDocs must have
    ''' set it first.
    ''' </summary>
    Private ActiveTbn1 As ToolstripButtonWithCloseButton
    ''' <summary>
    ''' Set from registry values in the constructor. Each flag is True only when its stored value
    ''' equals 1.
    ''' </summary>
    Friend OneHide, HideMenu, IsShowFileIcon, ShowVer, ShowCloseButton, ShortLab, ShortLabLength, HideExtension, MidClose As Boolean
    Friend Averagewidth, MaxLabLength As Integer
    Private MouseDownLocation, MouseDownPosition As Point
    Private MouseDownTbn As ToolstripButtonWithCloseButton
    Private DropFile As DataObject
    ''' <summary>
    ''' NeedInit is True on a first run, when the SHOWTHUM value is absent. It disables the bar in
    ''' the constructor and opens IniApp at the end of Load.
    ''' </summary>
    Private PreCheck, IsDropping, NeedInit As Boolean

    ''' <summary>
    ''' Reads back the settings Ining writes, with the values Ining writes on a first run, and the
    ''' other flags the tabs read. With no settings yet the bar stays disabled until IniApp has
    ''' called Ining.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ClosedFile = New List(Of String)
        SynDocs = New SynDocs
        CADsList = New List(Of CADs)
        ' Keeps Rmenu's size as it was built by the designer, before any later resizing.
        IniRmenuSize = {Rmenu.Width, Rmenu.Height}
        Crashdeal.DropDown = CrashFiles
        ' Strips on the bar get renderers built with False, and the pop-up menus below get
        ' renderers built with True. Each strip gets its own renderer instance.
        For Each S As ToolStrip In New ToolStrip() {DocsPanels, MenuBa, ExtraCMD}
            S.Renderer = New CeMenuStripRenderer(False)
        Next
        For Each S As ToolStrip In New ToolStrip() {MainMenuS, Rmenu, pluginMenu, CrashFiles, RemoteDisk, SysDwg, DwtFiles, ExtraEdit}
            S.Renderer = New CeMenuStripRenderer(True)
        Next
        ' CreateSubKey opens the key for writing, or creates it, so the reads below never meet a
        ' missing key on a first run.
        Dim Regs As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll")
        ' Both subkeys are created here so that later OpenSubKey calls find them. AddDocs opens
        ' CrashDeal and writes to it without a Nothing check.
        Regs.CreateSubKey("CrashDeal").Close()
        Regs.CreateSubKey("WorkGroupStick").Close()
        ' This must be read before the defaulted reads below, because GetValue with a default
        ' cannot tell an absent value from a stored 1.
        NeedInit = Regs.GetValue("SHOWTHUM") Is Nothing
        IsShowThum = Regs.GetValue("SHOWTHUM", 1) = 1
        IsShowFileIcon = Regs.GetValue("SHOWICON", 1) = 1
        ShowVer = Regs.GetValue("SHOWVER", 1) = 1
        UseHotKey = Regs.GetValue("USEHOTKEY", 1) = 1
        ' The stored theme is a comma list of four parts. With the default "0,0,0,50", C_R, C_G
        ' and C_B get 0 and C_W gets 50, through implicit string conversion.
        Dim Theme As String() = CStr(Regs.GetValue("THEME", "0,0,0,50")).Split(",")
        C_R = Theme(0) : C_G = Theme(1) : C_B = Theme(2) : C_W = Theme(3)
        IsWhite = Regs.GetValue("WHITE", 0) = 1
        ShortLab = Regs.GetValue("ShortLab", 0) = 1
        OneHide = Regs.GetValue("ONEHIDE", 0) = 1
        MidClose = Regs.GetValue("MidClose", 1) = 1
        HideExtension = Regs.GetValue("HideExtension", 0) = 1
        HideMenu = Regs.GetValue("HideMenu", 0) = 1
        MenuBa.Visible = Not HideMenu
        ExtraCMD.Visible = Not HideMenu
        ' The default "240,240,240" gives Color.FromArgb(240, 240, 240), a light grey. The same
        ' colour goes to the layout panel and to all three bar strips.
        Dim Back As String() = CStr(Regs.GetValue("BACKCLR", "240,240,240")).Split(",")
        BBclr = Color.FromArgb(Back(0), Back(1), Back(2))
        TableLayoutPanel1.BackColor = BBclr : DocsPanels.BackColor = BBclr : MenuBa.BackColor = BBclr : ExtraCMD.BackColor = BBclr
        ShowCloseButton = Regs.GetValue("ShowCloseButton", 1) = 1
        ShortLabLength = Regs.GetValue("ShortLabLength", 0) = 1
        ' MaxLabLength is stored as a number, 120 by default. ShortLabLength above is a flag, not
        ' a length.
        MaxLabLength = Regs.GetValue("MaxLabLength", 120)
        ShowMenuAni = Regs.GetValue("ShowMenuAni", 1) = 1
        SaveBak = Regs.GetValue("SaveBak", 0) = 1
        SaveRemarkName = Regs.GetValue("SaveRemarkName", 1) = 1
        ShowDataChange = Regs.GetValue("ShowDataChange", 1) = 1
        PathTips = Regs.GetValue("PathTips", PathTipsEnum.FullPath)
        Pareto1 = Regs.GetValue("PareTo", 0)
        ' The value name is read exactly as spelled here. CBool turns a missing value into False.
        shieldAlt = CBool(Regs.GetValue("ShiledMagicHooksAlt", False))
        GestureClass.UseGesture = Regs.GetValue("UseGesture", 0) = 1
        Regs.Close()
        ' On a first run the bar stays unusable until the settings exist.
        If NeedInit Then
            DocsPanels.Enabled = False
            MenuBa.Enabled = False
            ExtraCMD.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs once the bar is shown in the drawing area, when Com.TP is set.
    ''' </summary>
    Private Sub DocumentsTabPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Asks Com.GetFileIcon for each listed type once at load, before any tab is built.
        For Each FileType As String In New String() {".dwg", ".dwt", ".dws", ".dxf", ".lsp", ".fas", ".vlx", "nullfile"}
            Com.GetFileIcon(FileType)
        Next
        ExDuotabTheme()
        ' The key was created in the constructor, so OpenSubKey here returns it. The Chinese text
        ' is the default THEMEICO value, used when none is stored.
        IniThemeICO(My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll").GetValue("THEMEICO", "预设"), HasRecPen)
        LoadCrashfiles()
        LoadExtraButton()
        SetOpenInNewProcess()
        SetDrawCode()
        MagicHookSub.ReinitMHList()
        ' The hook is set only when USEHOTKEY is stored as 1, or is missing.
        If UseHotKey Then SetHook()
        BuffTipsClass.IniBuffTips()
        If UDP.EggOn() Then
            ' The work group settings LocalWorkSet saved take effect at this start.
            With My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll")
                ' The settings are read before StartUDPServer so that the server starts on the
                ' saved port and interface. The current UDP values serve as defaults when nothing
                ' is saved.
                UDP.UsePort = .GetValue("Port", UDP.UsePort)
                UDP.LastID = .GetValue("InterfaceID", "")
                UDP.WorkName = .GetValue("WorkName", UDP.WorkName)
                UDP.notShowMsgTip = CBool(.GetValue("notShowMsgTip", False))
                .Close()
            End With
            ' The work group menu entry and its separator are shown only when EggOn allows the
            ' work group.
            LocalMsg.Visible = True
            ToolStripSeparator6.Visible = True
            UDP.StartUDPServer()
        End If
        CheckUp()
        PluginClass.LoadPluginMenu()
        ' IniApp opens last, after every menu and hook is loaded.
        If NeedInit Then
            Dim Ini As New IniApp
            Ini.Show(Com.PureN)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the designer-owned components only on an explicit dispose. The Finally block makes
    ''' sure the base class is disposed even if that throws.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' The DwgVersion number of the drawing's file from its first 6 characters: 21 R14, 23 2000,
    ''' 25 2004, 27 2007, 29 2010, 31 2013; 0 for a drawing not saved yet or an unknown code.
    ''' </summary>
    Private Function GetDwgVersion(ByVal d As Document) As Int16
        ' A code's index maps to 21 + 2 × index. For example, "AC1018" has index 2, so 21 + 4 =
        ' 25.
        Dim Codes As String() = {"AC1014", "AC1015", "AC1018", "AC1021", "AC1024", "AC1027"}
        Try
            Dim bytes(5) As Byte
            ' FileShare.ReadWrite lets the file be read while another handle already has it open
            ' for writing. An unsaved drawing's name is not an existing file, so the open throws
            ' and the function returns 0.
            Using dwgStream As New IO.FileStream(d.Name, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                ' bytes(5) holds six bytes. A shorter file leaves zero bytes in the rest, which
                ' matches no code and so returns 0.
                dwgStream.Read(bytes, 0, 6)
            End Using
            Dim i As Integer = Array.IndexOf(Codes, System.Text.Encoding.ASCII.GetString(bytes))
            If i >= 0 Then Return 21 + 2 * i
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The tab of the active drawing. Database_ObjectModified marks this tab, whichever document
    ''' raised the event.
    ''' </summary>
    Public Property ActiveTbn() As ToolstripButtonWithCloseButton
        Get
            Return ActiveTbn1
        End Get
        Set(ByVal value As ToolstripButtonWithCloseButton)
            ActiveTbn1 = value
        End Set
    End Property
    ''' <summary>
    ''' Builds one tab for each document in s and wires the same tab and document events as AddDocs.
    ''' Each tab is made active in turn, so ActiveTbn ends as the tab of the last document in s.
    ''' </summary>
    Friend Sub IniDocs(ByVal s As Document(), ByVal b As Document)

        Dim c As ToolstripButtonWithCloseButton
        For Each d As Document In s
            c = New ToolstripButtonWithCloseButton()

            AddHandler c.MouseUp, AddressOf Tbn_MouseUp
            AddHandler c.MouseDown, AddressOf Tbn_MouseDown
            AddHandler c.MouseEnter, AddressOf Tbn_MouseEnter
            AddHandler c.MouseLeave, AddressOf Tbn_MouseLeave
            AddHandler c.HtextChanged, AddressOf Tbn_HTextChange
            AddHandler c.MouseHover, AddressOf Tbn_MouseHover
            AddHandler c.DragOver, AddressOf Tbn_DragOver
            AddHandler c.DragEnter, AddressOf Tbn_DragEnter
            AddHandler c.DragLeave, AddressOf Tbn_DragLeave
            AddHandler c.DragDrop, AddressOf Tbn_DragDrop
            AddHandler c.MouseMove, AddressOf Tbn_MouseMove
            AddHandler c.TextChanged, AddressOf Tbn_TextChanged
            If IsWhite Then
                c.ForeColor = Color.White
            Else
                c.ForeColor = Color.Black
            End If
            If IsShowFileIcon Then
                c.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            Else
                c.DisplayStyle = ToolStripItemDisplayStyle.Text
            End If
            c.HText = My.Computer.FileSystem.GetName(d.Name)
            c.Margin = New Padding(2, 1, 0, 1)
            ' Reads the drawing's version once, and stores it with the document in the tab's Tag.
            ' Every Tag in DocsPanels is expected to be a DocumentAndThum.
            c.Tag = New DocumentAndThum(d, Nothing, GetDwgVersion(d))
            c.Margin = New Padding(0)
            c.Padding = BTpadding
            DocsPanels.Items.Add(c)

            c.ActiveDoc = True
            c.Checked = True
            c.AutoToolTip = False
            ActiveTbn = c
            ' Edits mark the tab changed through Database_ObjectModified, and finished commands refresh it after a
            ' save through Document_CommandEnded.
            AddHandler d.Database.ObjectModified, AddressOf Database_ObjectModified
            AddHandler d.CommandEnded, AddressOf Document_CommandEnded
            AddHandler d.CommandWillStart, AddressOf StartCommand
            AddHandler d.Editor.PointMonitor, AddressOf BuffTipsClass.ed_PointMonitor
            GestureClass.AddGesture(d.Window.Handle)
        Next

    End Sub

    ''' <summary>
    ''' Adds a tab for a newly opened document and makes it the active tab. The old tab is unchecked
    ''' first, so only the new tab shows as checked.
    ''' </summary>
    Friend Sub AddDocs(ByVal s As Document)
        ActiveTbn.ActiveDoc = False
        ActiveTbn.Checked = False
        Dim c As New ToolstripButtonWithCloseButton
        c.AutoToolTip = False
        AddHandler c.MouseEnter, AddressOf Tbn_MouseEnter
        AddHandler c.MouseUp, AddressOf Tbn_MouseUp
        AddHandler c.MouseDown, AddressOf Tbn_MouseDown
        AddHandler c.MouseLeave, AddressOf Tbn_MouseLeave
        AddHandler c.HtextChanged, AddressOf Tbn_HTextChange
        AddHandler c.MouseHover, AddressOf Tbn_MouseHover
        AddHandler c.DragOver, AddressOf Tbn_DragOver
        AddHandler c.DragEnter, AddressOf Tbn_DragEnter
        AddHandler c.DragLeave, AddressOf Tbn_DragLeave
        AddHandler c.DragDrop, AddressOf Tbn_DragDrop
        AddHandler c.MouseMove, AddressOf Tbn_MouseMove
        AddHandler c.TextChanged, AddressOf Tbn_TextChanged
        If IsWhite Then
            c.ForeColor = Color.White
        Else
            c.ForeColor = Color.Black
        End If
        If IsShowFileIcon Then
            c.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        Else
            c.DisplayStyle = ToolStripItemDisplayStyle.Text
        End If
        c.HText = My.Computer.FileSystem.GetName(s.Name)
        c.Margin = New Padding(2, 1, 0, 1)
        c.Tag = New DocumentAndThum(s, Nothing, GetDwgVersion(s))
        c.Margin = New Padding(0)

        c.Padding = BTpadding
        ' For example, with tabs A\1.dwg, B\2.dwg and A\3.dwg, opening A\4.dwg finds A\3.dwg at
        ' index 2 and inserts the new tab at index 3. With ShowDataChange off, the tab always goes
        ' to the end.
        If ShowDataChange Then
            Dim folder As String
            folder = My.Computer.FileSystem.GetParentPath(s.Name)
            If folder.Contains(IO.Path.DirectorySeparatorChar) Then
                ' Walk backwards to find the last tab whose drawing is in the same folder, and
                ' insert after it so drawings from one folder stay together. Names without a folder
                ' are not on disk, so they are never grouped and go to the end.
                For i As Integer = DocsPanels.Items.Count - 1 To 0 Step -1
                    ' Late binding on Tag.doc. Every item in DocsPanels must carry a
                    ' DocumentAndThum, or this throws.
                    Dim doc As Document = DirectCast(DocsPanels.Items(i).Tag.doc, Document)
                    Dim tabFolder As String
                    tabFolder = My.Computer.FileSystem.GetParentPath(doc.Name)
                    If tabFolder.Contains(IO.Path.DirectorySeparatorChar) AndAlso tabFolder = folder Then
                        DocsPanels.Items.Insert(i + 1, c)
                        GoTo TabAdded
                    End If
                Next
                DocsPanels.Items.Add(c)
            Else
                DocsPanels.Items.Add(c)
            End If
        Else
            DocsPanels.Items.Add(c)
        End If
TabAdded:
        ' The remark name is applied only after the tab is placed, whichever branch placed it.
        GetRemarkName(c)
        c.ActiveDoc = True
        c.Checked = True
        AddHandler s.Database.ObjectModified, AddressOf Database_ObjectModified
        AddHandler s.CommandEnded, AddressOf Document_CommandEnded
        AddHandler s.CommandWillStart, AddressOf StartCommand
        AddHandler s.Editor.PointMonitor, AddressOf BuffTipsClass.ed_PointMonitor
        ' Records the drawing by full name under CrashDeal. The key is opened writable because
        ' SetValue needs write access.
        crashKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\CrashDeal", True)
        crashKey.SetValue(s.Name, "Opened")
        crashKey.Close()
        ' A thumbnail failure is ignored, so the tab and the gesture below are still set up.
        Try
            GetThum()
        Catch ex As Exception

        End Try
        GestureClass.AddGesture(s.Window.Handle)

    End Sub
    ''' <summary>
    ''' Attached to every open document's database, so an edit in any of them lands here.
    ''' </summary>
    Private Sub Database_ObjectModified(ByVal sender As Object, ByVal e As Autodesk.AutoCAD.DatabaseServices.ObjectEventArgs)
        ' Each tip cleanup step has its own Try, so a failure in either one never stops the tab
        ' from being marked.
        Try
            BuffTipsClass.TipTimer.Stop()
        Catch ex As Exception

        End Try
        Try
            BuffTipsClass.Tip.RemoveAll()
        Catch ex As Exception

        End Try

        ' Removing "*" first keeps a single marker. For example, "a.dwg*" becomes "a.dwg" and then
        ' "a.dwg*" again, however many objects change.
        ActiveTbn.Text = ActiveTbn.Text.Replace("*", "") & "*"
    End Sub


    Private Sub Document_CommandEnded(ByVal sender As Object, ByVal e As Autodesk.AutoCAD.ApplicationServices.CommandEventArgs)
        Dim s As String

        ' Matching on a substring of the upper-cased global name lets SAVE, QSAVE and SAVEAS all
        ' take the save branch, and NEW and QNEW take the thumbnail branch.
        s = UCase(e.GlobalCommandName)
        If s.Contains("SAVE") Then
            Dim d As Document = DirectCast(sender, Document)
            For Each b As ToolstripButtonWithCloseButton In DocsPanels.Items
                If Object.Equals(d, b.Tag.doc) Then
                    ' The label is rebuilt from d.Name because a save can give the drawing a new
                    ' file name.
                    b.HText = My.Computer.FileSystem.GetName(d.Name)


                    ' A new Tag keeps the document and thumbnail but reads the version again,
                    ' since the save may have written another file format.
                    b.Tag = New DocumentAndThum(b.Tag.Doc, b.Tag.thum, GetDwgVersion(b.Tag.doc))
                    ' Backups are made only for drawings with a path on disk.
                    If d.Name.Contains(IO.Path.DirectorySeparatorChar) Then

                        If SaveBak Then SaveABak(d.Name)
                    End If
                    ' Only the first tab that holds this document is refreshed.
                    Return

                End If
            Next
        ElseIf s.Contains("NEW") Then
            Try
                GetThum()
            Catch ex As Exception

            End Try


        End If


    End Sub


    ''' <summary>
    ''' Runs before every command in each document. Any error from disposing Com.WGS is ignored, so
    ''' the command always goes ahead.
    ''' </summary>
    Private Sub StartCommand(ByVal sender As Object, ByVal e As Autodesk.AutoCAD.ApplicationServices.CommandEventArgs)
        Try
            Com.WGS.Dispose()
        Catch ex As Exception

        End Try
    End Sub

End Class
