''' <summary>
''' A Panel that draws a one-pixel border over its normal painting, in OutColor (black by default)
''' while enabled and in gray when disabled. Setting OutColor only stores the color, so it appears
''' at the next repaint.
''' </summary>
Public Class CePanel
    Inherits System.Windows.Forms.Panel

    Private OColor As Color = Color.Black
    Public Property OutColor As Color
        Get
            Return OColor
        End Get
        Set(ByVal value As Color)
            OColor = value
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If Me.Enabled = True Then
            e.Graphics.DrawRectangle(New Pen(OColor), 0, 0, Width - 1, Height - 1)
        Else
            e.Graphics.DrawRectangle(New Pen(Brushes.Gray), 0, 0, Width - 1, Height - 1)
        End If
    End Sub
End Class
