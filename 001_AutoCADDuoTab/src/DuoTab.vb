' Adds a document tab panel to AutoCAD, plus a clipboard palette and a network messaging command.
' Initialize registers the add-in under the profile's Applications registry key and then calls
' DocTabPanelSub. DocTabPanelSub adds a status-bar pane, stops early if the current profile is
' excluded, and otherwise hooks document events and builds the panel from the open drawings. The
' document handlers pass each create, activate and destroy on to Com.TP, and AppQuit cleans up the
' registry on exit. The CLIPBOARD and ":" commands work independently of the tab panel.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Text
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Windows
Public Class DuoTab
    Implements IExtensionApplication
    '如果要防止黄条难看可以修改APagO中的width以躲过黄条，以及后期在tabmeout中一偏移解决。
    Dim VV As Single = CSng(Autodesk.AutoCAD.ApplicationServices.Application.Version.Major & "." & Autodesk.AutoCAD.ApplicationServices.Application.Version.Minor)
    Public Sub Initialize() Implements IExtensionApplication.Initialize
        Try
            ' CreateSubKey opens the key if it already exists, so running this on every load is
            ' harmless. The LOADER, MANAGED and LOADCTRLS values are rewritten each time.
            Dim Regs As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications")
            Dim AppKey As RegistryKey = Regs.CreateSubKey("AutoCAD DuoTab.dll")
            ' A missing Theme value compares equal to "" in VB, so the default is written only
            ' when no theme is stored yet.
            If AppKey.GetValue("Theme") = "" Then AppKey.SetValue("Theme", "0,0,0,50")
            AppKey.SetValue("DESCRIPTION", "DuoTab多标签", RegistryValueKind.String) '软件的描述
            AppKey.SetValue("LOADCTRLS", 14, RegistryValueKind.DWord) '软件的控件行为
            AppKey.SetValue("LOADER", My.Application.Info.DirectoryPath & "\AutoCAD DuoTab for 2006.dll", RegistryValueKind.String) '软件的位置
            AppKey.SetValue("MANAGED", 1, RegistryValueKind.DWord) '软件的拓展行为
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            MsgBox(ex.Message)
        End Try
        ' Runs outside the Try, so a registry failure above still reaches panel setup.
        DocTabPanelSub()
    End Sub
    Public Sub Terminate() Implements IExtensionApplication.Terminate
    End Sub
    Sub DocTabPanelSub()
        '这是以往框架没有的！
        If Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Count > 1 Then
            MsgBox("重启AutoCAD以完成安装！", MsgBoxStyle.Information, "提示")
            Return
        End If
        Dim Regs As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications", True)
        '放昵称
        Com.ChangeShow.Text = "DuoTab"
        Com.ChangeShow.Icon = System.Drawing.Icon.FromHandle(My.Resources.dt.GetHicon)
        Com.ChangeShow.ToolTipText = "DuoTab加载配置管理"
        Com.ChangeShow.Style = PaneStyles.Stretch
        AddHandler Com.ChangeShow.MouseDown, New StatusBarMouseDownEventHandler(AddressOf ChangeShow_MouseDown)
        ' Count - 2 places the pane left of the last two existing panes. For example, with 10
        ' panes it is inserted at index 8.
        Autodesk.AutoCAD.ApplicationServices.Application.StatusBar.Panes.Insert(Autodesk.AutoCAD.ApplicationServices.Application.StatusBar.Panes.Count - 2, Com.ChangeShow)
        ' The pane is added before this check, so an excluded profile still gets the pane. Its
        ' click handler then opens the profile dialog, because Com.TP was never built.
        If Not CheckLoad(Autodesk.AutoCAD.ApplicationServices.Application.GetSystemVariable("CPROFILE")) Then '无法加载
            Regs.Close()
            Return
        End If
        Regs.Close()
        '防爆机制
        AddHandler Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.DocumentCreateStarted, AddressOf BeforeDocCreat  '开始创建之前
        AddHandler Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.DocumentCreated, AddressOf DocCreat '文档开始创建之后
        '添加文档
        AddHandler Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.DocumentActivated, AddressOf DocActive
        '激活文档
        AddHandler Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.DocumentDestroyed, AddressOf DocClose
        '关闭一个文档
        '放关闭事件
        AddHandler Autodesk.AutoCAD.ApplicationServices.Application.QuitWillStart, AddressOf AppQuit
        Dim DocAct As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        '收集已有文件
        Dim DocCol As Document()
        DocCol = Nothing
        ' ReDim to Count - 1 gives exactly Count slots, so CopyTo fills the array with every open
        ' document.
        ReDim DocCol(Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Count - 1)
        Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.CopyTo(DocCol, 0)


        '生成窗口
        Com.TP = New DocumentsTabPanel
        Com.ASFiles = AutoSweeperClass.GetASFile
        Com.ASHStyle = AutoSweeperClass.GetASStyle
        ' FindFileAndTryDel returns two strings. Index 1 lists files it could not handle and index
        ' 0 lists those it did. The warning box is modal and holds loading until the user
        ' confirms.
        Dim ASResult As String() = AutoSweeperClass.FindFileAndTryDel(Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Name, Com.ASFiles)
        If ASResult(1) <> "" Then MsgBox(ASResult(1) + "这些文件无法自动处理，请手动处理这些文件后点""确定""继续打开文件," & vbLf & "若无法处理，建议你从任务管理其强制关闭cad进程，避免中毒", MsgBoxStyle.Information, "AutoSweeper警告")
        If ASResult(0) <> "" Then MsgBox(ASResult(0) + "这些文件被自动处理", MsgBoxStyle.Information, "AutoSweeper确认")
        Regs = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll", True)
        Com.IsBase = True
        Try
            ' The default of 0 applies when BASESTLoc is absent. Any non-zero value flips the
            ' drop-down directions and padding below.
            Com.IsBaseLoc = Regs.GetValue("BASESTLoc", 0)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception

        End Try

        If Com.IsBaseLoc <> 0 Then
            Com.TP.MainMenu.DropDownDirection = System.Windows.Forms.ToolStripDropDownDirection.AboveRight
            Com.TP.PluginButton.DropDownDirection = System.Windows.Forms.ToolStripDropDownDirection.AboveRight
        End If

        Com.TP.OneHide = False
        Com.PureN = New PureNice
        If Com.IsBaseLoc = 0 Then
            Com.TP.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Else
            Com.TP.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        End If

        ' The width is copied from the host before docking. Dock Fill is set only after the host
        ' has been added through AddPureN.
        Com.TP.Width = Com.PureN.Width
        Com.PureN.Controls.Add(Com.TP)
        PureSpace.Common.AddPureN()

        Com.TP.Dock = System.Windows.Forms.DockStyle.Fill

        ' Receives every document open at load, plus the active one, so the existing drawings get
        ' tabs right away.
        Com.TP.IniDocs(DocCol, DocAct)
        Regs.Close()
    End Sub
    Friend Sub AppQuit(ByVal sender As Object, ByVal e As EventArgs)
        ' Releases the hook only if hot keys were in use.
        If Com.UseHotKey Then Com.UnHook()
        If Com.Uninstalled Then
            ' With HoldInis set, the settings survive uninstall and only the loader path is
            ' blanked. Otherwise the add-in's whole registry tree is removed.
            If Com.HoldInis Then
                Dim AppKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll", True)
                AppKey.SetValue("LOADER", "", RegistryValueKind.String) '软件的位置
                AppKey.Close()
            Else
                Dim Regs As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications", True)
                Regs.DeleteSubKeyTree("AutoCAD DuoTab.dll")
                Regs.Close()
            End If
        Else
            Dim AppKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll")
            If AppKey IsNot Nothing Then
                ' On a normal quit, every value under CrashDeal is deleted, so the next session
                ' starts with that subkey empty. A missing key or subkey is simply skipped.
                Dim CrashKey As RegistryKey = AppKey.OpenSubKey("CrashDeal", True)
                If CrashKey IsNot Nothing Then
                    Try
                        Dim CrashArr() As String = CrashKey.GetValueNames()
                        Dim i As Short
                        For i = 0 To CrashArr.Length - 1
                            CrashKey.DeleteValue(CrashArr(i))
                        Next
                    Catch ex As Autodesk.AutoCAD.Runtime.Exception

                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub BeforeDocCreat(ByVal sender As Object, _
        ByVal e As Autodesk.AutoCAD.ApplicationServices.DocumentCollectionEventArgs)
        Dim name As String = e.Document.AcadDocument.fullname
        ' New, unsaved drawings have an empty full name and are not scanned.
        If name = "" Then Return
        ' Every named file that opens is scanned, using the same file list and messages as the
        ' startup scan of the active drawing.
        Dim ASResult() As String = AutoSweeperClass.FindFileAndTryDel(name, Com.ASFiles)
        If ASResult(1) <> "" Then MsgBox(ASResult(1) + "这些文件无法自动处理，请手动处理这些文件后点""确定""继续打开文件," & vbLf & "若无法处理，建议你从任务管理其强制关闭cad进程，避免中毒", MsgBoxStyle.Information, "AutoSweeper警告")
        If ASResult(0) <> "" Then MsgBox(ASResult(0) + "这些文件被自动处理", MsgBoxStyle.Information, "AutoSweeper确认")
    End Sub
    Private Sub DocCreat(ByVal sender As Object, _
    ByVal e As Autodesk.AutoCAD.ApplicationServices.DocumentCollectionEventArgs)
        Com.TP.AddDocs(e.Document)
    End Sub
    Private Sub DocActive(ByVal sender As Object, _
        ByVal e As Autodesk.AutoCAD.ApplicationServices.DocumentCollectionEventArgs)
        Com.TP.ChangeDocs(e.Document)
    End Sub
    Private Sub DocClose(ByVal sender As Object, _
        ByVal e As Autodesk.AutoCAD.ApplicationServices.DocumentDestroyedEventArgs)
        ' ClosedFile keeps at most 15 names, oldest first. A name already present is moved to the
        ' end. A new name evicts index 0 when the list is full, so closing a 16th distinct file
        ' leaves the count at 15.
        If Com.TP.ClosedFile.IndexOf(e.FileName) >= 0 Then
            Com.TP.ClosedFile.Remove(e.FileName)
        Else
            If Com.TP.ClosedFile.Count = 15 Then
                Com.TP.ClosedFile.RemoveAt(0)
            End If
        End If
        Com.TP.ClosedFile.Add(e.FileName)
        ' Removes the tab only after the closed-file list has been updated.
        Com.TP.DelDocs(e.FileName)
    End Sub
    Private Sub ChangeShow_MouseDown(ByVal sender As Object, _
        ByVal e As Autodesk.AutoCAD.Windows.StatusBarMouseDownEventArgs)
        ' Com.TP is only built when the profile passed CheckLoad, so this branch serves excluded
        ' profiles.
        If Com.TP Is Nothing Then
            Dim ProfilesStart As New ProFileSet
            ProfilesStart.ShowDialog()
        Else
            If Com.TP.HideMenu Then  '隐藏工具栏的时候
                Dim AboutDialog As New AboutTab
                AboutDialog.ShowDialog()
            Else
                Dim ProfilesStart As New ProFileSet
                ProfilesStart.ShowDialog()
            End If
        End If
    End Sub
    Private Function CheckLoad(ByVal s As String) As Boolean
        Dim Regs As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll", True)
        ' CreateSubKey makes ProFiles if it is missing, so an empty list lets every profile load.
        Regs = Regs.CreateSubKey("ProFiles")

        Dim Profiles() As String = Regs.GetValueNames
        For i As Integer = 0 To Profiles.Length - 1
            ' Each value name is replaced in place by its data. The stored profile names, not the
            ' value names, are what get compared.
            Profiles(i) = Regs.GetValue(Profiles(i))
        Next
        Regs.Close()
        ' Array.IndexOf uses default string equality, so the match is exact and case-sensitive.
        If Array.IndexOf(Of String)(Profiles, s) >= 0 Then
            Return False '无法加载
        End If
        Return True
    End Function
    <CommandMethod("CLIPBOARD", CommandFlags.Redraw)> _
    Public Sub ClipBoard()
        ' The palette, its content and the two document handlers are created only on the first
        ' call. Every later call just toggles visibility, so the handlers are never added twice.
        If CommonUse.ClipBoardPanel Is Nothing Then
            CommonUse.ClipBoardPanel = New PaletteSet("CLIPBOARD", New Guid("{0F118DBB-9460-44EB-A39C-9CE0B36BF5B0}"))
            CommonUse.ClipBoardPanel.Text = "End-All剪贴板"
            CommonUse.ClipBoardC = New ClipBoardContent()
            CommonUse.ClipBoardPanel.Add("End-All", CommonUse.ClipBoardC)
            CommonUse.ClipBoardPanel.MinimumSize = New System.Drawing.Size(200, 20)
            AddHandler Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.DocumentCreated, New DocumentCollectionEventHandler(AddressOf ClipBoardDocCreated)
            AddHandler Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.DocumentDestroyed, New DocumentDestroyedEventHandler(AddressOf ClipBoardDocDestroyed)
            CommonUse.ClipBoardPanel.Visible = True
        Else
            CommonUse.ClipBoardPanel.Visible = Not CommonUse.ClipBoardPanel.Visible
        End If

    End Sub

    Public Sub ClipBoardDocCreated(ByVal senderObj As Object, ByVal e As Autodesk.AutoCAD.ApplicationServices.DocumentCollectionEventArgs)
        ' At a count of 1, the palette restores the visibility saved by ClipBoardDocDestroyed,
        ' pairing the two handlers around a return from the no-drawing state.
        If Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Count = 1 Then
            CommonUse.ClipBoardPanel.Visible = CommonUse.ClipBoardWasVisible
            CommonUse.ClipBoardWasVisible = CommonUse.ClipBoardPanel.Visible
        End If
    End Sub
    Public Sub ClipBoardDocDestroyed(ByVal senderObj As Object, ByVal e As Autodesk.AutoCAD.ApplicationServices.DocumentDestroyedEventArgs)
        If Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Count = 1 Then
            ' The palette's visibility is remembered before it is hidden, so ClipBoardDocCreated
            ' can put it back.
            CommonUse.ClipBoardWasVisible = CommonUse.ClipBoardPanel.Visible
            CommonUse.ClipBoardPanel.Visible = False
        End If
    End Sub

    <CommandMethod(":")> _
    Public Sub UDP()
        ' On the first use, the menu items are revealed, an EGG value is written to the registry,
        ' and a settings dialog opens. Once EggOn reports True, the same command sends messages
        ' instead.
        If Global.AutoCAD_DuoTab.UDP.EggOn() = False Then
            ' With no tab panel (profile excluded) there are no menu items to reveal; a panel made
            ' later shows them once EGG is set.
            If Com.TP IsNot Nothing Then
                Com.TP.ToolStripSeparator6.Visible = True
                Com.TP.LocalMsg.Visible = True
            End If
            MsgBox("恭喜你发现彩蛋！到菜单中去看一看多出来什么吧！", MsgBoxStyle.Information, "彩蛋")
            Dim Regs2 As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll", True)
            ' Later calls read the EGG value through EggOn to choose the sending branch.
            Regs2.SetValue("EGG", GetSystemCode.f())
            Regs2.Close()
            Global.AutoCAD_DuoTab.UDP.UDPSet = New LocalWorkSet
            ' CeButton3 is hidden in this first-run dialog.
            Global.AutoCAD_DuoTab.UDP.UDPSet.CeButton3.Visible = False
            Global.AutoCAD_DuoTab.UDP.UDPSet.ShowDialog()
        Else
            ' Messages go to the address in SendTo, the broadcast address unless it is set.
            Dim SendTo As System.Net.IPAddress = Global.AutoCAD_DuoTab.UDP.SendToAddress()
            Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
            Dim pr As PromptResult
            Dim pso As New PromptStringOptions("发送内容 或 指令")
            ' AllowSpaces lets the text contain spaces, so only Enter ends the input.
            pso.AllowSpaces = True
            pr = ed.GetString(pso)
            If pr.Status = PromptStatus.OK Then
                Dim msg As String = pr.StringResult
                ' The exact text "@LIST" is sent with the Online flag instead of as a chat
                ' message. Send's Boolean result decides which confirmation is echoed.
                If msg = "@LIST" Then
                    If Global.AutoCAD_DuoTab.UDP.Send((New System.Net.IPEndPoint(SendTo, Global.AutoCAD_DuoTab.UDP.UsePort)), (New MessageClass(pr.StringResult, MessageClass.MsgFlags.Online, Global.AutoCAD_DuoTab.UDP.WorkName, Nothing, "", "", "")).ConvertToString) Then
                        ed.WriteMessage("等待在线信息反馈√" & vbLf)
                    Else
                        ed.WriteMessage("指令没有发送成功×" & vbLf)
                    End If
                Else
                    ' Pipe characters in the typed text become spaces before it is packed into the
                    ' MessageClass string.
                    If Global.AutoCAD_DuoTab.UDP.Send((New System.Net.IPEndPoint(SendTo, Global.AutoCAD_DuoTab.UDP.UsePort)), (New MessageClass(pr.StringResult.Replace("|", " "), MessageClass.MsgFlags.Message, Global.AutoCAD_DuoTab.UDP.WorkName, Nothing, "", "", "")).ConvertToString) Then
                        ed.WriteMessage("√" & vbLf)
                    Else
                        ed.WriteMessage("×" & vbLf)
                    End If
                End If
            End If
        End If

    End Sub
    <CommandMethod("：")> _
    Public Sub UDP2()
        ' The full-width colon command runs the same routine, so it also works when a Chinese
        ' input method is active.
        Call UDP()
    End Sub
End Class
