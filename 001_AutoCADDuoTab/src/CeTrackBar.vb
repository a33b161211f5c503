' A TrackBar drawn as a thin gray line with a 9-by-14 shield-shaped thumb at BarPos. The
' SizeChanged and ValueChanged handlers keep BarPos in step with the value. MouseMove switches the
' thumb's gradient while the pointer is over it.
Imports System.Drawing.Drawing2D

Public Class CeTrackBar
    Inherits TrackBar

    Private BarPos As Point

    Enum MouseState
        MouseEnter
        MouseDown
        None
    End Enum

    Private CurMS As MouseState = MouseState.None
    Public Sub New()
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics

        ' The points trace a thumb 9 pixels wide (X to X+8) and 14 tall (Y to Y+13), with clipped
        ' top corners and a pointed bottom. The last point repeats the first to close the outline.
        Dim ps As Point() = {New Point(BarPos.X + 1, BarPos.Y), _
                             New Point(BarPos.X + 7, BarPos.Y), _
                             New Point(BarPos.X + 8, BarPos.Y + 1), _
                             New Point(BarPos.X + 8, BarPos.Y + 10), _
                             New Point(BarPos.X + 5, BarPos.Y + 13), _
                             New Point(BarPos.X + 3, BarPos.Y + 13), _
                             New Point(BarPos.X, BarPos.Y + 10), _
                             New Point(BarPos.X, BarPos.Y + 1), _
                             New Point(BarPos.X + 1, BarPos.Y)}

        g.DrawLine(New Pen(Color.FromArgb(196, 196, 196)), 9, CInt(Height / 2), Width - 9, CInt(Height / 2))

        Select Case CurMS
            Case MouseState.None
                g.FillPolygon(New LinearGradientBrush(New Point(BarPos.X + 1, BarPos.Y), New Point(BarPos.X + 1, BarPos.Y + 14), Color.FromArgb(247, 250, 251), Color.FromArgb(220, 231, 237)), ps)
                g.DrawPolygon(New Pen(Color.FromArgb(196, 196, 196)), ps)
            Case MouseState.MouseEnter
                g.FillPolygon(New LinearGradientBrush(New Point(BarPos.X + 1, BarPos.Y), New Point(BarPos.X + 1, BarPos.Y + 14), Color.FromArgb(221, 245, 252), Color.FromArgb(179, 228, 253)), ps)
                g.DrawPolygon(New Pen(Color.FromArgb(196, 196, 196)), ps)
        End Select

    End Sub

    Private Sub CeTrackBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' The hit box reaches 9 pixels right and 14 down from BarPos. Every move calls Refresh,
        ' even when the state has not changed.
        If (e.Y - BarPos.Y <= 14 AndAlso e.Y - BarPos.Y >= 0) Then
            If (e.X - BarPos.X <= 9 AndAlso e.X - BarPos.X >= 0) Then
                CurMS = MouseState.MouseEnter
            Else
                CurMS = MouseState.None
            End If
        Else
            CurMS = MouseState.None
        End If
        Refresh()
    End Sub


    Private Sub CeTrackBar_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' The value's fraction of the range is mapped onto Width - 27 pixels and offset by 9. For
        ' example, Minimum 0, Maximum 10, Value 5 and Width 127 give X = CInt(0.5 * 100) + 9 = 59.
        ' Y places the thumb's top 6 pixels above the mid-line.
        BarPos.X = CInt(((Value - Minimum) / (Maximum - Minimum)) * (Width - 27)) + 9
        BarPos.Y = CInt(Height / 2) - 6

    End Sub

    Private Sub CeTrackBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ValueChanged
        ' Only X is updated here, because Y depends on Height alone and is set on resize.
        BarPos.X = CInt(((Value - Minimum) / (Maximum - Minimum)) * (Width - 27)) + 9
        Refresh()
    End Sub


End Class
