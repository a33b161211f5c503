' Draws a GroupBox as a coloured frame whose top edge breaks around the caption. TextChanged
' measures the caption into textL and derives T, the row of the top edge; OnPaint reads both and
' colours the frame from CCs, which Fcolor exposes.
Imports System.Drawing.Drawing2D


Public Class CeGroupBox
    Inherits GroupBox


    Private textL As Size
    Private T As Short
    Private CCs As Color = Color.Orange


    Public Sub New()
        SetStyle(ControlStyles.UserPaint, True)         '×Ô»æ¼þ
        SetStyle(ControlStyles.AllPaintingInWmPaint, True) '¼õÉÙÃ¤Ë¸µÄÌ××Ö
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True) '˫»º³å£¬»æÍ¼¼õÉÙÃ¤Ë¸£¬Ó°ÏìÐÔ
        SetStyle(ControlStyles.UserPaint, True)         '×Ô»æ¼þ
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        g.Clear(BackColor)
        ' The frame runs left from x 4, down, along the bottom, up the right side and back to 6
        ' plus the text width, leaving a gap for the caption drawn at x 6.
        Dim linePoints As PointF() = {New Point(4, T), New Point(0, T), New Point(0, Height - 2), New Point(Width - 1, Height - 2), New Point(Width - 1, T), New Point(6 + textL.Width, T)}

        g.DrawLines(New Pen(New SolidBrush(CCs)), linePoints)
        '»Ò¸ÄÓÒÉÏ½Ç
        g.DrawString(Text, Font, New SolidBrush(ForeColor), 6, 0)
    End Sub

    Public Property Fcolor() As Color
        Get
            Return CCs
        End Get
        Set(ByVal value As Color)
            ' No repaint here; the new colour appears at the next paint.
            CCs = value
        End Set
    End Property


    Private Sub CeGroupBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyClass.TextChanged
        Me.textL = Me.CreateGraphics.MeasureString(Text, Font).ToSize
        ' T is half the text height, rounded half to even, plus one. A height of 15 gives 7.5,
        ' rounded to 8, so T is 9.
        T = CShort(CInt(textL.Height / 2) + 1)
    End Sub


End Class
