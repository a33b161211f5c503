''' <summary>
''' Draws a translucent gray thumb whose size and position both scale by Height / ClientHeight
''' (default 475). With Height 190 the ratio is 0.4, so the thumb is 76 pixels tall, and a
''' ScrollValue of 100 puts its top at 40. Each property triggers a repaint only when its value
''' actually changes.
''' </summary>
Public Class CeVerScroll

    Private ClientHeight1 As Integer = 475
    Private ScrollValue1 As Integer = 0

    Public Property ClientHeight() As Integer
        Get
            Return ClientHeight1
        End Get
        Set(ByVal value As Integer)
            If ClientHeight1 <> value Then
                ClientHeight1 = value
                Refresh()
            End If
        End Set
    End Property

    Public Property ScrollValue() As Integer
        Get
            Return ScrollValue1
        End Get
        Set(ByVal value As Integer)
            If ScrollValue1 <> value Then
                ScrollValue1 = value
                Refresh()
            End If
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim ratio = Height / ClientHeight
        Dim rectHeight As Integer = Height * ratio
        Dim rectY As Integer = ScrollValue * ratio
        e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(80, 196, 196, 196)), 0, rectY, Me.Width, rectHeight)
    End Sub
End Class
