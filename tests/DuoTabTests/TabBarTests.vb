Imports System.Reflection
Imports AutoCAD_DuoTab

''' <summary>
''' D3 tab mouse, D4 main menu file items, D5 crash recovery, D6 tab menu, D7 strip extras, D8
''' favourites, D22 themes, D23 help: the bar's own handlers, reached through the events the host
''' raises for a user's clicks, drags and keys.
''' </summary>
<Collection("Host")>
Public Class TabBarTests
    Private Shared ReadOnly Property TP() As DocumentsTabPanel
        Get
            Return Com.TP
        End Get
    End Property

    Private Shared Function Tab(ByVal name As String) As ToolstripButtonWithCloseButton
        Return HostFixture.Ui(Function() TP.DocsPanels.Items.Cast(Of ToolstripButtonWithCloseButton)().FirstOrDefault(Function(t) Path.GetFileName(CStr(t.Tag.doc.Name)) = name))
    End Function

    Private Shared Function Open(ByVal name As String) As String
        Dim file As String = HostFixture.Drawing(name, "AC1024", "Line|0|1|Continuous|0,0,0|10,10,0")
        HostFixture.Ui(Sub() AcadApp.DocumentManager.Open(file, False))
        Return file
    End Function

    Private Shared Sub Discard(ByVal name As String)
        HostFixture.Ui(Sub()
                           Dim t As ToolstripButtonWithCloseButton = Tab(name)
                           If t IsNot Nothing Then t.Tag.doc.CloseAndDiscard()
                       End Sub)
    End Sub

    Private Shared Sub SetField(ByVal name As String, ByVal value As Object)
        GetType(DocumentsTabPanel).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(TP, value)
    End Sub

    Private Shared Sub Invoke(ByVal name As String, ByVal ParamArray args As Object())
        HostFixture.Ui(Sub() GetType(DocumentsTabPanel).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(TP, args))
    End Sub

    ''' <summary>
    ''' A file dragged to a point of a strip (client coordinates): it enters and moves there, and
    ''' is dropped when the strip takes it.
    ''' </summary>
    Private Shared Function Drop(ByVal strip As ToolStrip, ByVal file As String, ByVal at As Point) As DragEventArgs
        Return HostFixture.Ui(Function()
                                  Dim data As New DataObject(DataFormats.FileDrop, New String() {file})
                                  Dim p As Point = strip.PointToScreen(at)
                                  Dim e As New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.None)
                                  DirectCast(strip, IDropTarget).OnDragEnter(e)
                                  DirectCast(strip, IDropTarget).OnDragOver(e)
                                  If e.Effect <> DragDropEffects.None Then DirectCast(strip, IDropTarget).OnDragDrop(e)
                                  Return e
                              End Function)
    End Function

    Private Shared Function Center(ByVal t As ToolStripItem) As Point
        Return HostFixture.Ui(Function() New Point(t.Bounds.X + t.Bounds.Width \ 2, t.Bounds.Y + t.Bounds.Height \ 2))
    End Function

    Private Shared ReadOnly Property AppFolder() As String
        Get
            Return AutoCAD_DuoTab.My.MyProject.Application.Info.DirectoryPath.Replace("\", "/")
        End Get
    End Property

    Private Shared Function Errors() As Integer
        Return HostFixture.CommandLine().Split(New String() {"异常"}, StringSplitOptions.None).Length
    End Function

    ''' <summary>The pointer rests on a tab (its centre) until the strip's hover time has passed.</summary>
    Private Shared Sub Hover(ByVal t As ToolstripButtonWithCloseButton)
        HostFixture.MoveTo(TP.DocsPanels, Point.Empty)
        HostFixture.MoveTo(TP.DocsPanels, Center(t))
        Threading.Thread.Sleep(800)
        HostFixture.Idle()
    End Sub

    <Fact>
    Public Sub TabClickActivatesCloseCornerAndMiddleClickClose()
        Open("mouse-a.dwg")
        Open("mouse-b.dwg")
        Dim strip As ToolStrip = TP.DocsPanels
        Dim count As Integer = HostFixture.Ui(Function() strip.Items.Count)
        Dim errorsBefore As Integer = Errors()
        ' A click in the middle of the second, then of the third tab activates it and closes nothing.
        For i As Integer = 1 To 2
            Dim t As ToolstripButtonWithCloseButton = HostFixture.Ui(Function() strip.Items(i))
            Dim oldThumbnail As Bitmap = HostFixture.Ui(Function() t.Tag.thum)
            HostFixture.Click(strip, Center(t))
            ' The thumbnail taken anew replaces the old one, which is released.
            Assert.Throws(Of ArgumentException)(Function() oldThumbnail.Width)
            Assert.Equal(count, HostFixture.Ui(Function() strip.Items.Count))
            Assert.True(HostFixture.Ui(Function() t.ActiveDoc AndAlso AcadApp.DocumentManager.MdiActiveDocument Is t.Tag.doc))
        Next
        ' Resting on the tab left shows its thumbnail, taken when it was left; on a tab without
        ' one, its path alone.
        Dim second As ToolstripButtonWithCloseButton = HostFixture.Ui(Function() strip.Items(1))
        Hover(second)
        Dim shown As Func(Of Object) = Function() HostFixture.Ui(Function() GetType(DocumentsTabPanel).GetField("HBitmap", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(TP))
        Assert.True(shown() IsNot Nothing AndAlso shown() Is HostFixture.Ui(Function() second.Tag.thum))
        HostFixture.Ui(Sub() second.Tag = New DocumentsTabPanel.DocumentAndThum(second.Tag.doc, Nothing, second.Tag.ver))
        Hover(second)
        Assert.Null(shown())
        Dim a As ToolstripButtonWithCloseButton = Tab("mouse-a.dwg"), b As ToolstripButtonWithCloseButton = Tab("mouse-b.dwg")
        ' A locked tab ignores the middle button.
        HostFixture.Ui(Sub() b.CloseLock = True)
        HostFixture.Click(strip, Center(b), 2)
        Assert.NotNull(Tab("mouse-b.dwg"))
        HostFixture.Ui(Sub() b.CloseLock = False)
        HostFixture.Click(strip, Center(b), 2)
        Assert.Null(Tab("mouse-b.dwg"))
        ' The close corner closes the tab; held down 2 s, it keeps the processor mostly idle. The
        ' pointer rests where it was, and the tab gone gets no hover.
        Dim cpu As TimeSpan = Process.GetCurrentProcess().TotalProcessorTime
        HostFixture.UserClick(strip, HostFixture.Ui(Function() New Point(a.Bounds.Right - 5, a.Bounds.Top + 5)), 2000)
        Assert.True(Process.GetCurrentProcess().TotalProcessorTime - cpu < TimeSpan.FromSeconds(1))
        Assert.Null(Tab("mouse-a.dwg"))
        Threading.Thread.Sleep(800)
        HostFixture.Idle()
        Assert.Equal(errorsBefore, Errors())
    End Sub

    <Fact>
    Public Sub DraggedTabReordersAndForeignDragIsRefused()
        Dim x As String = Open("drag-x.dwg")
        Open("drag-y.dwg")
        Dim tx As ToolstripButtonWithCloseButton = Tab("drag-x.dwg"), ty As ToolstripButtonWithCloseButton = Tab("drag-y.dwg")
        Dim strip As ToolStrip = TP.DocsPanels
        Dim blank As Point = HostFixture.Ui(Function() New Point(strip.Width - 5, strip.Height \ 2))
        ' A file dragged in from outside: no tab is being dragged, nothing is taken.
        Assert.Equal(DragDropEffects.None, Drop(strip, x, blank).Effect)
        ' Dropped on itself or on the next tab, the tab stays where and what it is.
        For Each target As ToolstripButtonWithCloseButton In New ToolstripButtonWithCloseButton() {tx, ty}
            Dim index As Integer = HostFixture.Ui(Function() strip.Items.IndexOf(tx))
            HostFixture.Ui(Sub() SetField("DragTbn", tx))
            Drop(strip, x, Center(target))
            Assert.Equal(index, HostFixture.Ui(Function() strip.Items.IndexOf(tx)))
        Next
        ' Dropped on the first tab it moves before it.
        HostFixture.Ui(Sub() SetField("DragTbn", tx))
        Drop(strip, x, Center(HostFixture.Ui(Function() strip.Items(0))))
        Dim moved As ToolstripButtonWithCloseButton = HostFixture.Ui(Function() strip.Items(0))
        Assert.Equal(x, HostFixture.Ui(Function() CStr(moved.Tag.doc.Name)))
        ' Dropped on the blank strip it goes last, and the copy follows its text.
        HostFixture.Ui(Sub() SetField("DragTbn", moved))
        Drop(strip, x, blank)
        Dim last As ToolstripButtonWithCloseButton = HostFixture.Ui(Function() strip.Items(strip.Items.Count - 1))
        Assert.Equal(x, HostFixture.Ui(Function() CStr(last.Tag.doc.Name)))
        Dim before As Integer = HostFixture.Ui(Function() TP.Panel2.Width)
        HostFixture.Ui(Sub() last.Text = New String("W"c, 200))
        Assert.True(HostFixture.Ui(Function() TP.Panel2.Width) > before)
        Discard("drag-x.dwg")
        Discard("drag-y.dwg")
    End Sub

    <Fact>
    Public Sub MainMenuSavesAllOnSAndClosesAllWithoutSaving()
        Dim m1 As String = Open("menu-1.dwg"), m2 As String = Open("menu-2.dwg")
        For Each name As String In New String() {"menu-1.dwg", "menu-2.dwg"}
            HostFixture.Ui(Sub() AcadApp.DocumentManager.MdiActiveDocument = Tab(name).Tag.doc)
            HostFixture.Type("LINE 0,0 5,5 ")
        Next
        ' A left click on the menu button opens the menu, and it stays open under the window manager.
        HostFixture.UserClick(TP.MenuBa, Center(TP.MainMenu))
        Assert.True(HostFixture.Ui(Function() TP.MainMenuS.Visible))
        HostFixture.PressKeys(TP.MainMenuS, "s")
        Assert.Contains("5,5,0", File.ReadAllText(m1))
        Assert.Contains("5,5,0", File.ReadAllText(m2))
        Dim wasOpen As String() = HostFixture.Ui(Function() AcadApp.DocumentManager.Cast(Of Object)().Select(Function(d) CStr(d.Name)).ToArray())
        HostFixture.Type("LINE 0,0 7,7 ")
        HostFixture.UserClick(TP.MenuBa, Center(TP.MainMenu))
        Assert.True(HostFixture.Ui(Function() TP.MainMenuS.Visible))
        HostFixture.UserClick(TP.MainMenuS, Center(TP.CloseNotSave))
        Assert.Equal(0, HostFixture.Ui(Function() TP.DocsPanels.Items.Count))
        Assert.DoesNotContain("7,7,0", File.ReadAllText(m2))
        For Each d As String In wasOpen.Where(Function(n) n.Contains("/") AndAlso Not n.Contains("menu-"))
            HostFixture.Ui(Sub() AcadApp.DocumentManager.Open(d, False))
        Next
    End Sub

    <Fact>
    Public Sub CrashListOffersTheOneDrawingLeftOpen()
        Dim file As String = HostFixture.Drawing("crash.dwg", "AC1024", "Circle|0|1|Continuous|0,0,0|5")
        Dim kept As Dictionary(Of String, Object) = HostFixture.Values("CrashDeal")
        ' A name with no folder is no file to offer.
        HostFixture.SetValues("CrashDeal", New Dictionary(Of String, Object) From {{"Drawing9.dwg", "Opened"}})
        Invoke("LoadCrashfiles")
        Assert.False(HostFixture.Ui(Function() TP.Crashdeal.Enabled))
        HostFixture.SetValues("CrashDeal", New Dictionary(Of String, Object) From {{file, "Opened"}})
        Invoke("LoadCrashfiles")
        Assert.True(HostFixture.Ui(Function() TP.Crashdeal.Enabled))
        Dim entry As ToolStripItem = HostFixture.Ui(Function() TP.CrashFiles.Items(TP.CrashFiles.Items.Count - 1))
        Assert.Equal("crash.dwg", HostFixture.Ui(Function() entry.Text))
        HostFixture.Ui(Sub() entry.PerformClick())
        HostFixture.Idle()
        Assert.NotNull(Tab("crash.dwg"))
        Assert.False(HostFixture.Ui(Function() TP.Crashdeal.Enabled))
        Discard("crash.dwg")
        HostFixture.SetValues("CrashDeal", kept)
    End Sub

    <Fact>
    Public Sub TabMenuRemarkPropertiesAndRelatedFiles()
        Dim file As String = Open("rm.dwg")
        Dim t As ToolstripButtonWithCloseButton = Tab("rm.dwg")
        Dim menu As Action = Sub()
                                 HostFixture.Ui(Sub() TP.Rmenu.Close())
                                 HostFixture.Click(TP.DocsPanels, Center(t), 3)
                             End Sub
        menu()
        Assert.True(HostFixture.Ui(Function() TP.Rmenu.Visible))
        Dim released As IAsyncResult = HostFixture.UiAsync(Sub() HostFixture.Raise(TP.SetRemark, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 40, 5, 0)))
        Dim dialog As GetRemarkName = HostFixture.WaitForm(Function(f) TypeOf f Is GetRemarkName)
        HostFixture.Ui(Sub()
                           dialog.RemarkName.Text = "Ground floor"
                           dialog.Confirm.PerformClick()
                       End Sub)
        ' The remark is written once the dialog has returned to the menu's handler.
        Assert.True(released.AsyncWaitHandle.WaitOne(5000))
        Assert.Equal("Ground floor.dwg", HostFixture.Ui(Function() t.Text))
        Assert.Equal("Ground floor.dwg", HostFixture.Values("Remark")(file))
        ' With extensions hidden the remark, longer than the file name, loses its own.
        HostFixture.Ui(Sub()
                           TP.HideExtension = True
                           t.ValuedWidth()
                       End Sub)
        Assert.Equal("Ground floor", HostFixture.Ui(Function() t.Text))
        ' The remark cleared with the mark at the menu's right end.
        HostFixture.Ui(Sub() TP.HideExtension = False)
        menu()
        HostFixture.Ui(Sub() HostFixture.Raise(TP.SetRemark, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, TP.Rmenu.Width - 5, 5, 0)))
        Assert.Equal("rm.dwg", HostFixture.Ui(Function() t.Text))
        ' Closed without related files listed, the menu keeps its last item.
        HostFixture.Ui(Sub() TP.Rmenu.Close())
        Assert.True(HostFixture.Ui(Function() TP.Rmenu.Items.Contains(TP.MoreDwgs)))
        ' Properties: the shell's dialog for the file.
        HostFixture.Ui(Sub() TP.ShowSysPro.PerformClick())
        Dim props As Form = HostFixture.WaitForm(Function(f) f.Text = "rm.dwg 属性")
        HostFixture.Ui(Sub() props.Close())
        ' Related files: the folder's drawings, the open ones disabled.
        menu()
        Invoke("MoreDwgs_MouseMove", TP.MoreDwgs, New MouseEventArgs(MouseButtons.Left, 0, 34, 1, 0))
        Dim listed As ToolStripItem = HostFixture.Ui(Function() TP.Rmenu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "rm.dwg"))
        Assert.False(HostFixture.Ui(Function() listed.Enabled))
        HostFixture.Ui(Sub() TP.Rmenu.Close())
        Assert.False(HostFixture.Ui(Function() TP.Rmenu.Items.Contains(listed)))
        Discard("rm.dwg")
    End Sub

    <Fact>
    Public Sub StripPlusTemplatesClipboardAndRecentlyClosed()
        Dim strip As ToolStrip = TP.DocsPanels
        Dim blank As New MouseEventArgs(MouseButtons.Left, 1, HostFixture.Ui(Function() strip.Width - 5), 5, 0)
        Dim count As Integer = HostFixture.Ui(Function() strip.Items.Count)
        HostFixture.Ui(Sub()
                           TP.InAddNewDwgRegion = True
                           HostFixture.Raise(strip, "OnMouseUp", blank)
                       End Sub)
        Assert.Equal(count + 1, HostFixture.Ui(Function() strip.Items.Count))
        HostFixture.Ui(Sub() AcadApp.DocumentManager.MdiActiveDocument.CloseAndDiscard())
        ' Right click on "+": the default template and those of "AutoCAD DuoTab Template".
        Directory.CreateDirectory(AppFolder & "/AutoCAD DuoTab Template")
        File.WriteAllText(AppFolder & "/AutoCAD DuoTab Template/plan.dwt", "AC1024" & vbLf)
        HostFixture.Ui(Sub()
                           TP.InAddNewDwgRegion = True
                           HostFixture.Raise(strip, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, blank.X, 5, 0))
                       End Sub)
        Assert.Equal({"默认模板(acadiso.dwt)", "", "plan.dwt"}, HostFixture.Ui(Function() TP.DwtFiles.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray()))
        HostFixture.Ui(Sub() TP.DwtFiles.Close())
        File.Delete(AppFolder & "/AutoCAD DuoTab Template/plan.dwt")
        ' Double click: the drawings among the files on the clipboard; none, nothing.
        Dim recent As String = Open("recent.dwg")
        HostFixture.Ui(Sub()
                           Dim files As New Specialized.StringCollection
                           files.AddRange(New String() {recent, HostFixture.ShellLog})
                           Clipboard.SetFileDropList(files)
                           HostFixture.Raise(strip, "OnDoubleClick", EventArgs.Empty)
                       End Sub)
        Assert.Equal({"recent.dwg"}, HostFixture.Ui(Function() TP.SysDwg.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray()))
        HostFixture.Ui(Sub()
                           TP.SysDwg.Close()
                           Clipboard.Clear()
                           HostFixture.Raise(strip, "OnDoubleClick", EventArgs.Empty)
                       End Sub)
        Assert.Equal(0, HostFixture.Ui(Function() TP.SysDwg.Items.Count))
        ' Press and hold: the files closed last first; one picked opens again.
        Discard("recent.dwg")
        HostFixture.Ui(Sub()
                           SetField("OOldP", Control.MousePosition)
                           Invoke("CheckTime_Tick", Nothing, EventArgs.Empty)
                       End Sub)
        Assert.Equal("recent.dwg", HostFixture.Ui(Function() TP.SysDwg.Items(0).Text))
        HostFixture.Ui(Sub() TP.SysDwg.Items(0).PerformClick())
        HostFixture.Idle()
        Assert.NotNull(Tab("recent.dwg"))
        HostFixture.Ui(Sub() TP.SysDwg.Close())
        Discard("recent.dwg")
    End Sub

    <Fact>
    Public Sub FavouritesPinReorderRemoveAndKeepTheOrder()
        Dim kept As Dictionary(Of String, Object) = HostFixture.Values("WorkGroupStick")
        Dim files As String() = {HostFixture.Drawing("fav-1.dwg", "AC1024"), HostFixture.Drawing("fav-2.dwg", "AC1024")}
        HostFixture.SetValues("WorkGroupStick", New Dictionary(Of String, Object) From {{"Stick000", files(0)}, {"Stick001", files(1)}})
        ' A tab dropped on the menu bar is pinned.
        Dim pinned As String = Open("fav-3.dwg")
        HostFixture.Ui(Sub() SetField("DragTbn", Tab("fav-3.dwg")))
        Drop(TP.MenuBa, pinned, HostFixture.Ui(Function() New Point(TP.MenuBa.Width - 3, 3)))
        Assert.Equal(pinned, HostFixture.Values("WorkGroupStick")("Stick002"))
        HostFixture.Ui(Sub() TP.WorkGroup.PerformClick())
        Dim rows As FileBang() = HostFixture.Ui(Function() Com.WGS.Panel2.Controls.Cast(Of FileBang)().OrderBy(Function(r) r.index).ToArray())
        Assert.Equal({"fav-1.dwg", "fav-2.dwg", "fav-3.dwg"}, rows.Select(Function(r) r.Title).ToArray())
        ' The last row dragged to the top: the others slide down to their slots.
        HostFixture.Ui(Sub()
                           Com.WGS.ReSortIndex(2, 0)
                           rows(2).index = 0
                       End Sub)
        HostFixture.WaitUntil(Function() rows(0).Top = 25 AndAlso rows(1).Top = 50 AndAlso rows(2).Top = 0)
        ' The remove button of the middle row (fav-1).
        HostFixture.Ui(Sub()
                           HostFixture.Raise(rows(0), "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 250, 5, 0))
                           HostFixture.Raise(rows(0), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 250, 5, 0))
                       End Sub)
        HostFixture.WaitUntil(Function() rows(1).Top = 25)
        ' Losing activation, the popup keeps the new order.
        HostFixture.Raise(Com.WGS, "OnDeactivate", EventArgs.Empty)
        Assert.Equal({pinned, files(1)}, HostFixture.Values("WorkGroupStick").OrderBy(Function(kv) kv.Key).Select(Function(kv) CStr(kv.Value)).ToArray())
        Discard("fav-3.dwg")
        HostFixture.SetValues("WorkGroupStick", kept)
    End Sub

    <Fact>
    Public Sub PinnedTabAndFileGroupTakeANameNotInUse()
        Dim kept As Dictionary(Of String, Object) = HostFixture.Values("WorkGroupStick")
        Dim files As String() = {HostFixture.Drawing("gap-1.dwg", "AC1024"), HostFixture.Drawing("gap-2.dwg", "AC1024")}
        ' Stick001 was removed earlier: two values, and Stick002 is taken.
        HostFixture.SetValues("WorkGroupStick", New Dictionary(Of String, Object) From {{"Stick000", files(0)}, {"Stick002", files(1)}})
        Dim pinned As String = Open("gap-3.dwg")
        HostFixture.Ui(Sub() SetField("DragTbn", Tab("gap-3.dwg")))
        Drop(TP.MenuBa, pinned, HostFixture.Ui(Function() New Point(TP.MenuBa.Width - 3, 3)))
        Assert.Equal(files(1), HostFixture.Values("WorkGroupStick")("Stick002"))
        Assert.Equal(pinned, HostFixture.Values("WorkGroupStick")("Stick003"))
        ' The chosen tab added as a file group: Enter with no name given leaves the dialog open.
        HostFixture.Ui(Sub() Tab("gap-3.dwg").Choosed = True)
        Dim added As IAsyncResult = HostFixture.UiAsync(Sub() TP.AddAsGroupFile.PerformClick())
        Dim dialog As GetGroupFileName = HostFixture.WaitForm(Function(f) TypeOf f Is GetGroupFileName)
        HostFixture.PressKeys(dialog.CeTextbox1, "Return")
        Assert.True(HostFixture.Ui(Function() dialog.Visible))
        HostFixture.Ui(Sub() dialog.CeTextbox1.Text = "Site")
        HostFixture.PressKeys(dialog.CeTextbox1, "Return")
        Assert.True(added.AsyncWaitHandle.WaitOne(5000))
        Assert.Equal({files(0), files(1), pinned, "Site|" & pinned}, HostFixture.Values("WorkGroupStick").OrderBy(Function(kv) kv.Key).Select(Function(kv) CStr(kv.Value)).ToArray())
        Discard("gap-3.dwg")
        HostFixture.SetValues("WorkGroupStick", kept)
    End Sub

    <Fact>
    Public Sub FavouriteDraggedAFewPixelsInALongListKeepsItsRow()
        Dim kept As Dictionary(Of String, Object) = HostFixture.Values("WorkGroupStick")
        Dim pins As New Dictionary(Of String, Object)
        For i As Integer = 0 To 25
            pins.Add("Stick" & Format(i, "000"), HostFixture.Drawing("long-" & i & ".dwg", "AC1024"))
        Next
        HostFixture.SetValues("WorkGroupStick", pins)
        HostFixture.Ui(Sub() TP.WorkGroup.PerformClick())
        Dim row As FileBang = HostFixture.Ui(Function() Com.WGS.Panel2.Controls.Cast(Of FileBang)().First(Function(r) r.index = 24))
        ' Scrolled to the end of the list, the 25th row pressed and let go 3 pixels lower.
        For i As Integer = 1 To 6
            HostFixture.Click(Com.WGS, New Point(50, 200), 5)
        Next
        HostFixture.Drag(row, 1, New Point(40, 5), New Point(40, 8))
        HostFixture.WaitUntil(Function() row.Top = 24 * 25)
        Assert.Equal(24, HostFixture.Ui(Function() row.index))
        HostFixture.Raise(Com.WGS, "OnDeactivate", EventArgs.Empty)
        Assert.Equal(pins.Values, HostFixture.Values("WorkGroupStick").OrderBy(Function(kv) kv.Key).Select(Function(kv) kv.Value))
        HostFixture.SetValues("WorkGroupStick", kept)
    End Sub

    <Fact>
    Public Sub BuiltInThemeIsAppliedAndTheLookRestored()
        Assert.True(File.Exists(AppFolder & "/AutoCAD DuoTab Themes/DuoTab 经典.dtheme"))
        Dim before As Bitmap = HostFixture.Ui(Function() Com.WG(0))
        Assert.True(HostFixture.Ui(Function() ThemeClass.SetTheme("DuoTab 经典")))
        Assert.NotSame(before, HostFixture.Ui(Function() Com.WG(0)))
        Assert.Same(HostFixture.Ui(Function() Com.WG(0)), HostFixture.Ui(Function() TP.WorkGroup.Image))
        Assert.True(HostFixture.Ui(Function() Com.HasRecPen))
        ' A package with no images, applied next, leaves none of the first one's.
        Dim classic As Bitmap = HostFixture.Ui(Function() Com.WG(0))
        Using bare As Packaging.Package = Packaging.Package.Open(AppFolder & "/AutoCAD DuoTab Themes/bare.dtheme", FileMode.Create)
            Dim config As Byte() = Text.Encoding.UTF8.GetBytes("<DTheme><Main/></DTheme>")
            bare.CreatePart(New Uri("/Content/config.xml", UriKind.Relative), "text/xml").GetStream().Write(config, 0, config.Length)
        End Using
        Assert.True(HostFixture.Ui(Function() ThemeClass.SetTheme("bare")))
        File.Delete(AppFolder & "/AutoCAD DuoTab Themes/bare.dtheme")
        Assert.NotSame(classic, HostFixture.Ui(Function() Com.WG(0)))
        Assert.False(HostFixture.Ui(Function() ThemeClass.SetTheme("no such theme")))
        HostFixture.Ui(Sub() ThemeClass.ResetTheme())
        Assert.Equal(Color.FromArgb(196, 196, 196), HostFixture.Ui(Function() Com.RecPen(0)))
    End Sub

    <Fact>
    Public Sub HelpIsWrittenBeside()
        Dim help As String = AppFolder & "/adtHelp.chm"
        If File.Exists(help) Then File.Delete(help)
        HostFixture.Ui(Sub()
                           Try
                               TP.helpchm.PerformClick()
                           Catch ex As System.ComponentModel.Win32Exception
                               ' Mono here hands no document to the shell to open (README).
                           End Try
                       End Sub)
        Assert.Equal(AutoCAD_DuoTab.My.Resources.adtHelp, File.ReadAllBytes(help))
    End Sub
End Class
