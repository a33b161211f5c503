' Defines two small drawing controls. RecButton is a 24 px button that draws a gray outline and
' swaps its BackgroundImage between ImgNomal and ImgDown on press and release. TitleLabel is a
' panel that paints a tiled title strip and a gray border as its background, then draws MyText
' vertically centred near the left edge.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Public Class RecButton
    Inherits Button
    ''' <summary>
    ''' Background painting is moved into OnPaint, which calls the base background routine after the
    ''' base paint and then adds the outline.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        MyBase.OnPaintBackground(e)
        e.Graphics.DrawRectangle(New System.Drawing.Pen(New SolidBrush(Color.FromArgb(162, 162, 162))), 0, 0, Me.Width - 1, Me.Height - 1)
    End Sub
    Property ImgNomal As Bitmap = Nothing
    Property ImgDown As Bitmap = Nothing
    Sub New()
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.BackgroundImageLayout = ImageLayout.Center
        Me.BackgroundImage = ImgNomal
        Me.Size = New Size(24, 24)
    End Sub
    Private Sub RecButton_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        Me.BackgroundImage = ImgDown
    End Sub

    Private Sub RecButton_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        Me.BackgroundImage = ImgNomal
    End Sub
End Class

Public Class TitleLabel
    Inherits Panel
    Private MyText1 As String
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        MyBase.OnPaintBackground(pevent)
        Dim g As Graphics = pevent.Graphics

        ' The strip is 20 px tall inside the 1 px border, tiled with the bk resource flipped on
        ' each horizontal repeat.
        g.FillRectangle(New TextureBrush(My.Resources.bk, System.Drawing.Drawing2D.WrapMode.TileFlipX), 1, 1, Me.Width - 2, 20)

        g.DrawRectangle(New System.Drawing.Pen(New SolidBrush(Color.FromArgb(139, 139, 139))), 0, 0, Me.Width - 1, Me.Height - 1)
    End Sub
    Property MyText() As String
        Get
            Return MyText1
        End Get
        Set(ByVal Value As String)
            ' Setting the text repaints the panel at once.
            MyText1 = Value
            Me.Refresh()
        End Set
    End Property
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics

        Dim TextHeight As Double = g.MeasureString(MyText1, Me.Font).Height

        ' Integer division centres the text vertically: a 22 px panel with text about 13 px tall
        ' gives a top of 4.
        g.DrawString(MyText1, Me.Font, Brushes.Black, 3, (Me.Height - TextHeight) \ 2)

    End Sub

End Class
