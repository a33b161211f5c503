' A RadioButton that paints itself completely: it draws a 15×15 bitmap chosen by the checked state
' and by the mouse state, then draws the text to the right of it. The mouse overrides update a
' private state field that OnPaint reads. Only mouse-up calls Refresh directly, so the other state
' changes appear at whatever repaint comes next.
Imports System.Drawing.Drawing2D

Public Class CeRadioButton
    Inherits RadioButton
    ''' <summary>
    ''' OnPaint treats any value other than NORMAL, including DOWN, as hover and draws the hover
    ''' bitmaps.
    ''' </summary>
    Private MESTATE As State = [State].NORMAL
    Private Enum State
        NORMAL = 1
        HOVER = 2
        DOWN = 3
    End Enum

    Private radioOff As Bitmap = My.Resources.radioOff
    Private radioOn As Bitmap = My.Resources.radioOn
    Private radioOnhover As Bitmap = My.Resources.radioOnhover
    Private radioOffHover As Bitmap = My.Resources.radiohover


    Public Sub New()
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.FromKnownColor(KnownColor.Control)
        ForeColor = Color.Black
    End Sub


    Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)
        MyBase.OnPaint(pevent)
        MyBase.OnPaintBackground(pevent)
        Dim g As Graphics = pevent.Graphics
        ' Clearing with BackColor wipes out what the base painting drew, so only the bitmap and
        ' the text below remain visible.
        g.Clear(BackColor)

        If Checked Then
            If MESTATE = [State].NORMAL Then
                g.DrawImage(radioOn, 1, 1, 15, 15)
            Else
                g.DrawImage(radioOnhover, 1, 1, 15, 15)
            End If
        Else
            If MESTATE = [State].NORMAL Then
                g.DrawImage(radioOff, 1, 1, 15, 15)
            Else
                g.DrawImage(radioOffHover, 1, 1, 15, 15)
            End If

        End If

        ' Disabled text uses a fixed light blue-gray instead of ForeColor. The text starts at x =
        ' 17, just past the 15-pixel bitmap drawn at x = 1.
        Using TextBrush As New SolidBrush(IIf(Me.Enabled, Me.ForeColor, Color.FromArgb(187, 197, 214)))
            g.DrawString(Me.Text, Me.Font, TextBrush, 17, 0)
        End Using

    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal eventargs As EventArgs)
        MESTATE = [State].HOVER
        MyBase.OnMouseEnter(eventargs)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal eventargs As EventArgs)
        MyBase.OnMouseLeave(eventargs)
        MESTATE = [State].NORMAL
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal mevent As MouseEventArgs)
        MyBase.OnMouseDown(mevent)
        MESTATE = [State].DOWN
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        MESTATE = [State].HOVER
        Me.Refresh()
    End Sub
End Class
