' Shows a rounded pop-up message that fades in while drifting upward and then closes itself. Each
' constructor clips the window to a rounded-rectangle Region, and the Paint handler draws a
' matching outline. Two timers run in turn: Timer1 starts on load and fades the form in, then it
' starts Timer2, whose first tick closes and disposes the form.
Imports System.Windows.Forms
Imports System.Drawing

Public Class LocalMsgForm
  
    '定义窗体圆角半径
    Private Radius1 As Integer = 10
    '定义窗体边沿颜色
    Private BorderClr1 As Color = Color.DimGray

    '公共属性圆角半径
    Public Property Radius() As Integer
        Get
            Return Radius1
        End Get
        Set(ByVal value As Integer)
            Radius1 = value
        End Set
    End Property

    '公共属性边沿颜色
    Public Property BorderClr() As Color
        Get
            Return BorderClr1
        End Get
        Set(ByVal value As Color)
            BorderClr1 = value
        End Set
    End Property


    '窗体，Width:窗体长度
    Public Sub New(ByVal Width As Integer)
        InitializeComponent()
        ' Width is set before the path is built so the right-hand arcs use the requested width.
        ' Radius is read only here, so changing it later alters the painted border but not the
        ' clip region.
        Me.Width = Width
        Dim GraphPath As New Drawing2D.GraphicsPath()
        ' Radius is the side of each corner arc's bounding square, so with 10 the curve spans 10
        ' pixels. Starting at -1 pushes the clip one pixel outward on the top and left.
        GraphPath.AddArc(-1, -1, Radius, Radius, 180, 90)
        GraphPath.AddArc(Width - Radius, -1, Radius, Radius, 270, 90)
        GraphPath.AddArc(Width - Radius, Me.Height - Radius, Radius, Radius, 0, 90)
        GraphPath.AddArc(-1, Me.Height - Radius, Radius, Radius, 90, 90)
        GraphPath.CloseFigure()
        Me.Region = New Region(GraphPath)

    End Sub

    '窗体
    Public Sub New()
        InitializeComponent()
        Dim GraphPath As New Drawing2D.GraphicsPath()
        GraphPath.AddArc(-1, -1, Radius, Radius, 180, 90)
        GraphPath.AddArc(Me.Width - Radius, -1, Radius, Radius, 270, 90)
        GraphPath.AddArc(Me.Width - Radius, Me.Height - Radius, Radius, Radius, 0, 90)
        GraphPath.AddArc(-1, Me.Height - Radius, Radius, Radius, 90, 90)
        GraphPath.CloseFigure()
        Me.Region = New Region(GraphPath)
    End Sub

    Private Sub LocalMsgForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        '声明一个Graphics
        Dim g As Graphics = e.Graphics
        Dim BorderPen As New Pen(BorderClr)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.DrawArc(BorderPen, 0, 0, Radius, Radius, 180, 90)
        ' The right and bottom arcs are shifted by -1 because the last visible pixel is at Width-1
        ' and Height-1.
        g.DrawArc(BorderPen, Me.Width - Radius - 1, 0, Radius, Radius, 270, 90)
        g.DrawArc(BorderPen, Me.Width - Radius - 1, Me.Height - Radius - 1, Radius, Radius, 0, 90)
        g.DrawArc(BorderPen, 0, Me.Height - Radius - 1, Radius, Radius, 90, 90)

        ' Straight edges join the arc ends. With Radius 10, Radius \ 2 is 5, so the top line runs
        ' from x=5 to Width-6.
        g.DrawLine(BorderPen, Radius \ 2, 0, Me.Width - Radius \ 2 - 1, 0)
        g.DrawLine(BorderPen, Me.Width - 1, Radius \ 2, Me.Width - 1, Me.Height - Radius \ 2 - 1) '窗体边沿，除圆角
        g.DrawLine(BorderPen, Me.Width - Radius \ 2 - 1, Me.Height - 1, Radius \ 2, Me.Height - 1)
        g.DrawLine(BorderPen, 0, Me.Height - Radius \ 2 - 1, 0, Radius \ 2)
        BorderPen.Dispose()
    End Sub

    Private Sub LocalMsgForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose(True)
    End Sub

    Private Sub LocalMsgForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each tick raises opacity by 0.1 and lifts the form 1 pixel until opacity reaches 0.9.
        ' Then Timer1 hands over to Timer2.
        If Me.Opacity < 0.9 Then
            Me.Opacity += 0.1
            Me.Top -= 1
        Else
            Timer1.Stop()
            Timer2.Start()
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' The form stays fully faded in for one Timer2 interval before this closes it.
        Me.Close()
    End Sub
End Class
