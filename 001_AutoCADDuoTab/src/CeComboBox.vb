' Draws a ComboBox by hand: the closed box in OnPaint, and each list row in OnDrawItem, which runs
' because the constructor makes rows owner-drawn. The private CurMS field links the two halves:
' the mouse and drop-down handlers write it, and OnPaint reads it to colour the arrow. Only
' DropDownClosed calls Refresh; the other handlers change CurMS and leave the change to show on
' the next paint. Row and box text come from the DisplayMember property by reflection when one is
' set, otherwise from ToString. Any failure while drawing text is swallowed, so the text is just
' missing.
Imports System.Drawing.Drawing2D
Imports System.Reflection

Public Class CeComboBox
    Inherits ComboBox


    ''' <summary>
    ''' States OnPaint chooses between; MouseDown is also set while the list is open.
    ''' </summary>
    Enum MouseState     'Ã¶¾ÙÊó±ê×´Ì¬
        MouseEnter = 0
        MouseDown = 1
        None = 2
    End Enum

    ''' <summary>
    ''' Starts as None. It is written only by the event handlers at the bottom of the class and read
    ''' only in OnPaint.
    ''' </summary>
    Private CurMS As MouseState = MouseState.None      '½«ÊµÑéµÄ¿Ø¼þ×´Ì¬ÉèÖÃÎªÄ¬ÈÏÖµ


    Public Sub New()
        SetStyle(ControlStyles.UserPaint, True)         '×Ô»æ¼þ
        SetStyle(ControlStyles.AllPaintingInWmPaint, True) '¼õÉÙÃ¤Ë¸µÄÌ××Ö
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True) '˫»º³å£¬»æÍ¼¼õÉÙÃ¤Ë¸£¬Ó°ÏìÐÔ
        SetStyle(ControlStyles.UserPaint, True)         '×Ô»æ¼þ
        ' OwnerDrawFixed makes the list call OnDrawItem for each row at one fixed height instead
        ' of drawing rows itself.
        DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        MyBase.OnDrawItem(e)
        Try
            ' No row to draw, so only the background is painted, and the text lookup below never
            ' sees Items(-1).
            If e.Index = -1 Then    '-1Ê±£¬»æÖÆµÄÄ¿Ïî×´Ì¬Îª¿Õ
                e.DrawBackground()
                Exit Sub
            End If
            Dim item As String
            ' With DisplayMember set, the row text is read by reflection from the public property of
            ' that name. A missing property, or a value that will not convert to String, throws,
            ' and the outer Catch leaves the row unpainted.
            If Me.DisplayMember <> "" Then
                Dim t As Type = Me.Items(e.Index).GetType
                Dim p As PropertyInfo = t.GetProperty(Me.DisplayMember)
                item = p.GetValue(Me.Items(e.Index), Nothing)
            Else
                item = Me.Items(e.Index).ToString
            End If
            Dim g As Graphics = e.Graphics
            '»æÖÆ±³¾°
            If e.State Mod 2 = 1 Then
                Try
                    '»­±³¾°Í¼Æ¬
                    g.FillRectangle(New SolidBrush(Color.FromArgb(107, 155, 208)), e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
                    ' Text starts 10 pixels in and 1 down from the row's corner, the same in both
                    ' branches.
                    g.DrawString(item, Font, Brushes.White, e.Bounds.X + 10, e.Bounds.Y + 1)
                Catch ex As Exception
                End Try
            Else
                ' Unselected rows keep the background the system draws for their state, with black
                ' text.
                e.DrawBackground()
                Try
                    g.DrawString(item, Font, Brushes.Black, e.Bounds.X + 10, e.Bounds.Y + 1)
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With UserPaint set, this paints the closed box: the base background first, then border,
    ''' arrow and text on top.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        MyBase.OnPaintBackground(e)
        Dim g As Graphics = e.Graphics

        If Enabled = True Then
            ' Hovered and open states share the blue arrow; only idle uses the dark one. The
            ' border is the same grey in all three.
            If CurMS = MouseState.MouseDown Then
                g.DrawRectangle(New Pen(Color.FromArgb(196, 196, 196)), Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.X + Me.Width - 1, Me.ClientRectangle.Y + Me.Height - 1)
                ' The arrow is a small downward triangle near the right edge. For Width 120 and
                ' Height 24 its corners are (105,10), (112,10) and (108,14), with the fourth point
                ' closing it. Height \ 2 is integer division, so odd heights round down.
                g.FillPolygon(New SolidBrush(Color.FromArgb(1, 174, 255)), New Point() {New Point(Me.ClientRectangle.X + Me.Width - 15, Me.ClientRectangle.Y + Me.Height \ 2 - 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 8, Me.ClientRectangle.Y + Me.Height \ 2 - 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 12, Me.ClientRectangle.Y + Me.Height \ 2 + 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 15, Me.ClientRectangle.Y + Me.Height \ 2 - 2)})
            ElseIf CurMS = MouseState.MouseEnter Then
                g.DrawRectangle(New Pen(Color.FromArgb(196, 196, 196)), Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.X + Me.Width - 1, Me.ClientRectangle.Y + Me.Height - 1)
                g.FillPolygon(New SolidBrush(Color.FromArgb(1, 174, 255)), New Point() {New Point(Me.ClientRectangle.X + Me.Width - 15, Me.ClientRectangle.Y + Me.Height \ 2 - 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 8, Me.ClientRectangle.Y + Me.Height \ 2 - 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 12, Me.ClientRectangle.Y + Me.Height \ 2 + 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 15, Me.ClientRectangle.Y + Me.Height \ 2 - 2)})
            ElseIf CurMS = MouseState.None Then
                g.DrawRectangle(New Pen(Color.FromArgb(196, 196, 196)), Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.X + Me.Width - 1, Me.ClientRectangle.Y + Me.Height - 1)
                g.FillPolygon(New SolidBrush(Color.FromArgb(107, 104, 94)), New Point() {New Point(Me.ClientRectangle.X + Me.Width - 15, Me.ClientRectangle.Y + Me.Height \ 2 - 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 8, Me.ClientRectangle.Y + Me.Height \ 2 - 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 12, Me.ClientRectangle.Y + Me.Height \ 2 + 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 15, Me.ClientRectangle.Y + Me.Height \ 2 - 2)})
            End If
            ' A Nothing SelectedItem, a missing DisplayMember property or a failed conversion
            ' throws and is caught here, so the box shows no text instead of failing the paint.
            Try
                Dim item As String
                If Me.DisplayMember <> "" Then
                    Dim t As Type = Me.SelectedItem.GetType
                    Dim p As PropertyInfo = t.GetProperty(Me.DisplayMember)
                    item = p.GetValue(Me.SelectedItem, Nothing)
                Else
                    item = Me.SelectedItem.ToString
                End If
                '»æÖÆ×ÖÌå
                g.DrawString(item, Font, Brushes.Black, Me.ClientRectangle.X + 10, Me.ClientRectangle.Y + 3)
            Catch ex As Exception
            End Try
        Else    '±»½ûÓÃÊ±
            ' Disabled box: pale fill, lighter border and a slightly different arrow colour, then
            ' pale text.
            g.FillRectangle(New SolidBrush(Color.FromArgb(244, 246, 247)), Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.X + Me.Width - 1, Me.ClientRectangle.Y + Me.Height - 1)
            g.DrawRectangle(New Pen(Color.FromArgb(229, 231, 232)), Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.X + Me.Width - 1, Me.ClientRectangle.Y + Me.Height - 1)
            g.FillPolygon(New SolidBrush(Color.FromArgb(106, 103, 93)), New Point() {New Point(Me.ClientRectangle.X + Me.Width - 15, Me.ClientRectangle.Y + Me.Height \ 2 - 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 8, Me.ClientRectangle.Y + Me.Height \ 2 - 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 12, Me.ClientRectangle.Y + Me.Height \ 2 + 2), _
                                                                                 New Point(Me.ClientRectangle.X + Me.Width - 15, Me.ClientRectangle.Y + Me.Height \ 2 - 2)})
            ' GetItemText applies DisplayMember itself, so this branch needs no reflection.
            Try
                ' Disabled text is the selected item's text as the list shows it.
                g.DrawString(Me.GetItemText(Me.SelectedItem), Me.Font, New SolidBrush(Color.FromArgb(187, 197, 214)), Me.ClientRectangle.X + 10, Me.ClientRectangle.Y + 3)
            Catch ex As Exception
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Opening the list sets MouseDown but triggers no repaint, so the blue arrow shows once the
    ''' box next paints. A later MouseMove over the box turns it back to MouseEnter.
    ''' </summary>
    Private Sub CeComboBox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyClass.DropDown
        '¼ÓÔØÏÂÀ­¿òÊÂ¼þ
        CurMS = MouseState.MouseDown
    End Sub

    ''' <summary>
    ''' Closing resets to None and repaints right away, so the arrow goes dark even if the pointer
    ''' is still over the box, until the next MouseMove sets MouseEnter again.
    ''' </summary>
    Private Sub CeComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyClass.DropDownClosed
        CurMS = MouseState.None
        Refresh()
    End Sub

    Private Sub CeComboBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyClass.MouseEnter
        CurMS = MouseState.MouseEnter
    End Sub

    ''' <summary>
    ''' Leaving sets None without repainting; the look changes at the next paint.
    ''' </summary>
    Private Sub CeComboBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyClass.MouseLeave
        CurMS = MouseState.None
    End Sub

    ''' <summary>
    ''' Every move sets MouseEnter again, which also replaces the MouseDown set while the list is
    ''' open.
    ''' </summary>
    Private Sub CeComboBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyClass.MouseMove
        CurMS = MouseState.MouseEnter
    End Sub


End Class
