' A NumericUpDown that paints normally and then outlines its whole bounds with a light gray
' one-pixel rectangle.
Imports System.Drawing.Drawing2D

Public Class CeNumericUpDown
    Inherits System.Windows.Forms.NumericUpDown

    Public Sub New()
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        ' Using Width - 1 and Height - 1 keeps the right and bottom edges of the outline inside
        ' the control.
        g.DrawRectangle(New Pen(Color.FromArgb(196, 196, 196)), 0, 0, Width - 1, Height - 1)
    End Sub
End Class
