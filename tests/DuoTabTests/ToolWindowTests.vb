Imports System.Reflection
Imports AutoCAD_DuoTab
Imports Microsoft.Win32
Imports Autodesk.AutoCAD.ApplicationServices

''' <summary>
''' The tool windows: D9 sync scrolling, D10 End-All clipboard, D12 extra commands, D13 backup
''' manager, D14 DLL manager, D15 instant scripts, D16 Lisp batch.
''' </summary>
<Collection("Host")>
Public Class ToolWindowTests
    ''' <summary>
    ''' The folder of the assembly that defines Session. The script and Lisp batch folders used
    ''' below are created under it.
    ''' </summary>
    Private Shared ReadOnly AcadFolder As String = Path.GetDirectoryName(GetType(Session).Assembly.Location)

    Private Shared Function Doc(ByVal name As String) As Document
        ' Finds an open drawing by its file name. First throws when none matches, so the tests
        ' that use first.dwg and second.dwg depend on those drawings being open.
        Return HostFixture.Ui(Function() AcadApp.DocumentManager.Cast(Of Document)().First(Function(d) Path.GetFileName(d.Name) = name))
    End Function

    Private Shared Sub Activate(ByVal d As Document)
        HostFixture.Ui(Sub() AcadApp.DocumentManager.MdiActiveDocument = d)
    End Sub

    ''' <summary>Opens a drawing of the test's own, made empty.</summary>
    Private Shared Function Scratch(ByVal name As String) As Document
        Dim f As String = HostFixture.Drawing(name, "AC1024")
        ' The AutoCAD Open call's second argument is the read-only flag, so the drawing opens for
        ' editing.
        HostFixture.Ui(Sub() AcadApp.DocumentManager.Open(f, False))
        Return Doc(name)
    End Function

    ''' <summary>True when an entity of the drawing passes through the point.</summary>
    Private Shared Function HasEntityAt(ByVal d As Document, ByVal x As Double, ByVal y As Double) As Boolean
        ' Uses a 0.01 tolerance, so the point must lie practically on the entity's geometry.
        Return HostFixture.Ui(Function() Picking.EntitiesAt(d, New Autodesk.AutoCAD.Geometry.Point3d(x, y, 0), 0.01).Length > 0)
    End Function

    ''' <summary>The centre of a drawing's view, read off its window.</summary>
    Private Shared Function ViewCenter(ByVal d As Document) As Autodesk.AutoCAD.Geometry.Point3d
        Return HostFixture.Ui(Function()
                                  ' Finds the drawing window that shows this document and converts
                                  ' its centre pixel (integer halves of the size) to world
                                  ' coordinates.
                                  Dim v As DrawingView = Session.Main.DrawingArea.Controls.OfType(Of DrawingWindow)().First(Function(w) w.Document Is d).View
                                  Return v.ToWorld(New Point(v.Width \ 2, v.Height \ 2))
                              End Function)
    End Function

    Private Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) New Control() {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>Types a file name into the open or save dialog and confirms it.</summary>
    Private Shared Sub AnswerFileDialog(ByVal name As String)
        ' Finds the common file dialog by the end of its type name. It fills the editable plain
        ' ComboBox and clicks the button labelled Open or Save, whichever exists.
        Dim dlg As Form = HostFixture.WaitForm(Function(f) f.GetType().FullName.EndsWith("DialogForm"))
        HostFixture.Ui(Sub()
                           Dim all As Control() = Descendants(dlg).ToArray()
                           all.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = name
                           all.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                       End Sub)
    End Sub

    <Fact>
    Public Sub SyncScrollingTilesFollowsAndEnds()
        Dim first As Document = Doc("first.dwg"), second As Document = Doc("second.dwg")
        Activate(first)
        ' The pick form is modal, so it is opened asynchronously and then found with WaitForm.
        HostFixture.UiAsync(Sub() Com.TP.SynViewButton.PerformClick())
        Dim pick As SynchronousRollingSelect = HostFixture.WaitForm(Function(f) TypeOf f Is SynchronousRollingSelect)
        HostFixture.Ui(Sub()
                           ' Items carry the document through their Tag chain, and the one for the
                           ' second drawing is chosen.
                           pick.CLV.Items.Cast(Of ListViewItem)().First(Function(i) i.Tag.Tag.doc Is second).Selected = True
                           pick.LOK.PerformClick()
                       End Sub)
        HostFixture.WaitUntil(Function() Com.TP.IsSyning)
        ' Waits for idle so the tiling is laid out before window positions are read.
        HostFixture.Idle()
        ' Side by side (PareTo 0), then stacked.
        Assert.Equal(HostFixture.Ui(Function() first.Window.Size.Width), HostFixture.Ui(Function() second.Window.Location.X))
        HostFixture.Ui(Sub() Com.TP.PareToH.PerformClick())
        Assert.Equal(HostFixture.Ui(Function() first.Window.Size.Height), HostFixture.Ui(Function() second.Window.Location.Y))
        ' Zooms the first drawing to centre 10,5 with height 20. The second view must follow to
        ' within half a unit, and the active drawing must stay the first one.
        HostFixture.Type("ZOOM C 10,5 20")
        HostFixture.WaitUntil(Function() Math.Abs(ViewCenter(second).X - 10) < 0.5 AndAlso Math.Abs(ViewCenter(second).Y - 5) < 0.5)
        Assert.Same(first, HostFixture.Ui(Function() AcadApp.DocumentManager.MdiActiveDocument))
        ' A custom base point: the second drawing is centred on the first's centre moved by the
        ' difference of the two picks.
        HostFixture.UiAsync(Sub() Com.TP.CustomSynPoint.PerformClick())
        HostFixture.WaitUntil(Function() Session.IsWaiting)
        HostFixture.Type("0,0")
        HostFixture.WaitUntil(Function() Session.IsWaiting)
        HostFixture.Type("20,10")
        ' The first drawing's centre 10,5, moved by 20,10 minus 0,0, gives 30,15 as the second
        ' drawing's expected centre.
        HostFixture.WaitUntil(Function() Math.Abs(ViewCenter(second).X - 30) < 0.5 AndAlso Math.Abs(ViewCenter(second).Y - 15) < 0.5)
        HostFixture.Ui(Sub() Com.TP.PareToV.PerformClick())
        ' Clicking the sync button a second time ends syncing.
        HostFixture.Ui(Sub() Com.TP.SynViewButton.PerformClick())
        Assert.False(HostFixture.Ui(Function() Com.TP.IsSyning))
        Activate(first)
        HostFixture.Type("ZOOM C 0,0 100")
        ' After syncing ends, zooming the first drawing must leave the second one at X of about
        ' 30. The sleep gives any stray follow time to happen before the check.
        Threading.Thread.Sleep(300)
        HostFixture.Idle()
        Assert.InRange(ViewCenter(second).X, 29.5, 30.5)
        ' The second drawing closed while its base point is awaited: the pick fails, and the bar
        ' is given back.
        Dim third As Document = Scratch("syn-third.dwg")
        Activate(first)
        HostFixture.UiAsync(Sub() Com.TP.SynViewButton.PerformClick())
        pick = HostFixture.WaitForm(Function(f) TypeOf f Is SynchronousRollingSelect)
        HostFixture.Ui(Sub()
                           pick.CLV.Items.Cast(Of ListViewItem)().First(Function(i) i.Tag.Tag.doc Is third).Selected = True
                           pick.LOK.PerformClick()
                       End Sub)
        HostFixture.WaitUntil(Function() Com.TP.IsSyning)
        HostFixture.UiAsync(Sub() Com.TP.CustomSynPoint.PerformClick())
        ' Both conditions are awaited, so the third drawing is closed only after the base-point
        ' prompt is up and the offset mode is set.
        HostFixture.WaitUntil(Function() Session.IsWaiting AndAlso Com.TP.SetSynOffset)
        HostFixture.Ui(Sub() third.CloseAndDiscard())
        HostFixture.Type("0,0")
        ' Typing the point completes the pick against a closed drawing. The test then waits for
        ' the bar to be enabled again with the offset mode cleared.
        HostFixture.WaitUntil(Function() Com.TP.Enabled AndAlso Not Com.TP.SetSynOffset)
        Activate(second)
        HostFixture.Type("ZOOM C 0,0 100")
        HostFixture.Ui(Sub()
                           ' Sets the same COM WindowState value on both drawings once the test is
                           ' done.
                           first.AcadDocument.WindowState = 3
                           second.AcadDocument.WindowState = 3
                       End Sub)
    End Sub

    Private Shared Function Palette() As FlowLayoutPanel
        ' Runs the CLIPBOARD command only when the palette is missing or hidden, then returns its
        ' list panel. The palette persists between tests, so callers count entries relative to
        ' what is already there.
        If HostFixture.Ui(Function() CommonUse.ClipBoardPanel Is Nothing OrElse Not CommonUse.ClipBoardPanel.Visible) Then HostFixture.Type("CLIPBOARD")
        Return HostFixture.Ui(Function() CommonUse.ClipBoardC.FlowLayoutPanel1)
    End Function

    Private Shared Function Count(ByVal p As FlowLayoutPanel) As Integer
        Return HostFixture.Ui(Function() p.Controls.Count)
    End Function

    <Fact>
    Public Sub ClipboardPaletteCollectsCopiesAndPastesTheFirst()
        Dim list As FlowLayoutPanel = Palette()
        Dim n As Integer = Count(list)
        Activate(Doc("first.dwg"))
        ' The trailing space ends the selection after picking at 25,25. Each copy adds one entry
        ' to the palette.
        HostFixture.Type("COPYCLIP 25,25 ")
        HostFixture.WaitUntil(Function() list.Controls.Count = n + 1)
        HostFixture.Type("COPYCLIP 28,10 ")
        HostFixture.WaitUntil(Function() list.Controls.Count = n + 2)
        Dim pasted As Document = Scratch("clip.dwg")
        ' The older entry (the line) is pasted by a double-click; its refill of the clipboard is
        ' not collected again.
        HostFixture.Raise(HostFixture.Ui(Function() list.Controls(1)), "OnDoubleClick", EventArgs.Empty)
        HostFixture.WaitUntil(Function() Session.IsWaiting)
        HostFixture.Type("100,100")
        ' The copied line passes through 25,25. Inserted at 100,100, it passes through 125,125, so
        ' the copy is offset by the typed point.
        Assert.True(HasEntityAt(pasted, 125, 125))
        ' Waits half a second, then requires the count to be unchanged, showing that the paste's
        ' own clipboard refill was not collected.
        Threading.Thread.Sleep(500)
        Assert.Equal(n + 2, Count(list))
        ' The next copy is collected again.
        HostFixture.Type("COPYCLIP 125,125 ")
        HostFixture.WaitUntil(Function() list.Controls.Count = n + 3)
        HostFixture.Ui(Sub() pasted.CloseAndDiscard())
        ' Raises the Click event directly to empty the palette for the next test.
        HostFixture.Raise(CommonUse.ClipBoardC.ClearAllClip, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub ClipboardPaletteTakesANarrowDrawingAndEachNewPicture()
        Dim list As FlowLayoutPanel = Palette()
        Dim n As Integer = Count(list)
        ' Builds a 40 by 30 picture: black with one diagonal in the given colour. Calls differ
        ' only in the colour, so later pictures have the same size but different pixels.
        Dim picture As Func(Of Color, Bitmap) = Function(c)
                                                    Dim b As New Bitmap(40, 30)
                                                    Using g As Graphics = Graphics.FromImage(b)
                                                        g.Clear(Color.Black)
                                                        g.DrawLine(New Pen(c), 5, 25, 35, 5)
                                                    End Using
                                                    Return b
                                                End Function
        ' Drawing objects whose picture is narrower than 60 pixels, as another AutoCAD copies them.
        HostFixture.Ui(Sub()
                           Dim data As New DataObject
                           ' Puts drawing data and a 40-pixel-wide bitmap on the clipboard
                           ' together. The True argument keeps the data on the clipboard after the
                           ' process exits.
                           data.SetData(CommonUse.AcadClipFormat, "Line|0|1|Continuous|0,0,0|3,2,0" & vbLf)
                           data.SetData(DataFormats.Bitmap, picture(Color.Yellow))
                           Clipboard.SetDataObject(data, True)
                       End Sub)
        HostFixture.WaitUntil(Function() list.Controls.Count = n + 1)
        ' Its preview is made (the worker thread making it does not fail).
        Dim preview As FieldInfo = GetType(ClipLabel).GetField("MySnapShot", BindingFlags.NonPublic Or BindingFlags.Instance)
        HostFixture.WaitUntil(Function() HostFixture.Ui(Function() preview.GetValue(list.Controls(0))) IsNot Nothing)
        ' With all data collected, a picture of the newest one's size but other pixels is kept.
        HostFixture.Raise(CommonUse.ClipBoardC.MoreClip, "OnClick", EventArgs.Empty)
        Try
            HostFixture.Ui(Sub() Clipboard.SetImage(picture(Color.Red)))
            HostFixture.WaitUntil(Function() list.Controls.Count = n + 2)
            HostFixture.Ui(Sub() Clipboard.SetImage(picture(Color.Blue)))
            HostFixture.WaitUntil(Function() list.Controls.Count = n + 3)
        Finally
            ' Toggles back only while AllClip is still 1, so a failure before the toggle does not
            ' flip the setting the wrong way.
            If CommonUse.AllClip = 1 Then HostFixture.Raise(CommonUse.ClipBoardC.MoreClip, "OnClick", EventArgs.Empty)
            HostFixture.Raise(CommonUse.ClipBoardC.ClearAllClip, "OnClick", EventArgs.Empty)
        End Try
    End Sub

    <Fact>
    Public Sub ClipboardDoubleClickModeIsKept()
        Dim list As FlowLayoutPanel = Palette()
        HostFixture.Raise(CommonUse.ClipBoardC.ClipMode, "OnClick", EventArgs.Empty)
        Try
            ' After the toggle, the stored DBMODE value must equal the in-memory mode.
            Assert.Equal(CommonUse.DbMode, HostFixture.Values("ClipBoard")("DBMODE"))
            ' Only the clipboard is refilled: no paste command runs.
            Activate(Doc("first.dwg"))
            HostFixture.Type("COPYCLIP 25,25 ")
            HostFixture.WaitUntil(Function() list.Controls.Count > 0)
            ' Double-clicks the newest entry. In this mode it only refills the system clipboard
            ' and reports that on the command line.
            HostFixture.Raise(HostFixture.Ui(Function() list.Controls(0)), "OnDoubleClick", EventArgs.Empty)
            HostFixture.Idle()
            Assert.EndsWith("选定项已重新填充到系统剪贴板" & vbCrLf, HostFixture.CommandLine())
            ' The palette of the next start reads the mode back.
            Dim mode As Integer = CommonUse.DbMode
            HostFixture.Ui(Sub()
                               ' 1 - mode flips between 0 and 1. A new ClipBoardContent then reads
                               ' the saved mode on load and must restore the original value.
                               CommonUse.DbMode = 1 - mode
                               Using f As New Form
                                   f.Controls.Add(New ClipBoardContent)
                                   f.Show()
                               End Using
                           End Sub)
            Assert.Equal(mode, CommonUse.DbMode)
        Finally
            ' Clicks the mode button once more only when DbMode is 0.
            If CommonUse.DbMode = 0 Then HostFixture.Raise(CommonUse.ClipBoardC.ClipMode, "OnClick", EventArgs.Empty)
            HostFixture.Raise(CommonUse.ClipBoardC.ClearAllClip, "OnClick", EventArgs.Empty)
        End Try
    End Sub

    <Fact>
    Public Sub ClipboardViewerChainReachesThePalette()
        Palette()
        Dim f As New List(Of Form)
        Dim c As New List(Of ClipBoardContent)
        ' Three palettes, the last joined first in the chain; each passes the change on.
        HostFixture.Ui(Sub()
                           For i As Integer = 0 To 2
                               Dim x As New ClipBoardContent
                               ' Windows before Vista join the viewer chain.
                               GetType(ClipBoardContent).GetField("OSVersion", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(x, 5)
                               f.Add(New Form)
                               f(i).Controls.Add(x)
                               f(i).Show()
                               c.Add(x)
                           Next
                       End Sub)
        ' Gives each palette's entry count, or "-" when it is disposed. The expected strings list
        ' the palettes in creation order.
        Dim counts As Func(Of String) = Function() HostFixture.Ui(Function() String.Join(",", c.Select(Function(x) If(x.IsDisposed, "-", CStr(x.FlowLayoutPanel1.Controls.Count)))))
        Try
            Activate(Doc("first.dwg"))
            HostFixture.Type("COPYCLIP 25,25 ")
            HostFixture.WaitUntil(Function() counts() = "1,1,1")
            ' The middle one leaves the chain, then the first in it: the others still hear each copy.
            HostFixture.Ui(Sub() f(1).Dispose())
            HostFixture.Type("COPYCLIP 28,10 ")
            ' With the middle palette gone, the first and last still receive the copy.
            HostFixture.WaitUntil(Function() counts() = "2,-,2")
            HostFixture.Ui(Sub() f(2).Dispose())
            HostFixture.Type("COPYCLIP 25,25 ")
            ' The last-created palette is gone too, and the first one still receives each copy.
            HostFixture.WaitUntil(Function() counts() = "3,-,-")
        Finally
            HostFixture.Ui(Sub() f.ForEach(Sub(x) x.Dispose()))
            HostFixture.Raise(CommonUse.ClipBoardC.ClearAllClip, "OnClick", EventArgs.Empty)
        End Try
    End Sub

    <Fact>
    Public Sub ExtraCommandButtonIsEditedAndRuns()
        ' The saved extra-button settings are kept and restored at the end, so the added button
        ' does not persist.
        Dim saved As Dictionary(Of String, Object) = HostFixture.Values("ExtraB")
        HostFixture.UiAsync(Sub() Com.TP.ExTraButtons.PerformClick())
        Dim ed As ExtraEditerForm = HostFixture.WaitForm(Function(f) TypeOf f Is ExtraEditerForm)
        HostFixture.Ui(Sub()
                           ed.AddCMD.PerformClick()
                           ed.CMD_name.Text = "测试"
                           ed.CMD_args.Text = "LINE 0,0 7,7 "
                           ' Puts the caret at the end of the text, so the key inserted next is
                           ' appended there.
                           ed.CMD_args.Select(ed.CMD_args.Text.Length, 0)
                           ' The kind-0 "…" button offers the keys to insert.
                           ed.FindFile.PerformClick()
                       End Sub)
        Assert.True(HostFixture.Ui(Function() ed.AddCB.Visible))
        HostFixture.Ui(Sub()
                           ' AddEnter inserts "[Enter]" at the caret, as the assertion checks. The
                           ' text is then reset to a plain trailing space before it is submitted.
                           ed.AddEnter.PerformClick()
                           ed.AddCB.Close()
                           Assert.Equal("LINE 0,0 7,7 [Enter]", ed.CMD_args.Text)
                           ed.CMD_args.Text = "LINE 0,0 7,7 "
                           ed.INFOSumit.PerformClick()
                           ed.Close()
                       End Sub)
        ' The new button is the last item on the extra-command strip, and its Tag holds the
        ' button's settings.
        Dim button As ToolStripItem = HostFixture.Ui(Function() Com.TP.ExtraCMD.Items.Cast(Of ToolStripItem)().Last())
        Assert.Equal("测试", HostFixture.Ui(Function() CType(button.Tag, Com.ExtraButtonInfo).Name))
        Dim d As Document = Scratch("extra.dwg")
        HostFixture.Ui(Sub() button.PerformClick())
        ' Typing nothing sends Enter, which ends the LINE command. The line from 0,0 to 7,7 passes
        ' through its midpoint 3.5,3.5.
        HostFixture.Type("")
        Assert.True(HasEntityAt(d, 3.5, 3.5))
        HostFixture.Ui(Sub() d.CloseAndDiscard())
        HostFixture.Ui(Sub() button.Dispose())
        HostFixture.SetValues("ExtraB", saved)
    End Sub

    <Fact>
    Public Sub ExtraCommandImportCountsOnlyButtonsMade()
        Dim saved As Dictionary(Of String, Object) = HostFixture.Values("ExtraB")
        ' Five fields, but the kind is not a number: no button is made.
        Dim dtc As String = Path.Combine(HostFixture.Folder, "bad.Dtc")
        ' Writes one line holding the UTF-8 bytes of the command fields, as uppercase hex pairs.
        File.WriteAllText(dtc, String.Concat(System.Text.Encoding.UTF8.GetBytes("坏|x|LINE|| ").Select(Function(b) b.ToString("X2"))) & vbLf)
        HostFixture.UiAsync(Sub() Com.TP.ExTraButtons.PerformClick())
        Dim ed As ExtraEditerForm = HostFixture.WaitForm(Function(f) TypeOf f Is ExtraEditerForm)
        Dim n As Integer = HostFixture.Ui(Function() ed.ToolStrip1.Items.Count)
        ' PutIn is clicked through the fixture's user click at 10,10, and the open dialog is
        ' answered.
        HostFixture.UserClick(ed.PutIn, New Point(10, 10))
        AnswerFileDialog(dtc)
        ' The import reports zero commands, and the editor's strip keeps its item count.
        Assert.Equal("成功导入 0 个命令！", HostFixture.AnswerMessageBox())
        Assert.Equal(n, HostFixture.Ui(Function() ed.ToolStrip1.Items.Count))
        HostFixture.Ui(Sub() ed.Close())
        HostFixture.SetValues("ExtraB", saved)
    End Sub

    <Fact>
    Public Sub BackupFromTabIsListedOpenedLocatedDeleted()
        Dim dwg As String = HostFixture.Drawing("bak.dwg", "AC1024", "Line|0|1|Continuous|0,0,0|5,5,0")
        HostFixture.Ui(Sub() AcadApp.DocumentManager.Open(dwg, False))
        HostFixture.Idle()
        HostFixture.Ui(Sub()
                           ' As the tab's menu opens for a drawing on disk.
                           Com.TP.Pare = Com.TP.DocsPanels.Items.Cast(Of ToolstripButtonWithCloseButton)().First(Function(t) t.Tag.doc.Name = dwg)
                           Com.TP.MakeABak.Enabled = True
                           Com.TP.MakeABak.PerformClick()
                       End Sub)
        ' Backups go into a folder named after the drawing's path plus a suffix. Single fails
        ' unless exactly one file is there.
        Dim backup As String = Directory.GetFiles(dwg & " 备份").Single()
        HostFixture.UiAsync(Sub() Com.TP.BakManager.PerformClick())
        Dim m As BakManagerForm = HostFixture.WaitForm(Function(f) TypeOf f Is BakManagerForm)
        HostFixture.Ui(Sub()
                           m.FileList.SelectedItem = "bak.dwg"
                           ' The first backup row has three columns.
                           Assert.Equal(3, m.BakList.Items(0).SubItems.Count)
                           m.BakList.Items(0).Selected = True
                           m.FindBak.PerformClick()
                           m.OpenBak.PerformClick()
                       End Sub)
        ' FindBak shows the backup in Explorer, which the fixture's shell log records. OpenBak
        ' opens the backup as a drawing, which is closed next by its file name.
        HostFixture.WaitUntil(Function() File.Exists(HostFixture.ShellLog) AndAlso File.ReadAllText(HostFixture.ShellLog).Contains("Explorer /select," & backup))
        HostFixture.Ui(Sub() Doc(Path.GetFileName(backup)).CloseAndDiscard())
        HostFixture.UiAsync(Sub() m.DelBak.PerformClick())
        ' The delete asks for confirmation, and the answer is Yes. The report that follows must
        ' state a count of one.
        HostFixture.AnswerMessageBox(DialogResult.Yes)
        Assert.Contains("共删除 1 个备份", HostFixture.AnswerMessageBox())
        Assert.False(File.Exists(backup))
        HostFixture.Ui(Sub()
                           m.Close()
                           Doc("bak.dwg").CloseAndDiscard()
                       End Sub)
        ' Directory.Delete without recursion needs an empty folder. Deleting the only backup has
        ' made it empty.
        Directory.Delete(dwg & " 备份")
    End Sub

    <Fact>
    Public Sub DllEntryIsDescribedAndRemoved()
        ' Registers a managed DLL entry for the manager to list. Its DESCRIPTION value is what the
        ' edit below replaces.
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(Registration.ProductRootKey & "\Applications\Tool.dll")
            k.SetValue("DESCRIPTION", "未指定")
            k.SetValue("LOADCTRLS", 14)
            k.SetValue("LOADER", "/opt/Tool.dll")
            k.SetValue("MANAGED", 1)
        End Using
        HostFixture.UiAsync(Sub() Com.TP.DllMan.PerformClick())
        Dim m As DllManeger = HostFixture.WaitForm(Function(f) TypeOf f Is DllManeger)
        ' The double-click handler maps the pointer from form to list by the list's offset (14, 31).
        Dim at As Func(Of Point, Point) = Function(p) HostFixture.Ui(Function() m.PointToScreen(p + New Size(14, 31)))
        ' The item is matched ignoring case.
        Dim item As ListViewItem = HostFixture.Ui(Function() m.Dlllist.Items.Cast(Of ListViewItem)().First(Function(i) String.Equals(i.Text, "Tool.dll", StringComparison.OrdinalIgnoreCase)))
        ' A double-click below the items does nothing.
        Cursor.Position = at(New Point(5, HostFixture.Ui(Function() m.Dlllist.ClientSize.Height) - 5))
        HostFixture.Raise(m.Dlllist, "OnDoubleClick", EventArgs.Empty)
        ' Puts the cursor 3 pixels inside the third column of the entry. Single, just after, shows
        ' that this double-click opened exactly one editor and the earlier one opened none.
        Cursor.Position = at(HostFixture.Ui(Function() item.SubItems(2).Bounds.Location + New Size(3, 3)))
        HostFixture.Raise(m.Dlllist, "OnDoubleClick", EventArgs.Empty)
        Dim box As CeTextbox = HostFixture.Ui(Function() m.Dlllist.Controls.OfType(Of CeTextbox)().Single())
        HostFixture.Ui(Sub() box.Text = "说明")
        ' Enter commits the text, which is written straight to the entry's DESCRIPTION value.
        HostFixture.Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(Registration.ProductRootKey & "\Applications\Tool.dll")
            Assert.Equal("说明", k.GetValue("DESCRIPTION"))
        End Using
        HostFixture.Ui(Sub() item.Selected = True)
        HostFixture.UiAsync(Sub() m.DelDll.PerformClick())
        HostFixture.AnswerMessageBox(DialogResult.Yes)
        ' Waits until the whole registry key is gone after the confirmed delete.
        HostFixture.WaitUntil(Function() Registry.CurrentUser.OpenSubKey(Registration.ProductRootKey & "\Applications\Tool.dll") Is Nothing)
        HostFixture.Ui(Sub() m.Close())
    End Sub

    <Fact>
    Public Sub ScriptIsWrittenRenamedRunImportedAndDeleted()
        Dim folder As String = Path.Combine(AcadFolder, "AutoCAD DuoTab AutoScr")
        ' Removes files left by an earlier run, so the rename and import start with these names
        ' free.
        For Each f As String In New String() {"jstest.scr", "imported.scr"}
            File.Delete(Path.Combine(folder, f))
        Next
        HostFixture.Ui(Sub() Com.TP.JSScr.PerformClick())
        ' Finds the script window by its title and the single script control in it.
        Dim js As JSControls = HostFixture.Ui(Function() Descendants(System.Windows.Forms.Application.OpenForms.Cast(Of Form)().First(Function(f) f.Text = "及时脚本")).OfType(Of JSControls)().Single())
        Dim node As TreeNode = HostFixture.Ui(Function()
                                                  js.NewScr.PerformClick()
                                                  Dim nd As TreeNode = js.ScrTV.SelectedNode
                                                  ' NewScr selects the new node in label edit. Ending
                                                  ' the edit with cancel keeps the default name, and
                                                  ' the node's Tag is its text editor.
                                                  nd.EndEdit(True)
                                                  CType(nd.Tag, ColorTextBox).Text = "LINE 0,0 -9,-9 " & vbLf
                                                  Return nd
                                              End Function)
        Assert.EndsWith("*", HostFixture.Ui(Function() node.Text))
        ' Renamed with unsaved edits: the file is renamed, the text kept.
        Dim old As String = HostFixture.Ui(Function() node.Text.TrimEnd("*"c))
        ' The raised label edit renames the file on disk, and the unsaved text stays in the
        ' editor.
        HostFixture.Raise(js.ScrTV, "OnAfterLabelEdit", New NodeLabelEditEventArgs(node, "jstest"))
        Assert.True(File.Exists(Path.Combine(folder, "jstest.scr")))
        Assert.False(File.Exists(Path.Combine(folder, old & ".scr")))
        ' Sets the node's text to the new name without the unsaved mark.
        HostFixture.Ui(Sub() node.Text = "jstest")
        Dim d As Document = Scratch("script.dwg")
        HostFixture.Ui(Sub() js.RunScr.PerformClick())
        HostFixture.Idle()
        ' Running saves the edit first, as the next check of the file shows. The line from 0,0 to
        ' -9,-9 passes through -4.5,-4.5.
        Assert.True(HasEntityAt(d, -4.5, -4.5))
        Assert.StartsWith("LINE 0,0 -9,-9", File.ReadAllText(Path.Combine(folder, "jstest.scr")))
        ' An imported script is not marked as changed.
        Dim import As String = Path.Combine(HostFixture.Folder, "imported.scr")
        File.WriteAllText(import, "ZOOM E" & vbLf)
        HostFixture.UiAsync(Sub() js.ImportScr.PerformClick())
        AnswerFileDialog(import)
        HostFixture.WaitUntil(Function() js.ScrTV.Nodes.Cast(Of TreeNode)().Any(Function(t) t.Text.StartsWith("imported")))
        ' The imported script's node is last, and its text has no trailing unsaved mark.
        Assert.Equal("imported", HostFixture.Ui(Function() js.ScrTV.Nodes.Cast(Of TreeNode)().Last().Text))
        For Each name As String In New String() {"imported", "jstest"}
            HostFixture.Ui(Sub() js.ScrTV.SelectedNode = js.ScrTV.Nodes.Cast(Of TreeNode)().First(Function(t) t.Text = name))
            ' The delete asks for confirmation, so it is clicked asynchronously, answered Yes, and
            ' the test waits until the file is gone.
            HostFixture.UiAsync(Sub() js.DelScr.PerformClick())
            HostFixture.AnswerMessageBox(DialogResult.Yes)
            HostFixture.WaitUntil(Function() Not File.Exists(Path.Combine(folder, name & ".scr")))
        Next
        HostFixture.Ui(Sub() d.CloseAndDiscard())
    End Sub

    <Fact>
    Public Sub LispBatchRunsEveryDrawingWithAPreset()
        Dim lisps As String = Path.Combine(AcadFolder, "AutoCAD DuoTab BatchLisp")
        Directory.CreateDirectory(lisps)
        File.WriteAllText(Path.Combine(lisps, "batchtest.lsp"), "(princ)")
        ' Makes three drawings, each with one line ending at i,0,0, then gives each file an old
        ' timestamp. A later timestamp after the run shows that it was saved.
        Dim dwgs As String() = Enumerable.Range(1, 3).Select(Function(i) HostFixture.Drawing("batch" & i & ".dwg", "AC1015", "Line|0|1|Continuous|0,0,0|" & i & ",0,0")).ToArray()
        For Each f As String In dwgs
            File.SetLastWriteTime(f, New Date(2020, 1, 1))
        Next
        HostFixture.Ui(Sub() Com.TP.Batch.PerformClick())
        Dim b As BatchWindow = HostFixture.Ui(Function() Com.BatchW)
        ' Simulates dropping the three drawing paths on the file list.
        HostFixture.Raise(b.FileList, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, dwgs), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        HostFixture.Ui(Sub() b.LispList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "batchtest.lsp").Selected = True)
        ' Double-clicking the selected Lisp file adds it to the run list.
        HostFixture.Raise(b.LispList, "OnDoubleClick", EventArgs.Empty)
        ' The preset-name prompt is modal, so it is opened asynchronously and answered from here.
        HostFixture.UiAsync(Sub() b.SaveasPreset.PerformClick())
        Dim ask As GetPresetName = HostFixture.WaitForm(Function(f) TypeOf f Is GetPresetName)
        HostFixture.Ui(Sub()
                           ask.CeTextbox1.Text = "batchtest"
                           ask.CeButton1.PerformClick()
                       End Sub)
        HostFixture.WaitUntil(Function() CStr(b.PresetList.SelectedItem) = "batchtest")
        ' The saved preset is read back into the run list.
        HostFixture.Ui(Sub()
                           b.LispRunList.Items.Clear()
                           ' Selects the first item and then the preset again, so the run list is
                           ' reloaded from the saved preset.
                           b.PresetList.SelectedIndex = 0
                           b.PresetList.SelectedItem = "batchtest"
                           Assert.Equal("batchtest.lsp", b.LispRunList.Items(0).Text)
                           ' Starts the run. Every file row must end marked done, each drawing
                           ' must have been saved, none may stay open, and the command line must
                           ' report the Lisp file loaded.
                           b.CeButton5.PerformClick()
                       End Sub)
        Assert.Equal("处理完成", HostFixture.AnswerMessageBox())
        Assert.All(HostFixture.Ui(Function() b.FileList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()), Sub(t) Assert.Equal("*完成：文件处理完成", t))
        Assert.All(dwgs, Sub(f) Assert.True(File.GetLastWriteTime(f) > New Date(2020, 1, 1)))
        Assert.DoesNotContain(HostFixture.Ui(Function() AcadApp.DocumentManager.Cast(Of Document)().Select(Function(d) Path.GetFileName(d.Name)).ToArray()), Function(n) n.StartsWith("batch"))
        Assert.Contains("已加载 " & Path.Combine(lisps, "batchtest.lsp"), HostFixture.CommandLine())
        ' After a run on the placeholder, the placeholder cannot be deleted.
        HostFixture.Ui(Sub()
                           ' Deletes the preset and clears the file list before the run on the
                           ' placeholder.
                           b.DeletPreset.PerformClick()
                           b.FileList.Items.Clear()
                           b.CeButton5.PerformClick()
                       End Sub)
        HostFixture.Raise(b.FileList, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, dwgs.Take(1).ToArray()), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        HostFixture.Raise(b.LispList, "OnDoubleClick", EventArgs.Empty)
        HostFixture.Ui(Sub() b.CeButton5.PerformClick())
        HostFixture.AnswerMessageBox()
        ' After a run on the placeholder, the delete button stays disabled and the placeholder is
        ' still the first item.
        Assert.False(HostFixture.Ui(Function() b.DeletPreset.Enabled))
        Assert.Equal("新建…", HostFixture.Ui(Function() CStr(b.PresetList.Items(0))))
        HostFixture.Ui(Sub() b.Close())
        ' Removes the test Lisp file from the shared folder.
        File.Delete(Path.Combine(lisps, "batchtest.lsp"))
    End Sub
End Class
