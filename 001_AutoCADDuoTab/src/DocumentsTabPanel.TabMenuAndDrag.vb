' Drives the document tab panel's context menu, drag-to-reorder of tabs, saving of display
' settings, crash-file recovery and "close others". Opening the menu can start a fade-in driven by
' AniTimer and AniStep, which FlashWorkGroup_Tick also uses; closing the menu restores the items
' it may have hidden and removes appended entries. A tab drag needs DragTbn set beforehand:
' DragEnter and DragOver show a tip and an insertion marker, and a drop builds a replacement
' button that copies the dragged tab's state and handlers, inserts it at the target, then disposes
' the original. Crash recovery lists the value names under the CrashDeal registry subkey as
' openable items in CrashFiles.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Partial Public Class DocumentsTabPanel
    Inherits UserControl

#Region "主菜单的事件"

    ''' <summary>
    ''' If Pare, the tab the menu was opened on, is not chosen, only its own document is discarded;
    ''' otherwise every chosen tab's document is discarded, including Pare's.
    ''' </summary>
    Private Sub DisCardMeExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisCardMeExit.Click '就关闭自己吧
        If Pare Is Nothing Then Exit Sub
        If Pare.Choosed = False Then
            Dim doc As Document = Pare.Tag.doc
            doc.CloseAndDiscard()
        Else
            ' Chosen tabs are gathered into an array first, so the closes run only after the
            ' enumeration of DocsPanels.Items has finished.
            Dim Tbns() As ToolstripButtonWithCloseButton = {}
            Dim TBN As ToolstripButtonWithCloseButton
            For Each TBN In DocsPanels.Items
                If TBN.Choosed = True Then
                    ' The array grows by one slot per match, for example from length 0 to 1, and
                    ' the new last slot takes the current tab.
                    ReDim Preserve Tbns(Tbns.Length)
                    Tbns(Tbns.Length - 1) = TBN
                End If
            Next
            Dim I As Integer
            For I = 0 To Tbns.Length - 1
                TBN = Tbns(I)
                Dim doc As Document = TBN.Tag.doc
                doc.CloseAndDiscard()
            Next
        End If


    End Sub

    ''' <summary>
    ''' Single-letter keys pressed while the menu is open trigger the matching item, and only when
    ''' that item is enabled.
    ''' </summary>
    Private Sub Rmenu_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Rmenu.KeyDown
        Select Case e.KeyValue
            Case Keys.F
                If ShowInDirs.Enabled = True Then

                    ShowInDirs.PerformClick()
                End If

            Case Keys.S
                If SaveMe.Enabled = True Then
                    SaveMe.PerformClick()
                End If
            Case Keys.C
                If CopyToSys.Enabled = True Then

                    CopyToSys.PerformClick()
                End If
            Case Keys.B
                If MakeABak.Enabled = True Then

                    MakeABak.PerformClick()
                End If
            Case Keys.A
                If PasteToSTicks.Enabled = True Then

                    PasteToSTicks.PerformClick()
                End If

            Case Keys.R
                If MoreDwgs.Enabled = True Then

                    ' R does not click MoreDwgs; it calls MoreDwgs_MouseMove directly with a
                    ' synthesized left-button event at (0, 34).
                    MoreDwgs_MouseMove(MoreDwgs, New MouseEventArgs(Windows.Forms.MouseButtons.Left, 0, 34, 1, 0))
                End If

        End Select

    End Sub

    Private Sub Rmenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Rmenu.Opening

        ' The fade-in runs only when ShowMenuAni is set; otherwise the menu opens at its current
        ' opacity.
        If ShowMenuAni Then
            Try
                ' Any earlier timer is disposed first; on the first open AniTimer is Nothing and the Try
                ' absorbs the error.
                AniTimer.Dispose()
            Catch ex As Exception
            End Try

            ' Starting at 0.1 and adding 0.1 on each 20 ms tick, the menu is fully opaque after
            ' about ten ticks, roughly 200 ms.
            Rmenu.Opacity = 0.1
            AniTimer = New Timer()
            AniTimer.Interval = 20 'ms
            ' AniTimer and AniStep are shared with FlashWorkGroup_Tick, so starting one animation ends the other.
            AddHandler AniTimer.Tick, AddressOf FadeInRmenu_Tick
            AniStep = 0
            AniTimer.Start()
        End If

    End Sub
    ''' <summary>
    ''' Each tick raises AniStep and the opacity by one step until AniStep reaches 10, after which
    ''' the next tick stops the shared timer.
    ''' </summary>
    Private Sub FadeInRmenu_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        If AniStep >= 10 Then
            AniTimer.Stop()

        Else
            AniStep += 1
            Rmenu.Opacity += 0.1
        End If
    End Sub
    ''' <summary>
    ''' Steps the WorkGroup image up to WG(3) and back down, then shows WG(0) and stops once AniStep
    ''' reaches 6.
    ''' </summary>
    Private Sub FlashWorkGroup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If AniStep = 6 Then
            WorkGroup.Image = WG(0)
            AniTimer.Stop()
        Else
            ' AniStep is raised before the Select, so Case 0 is reached only if the count started
            ' below 0; from 0 the images run WG(1), WG(2), WG(3), WG(2), WG(1), and the tick after
            ' that shows WG(0) and stops.
            AniStep += 1

            Select Case AniStep
                Case 0
                    WorkGroup.Image = WG(0)
                Case 1, 5
                    WorkGroup.Image = WG(1)
                Case 2, 4
                    WorkGroup.Image = WG(2)
                Case 3
                    WorkGroup.Image = WG(3)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Undoes what opening the menu may have changed: Pare's Checked state comes back from
    ''' PreCheck, hidden items are shown again, AddAsGroupFile is hidden and SetRemark.Tag returns
    ''' to "R".
    ''' </summary>
    Private Sub Rmenu_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles Rmenu.Closing

        With Pare

            .Checked = PreCheck

        End With

        ' Clearing the flag and restoring the caption marks the related-file list as not loaded
        ' for the next opening.
        HasLoaddwgs = False

        MoreDwgs.Text = "相关文件"

        ShowInDirs.Visible = True

        SaveMeAs.Visible = True

        OnlyICON.Visible = True

        CopyToSys.Visible = True

        OpenInNewProcess.Visible = True

        MakeABak.Visible = True

        TS3.Visible = True

        TS2.Visible = True

        TS5.Visible = True

        CloseOthers.Visible = True

        MoreDwgs.Visible = True

        SendMeTo.Visible = True

        LockMe.Visible = True

        MoreDwgs.Enabled = True

        ToolStripSeparator7.Visible = True

        SetRemark.Visible = True

        SetRemark.Tag = "R"

        Choose.Visible = True

        AddAsGroupFile.Visible = False

        ShowSysPro.Visible = True
        ' The Try covers the case where no animation timer was ever created.
        Try
            AniTimer.Dispose()
        Catch ex As Exception
        End Try

        Try

            ' Removes dwgsNum + 1 items from the end of the menu, for example three items when
            ' dwgsNum is 2; at -1 the loop does not run, and Finally resets the count even if a
            ' removal throws.
            For I As Integer = 0 To dwgsNum
                Rmenu.Items.RemoveAt(Rmenu.Items.Count - 1)
            Next
        Catch ex As Exception

        Finally
            dwgsNum = -1
        End Try

        ' The menu region goes back to the width and height kept in IniRmenuSize.
        Rmenu.Region = New System.Drawing.Region(New Rectangle(0, 0, IniRmenuSize(0), IniRmenuSize(1)))


    End Sub

#End Region

#Region "卡片的拖动事件"

    ''' <summary>
    ''' A drag is accepted only when DragTbn is set. Over a tab, the tip is placed at that tab's
    ''' left edge minus half the dragged tab's width; over the empty panel it goes at the end of the
    ''' content, with the negative Y placing it above the strip.
    ''' </summary>
    Private Sub Tbn_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DocsPanels.DragEnter

        DocsPanels.Refresh()
        If DragTbn Is Nothing Then
            e.Effect = DragDropEffects.None
            Return
        End If

        If TypeOf sender Is ToolstripButtonWithCloseButton Then

            DragTargetTbn = DirectCast(sender, ToolstripButtonWithCloseButton)
            ' No tip is shown while the pointer is still over the dragged tab itself.
            If Not Object.Equals(sender, DragTbn) Then
                DragTips.Show(" ", DocsPanels, DragTargetTbn.Bounds.X - DragTbn.Width \ 2, -DocsPanels.Height - 4)
            End If
            Call Panel2Scroll2Drag()
        Else '拖放到空白区域的时候
            DragTips.Show(" ", DocsPanels, DocsPanels.PreferredSize.Width - DocsPanels.Padding.Right - DragTbn.Width \ 2, -DocsPanels.Height - 4)

        End If

    End Sub
    ''' <summary>
    ''' Paints the ReOrder image, 4 by 20 pixels, straight onto the panel at the hovered tab's left
    ''' edge as an insertion marker; the Refresh calls in DragEnter, DragLeave and the drop handlers
    ''' erase it.
    ''' </summary>
    Private Sub Tbn_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If DragTbn Is Nothing Then
            Return
        End If
        e.Effect = DragDropEffects.Copy
        Dim G As Graphics = DocsPanels.CreateGraphics
        G.DrawImage(My.Resources.ReOrder, DirectCast(sender, ToolstripButtonWithCloseButton).Bounds.Location.X - 2, DirectCast(sender, ToolstripButtonWithCloseButton).Bounds.Location.Y + 1, 4, 20)
    End Sub
    ''' <summary>
    ''' Refresh removes any painted marker, and RemoveAll hides the tip; errors from the tip are
    ''' ignored.
    ''' </summary>
    Private Sub Tbn_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocsPanels.DragLeave

        DocsPanels.Refresh()
        Try
            DragTips.RemoveAll()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' IsDropping stays True for the whole drop, including the cleanup after the Try.
    ''' </summary>
    Private Sub Tbn_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        IsDropping = True
        Try
            Dim dropFiles() As String = e.Data.GetData(DataFormats.FileDrop)
            Dim FromIndex As Integer = DocsPanels.Items.IndexOf(DragTbn)
            Dim ToIndex As Integer = DocsPanels.Items.IndexOf(sender)
            ' The drop counts as a reorder only when the data holds exactly one file path and it
            ' equals the dragged tab's document name.
            If dropFiles.Length = 1 And dropFiles(0) = DragTbn.Tag.doc.name Then

                ' Dropping onto the tab's own index or the next one would leave the order
                ' unchanged; with FromIndex 2, a ToIndex of 2 or 3 does nothing.
                If ToIndex <> FromIndex AndAlso ToIndex <> FromIndex + 1 Then
                    Dim oneTbn As ToolstripButtonWithCloseButton
                    ' Instead of moving the dragged button, a new one is built with the same event
                    ' handlers and copies of its text, tag, colours and state flags.
                    oneTbn = New ToolstripButtonWithCloseButton()

                    oneTbn.AutoToolTip = False
                    AddHandler oneTbn.MouseEnter, AddressOf Tbn_MouseEnter
                    AddHandler oneTbn.MouseUp, AddressOf Tbn_MouseUp
                    AddHandler oneTbn.MouseDown, AddressOf Tbn_MouseDown
                    AddHandler oneTbn.MouseLeave, AddressOf Tbn_MouseLeave
                    AddHandler oneTbn.HtextChanged, AddressOf Tbn_HTextChange
                    AddHandler oneTbn.MouseHover, AddressOf Tbn_MouseHover
                    AddHandler oneTbn.DragOver, AddressOf Tbn_DragOver
                    AddHandler oneTbn.DragEnter, AddressOf Tbn_DragEnter
                    AddHandler oneTbn.DragLeave, AddressOf Tbn_DragLeave
                    AddHandler oneTbn.DragDrop, AddressOf Tbn_DragDrop
                    AddHandler oneTbn.MouseMove, AddressOf Tbn_MouseMove
                    AddHandler oneTbn.TextChanged, AddressOf Tbn_TextChanged
                    oneTbn.ForeColor = DragTbn.ForeColor
                    oneTbn.Text = DragTbn.Text
                    oneTbn.HText = DragTbn.HText
                    oneTbn.Margin = New Padding(2, 1, 0, 1)
                    oneTbn.Tag = DragTbn.Tag
                    oneTbn.Margin = New Padding(0)
                    oneTbn.Padding = BTpadding


                    oneTbn.DisplayStyle = DragTbn.DisplayStyle
                    oneTbn.ActiveDoc = DragTbn.ActiveDoc
                    oneTbn.Checked = DragTbn.Checked
                    oneTbn.CloseLock = DragTbn.CloseLock
                    oneTbn.Remarks = DragTbn.Remarks
                    oneTbn.IsSyn = DragTbn.IsSyn
                    ' The original is hidden before the insert, so both tabs are never shown at
                    ' once, and ToIndex was computed while the original still held its slot.
                    DragTbn.Visible = False
                    DocsPanels.Items.Insert(ToIndex, oneTbn)
                    ' ActiveTbn is re-pointed because it would otherwise refer to the disposed
                    ' original.
                    If oneTbn.ActiveDoc Then ActiveTbn = oneTbn

                    ' The panel scrolls to the new tab before the original is disposed.
                    SrollTargetTbn = oneTbn
                    Call Panel2Scroll2Tbn()

                    DragTbn.Dispose()

                End If

            End If

        Catch

        End Try
        ' Cleanup runs whether the tabs were reordered, nothing qualified, or an exception was
        ' swallowed.
        DragTbn = Nothing
        DocsPanels.Refresh()
        Try
            DragTips.RemoveAll()
        Catch ex As Exception

        End Try
        IsDropping = False
    End Sub


    ''' <summary>
    ''' A drop on empty panel space moves the dragged tab to the end of the strip.
    ''' </summary>
    Private Sub DocsPanels_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DocsPanels.DragDrop

        Dim dropFiles() As String = e.Data.GetData(DataFormats.FileDrop)
        Dim FromIndex As Integer
        ' ToIndex is the last item's index; if the dragged tab is already last, nothing is moved.
        Dim ToIndex As Integer = DocsPanels.Items.Count - 1
        FromIndex = DocsPanels.Items.IndexOf(DragTbn)

        If ToIndex <> FromIndex AndAlso (dropFiles.Length = 1 And dropFiles(0) = DragTbn.Tag.doc.name) Then

            Dim oneTbn As ToolstripButtonWithCloseButton
            oneTbn = New ToolstripButtonWithCloseButton()

            oneTbn.AutoToolTip = False
            AddHandler oneTbn.MouseEnter, AddressOf Tbn_MouseEnter
            AddHandler oneTbn.MouseUp, AddressOf Tbn_MouseUp
            AddHandler oneTbn.MouseDown, AddressOf Tbn_MouseDown
            AddHandler oneTbn.MouseLeave, AddressOf Tbn_MouseLeave
            AddHandler oneTbn.HtextChanged, AddressOf Tbn_HTextChange
            AddHandler oneTbn.MouseHover, AddressOf Tbn_MouseHover
            AddHandler oneTbn.DragOver, AddressOf Tbn_DragOver
            AddHandler oneTbn.DragEnter, AddressOf Tbn_DragEnter
            AddHandler oneTbn.DragLeave, AddressOf Tbn_DragLeave
            AddHandler oneTbn.DragDrop, AddressOf Tbn_DragDrop
            AddHandler oneTbn.MouseMove, AddressOf Tbn_MouseMove
            AddHandler oneTbn.TextChanged, AddressOf Tbn_TextChanged
            oneTbn.ForeColor = DragTbn.ForeColor
            oneTbn.Text = DragTbn.Text
            oneTbn.HText = DragTbn.HText
            oneTbn.Margin = New Padding(2, 1, 0, 1)
            oneTbn.Tag = DragTbn.Tag
            oneTbn.Margin = New Padding(0)
            oneTbn.Padding = BTpadding


            oneTbn.DisplayStyle = DragTbn.DisplayStyle
            oneTbn.ActiveDoc = DragTbn.ActiveDoc
            oneTbn.Checked = DragTbn.Checked
            oneTbn.CloseLock = DragTbn.CloseLock
            oneTbn.IsSyn = DragTbn.IsSyn
            oneTbn.Remarks = DragTbn.Remarks
            DragTbn.Visible = False
            ' Add appends after every existing item, the hidden original included, which is then
            ' disposed.
            DocsPanels.Items.Add(oneTbn)
            If oneTbn.ActiveDoc Then ActiveTbn = oneTbn

            SrollTargetTbn = oneTbn
            Call Panel2Scroll2Tbn()

            DragTbn.Dispose()
        End If
        DragTbn = Nothing
        DocsPanels.Refresh()
        Try
            DragTips.RemoveAll()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same placement logic as Tbn_DragEnter: the tip appears at the hovered tab, or at the end of
    ''' the content for empty space.
    ''' </summary>
    Private Sub DocsPanels_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DocsPanels.DragEnter

        DocsPanels.Refresh()
        If DragTbn Is Nothing Then
            e.Effect = DragDropEffects.None
            Return
        End If

        If TypeOf sender Is ToolstripButtonWithCloseButton Then

            DragTargetTbn = DirectCast(sender, ToolstripButtonWithCloseButton)
            If Not Object.Equals(sender, DragTbn) Then
                DragTips.Show(" ", DocsPanels, DragTargetTbn.Bounds.X - DragTbn.Width \ 2, -DocsPanels.Height - 4)
            End If
            Call Panel2Scroll2Drag()
        Else '拖放到空白区域的时候
            DragTips.Show(" ", DocsPanels, DocsPanels.PreferredSize.Width - DocsPanels.Padding.Right - DragTbn.Width \ 2, -DocsPanels.Height - 4)

        End If
    End Sub
    ''' <summary>
    ''' Over empty space the marker is drawn at the right edge of the last item, offset by its width
    ''' minus 1 and down by 1 pixel.
    ''' </summary>
    Private Sub DocsPanels_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DocsPanels.DragOver

        If DragTbn Is Nothing Then
            Return
        End If
        e.Effect = DragDropEffects.Copy

        Dim G As Graphics = DocsPanels.CreateGraphics
        Dim L As Point = CType(sender.Items(sender.Items.Count - 1), ToolstripButtonWithCloseButton).Bounds.Location()
        L.Offset(CType(sender.Items(sender.Items.Count - 1), ToolstripButtonWithCloseButton).Width - 1, 1)
        G.DrawImage(My.Resources.ReOrder, L.X, L.Y, 4, 20)

    End Sub

    Private Sub SetDrawCode()
        ' Stores the parent window handle of the active document's window in DrawCode.Code_Client.
        DrawCode.Code_Client = PureSpace.Common.GetParent(Application.DocumentManager.MdiActiveDocument.Window.Handle)
    End Sub

    Private Sub CheckUp()
        ' MenuBa is repainted only when a newer version is found, so the notice can be drawn.
        FindNewVersion = CheckUpdate()
        If FindNewVersion Then

            MenuBa.Refresh()
        End If

    End Sub

    Private Sub IniThemeICO(ByVal Na As String, ByRef haspen As Boolean)

        ' Falls back to the default theme when the named theme cannot be applied.
        If ThemeClass.SetTheme(Na) = False Then ThemeClass.ResetTheme()

    End Sub
#End Region

#Region "初始化皮肤"

    ''' <summary>
    ''' Saves the current display options under the plugin's key in the AutoCAD product registry
    ''' root, booleans as 1 or 0, and THEME as "R,G,B,W".
    ''' </summary>
    Friend Sub Ining()

        With My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey + "\Applications\AutoCAD Duotab.dll", True)
            .SetValue("SHOWTHUM", IIf(IsShowThum, 1, 0))
            .SetValue("SHOWICON", IIf(IsShowFileIcon, 1, 0))
            .SetValue("SHOWVER", IIf(ShowVer, 1, 0))
            .SetValue("USEHOTKEY", IIf(UseHotKey, 1, 0))
            .SetValue("THEME", C_R & "," & C_G & "," & C_B & "," & C_W)
            .SetValue("WHITE", IIf(IsWhite, 1, 0))
            .SetValue("THEMEICO", "预设")
            .SetValue("ShortLab", IIf(ShortLab, 1, 0))
            .SetValue("ONEHIDE", IIf(OneHide, 1, 0))
            .SetValue("MidClose", IIf(MidClose, 1, 0))
            .SetValue("HideExtension", IIf(HideExtension, 1, 0))
            .SetValue("HideMenu", IIf(HideMenu, 1, 0))
            .SetValue("BASEST", IIf(IsBase, 1, 0))

            ' Copies the single screen pixel just above the point obtained from
            ' PointToScreen(Location) into a 1 by 1 bitmap, then uses its colour as the background
            ' for the panels, BBclr and the saved BACKCLR value.
            Dim ThisP As Point = Me.PointToScreen(Me.Location)
            Dim MyImage As New Bitmap(1, 1)
            Dim G As Graphics = Graphics.FromImage(MyImage)
            Dim S As New Size(1, 1)
            G.CopyFromScreen(ThisP.X, ThisP.Y - 1, 0, 0, S, System.Drawing.CopyPixelOperation.SourceCopy)
            Dim TmpColor As Color = MyImage.GetPixel(0, 0)
            Me.TableLayoutPanel1.BackColor = TmpColor
            Me.DocsPanels.BackColor = TmpColor
            Me.MenuBa.BackColor = TmpColor
            Me.ExtraCMD.BackColor = TmpColor
            BBclr = TmpColor
            G.Dispose()
            MyImage.Dispose()
            .SetValue("BACKCLR", TmpColor.R & "," & TmpColor.G & "," & TmpColor.B)


            .Close()
        End With

        ' Controls are re-enabled and NeedInit is cleared only after the settings and background
        ' colour have been written.
        DocsPanels.Enabled = True
        MenuBa.Enabled = True
        NeedInit = False

        ExtraCMD.Enabled = True

        DocsPanels.Refresh()

    End Sub

#End Region

#Region "崩溃"
    ''' <summary>
    ''' Holds the CrashDeal subkey only while LoadCrashfiles runs; it is closed before that method
    ''' returns.
    ''' </summary>
    Dim crashKey As Microsoft.Win32.RegistryKey

    ''' <summary>
    ''' Value names under CrashDeal are file paths; a name counts as a path only if it contains a folder.
    ''' CreateSubKey makes the subkey when it is missing.
    ''' </summary>
    Private Sub LoadCrashfiles()


        crashKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey + "\Applications\AutoCAD Duotab.dll", True).CreateSubKey("CrashDeal")
        Dim n As Short = crashKey.GetValueNames.Length
        ' With no value names at all, the crash menu is disabled and nothing is listed.
        If n = 0 Then
            Crashdeal.Enabled = False
        Else
            Dim One As ToolStripItem
            Dim names As String() = crashKey.GetValueNames
            For I As Integer = 0 To names.Length - 1
                ' Names without a folder separator, or whose file no longer exists, are skipped;
                ' each listed item shows the file name, keeps the full path in Tag and opens it on
                ' click.
                If names(I).Contains(IO.Path.DirectorySeparatorChar) AndAlso File.Exists(names(I)) Then
                    One = CrashFiles.Items.Add(FileIO.FileSystem.GetName(names(I)), Nothing)
                    One.ForeColor = Color.Black
                    One.Tag = names(I)
                    AddHandler One.Click, AddressOf crashfilesopen
                End If
            Next
            Crashdeal.Enabled = True
        End If
        crashKey.Close()
        ' A count of 2 means only the two leading fixed items are present and no file was listed,
        ' so the menu is disabled again.
        If CrashFiles.Items.Count = 2 Then
            Crashdeal.Enabled = False
        End If

    End Sub
    Private Sub OpenAllCrashfiles_Click(sender As Object, e As EventArgs) Handles OpenAllCrashfiles.Click
        ' Starts at index 2 to skip the two fixed items; a file that fails to open is skipped
        ' silently, and the menu is disabled afterwards.
        For I As Integer = 2 To CrashFiles.Items.Count - 1
            Try
                Application.DocumentManager.Open(CrashFiles.Items(I).Tag, False)
            Catch ex As Exception

            Finally

            End Try
        Next
        Crashdeal.Enabled = False
    End Sub
    ''' <summary>
    ''' Opens the clicked item's path, shows the error text on failure, and disposes the item in
    ''' either case so it leaves the list.
    ''' </summary>
    Private Sub crashfilesopen(sender As Object, e As EventArgs)
        Try
            Application.DocumentManager.Open(sender.tag, False)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            sender.dispose()
        End Try
        ' When only the two fixed items remain, the crash menu is disabled.
        If CrashFiles.Items.Count = 2 Then
            Crashdeal.Enabled = False
        End If

    End Sub

#End Region

#Region "关闭其他"
    ''' <summary>
    ''' Makes Pare's document active first, so it is the one kept; if that switch throws, the
    ''' document that was already active is kept instead.
    ''' </summary>
    Private Sub CloseOthers_Click(sender As Object, e As EventArgs) Handles CloseOthers.Click

        Dim curDoc As Document = Application.DocumentManager.MdiActiveDocument
        If Not Object.Equals(Pare.Tag.doc, curDoc) Then
            Try
                Application.DocumentManager.MdiActiveDocument = Pare.Tag.doc
                curDoc = Pare.Tag.doc
            Catch ex As Exception

            End Try
        End If

        ' Documents are collected before any window closes, and a document is kept whenever its
        ' Name matches the kept document's.
        Dim DocList As New List(Of Document)
        Dim one As Document

        For I As Integer = 0 To DocsPanels.Items.Count - 1
            one = DocsPanels.Items(I).Tag.doc
            If one.Name <> curDoc.Name Then
                DocList.Add(one)
            End If

        Next

        For Each doc As Document In DocList
            doc.Window.Close()
        Next


    End Sub
#End Region

End Class
