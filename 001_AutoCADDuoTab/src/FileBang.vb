' Each instance is one row in a list of favourite drawings: either a single file or a titled group
' of files. A left click opens its files in AutoCAD, reveals them in Explorer, or removes the row,
' depending on where on the row the pointer is. Dragging up or down reorders the rows through
' WGS.ReSortIndex, and dragging sideways far enough deletes the row. MouseMove sets the shared
' flags IsMoving, IsDelete, InFind and IsDel, and the click, mouse-up and paint handlers read
' them. Two timers animate the row: Timer2 slides it into its slot, and ShowAllname scrolls a
' title that is too long.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Application = Autodesk.AutoCAD.ApplicationServices.Application

Public Class FileBang
    ''' <summary>
    ''' Location of the control at mouse-down, which is the base that drag offsets are added to.
    ''' </summary>
    Private PreLocation As Point
    Friend Title As String
    ''' <summary>
    ''' Pixel width of Title in Mfont, compared with the free width to decide whether the title must
    ''' scroll.
    ''' </summary>
    Private Length As Double

    Private Mfont As New Font("微软雅黑", 10, FontStyle.Bold)
    Private FileName1 As String
    Private IsGroup1 As Boolean
    Private GroupFiles1() As String
    ''' <summary>
    ''' IsMoving turns true once a vertical drag passes 2 pixels, and it suppresses the click that
    ''' follows.
    ''' </summary>
    Private IsMoving As Boolean = False
    ''' <summary>
    ''' InFind and IsDel record which zone the pointer is in: the Explorer zone or the remove zone.
    ''' </summary>
    Private InFind As Boolean = False
    Private IsDel As Boolean = False
    Private PrePoint As Point
    Private Tolocation As Point
    ''' <summary>
    ''' YY counts Timer2 steps from 0 to 5, and DeltaY is the distance moved per step.
    ''' </summary>
    Private YY As Short = 0
    Private DeltaY As Single
    Private Index1 As Integer
    Private Ms As MouseState = MouseState.MouseOut
    ''' <summary>
    ''' IsDelete marks a sideways drag; Deleting turns true once that drag reaches 120 pixels.
    ''' </summary>
    Private IsDelete As Boolean = False
    ''' <summary>
    ''' Text starts just right of the LL image, and the scroll returns it here.
    ''' </summary>
    Private TextPosX As Integer = LL.Width
    Private Deleting As Boolean
    ''' <summary>
    ''' Opacity of the red delete gradient, following the sideways drag distance.
    ''' </summary>
    Private Alpha As Integer = 0
    ''' <summary>
    ''' WaitN counts pause ticks in the title scroll, and GR is true while the title scrolls left.
    ''' </summary>
    Private WaitN As Integer = 0
    Private GR As Boolean = True

    Private Enum MouseState
        MouseIn = 1
        MouseOut = 0
        MouseDown = 2
    End Enum

    ''' <summary>
    ''' Setting the path also sets Title to the name part and measures it. For example, C:\a\b.dwg
    ''' gives Title b.dwg.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return FileName1
        End Get
        Set(ByVal Value As String)
            FileName1 = Value
            Title = FileIO.FileSystem.GetName(FileName)
            Length = Me.CreateGraphics.MeasureString(Title, Mfont).Width
        End Set
    End Property

    Public Property IsGroup() As Boolean
        Get
            Return IsGroup1
        End Get
        Set(ByVal Value As Boolean)
            IsGroup1 = Value
        End Set
    End Property

    Public Property GroupFiles() As String()
        Get
            Return GroupFiles1
        End Get
        Set(ByVal Value As String())
            GroupFiles1 = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter does not move the control at once; it starts the Timer2 slide toward the new
    ''' slot.
    ''' </summary>
    Public Property index() As Integer
        Get
            Return Index1
        End Get
        Set(ByVal Value As Integer)
            Index1 = Value
            ' The row slides to its slot (rows 25 pixels apart) in five steps of Timer2.
            Tolocation = New Point(0, Value * (Me.Height + 1))
            ' Example: with Height 24 and moving from Top 0 to index 2, the target is 50 and each
            ' step is 10.
            DeltaY = (Tolocation.Y - Me.Top) / 5
            YY = 0
            Timer2.Start()
        End Set
    End Property

    ''' <summary>
    ''' Five ticks each add DeltaY, and the sixth tick sets the exact target, because Top is an
    ''' integer and fractional steps get rounded.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        If YY = 5 Then
            Me.Location = Tolocation
            Timer2.Stop()
        Else
            YY += 1
            Me.Top = Me.Top + DeltaY
        End If
    End Sub

    ''' <summary>
    ''' Single-file row, placed straight at its slot with no slide.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal ins As Integer)
        InitializeComponent()
        Me.FileName = name
        Index1 = ins
        Me.Top = ins * (Me.Height + 1)
    End Sub

    ''' <summary>
    ''' Key holds a title followed by paths, separated by '|'. For example, Set|a.dwg|b.dwg where
    ''' b.dwg is missing gives Title Set and GroupFiles {a.dwg}. Only the paths that exist now are
    ''' kept.
    ''' </summary>
    Public Sub New(ByVal Key As String, ByVal ins As Integer, ByVal IsGroup As Boolean)
        InitializeComponent()
        Me.IsGroup = IsGroup
        Dim myArray() As String
        myArray = Key.Split("|"c)
        Title = myArray(0)
        Length = Me.CreateGraphics.MeasureString(Title, Mfont).Width
        Dim existing As List(Of String)
        Dim a As Integer
        existing = New List(Of String)
        For a = 1 To myArray.Length - 1
            If System.IO.File.Exists(myArray(a)) Then existing.Add(myArray(a))

        Next
        GroupFiles = existing.ToArray
        Index1 = ins
        Me.Top = ins * (Me.Height + 1)
    End Sub

    ''' <summary>
    ''' Shrinks the parent by one row height of 25 but never below 475. At 475 the parent returns to
    ''' Top 0. Otherwise its Top is raised so its bottom never ends above 475. Example: height 600
    ''' and Top -200 become 575 and -100.
    ''' </summary>
    Private Sub DeleteMe()
        Dim h = Me.Parent.Height - 25
        If h < 475 Then h = 475
        If h = 475 Then Me.Parent.Top = 0
        Me.Parent.Height = h
        If Me.Parent.Top < 475 - Me.Parent.Height Then Me.Parent.Top = 475 - Me.Parent.Height

    End Sub

    ''' <summary>
    ''' A click only acts for the left button and only when no drag happened. The pointer zone set
    ''' in MouseMove picks the action: the body opens, the Explorer zone reveals, and the remove
    ''' zone deletes.
    ''' </summary>
    Private Sub FileBang_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        If IsGroup = False Then
            If IsMoving = False AndAlso IsDelete = False AndAlso e.Button = MouseButtons.Left Then
                If InFind = False AndAlso IsDel = False Then
                    If System.IO.File.Exists(FileName) Then
                        ' If the drawing is already open in a tab, that document is activated
                        ' instead of opened again. Failing to activate it also ends the click.
                        For Each tab As ToolstripButtonWithCloseButton In TP.DocsPanels.Items
                            If tab.Tag.doc.name = FileName Then
                                Try
                                    Application.DocumentManager.MdiActiveDocument = tab.Tag.doc
                                    Exit Sub
                                Catch ex As Exception
                                    Exit Sub
                                End Try
                            End If
                        Next
                        ' The second argument False opens the drawing for writing, not read-only.
                        Application.DocumentManager.Open(FileName, False)
                    Else
                        Try
                            Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "无效的收藏文件" & vbLf)
                        Catch ex As Exception
                        End Try
                        Try
                            ' Deletes the registry value named Stick plus the index padded to
                            ' three digits, so index 7 gives Stick007. If the key or value can't
                            ' be opened or deleted, the exception is swallowed and the row stays.
                            Dim key = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\WorkGroupStick", True)
                            key.DeleteValue("Stick" + Format(Me.index, "000"))
                            key.Close()
                            Try
                                Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "选定文件已移除" & vbLf)
                            Catch ex As Exception
                            End Try
                            IsDel = True
                            ' The row is first moved to the last position so the others close the
                            ' gap. Then the parent shrinks and the tooltip and control are
                            ' disposed.
                            WGS.ReSortIndex(index, WGS.Panel2.Controls.Count - 1)
                            DeleteMe()
                            Tips.Dispose()
                            Me.Dispose()
                        Catch ex As Exception

                        End Try
                    End If
                ElseIf InFind = True Then
                    Try
                        Shell("Explorer /select,""" & FileName1 & """", AppWinStyle.NormalFocus)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                Else
                    ' Click in the remove zone: the row leaves the panel through the same
                    ' sequence, with no registry step.
                    WGS.ReSortIndex(index, WGS.Panel2.Controls.Count - 1)
                    DeleteMe()
                    Tips.Dispose()
                    Me.Dispose()
                End If
            End If
        Else
            If IsMoving = False AndAlso IsDelete = False AndAlso e.Button = MouseButtons.Left Then
                If InFind = False AndAlso IsDel = False Then
                    ' A group with no surviving files is removed on click instead of opened.
                    If GroupFiles.Length = 0 Then
                        IsDel = True
                        WGS.ReSortIndex(index, WGS.Panel2.Controls.Count - 1)
                        DeleteMe()
                        Tips.Dispose()
                        Me.Dispose()
                        Exit Sub
                    End If
                    ' Opens every existing member that has no open tab. The GoTo skips members
                    ' that are already open without activating them.
                    For Each sf As String In GroupFiles
                        If System.IO.File.Exists(sf) Then
                            For Each tab As ToolstripButtonWithCloseButton In TP.DocsPanels.Items
                                If tab.Tag.doc.name = sf Then
                                    GoTo NextFile
                                End If
                            Next
                            Application.DocumentManager.Open(sf, False)
                        End If
NextFile:
                    Next
                ElseIf InFind = True Then
                    Try
                        ' Explorer is launched once per member, with no check that the file
                        ' exists.
                        For Each sf As String In GroupFiles
                            Shell("Explorer /select,""" & sf & """", AppWinStyle.NormalFocus)
                        Next
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                Else
                    WGS.ReSortIndex(index, WGS.Panel2.Controls.Count - 1)
                    DeleteMe()
                    Tips.Dispose()
                    Me.Dispose()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' BringToFront keeps the dragged row drawn above its neighbours. PrePoint is stored in screen
    ''' coordinates so the offsets stay right while the control itself moves.
    ''' </summary>
    Private Sub FileBang_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Ms = MouseState.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.BringToFront()
            PrePoint = Me.PointToScreen(e.Location)
            PreLocation = Me.Location
        End If
        Me.Refresh()
    End Sub

    Private Sub FileBang_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        IsMoving = False
        Ms = MouseState.MouseIn
        ' The tooltip appears 8 pixels to the right of the row.
        Tips.Show(gettips, Me, Me.Width + 8, 0)
        ' The free width for the title is the width minus the LL image and the 42-pixel button
        ' area. A longer title starts the scroll timer.
        If Length > Me.Width - LL.Width - 42 Then
            ShowAllname.Start()
        Else
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' For a single file, gives its size, last write time and path. For a group, it sets the
    ''' tooltip title to the count of members that exist now and lists those members, one per line.
    ''' </summary>
    Private Function gettips() As String
        If IsGroup = False Then
            If System.IO.File.Exists(FileName1) Then
                Return "文件大小：" & BtoGB(FileIO.FileSystem.GetFileInfo(FileName1).Length) & vbLf & "修改日期：" & FileIO.FileSystem.GetFileInfo(FileName1).LastWriteTime.ToString & vbLf & "文件位置：" & FileName1
            Else : Return "文件不可用或已被删除"
            End If
        Else
            Dim a As Integer
            Dim existing As List(Of String)
            existing = New List(Of String)
            For a = 0 To GroupFiles.Length - 1
                If System.IO.File.Exists(GroupFiles(a)) Then existing.Add(GroupFiles(a))
            Next
            Tips.ToolTipTitle = "共包含 " & existing.Count & " 个文件"
            If existing.Count > 0 Then
                Return String.Join(vbLf, existing.ToArray)
            Else : Return "文件不可用或已被删除"
            End If
        End If
    End Function

    ''' <summary>
    ''' Resets the scroll state so the next hover starts with the title at the left.
    ''' </summary>
    Private Sub FileBang_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Try
            ShowAllname.Stop()
        Catch ex As Exception
        End Try
        WaitN = 0
        TextPosX = LL.Width
        GR = True
        Tips.RemoveAll()
        Ms = MouseState.MouseOut
        Me.Refresh()
    End Sub

    Private Sub FileBang_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim x = e.X
        ' Zones are fixed pixel positions: x from 246 is the remove zone, x from 226 to 245 is the
        ' Explorer zone, and the rest is the body.
        If x >= 246 Then
            InFind = False
            IsDel = True
        ElseIf x < 226 Then
            IsDel = False
            InFind = False
        Else
            InFind = True
            IsDel = False
        End If
        ' Dragging only begins from the body zone while the button is held.
        If InFind = False AndAlso IsDel = False AndAlso Ms = MouseState.MouseDown Then
            If IsDelete = True Then
                ' The row follows the pointer sideways, limited to 0 through the parent width
                ' minus 120. A drag of 80 gives Alpha 80 and no delete; 150 gives Alpha 150 and
                ' Deleting.
                Dim pp As Double = PreLocation.X + Me.PointToScreen(e.Location).X - PrePoint.X
                Me.Left = Math.Min(Math.Max(pp, 0), Me.Parent.Width - 120)
                Dim dl As Integer = Me.PointToScreen(e.Location).X - PrePoint.X
                If dl >= 120 Then
                    Deleting = True
                Else : Deleting = False
                End If
                Alpha = Math.Max(Math.Min(dl, 255), 0)
                Me.Refresh()
            Else

                ' A sideways move of 20 pixels enters delete mode, but only before a vertical drag
                ' has started.
                If IsMoving = False Then
                    If Math.Abs(Me.PointToScreen(e.Location).X - PrePoint.X) >= 20 Then
                        IsDelete = True
                        IsMoving = False
                        Exit Sub
                    End If
                End If
                Dim pp As Double = PreLocation.Y + Me.PointToScreen(e.Location).Y - PrePoint.Y
                If IsMoving = False Then
                    If Math.Abs(Me.PointToScreen(e.Location).Y - PrePoint.Y) >= 2 Then IsMoving = True
                End If
                ' Top is limited so the row stays inside the parent.
                Me.Top = Math.Min(Math.Max(pp, 0), Me.Parent.Height - Me.Height)
                ' The row is the top divided by the row spacing (height plus the 1-pixel gap), using
                ' integer division. For example, Top 50 with Height 24 gives row 2. It is capped at
                ' the last control so the index cannot pass the end of the list.
                Dim newIndex As Integer = Math.Min(Me.Location.Y \ (Me.Height + 1), WGS.Panel2.Controls.Count - 1)
                ' Index1 is set directly so the dragged row does not start its own slide while
                ' following the pointer.
                If index <> newIndex Then WGS.ReSortIndex(index, newIndex)
                Index1 = newIndex
            End If
        End If
        Me.Refresh()
    End Sub

    Private Sub FileBang_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If InFind = False AndAlso IsDel = False Then
            ' On release in the body zone, setting index through the property slides the row into
            ' its exact slot and clears the drag flags.
            Dim newIndex As Integer = Math.Min(Me.Location.Y \ (Me.Height + 1), WGS.Panel2.Controls.Count - 1)
            If index <> newIndex Then WGS.ReSortIndex(index, newIndex)
            index = newIndex
            IsMoving = False
            IsDelete = False
            Ms = MouseState.MouseIn
        End If
        ' A sideways drag that passed 120 pixels removes the row, as a remove click does.
        If Deleting = True Then
            WGS.ReSortIndex(index, WGS.Panel2.Controls.Count - 1)
            DeleteMe()
            Tips.Dispose()
            Me.Dispose()
        End If
        Me.Refresh()
    End Sub

    Private Sub FileBang_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
        Select Case Ms
            Case MouseState.MouseIn, MouseState.MouseDown
                ' The title is drawn before the LL image and the button-area images, so scrolled
                ' text that runs under them is hidden.
                g.DrawImage(ML, LL.Width, 0, Me.Width - LL.Width - 42, Me.Height)
                g.DrawString(Title, Mfont, New SolidBrush(IIf(TP.IsWhite, Color.White, Color.Black)), New PointF(TextPosX, 1))
                g.DrawImage(LL, 0, 0, LL.Width, Me.Height)
                g.DrawImage(ML, Me.Width - 42, 0, 42 - RL.Width, Me.Height)
                g.DrawImage(RL, Me.Width - RL.Width, 0, RL.Width, Me.Height)
                ' A highlight is drawn behind the icon of the zone under the pointer, darker while
                ' the button is down.
                If InFind = True Then
                    If Ms = MouseState.MouseDown Then
                        g.DrawImage(My.Resources.FavOut2, Me.Width - 42, 2, 20, 20)
                    Else : g.DrawImage(My.Resources.FavOut, Me.Width - 42, 2, 20, 20)
                    End If
                ElseIf IsDel = True Then
                    If Ms = MouseState.MouseDown Then
                        g.DrawImage(My.Resources.FavOut2, Me.Width - 22, 2, 20, 20)
                    Else : g.DrawImage(My.Resources.FavOut, Me.Width - 22, 2, 20, 20)
                    End If
                End If
                g.DrawImage(My.Resources.Fav_Finde, Me.Width - 40, 4, 16, 16)
                g.DrawImage(My.Resources.Fav_rem0, Me.Width - 20, 4, 16, 16)
                If IsDelete = True Then
                    ' The red gradient runs from opacity Alpha at the top left to transparent at
                    ' the bottom right.
                    g.FillRectangle(New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.Width - 1, Me.Height - 1), Color.FromArgb(Alpha, 255, 0, 0), Color.FromArgb(0, 255, 0, 0)), 0, 0, Me.Width - 1, Me.Height - 1)

                End If

            Case Else
                ' At rest, only the title shows, with a 5-pixel BBclr strip at the right edge;
                ' group rows also get a small white triangle at the top left.
                g.DrawString(Title, Mfont, New SolidBrush(IIf(TP.IsWhite, Color.White, Color.Black)), New PointF(TextPosX, 1))
                g.FillRectangle(New SolidBrush(BBclr), Me.Width - 5, 0, 5, Me.Height)
                If IsGroup = True Then g.DrawPolygon(Pens.White, New Point() {New Point(0, 1), New Point(2, 1), New Point(0, 3)})
        End Select
    End Sub

    ''' <summary>
    ''' The forward phase waits 30 ticks and then shifts the title 1 pixel left per tick until its
    ''' end fits. WaitN = -30 makes the return wait 60 ticks, and the title then moves 6 pixels
    ''' right per tick. Any overshoot is reset to the LL width, and the timer stops until the next
    ''' MouseEnter.
    ''' </summary>
    Private Sub ShowAllname_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowAllname.Tick
        If GR = True Then
            If TextPosX + Length > Me.Width - LL.Width - 42 Then
                If WaitN = 30 Then
                    TextPosX -= 1
                Else : WaitN += 1
                End If
            Else
                WaitN = -30
                GR = False
            End If

        Else
            If TextPosX < LL.Width Then
                If WaitN = 30 Then
                    TextPosX += 6
                Else : WaitN += 1
                End If
            Else
                WaitN = 0
                TextPosX = LL.Width
                GR = True
                ShowAllname.Stop()
            End If
        End If
        Me.Refresh()
    End Sub
End Class
