' Scrolls the strip of document tab buttons inside its viewport and carries out the panel's
' main-menu and per-tab menu commands. Panel2 holds DocsPanels and slides inside Panel1 as
' Panel2.Left changes. ValuedPanel2 sizes Panel2 and clamps the stored Panel2Left, and the Scroll2
' methods start a 40 ms timer whose tick handler eases Panel2 toward a target. Every scroll mode
' shares the one Panel2Scroll timer, so starting a mode disposes the previous timer and its
' handler. Menu commands reach each drawing through its button's Tag.doc and queue AutoCAD
' commands with SendStringToExecute, while the three fade handlers share AniTimer and AniStep.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Reflection.BindingFlags
Imports System.Drawing.Drawing2D

Imports System.Drawing.Imaging

Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry


Partial Public Class DocumentsTabPanel
    Inherits UserControl

    ''' <summary>
    ''' Tab button that SaveMe, CloseMeExit and ShowInDirs act on; each of them exits at once when
    ''' it is Nothing.
    ''' </summary>
    Friend Pare As ToolstripButtonWithCloseButton
    ''' <summary>
    ''' When True, opening the main menu fades it in, and closing the menu disposes the fade timer.
    ''' </summary>
    Friend ShowMenuAni As Boolean
    ''' <summary>
    ''' Wanted horizontal offset of Panel2; ValuedPanel2 clamps it into the range Panel1.Width -
    ''' Panel2.Width to 0 before applying it.
    ''' </summary>
    Friend Panel2Left As Integer

    ''' <summary>
    ''' DragTbn is the button being dragged, DragTargetTbn the button it would land on, and
    ''' SrollTargetTbn the button Panel2Scroll2Tbn brings into view.
    ''' </summary>
    Dim DragTbn, DragTargetTbn, SrollTargetTbn As ToolstripButtonWithCloseButton

    ''' <summary>
    ''' One scroll timer for every scroll mode; replacing it ends whatever scroll was running.
    ''' </summary>
    Dim Panel2Scroll As Timer
    Dim AniTimer As Timer
    ''' <summary>
    ''' Counts fade steps from 0 to 10 and is shared by all three fade handlers.
    ''' </summary>
    Dim AniStep As Double

    ''' <summary>
    ''' Starts an eased scroll that brings SrollTargetTbn into view, unless everything fits or the
    ''' button is already fully visible.
    ''' </summary>
    Friend Sub Panel2Scroll2Tbn()

        ' Equal widths mean all buttons fit in Panel1, so there is nothing to scroll.
        If Panel1.Width = Panel2.Width Then
            Exit Sub
        End If

        ' The part of Panel2 shown runs from -Panel2.Left to Panel1.Width - Panel2.Left; the
        ' button counts as visible when it lies inside that range less DocsPanels' padding.
        If SrollTargetTbn.Bounds.X >= -Panel2.Left + DocsPanels.Padding.Left And SrollTargetTbn.Bounds.Right <= Panel1.Width - Panel2.Left - DocsPanels.Padding.Right Then
            Exit Sub
        End If

        ' On the first call Panel2Scroll is Nothing, so Dispose throws and the empty Catch ignores
        ' it. Otherwise disposing stops the old timer and its scroll mode.
        Try
            Panel2Scroll.Dispose()
        Catch ex As Exception
        End Try

        Panel2Scroll = New Timer
        Panel2Scroll.Interval = 40
        AddHandler Panel2Scroll.Tick, AddressOf Panel2ScrollTbn_Tick
        Panel2Scroll.Start()

    End Sub

    ''' <summary>
    ''' Moves Panel2 one step per tick until SrollTargetTbn lies 3 pixels inside both viewport
    ''' edges, then stops the timer.
    ''' </summary>
    Private Sub Panel2ScrollTbn_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If SrollTargetTbn Is Nothing Then
            Panel2Scroll.Stop()
            Exit Sub
        End If

        If SrollTargetTbn.Bounds.X >= -Panel2.Left + 3 Then
            If SrollTargetTbn.Bounds.Right <= Panel1.Width - Panel2.Left - 3 Then
                Panel2Scroll.Stop()
                Exit Sub
            End If
        End If

        ' The button sticks out on the left, and SW is how far Panel2.Left must grow. Each tick
        ' moves a third of SW (integer division) and snaps exactly once SW is 3 or less. For SW =
        ' 30 the moves are 10, 6, 4, 3, 2, 1, 1, then a final snap of 3.
        If SrollTargetTbn.Bounds.X < 0 - Panel2.Left + 3 Then

            Dim SW As Integer = 0 - SrollTargetTbn.Bounds.X - Panel2.Left + 3
            If SW <= 3 Then
                Panel2.Left = 0 - SrollTargetTbn.Bounds.X + 3
            Else
                Panel2.Left += SW \ 3
            End If
            Exit Sub

        ElseIf SrollTargetTbn.Bounds.Right > Panel1.Width - Panel2.Left - 3 Then

            ' Mirrors the left case: SW is how far Panel2.Left must shrink so the button's right
            ' edge sits 3 pixels inside Panel1.
            Dim SW As Integer = SrollTargetTbn.Bounds.Right - Panel1.Width + Panel2.Left + 3
            If SW <= 3 Then
                Panel2.Left = Panel1.Width - SrollTargetTbn.Bounds.Right - 3
            Else
                Panel2.Left -= SW \ 3
            End If

        End If

    End Sub


    ''' <summary>
    ''' Starts the same eased scroll toward DragTargetTbn during a tab drag. It leaves the timer
    ''' alone when there is no target or the target already fits.
    ''' </summary>
    Friend Sub Panel2Scroll2Drag()

        If Panel1.Width = Panel2.Width Then
            Exit Sub
        End If

        If DragTargetTbn Is Nothing Then
            Exit Sub
        End If

        If DragTargetTbn.Bounds.X >= -Panel2.Left + 3 And DragTargetTbn.Bounds.Right <= Panel1.Width - Panel2.Left - 3 Then
            Exit Sub
        End If

        Try
            Panel2Scroll.Dispose()
        Catch ex As Exception
        End Try

        Panel2Scroll = New Timer
        Panel2Scroll.Interval = 40
        AddHandler Panel2Scroll.Tick, AddressOf Panel2ScrollDrag_Tick
        Panel2Scroll.Start()

    End Sub


    ''' <summary>
    ''' Scrolls to the end of the strip, where Panel2.Left equals Panel1.Width - Panel2.Width and
    ''' Panel2's right edge meets Panel1's. It exits when Panel2 is already there.
    ''' </summary>
    Friend Sub Panel2Scroll2Last()

        If Panel2.Left = Panel1.Width - Panel2.Width Then
            Exit Sub
        End If

        Try
            Panel2Scroll.Dispose()
        Catch ex As Exception
        End Try

        Panel2Scroll = New Timer
        Panel2Scroll.Interval = 40
        AddHandler Panel2Scroll.Tick, AddressOf Panel2ScrollLast_Tick
        Panel2Scroll.Start()

    End Sub

    ''' <summary>
    ''' Uses the same easing as Panel2ScrollTbn_Tick, aimed at DragTargetTbn, and also places the
    ''' drop marker once the target is in view.
    ''' </summary>
    Private Sub Panel2ScrollDrag_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            If DragTargetTbn Is Nothing Then
                Panel2Scroll.Stop()
                Exit Sub
            End If


            If DragTargetTbn.Bounds.X >= -Panel2.Left + 3 Then
                If DragTargetTbn.Bounds.Right <= Panel1.Width - Panel2.Left - 3 Then
                    Panel2Scroll.Stop()
                    Try
                        ' Once the target is visible, the old marker is cleared and a blank
                        ' tooltip is shown Height + 4 pixels above DocsPanels, at the target's X
                        ' shifted left by half the dragged button's width. No marker is shown when
                        ' the target is the dragged button itself.
                        DragTips.RemoveAll()
                    Catch ex As Exception
                    End Try
                    If Not Object.Equals(DragTargetTbn, DragTbn) Then
                        DragTips.Show(" ", DocsPanels, DragTargetTbn.Bounds.X - DragTbn.Width \ 2, 0 - DocsPanels.Height - 4)
                    End If
                    Exit Sub
                End If
            End If

            If DragTargetTbn.Bounds.X < -Panel2.Left + 3 Then

                Dim SW As Integer = 0 - DragTargetTbn.Bounds.X - Panel2.Left + 3
                If SW <= 3 Then
                    Panel2.Left = 0 - DragTargetTbn.Bounds.X + 3
                Else
                    Panel2.Left += SW \ 3
                End If

            ElseIf DragTargetTbn.Bounds.Right > Panel1.Width - Panel2.Left - 3 Then

                Dim SW As Integer = DragTargetTbn.Bounds.Right - Panel1.Width + Panel2.Left + 3
                If SW <= 3 Then
                    Panel2.Left = Panel1.Width - DragTargetTbn.Bounds.Right - 3
                Else
                    Panel2.Left -= SW \ 3
                End If

            End If

        Catch ex As Exception
            ' Any failure, such as a Nothing DragTbn at the tooltip step, stops the timer instead
            ' of letting the tick raise.
            Panel2Scroll.Stop()
        End Try

    End Sub


    ''' <summary>
    ''' Uses the same easing toward ActiveTbn, but the margins are DocsPanels' left and right
    ''' padding instead of 3 pixels. A Nothing ActiveTbn throws, and the Catch stops Panel2Scroll.
    ''' </summary>
    Private Sub Panel2ScrollCur_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            If ActiveTbn.Bounds.X >= -Panel2.Left + DocsPanels.Padding.Left Then
                If ActiveTbn.Bounds.Right <= Panel1.Width - Panel2.Left - DocsPanels.Padding.Right Then
                    Panel2Scroll.Stop()
                    Exit Sub
                End If
            End If

            If ActiveTbn.Bounds.X < -Panel2.Left + DocsPanels.Padding.Left Then

                Dim SW As Integer = -ActiveTbn.Bounds.X - Panel2.Left + DocsPanels.Padding.Left
                If SW <= 3 Then
                    Panel2.Left = -ActiveTbn.Bounds.X + DocsPanels.Padding.Left
                Else
                    Panel2.Left += SW \ 3
                End If

            ElseIf ActiveTbn.Bounds.Right > Panel1.Width - Panel2.Left - DocsPanels.Padding.Right Then

                Dim SW As Integer = ActiveTbn.Bounds.Right - Panel1.Width + Panel2.Left + DocsPanels.Padding.Right
                If SW <= 3 Then
                    Panel2.Left = Panel1.Width - ActiveTbn.Bounds.Right - DocsPanels.Padding.Right
                Else
                    Panel2.Left -= SW \ 3
                End If

            End If

        Catch ex As Exception
            Panel2Scroll.Stop()
        End Try

    End Sub

    ''' <summary>
    ''' Eases Panel2 back to Left = 0, where SW is the remaining distance. For example, Left = -30
    ''' moves to -20, -14, -10, -7, -5, -4, -3, then snaps to 0 and stops.
    ''' </summary>
    Private Sub Panel2ScrollZero_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim SW As Integer = -Panel2.Left

            If SW <= 3 Then
                Panel2.Left = 0
                Panel2Scroll.Stop()
                Exit Sub
            End If

            Panel2.Left += SW \ 3

        Catch ex As Exception
            Panel2Scroll.Stop()
        End Try

    End Sub


    ''' <summary>
    ''' SW is how far Panel2.Left still sits above its minimum, Panel1.Width - Panel2.Width. With
    ''' Panel1 500 wide, Panel2 800 wide and Left 0, SW is 300, so the first tick sets Left to -100
    ''' and the next to -166.
    ''' </summary>
    Private Sub Panel2ScrollLast_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim SW As Integer = Panel2.Width - Panel1.Width + Panel2.Left

            If SW <= 3 Then
                Panel2.Left = Panel1.Width - Panel2.Width
                Panel2Scroll.Stop()
                Exit Sub
            End If

            Panel2.Left -= SW \ 3

        Catch ex As Exception
            Panel2Scroll.Stop()
        End Try

    End Sub


    ''' <summary>
    ''' Sizes Panel2 to DocsPanels' preferred width, never narrower than Panel1, then applies
    ''' Panel2Left clamped to the scrollable range. Example: Panel1 500, buttons wanting 800 and
    ''' Panel2Left -400 give Panel2.Width 800 and Left -300. With no buttons Panel2 matches Panel1
    ''' and Left becomes 0.
    ''' </summary>
    Friend Sub ValuedPanel2()

        If DocsPanels.Items.Count = 0 Then
            Panel2.Width = Panel1.Width
        Else
            Dim w As Short = DocsPanels.GetPreferredSize(Size.Empty).Width
            If w < Panel1.Width Then w = Panel1.Width
            Panel2.Width = w
        End If

        If Panel2Left > 0 Then Panel2Left = 0
        If Panel2Left < Panel1.Width - Panel2.Width Then Panel2Left = Panel1.Width - Panel2.Width
        Panel2.Left = Panel2Left

    End Sub

    ''' <summary>
    ''' Saves drawings stored on disk, closes them, then quits AutoCAD.
    ''' </summary>
    Private Sub SaveAllThenExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAllThenExit.Click

        Dim doc As Document = Nothing
        Dim tbn2 As ToolStripButton

        ' The buttons are copied into a fixed array first. With Count 0 the array is empty, so the
        ' loop is skipped and Quit still runs.
        Dim objArr(DocsPanels.Items.Count - 1) As Object
        DocsPanels.Items.CopyTo(objArr, 0)
        For Each obj As Object In objArr
            ' Each document is handled in its own Try, so a failure on one, such as a Tag without
            ' a doc, is swallowed and the loop goes on.
            Try
                tbn2 = obj
                doc = tbn2.Tag.doc
                ' A name containing a folder is treated as a file on disk, so qsave writes it in place.
                ' Other drawings get no command here.
                If doc.Name.Contains(IO.Path.DirectorySeparatorChar) Then
                    ' The flags mean: do not activate the drawing, wrap up an inactive document,
                    ' and do not echo. Each trailing space acts as Enter after its command.
                    doc.SendStringToExecute("qsave close ", False, True, False)
                End If
            Catch ex As Exception
            End Try
        Next
        Autodesk.AutoCAD.ApplicationServices.Application.Quit()

    End Sub


    ''' <summary>
    ''' Discards every tab's drawing without saving, then quits AutoCAD.
    ''' </summary>
    Private Sub NoSaveThenExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoSaveThenExit.Click

        Dim doc As Document = Nothing
        Dim tbn2 As ToolStripButton

        Dim objArr(DocsPanels.Items.Count - 1) As Object
        DocsPanels.Items.CopyTo(objArr, 0)
        For Each obj As Object In objArr
            Try
                tbn2 = obj
                doc = tbn2.Tag.doc
                doc.CloseAndDiscard()
            Catch ex As Exception
            End Try
        Next
        Autodesk.AutoCAD.ApplicationServices.Application.Quit()

    End Sub


    ''' <summary>
    ''' Works like SaveAllThenExit but keeps AutoCAD running, and drawings with no folder in their
    ''' name have their window closed instead of getting a command.
    ''' </summary>
    Private Sub SaveAndCloseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAndCloseAll.Click

        Dim doc As Document = Nothing
        Dim tbn2 As ToolStripButton

        Dim objArr(DocsPanels.Items.Count - 1) As Object
        DocsPanels.Items.CopyTo(objArr, 0)
        For Each obj As Object In objArr
            Try
                tbn2 = obj
                doc = tbn2.Tag.doc
                If doc.Name.Contains(IO.Path.DirectorySeparatorChar) Then
                    doc.SendStringToExecute("qsave close ", False, True, False)
                Else
                    doc.Window.Close()
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub


    ''' <summary>
    ''' Discards every tab's drawing; unlike NoSaveThenExit it leaves AutoCAD running.
    ''' </summary>
    Private Sub CloseNotSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseNotSave.Click

        Dim doc As Document = Nothing
        Dim tbn2 As ToolStripButton

        Dim objArr(DocsPanels.Items.Count - 1) As Object
        DocsPanels.Items.CopyTo(objArr, 0)
        For Each obj As Object In objArr
            Try
                tbn2 = obj
                doc = tbn2.Tag.doc
                doc.CloseAndDiscard()
            Catch ex As Exception
            End Try
        Next

    End Sub


    ''' <summary>
    ''' Queues a save for every tab: qsave for names with a folder, save for the others. It only
    ''' queues commands and does not wait for them.
    ''' </summary>
    Private Sub SaveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAll.Click

        Dim doc As Document = Nothing
        Dim tbn As ToolstripButtonWithCloseButton

        Dim objArr(DocsPanels.Items.Count - 1) As Object
        DocsPanels.Items.CopyTo(objArr, 0)
        For Each obj As Object In objArr
            Try
                tbn = obj
                doc = tbn.Tag.doc
                ' The button's HText is set with every '*' removed before the save command is
                ' queued.
                tbn.HText = tbn.Text.Replace("*", "")
                If doc.Name.Contains(IO.Path.DirectorySeparatorChar) Then
                    doc.SendStringToExecute("qsave ", False, True, False)
                Else
                    doc.SendStringToExecute("save ", False, True, False)
                End If

            Catch ex As Exception
            End Try
        Next

    End Sub


    ''' <summary>
    ''' Opens the About dialog modally with its fourth tab (index 3) selected.
    ''' </summary>
    Private Sub AboutTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutTab.Click

        Dim aboutForm As New AboutTab
        aboutForm.AboutTabControl.SelectedIndex = 3
        aboutForm.ShowDialog()

    End Sub


    ''' <summary>
    ''' Single-key shortcuts while the main menu is open. Each key fires only if MainMenu_Opening
    ''' left its item enabled.
    ''' </summary>
    Private Sub MainMenuS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MainMenuS.KeyDown

        Select Case e.KeyValue
            Case Keys.S
                If SaveAll.Enabled Then SaveAll.PerformClick()
            Case Keys.V
                If SynViewButton.Enabled Then SynViewButton.PerformClick()
            Case Keys.C
                If ClipB.Enabled Then ClipB.PerformClick()
            Case Keys.A
                If Settings.Enabled Then Settings.PerformClick()
        End Select

    End Sub


    ''' <summary>
    ''' Sets which items are available from the tab count just before the menu shows. With no tabs,
    ''' every document command is off; SynViewButton also needs at least two tabs.
    ''' </summary>
    Private Sub MainMenu_Opening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainMenuS.Opening

        If DocsPanels.Items.Count = 0 Then
            SaveAll.Enabled = False
            SaveAllThenExit.Enabled = False
            NoSaveThenExit.Enabled = False
            CloseNotSave.Enabled = False
            BakManager.Enabled = False
            SaveAndCloseAll.Enabled = False
            ClipB.Enabled = False
            JSScr.Enabled = False
            SynViewButton.Enabled = False
            CoPlotButton.Enabled = False
        Else
            SaveAll.Enabled = True
            SaveAllThenExit.Enabled = True
            NoSaveThenExit.Enabled = True
            CloseNotSave.Enabled = True
            BakManager.Enabled = True
            SaveAndCloseAll.Enabled = True
            ClipB.Enabled = True
            JSScr.Enabled = True
            If DocsPanels.Items.Count = 1 Then SynViewButton.Enabled = False Else SynViewButton.Enabled = True
            CoPlotButton.Enabled = True
        End If

        ' The new-version item shows NewVersion(0) in its caption and keeps NewVersion(1) in its
        ' Tag. The item and its separator are hidden when FindNewVersion is False.
        If FindNewVersion Then
            DownloadNew.Text = "下载新版本（" & NewVersion(0) & "）"
            DownloadNew.Tag = NewVersion(1)
            DownloadNew.Visible = True
            sepDown.Visible = True
        Else
            DownloadNew.Visible = False
            sepDown.Visible = False
        End If

        If ShowMenuAni Then

            Try
                ' Disposing the previous AniTimer stops any fade still running. On the first
                ' opening AniTimer is Nothing, and the error is ignored.
                AniTimer.Dispose()
            Catch ex As Exception
            End Try
            ' The fade starts at 0.1 and adds 0.1 on each of ten 20 ms ticks. AniStep is reset first
            ' because FadeInMainMenu_Tick, FadeInExtraEdit_Tick and FadeInSysDwg_Tick share AniStep and AniTimer.
            MainMenu.DropDown.Opacity = 0.1
            AniTimer = New Timer
            AniTimer.Interval = 20
            AddHandler AniTimer.Tick, AddressOf FadeInMainMenu_Tick
            AniStep = 0
            AniTimer.Start()

        End If

    End Sub

    Private Sub MainMenuS_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainMenuS.Closed

        If ShowMenuAni Then
            Try
                ' Disposing AniTimer stops a fade that is still running when the menu closes.
                AniTimer.Dispose()
            Catch ex As Exception
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Ticks 1 through 10 each raise ExtraEdit's opacity by 0.1, and tick 11 stops AniTimer. The
    ''' fade starts from whatever opacity ExtraEdit had when the timer began.
    ''' </summary>
    Private Sub FadeInExtraEdit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If AniStep < 10 Then
            AniStep += 1
            ExtraEdit.Opacity += 0.1
        Else
            AniTimer.Stop()
        End If

    End Sub

    ''' <summary>
    ''' The same ten-step fade, applied to SysDwg.
    ''' </summary>
    Private Sub FadeInSysDwg_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If AniStep < 10 Then
            AniStep += 1
            SysDwg.Opacity += 0.1
        Else
            AniTimer.Stop()
        End If

    End Sub

    ''' <summary>
    ''' The same ten-step fade, applied to the main menu's drop-down. The eleventh tick stops
    ''' AniTimer.
    ''' </summary>
    Private Sub FadeInMainMenu_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If AniStep < 10 Then
            AniStep += 1
            MainMenu.DropDown.Opacity += 0.1
        Else
            AniTimer.Stop()
        End If

    End Sub

    ''' <summary>
    ''' Opens Windows Explorer with Pare's drawing file selected. The name is wrapped in double
    ''' quotes so a path with spaces stays one argument.
    ''' </summary>
    Private Sub ShowInDirs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowInDirs.Click

        If Pare Is Nothing Then Exit Sub
        Shell("Explorer /select,""" & Pare.Tag.doc.name & Chr(34), AppWinStyle.NormalFocus)

    End Sub

    ''' <summary>
    ''' When Pare is not Choosed, saves only Pare's drawing. When it is, saves every Choosed tab,
    ''' Pare included.
    ''' </summary>
    Private Sub SaveMe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveMe.Click

        If Pare Is Nothing Then Exit Sub

        If Not Pare.Choosed Then

            If Pare.Tag.doc.name.ToString.Contains(IO.Path.DirectorySeparatorChar) Then
                Try
                    Pare.Tag.doc.SendStringToExecute("qsave ", False, True, False)

                Catch ex As Exception
                    ' A failed qsave is sent once more, and an error from this second call is not
                    ' caught.
                    Pare.Tag.doc.SendStringToExecute("qsave ", False, True, False)
                End Try
            Else
                Pare.Tag.doc.SendStringToExecute("save ", False, True, False)
            End If

        Else

            ' tarr starts empty and grows by one for each Choosed button, so the list is fixed
            ' before any save is queued.
            Dim tarr(-1) As ToolstripButtonWithCloseButton
            Dim tbn As ToolstripButtonWithCloseButton

            For Each tbn In DocsPanels.Items
                If tbn.Choosed Then
                    ReDim Preserve tarr(tarr.Length)
                    tarr(tarr.Length - 1) = tbn
                End If
            Next
            For i As Integer = 0 To tarr.Length - 1
                tbn = tarr(i)

                If tbn.Tag.doc.name.ToString.Contains(IO.Path.DirectorySeparatorChar) Then
                    Try
                        Dim doc As Document = tbn.Tag.doc
                        doc.SendStringToExecute("qsave ", False, True, False)
                    Catch ex As Exception
                    End Try
                Else
                    tbn.Tag.doc.SendStringToExecute("save ", False, True, False)
                End If

                ' After its save is queued, each selected tab leaves multi-selection and stays
                ' checked only if it is the active document.
                tbn.Choosed = False
                tbn.Checked = False
                If tbn.ActiveDoc Then tbn.Checked = True

            Next
        End If

    End Sub

    ''' <summary>
    ''' Closes Pare's drawing, or every Choosed tab's drawing when Pare is Choosed. Drawings on disk
    ''' get qsave close; others have their window closed.
    ''' </summary>
    Private Sub CloseMeExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseMeExit.Click

        If Pare Is Nothing Then Exit Sub
        Dim doc As Document

        If Not Pare.Choosed Then

            doc = Pare.Tag.doc
            If doc.Name.Contains(IO.Path.DirectorySeparatorChar) Then
                Try
                    doc.SendStringToExecute("qsave close ", False, True, False)
                Catch ex As Exception
                End Try
            Else
                doc.Window.Close()
            End If

        Else

            ' Choosed buttons are gathered first, as in SaveMe, but here their Choosed and Checked
            ' flags are left unchanged.
            Dim tarr(-1) As ToolstripButtonWithCloseButton
            Dim tbn As ToolstripButtonWithCloseButton

            For Each tbn In DocsPanels.Items
                If tbn.Choosed Then
                    ReDim Preserve tarr(tarr.Length)
                    tarr(tarr.Length - 1) = tbn
                End If
            Next
            For i As Integer = 0 To tarr.Length - 1
                tbn = tarr(i)

                doc = tbn.Tag.doc
                If doc.Name.ToString.Contains(IO.Path.DirectorySeparatorChar) Then
                    Try
                        doc.SendStringToExecute("qsave close ", False, True, False)
                    Catch ex As Exception
                    End Try
                Else
                    doc.Window.Close()
                End If
            Next
        End If

    End Sub

End Class
