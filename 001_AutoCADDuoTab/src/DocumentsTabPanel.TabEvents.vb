' Handles the mouse and collection events of the document tab strip: each tab button carries a
' Document in its Tag, and clicks activate, select, close or drag that document, while a right
' click builds the context menu for one tab or for a multi-selection. Tbn_MouseDown records shared
' state (the pressed button, its start positions and Panel2's offset) that Tbn_MouseMove and
' Tbn_MouseUp read, so a press must come first. Adding, removing or resizing tabs leads into a
' width pass that divides the visible width among the tabs and then lays out Panel2 again inside
' Panel1, which acts as a horizontally scrolled viewport. ChangeDocs and DelDocs keep a per-user
' registry list of drawing names under the CrashDeal key: a name is added on activation and
' deleted on removal.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Windows.Input

Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Colors

Partial Public Class DocumentsTabPanel
    Inherits UserControl

    ''' <summary>
    ''' Removes a closed drawing's record and its tab, and is the counterpart of the registry write
    ''' in ChangeDocs.
    ''' </summary>
    Friend Sub DelDocs(ByVal dwgName As String)
        ' The key is opened writable. If it does not exist, crashKey is Nothing and DeleteValue
        ' throws; the empty Catch absorbs that, along with a value that is already absent.
        crashKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\" & "AutoCAD Duotab.dll\CrashDeal", True)
        Try
            crashKey.DeleteValue(dwgName)
        Catch ex As Exception
        End Try
        If crashKey IsNot Nothing Then crashKey.Close()
        ' SDI is 0 in multi-document mode, where only the dead tab is removed. In single-document
        ' mode every tab is dropped.
        Dim SdiMode As Integer = CInt(Application.GetSystemVariable("SDI"))
        If SdiMode = 0 Then
            ' Finds the first tab whose Document has no name or whose Name cannot be read, which
            ' marks a document that is already gone. At most one tab is removed per call.
            For Each Tbn As ToolstripButtonWithCloseButton In DocsPanels.Items
                Dim D As Document = Tbn.Tag.doc
                Try
                    Dim DocName As String = D.Name
                    If DocName = "" Then
                        If Tbn.IsSyn Then Me.SynDocs.Clear()
                        ' Exit Sub right after Dispose keeps the For Each from stepping on through
                        ' the collection it has just changed.
                        Tbn.Dispose()
                        Exit Sub
                    End If
                Catch ex As Exception
                    ' Same removal when reading the name throws instead of returning an empty
                    ' string.
                    If Tbn.IsSyn Then Me.SynDocs.Clear()
                    Tbn.Dispose()
                    Exit Sub
                End Try
            Next
        Else
            DocsPanels.Items.Clear()
        End If
    End Sub

    Private Sub Tbn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ToolTip1.RemoveAll()
        Catch
        End Try
        Try
            ImgToolTips1.RemoveAll()            '卸载Tooltip
        Catch
        End Try
        ' These fields are the shared press state. MouseMove compares sender with MouseDownTbn and
        ' pans from Panel2Left, and MouseUp measures the travel from MouseDownPosition.
        TbnisMouseDown = True '按下标志
        MouseDownLocation = e.Location             '当前按下位置
        Panel2Left = Panel2.Left
        MouseDownTbn = CType(sender, ToolstripButtonWithCloseButton)
        MouseDownPosition = Control.MousePosition
        If e.Button = MouseButtons.Left Then
            ' Ctrl+left toggles the tab in the multi-selection. Checked is toggled only for tabs
            ' other than the active one, so the active tab stays highlighted.
            If Control.ModifierKeys = Keys.Control Then
                CType(sender, ToolstripButtonWithCloseButton).Choosed = Not CType(sender, ToolstripButtonWithCloseButton).Choosed
                If CType(sender, ToolstripButtonWithCloseButton).ActiveDoc = False Then CType(sender, ToolstripButtonWithCloseButton).Checked = Not CType(sender, ToolstripButtonWithCloseButton).Checked
            Else
                ' A plain left press refreshes the thumbnail of the active document before any
                ' switch happens.
                GetThum()
                Dim Tbn As ToolstripButtonWithCloseButton = CType(sender, ToolstripButtonWithCloseButton)
                ' A press on the close glyph must not be treated as a drag source.
                If Tbn.InCloseRegionA Then
                    DragTbn = Nothing
                End If
            End If
        End If
    End Sub
    Private Sub Tbn_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If TbnisMouseDown Then
            If sender Is MouseDownTbn Then

                ' Any button other than left pans the strip. The offset grows by the pointer's
                ' travel inside the button and is clamped to the range from Panel1.Width -
                ' Panel2.Width up to 0. For example, a 600-wide viewport and a 1000-wide strip
                ' allow offsets from -400 to 0.
                If e.Button <> MouseButtons.Left Then
                    '拖动处理
                    Panel2Left = Panel2Left + (e.X - MouseDownLocation.X)
                    If Panel2Left > 0 Then Panel2Left = 0
                    If Panel2Left < Panel1.Width - Panel2.Width Then Panel2Left = Panel1.Width - Panel2.Width
                    Panel2.Left = Panel2Left
                Else
                    '拖拽处理
                    If Point2Point(MouseDownPosition, Control.MousePosition) > 2 Then

                        ' The tab is exported as a file drop holding the document's name, so other
                        ' windows see it as a dragged file. DragTbn marks the drag as coming from
                        ' a tab.
                        DropFile = New DataObject(DataFormats.FileDrop)
                        DropFile.SetData(DataFormats.FileDrop, New String() {sender.tag.doc.name})
                        DragTbn = CType(sender, ToolstripButtonWithCloseButton)
                        ' DoDragDrop blocks until the drop finishes or is cancelled.
                        Me.DoDragDrop(DropFile, DragDropEffects.Copy)
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub Tbn_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        TbnisMouseDown = False
        Pare = Nothing
        If e.Button = MouseButtons.Right Then

            ' A right button that moved more than 2 was a pan, not a menu request.
            If Point2Point(MouseDownPosition, Control.MousePosition) > 2 Then Exit Sub

            Pare = CType(sender, ToolstripButtonWithCloseButton)
            ' Right-clicking a tab outside the selection discards the selection, leaving only the
            ' active tab checked, before the menu targets this one tab.
            If Pare.Choosed = False Then

                For i As Integer = 0 To DocsPanels.Items.Count - 1
                    Dim Tbn As ToolstripButtonWithCloseButton = CType(DocsPanels.Items(i), ToolstripButtonWithCloseButton)
                    Tbn.Choosed = False
                    Tbn.Checked = False
                    If Tbn.ActiveDoc Then Tbn.Checked = True
                Next
            End If
            ' PreCheck keeps the tab's earlier Checked state so it can be restored once the menu
            ' that temporarily checks it is done.
            PreCheck = Pare.Checked
            Pare.Checked = True
            If Pare.Choosed = False Then
                ' A name with a folder is taken as a full path on disk; otherwise every file-based menu
                ' item is disabled.
                If CStr(Pare.Tag.doc.name).Contains(IO.Path.DirectorySeparatorChar) Then
                    ShowInDirs.Enabled = True
                    OpenInNewProcess.Enabled = True
                    CopyToSys.Enabled = True
                    MakeABak.Enabled = True
                    PasteToSTicks.Enabled = True
                    SendMeTo.Enabled = True
                    ChooseChain.Enabled = True
                    ShowSysPro.Enabled = True
                Else
                    ShowInDirs.Enabled = False
                    OpenInNewProcess.Enabled = False
                    CopyToSys.Enabled = False
                    MakeABak.Enabled = False
                    PasteToSTicks.Enabled = False
                    SendMeTo.Enabled = False
                    ChooseChain.Enabled = False
                    ShowSysPro.Enabled = False

                End If

                If Pare.CloseLock Then
                    LockMe.Text = My.Resources.Unlock
                Else
                    LockMe.Text = My.Resources.Lock
                End If
                ' With a single tab there are no others to close.
                If DocsPanels.Items.Count = 1 Then
                    CloseOthers.Enabled = False
                Else
                    CloseOthers.Enabled = True
                End If
                ' The icon-only toggle is offered only when file icons are shown, and its label
                ' names the style the tab would switch to.
                If IsShowFileIcon Then
                    OnlyICON.Enabled = True
                    If Pare.DisplayStyle = ToolStripItemDisplayStyle.Image Then
                        OnlyICON.Text = My.Resources.IconAndText
                    Else
                        OnlyICON.Text = My.Resources.OnlyIcon
                    End If
                Else
                    OnlyICON.Enabled = False

                End If
                SetRemark.AutoToolTip = False
                SetRemark.ToolTipText = ""
                ' The last four characters of Remarks are dropped for display. A result longer
                ' than 10 characters is cut to 9 plus an ellipsis, with the full text as a
                ' tooltip. For example, a 14-character label becomes 9 characters followed by "…".
                If Pare.Remarks <> "" Then
                    SetRemark.Text = Pare.Remarks.Remove(Pare.Remarks.Length - 4, 4)
                    If SetRemark.Text.Length > 10 Then
                        SetRemark.AutoToolTip = True
                        SetRemark.ToolTipText = SetRemark.Text
                        SetRemark.Text = SetRemark.Text.Substring(0, 9) & "…"
                    End If
                Else
                    SetRemark.Text = ""
                End If
            Else
                ' With the clicked tab inside a multi-selection, file-specific entries are hidden
                ' and grouping is offered instead.
                ShowInDirs.Visible = False
                SaveMeAs.Visible = False
                CopyToSys.Visible = False
                OnlyICON.Visible = False
                OpenInNewProcess.Visible = False
                MakeABak.Visible = False
                PasteToSTicks.Enabled = True '隐藏或者不隐藏
                TS3.Visible = False
                TS2.Visible = False '-------相当于一次隐藏所有跟文件相关的内容
                TS5.Visible = False
                CloseOthers.Visible = False
                DragTbn = Nothing
                MoreDwgs.Visible = False
                SendMeTo.Visible = False
                LockMe.Visible = False
                Choose.Visible = False
                ToolStripSeparator7.Visible = False
                SetRemark.Visible = False
                AddAsGroupFile.Visible = True
                ShowSysPro.Visible = False
            End If
            ' The menu opens upward when the palette is docked with a nonzero IsBaseLoc.
            Rmenu.Show(Control.MousePosition, IIf(IsBase AndAlso IsBaseLoc <> 0, ToolStripDropDownDirection.AboveRight, ToolStripDropDownDirection.Default))

        ElseIf e.Button = MouseButtons.Left AndAlso Control.ModifierKeys <> Keys.Control Then
            If CType(sender, ToolstripButtonWithCloseButton).InCloseRegionA Then
#Region "关闭"
                ' A click on the close glyph closes either this tab's document or every selected
                ' document.
                If sender.choosed = False Then
                    '如果不是选择状态
                    Dim D As Document = sender.Tag.doc
                    If D.Name.Contains(IO.Path.DirectorySeparatorChar) Then
                        D.Window.Close()
                    Else
                        D.Window.Close()
                    End If
                Else
                    '如果是选择状态
                    Dim tbns(-1) As ToolstripButtonWithCloseButton
                    For Each tbn As ToolstripButtonWithCloseButton In DocsPanels.Items
                        If tbn.Choosed Then
                            ReDim Preserve tbns(UBound(tbns) + 1)
                            tbns(UBound(tbns)) = tbn
                        End If
                    Next
                    For i As Integer = 0 To UBound(tbns)
                        Dim tbn As ToolstripButtonWithCloseButton = tbns(i)
                        Dim D As Document = tbn.Tag.doc
                        If D.Name.Contains(IO.Path.DirectorySeparatorChar) Then
                            D.Window.Close()
                        Else
                            D.Window.Close()
                        End If
                    Next
                End If
#End Region
            ElseIf Application.DocumentManager.MdiActiveDocument IsNot sender.tag.doc Then
                Try
                    Application.DocumentManager.MdiActiveDocument = sender.tag.doc
                Catch ex As Exception
                End Try
            Else
                ' Clicking the already active tab only clears the multi-selection.
                For Each tbn As ToolstripButtonWithCloseButton In DocsPanels.Items
                    tbn.Choosed = False
                    If tbn.ActiveDoc = False Then tbn.Checked = False
                Next

            End If
        ElseIf e.Button = MouseButtons.Middle Then
            ' A middle click closes the tab only when middle-click closing is enabled and the tab
            ' is not locked. Travel under 2 separates it from a middle-button pan.
            If MidClose AndAlso Not sender.CloseLock Then
                If Point2Point(MouseDownPosition, Control.MousePosition) < 2 Then
#Region "关闭"
                    If sender.choosed = False Then
                        '如果不是选择状态
                        Dim D As Document = sender.Tag.doc
                        If D.Name.Contains(IO.Path.DirectorySeparatorChar) Then
                            D.Window.Close()
                        Else
                            D.Window.Close()
                        End If
                    Else
                        '如果是选择状态
                        Dim tbns(-1) As ToolstripButtonWithCloseButton
                        For Each tbn As ToolstripButtonWithCloseButton In DocsPanels.Items
                            If tbn.Choosed Then
                                ReDim Preserve tbns(UBound(tbns) + 1)
                                tbns(UBound(tbns)) = tbn
                            End If
                        Next
                        For i As Integer = 0 To UBound(tbns)
                            Dim tbn As ToolstripButtonWithCloseButton = tbns(i)
                            Dim D As Document = tbn.Tag.doc
                            If D.Name.Contains(IO.Path.DirectorySeparatorChar) Then
                                D.Window.Close()
                            Else
                                D.Window.Close()
                            End If
                        Next
                    End If
#End Region
                End If
            End If
        End If
        ' Tooltips are cleared again so none reappears over a tab that has moved or been closed.
        Try
            ToolTip1.RemoveAll()
        Catch
        End Try
        Try
            ImgToolTips1.RemoveAll()
        Catch
        End Try
    End Sub
    Private Sub Tbn_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValuedPanel2()
    End Sub
    ''' <summary>
    ''' Picks the tab icon from the extension of hText, compared in lowercase. Unrecognised
    ''' extensions get the "nullfile" image.
    ''' </summary>
    Private Sub Tbn_HTextChange(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Select Case LCase(FileIO.FileSystem.GetFileInfo(sender.hText).Extension)
                Case ".dwg"
                    sender.image = FileIcon.Images.Item(".dwg")
                Case ".dwt"
                    sender.image = FileIcon.Images.Item(".dwt")
                Case ".dws"
                    sender.image = FileIcon.Images.Item(".dws")
                Case ".dxf"
                    sender.image = FileIcon.Images.Item(".dxf")
                Case Else
                    sender.image = FileIcon.Images.Item("nullfile")
            End Select
        Catch ex As Exception
        End Try
        Try
            ' Integer division spreads the width over the tabs. For example, (800 - 20) \ 6 = 130.
            ' With no tabs the division throws, and the Catch leaves the widths unchanged.
            Averagewidth = (DocsPanels.Width - DocsPanels.Padding.Right) \ DocsPanels.Items.Count
            For i As Integer = 0 To Com.TP.DocsPanels.Items.Count - 1
                CType(Com.TP.DocsPanels.Items(i), ToolstripButtonWithCloseButton).ValuedWidth()
            Next
        Catch ex As Exception
        End Try

    End Sub

    Private Sub DocsPanels_ItemAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemEventArgs) Handles DocsPanels.ItemAdded
        ChangeItem()
        ' A new last tab that overflows the viewport is scrolled into view, except during a drop.
        If IsDropping = False AndAlso Panel2.Width > Panel1.Width AndAlso (e.Item Is DocsPanels.Items(DocsPanels.Items.Count - 1)) Then
            Panel2Scroll2Last()
        End If

    End Sub
    Private Sub DocsPanels_ItemRemoved(sender As Object, e As System.Windows.Forms.ToolStripItemEventArgs) Handles DocsPanels.ItemRemoved
        ChangeItem()
    End Sub
    Private Sub Panel1_SizeChanged(sender As Object, e As EventArgs) Handles Panel1.SizeChanged
        Try
            ' This width pass subtracts both paddings. For example, (800 - 10 - 10) \ 4 = 195.
            Averagewidth = (Panel1.Width - DocsPanels.Padding.Right - DocsPanels.Padding.Left) \ DocsPanels.Items.Count
            For i As Integer = 0 To Com.TP.DocsPanels.Items.Count - 1
                CType(Com.TP.DocsPanels.Items(i), ToolstripButtonWithCloseButton).ValuedWidth()
            Next
        Catch ex As Exception
        End Try
        ValuedPanel2()

    End Sub

    ''' <summary>
    ''' Runs after every add or remove. It applies the hide-when-single rule, shares out the width,
    ''' lays out Panel2 again and updates the file-count icon.
    ''' </summary>
    Friend Sub ChangeItem()
        If Uninstalled = False Then
            ' With OneHide set, the palette hides at one tab or fewer and reappears with more.
            ' When IsBase is set, visibility is never touched here.
            If OneHide Then
                If DocsPanels.Items.Count <= 1 Then
                    If IsBase = False Then DTP.Visible = False
                Else
                    If IsBase Then
                    Else
                        DTP.Visible = True
                    End If
                End If
            Else
                If IsBase Then
                Else
                    DTP.Visible = True
                End If
            End If
        End If
        Try
            Averagewidth = (Panel1.Width - DocsPanels.Padding.Right - DocsPanels.Padding.Left) \ DocsPanels.Items.Count
            For i As Integer = 0 To Com.TP.DocsPanels.Items.Count - 1
                CType(Com.TP.DocsPanels.Items(i), ToolstripButtonWithCloseButton).ValuedWidth()
            Next
        Catch ex As Exception
        End Try
        ValuedPanel2()
        SetFileCountIcon()
    End Sub

    ''' <summary>
    ''' Moves the active marking to the tab whose Document is s, and records s as open in the
    ''' registry.
    ''' </summary>
    Friend Sub ChangeDocs(ByVal s As Document)
        ' Returns at once when s is already active, so repeated activation events cost nothing.
        If ActiveTbn.Tag.doc Is s Then Exit Sub
        Try
            CurDoc = s
            ActiveTbn.ActiveDoc = False
            ActiveTbn.Choosed = False
            ActiveTbn.Checked = False
            Dim Tbn As ToolstripButtonWithCloseButton
            For i As Integer = 0 To DocsPanels.Items.Count - 1
                Tbn = DocsPanels.Items(i)
                Tbn.Choosed = False
                Tbn.Checked = False
                If Tbn.Tag.doc Is s Then
                    Tbn.ActiveDoc = True
                    Tbn.Checked = True
                    ActiveTbn = Tbn
                End If
                Dim Doc As Document = Tbn.Tag.doc
                ' Every asterisk is stripped before one is appended, so calling this again does
                ' not pile up markers on an unsaved drawing.
                If Not Doc.AcadDocument.saved Then
                    Tbn.Text = Tbn.Text.Replace("*", "") + "*"
                End If
            Next
            ' Any failure in the loop or in the registry write ends this block silently, and the
            ' later steps still run.
            crashKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\" & "AutoCAD Duotab.dll\CrashDeal", True)
            crashKey.SetValue(s.Name, "Opened")
            crashKey.Close()
        Catch ex As Exception
        End Try
        Try
            GetThum()
        Catch ex As Exception
        End Try

        ' Keeps the synchronized document set pointed at the new active document when s belongs to
        ' it.
        If SynDocs.Contains(s) Then
            SynDocs.ChangeDoc(s)
        End If
        Panel2Scroll2Cur()
        GestureClass.ChangeGesture(s.Window.Handle)
    End Sub

    ''' <summary>
    ''' Captures the active drawing window from the screen, so anything drawn over it is captured
    ''' too. The capture is scaled to 130 pixels wide and stored on that document's tab.
    ''' </summary>
    Private Sub GetThum()
        If IsShowThum = False Then Exit Sub
        Dim g As Graphics
        Dim win As Autodesk.AutoCAD.Windows.Window = Application.DocumentManager.MdiActiveDocument.Window
        Dim image As New Bitmap(132, 132)
        Dim b As New Bitmap(win.Size.Width, win.Size.Height)
        g = Graphics.FromImage(b)
        g.CompositingQuality = CompositingQuality.HighSpeed    '提高速度

        g.CopyFromScreen(win.Location.X, win.Location.Y, 0, 0, win.Size, CopyPixelOperation.SourceCopy)
        g.Dispose()
        image.Dispose()
        ' The height keeps the aspect ratio and is converted to Integer. For example, a 1600×900
        ' window gives 900 / 1600 * 130 = 73.125, which becomes 73.
        image = ColorMatrixBrightness(b.GetThumbnailImage(130, b.Height / b.Width * 130, Nothing, Nothing))
        b.Dispose()
        For Each Tbn As System.Windows.Forms.ToolStripButton In DocsPanels.Items
            If Tbn.Tag.doc Is Application.DocumentManager.MdiActiveDocument Then
                ' The thumbnail is stored by replacing Tag with a new DocumentAndThum that keeps
                ' doc and ver. The one replaced is released; a thumbnail tip showing it shows the new one.
                If HBitmap IsNot Nothing AndAlso HBitmap Is Tbn.Tag.thum Then HBitmap = image
                If Tbn.Tag.thum IsNot Nothing Then Tbn.Tag.thum.Dispose()
                Tbn.Tag = New DocumentAndThum(Tbn.Tag.doc, image, Tbn.Tag.ver)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Starts a 40 ms timer animation back to offset 0. Disposing the previous timer stops any
    ''' scroll still running; on the first call the field is Nothing and the exception is swallowed.
    ''' </summary>
    Friend Sub Panel2Scroll2Zero()
        If Panel2.Left = 0 Then Exit Sub
        Try
            Panel2Scroll.Dispose()
        Catch ex As Exception
        End Try
        Panel2Scroll = New System.Windows.Forms.Timer
        Panel2Scroll.Interval = 40
        AddHandler Panel2Scroll.Tick, AddressOf Panel2ScrollZero_Tick
        Panel2Scroll.Start()
    End Sub

    ''' <summary>
    ''' Scrolls only when the active tab is not fully inside the visible span, which in Panel2
    ''' coordinates runs from -Panel2.Left + Padding.Left to Panel1.Width - Panel2.Left -
    ''' Padding.Right. For example, Left = -300, width 600 and paddings of 5 give 305 to 895.
    ''' </summary>
    Friend Sub Panel2Scroll2Cur()
        If Panel1.Width = Panel2.Width Then Exit Sub
        If ActiveTbn.Bounds.X >= -Panel2.Left + DocsPanels.Padding.Left Then
            If ActiveTbn.Bounds.Right <= Panel1.Width - Panel2.Left - DocsPanels.Padding.Right Then Exit Sub
        End If
        Try
            Panel2Scroll.Dispose()
        Catch ex As Exception
        End Try
        Panel2Scroll = New System.Windows.Forms.Timer
        Panel2Scroll.Interval = 40
        AddHandler Panel2Scroll.Tick, AddressOf Panel2ScrollCur_Tick
        Panel2Scroll.Start()
    End Sub

End Class
