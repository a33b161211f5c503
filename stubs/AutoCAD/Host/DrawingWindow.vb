' Stand-in host for AutoCAD (acad.exe): a drawing's window (Document.Window) in the drawing
' area, holding its view. The view (class "Afx:...", as AutoCAD's views answer GetClassName)
' draws the entities plainly; a click answers the running prompt with the point or the entity
' under the cursor, and moving the cursor fires Editor.PointMonitor.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.Host

    Public Class DrawingWindow
        Inherits Control
        Implements Stubs.Win32.IHostWindow
        Public ReadOnly Document As Document
        Public ReadOnly View As DrawingView
        Private ReadOnly Title As New Label
        ''' <summary>Maximized: fills the drawing area; else placed where Location and Size say.</summary>
        Public Maximized As Boolean = True

        Friend Sub New(ByVal doc As Document)
            Document = doc
            View = New DrawingView(Me)
            View.Dock = DockStyle.Fill
            Title.Dock = DockStyle.Top
            Title.Height = 18
            Title.BackColor = SystemColors.ActiveCaption
            Title.ForeColor = SystemColors.ActiveCaptionText
            Title.Visible = False
            Controls.Add(View)
            Controls.Add(Title)
            AddHandler Title.MouseDown, Sub(s, e) Application.DocumentManager.MdiActiveDocument = Document
        End Sub

        Public ReadOnly Property ClassName() As String Implements Stubs.Win32.IHostWindow.ClassName
            Get
                Return "AfxMDIFrame80u"
            End Get
        End Property
        Public Sub DefaultProc(ByRef m As Message) Implements Stubs.Win32.IHostWindow.DefaultProc
            MyBase.WndProc(m)
        End Sub
        Protected Overrides Sub WndProc(ByRef m As Message)
            If Not Stubs.Win32.Dispatch(m) Then MyBase.WndProc(m)
        End Sub

        ''' <summary>A window given a place leaves the maximized state (AcadDocument.WindowState 1).</summary>
        Friend Shared Sub Normal(ByVal c As Control)
            Dim w As DrawingWindow = TryCast(c, DrawingWindow)
            If w IsNot Nothing Then w.SetMaximized(False)
        End Sub

        Friend Sub SetMaximized(ByVal value As Boolean)
            Maximized = value
            Title.Visible = Not value
            Title.Text = IO.Path.GetFileName(Document.Name)
            If value AndAlso Parent IsNot Nothing Then Bounds = Parent.DisplayRectangle
        End Sub

        Public Overrides Sub Refresh()
            Title.Text = IO.Path.GetFileName(Document.Name)
            MyBase.Refresh()
        End Sub
    End Class

    Public Class DrawingView
        Inherits Control
        Implements Stubs.Win32.IHostWindow
        Private ReadOnly Owner As DrawingWindow

        Friend Sub New(ByVal owner As DrawingWindow)
            Me.Owner = owner
            BackColor = Color.FromArgb(33, 40, 48)
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public ReadOnly Property ClassName() As String Implements Stubs.Win32.IHostWindow.ClassName
            Get
                Return "Afx:00400000:8:00010003:00000000:00000000"
            End Get
        End Property
        Public Sub DefaultProc(ByRef m As Message) Implements Stubs.Win32.IHostWindow.DefaultProc
            MyBase.WndProc(m)
        End Sub
        Protected Overrides Sub WndProc(ByRef m As Message)
            If Not Stubs.Win32.Dispatch(m) Then MyBase.WndProc(m)
        End Sub

        Private ReadOnly Property Doc() As Document
            Get
                Return Owner.Document
            End Get
        End Property

        Private ReadOnly Property Scale() As Double
            Get
                Return Math.Max(1, Height) / Doc.ViewSize
            End Get
        End Property

        Public Function ToScreen(ByVal p As Point3d) As PointF
            Return New PointF(CSng(Width / 2 + (p.X - Doc.ViewCenter.X) * Scale), CSng(Height / 2 - (p.Y - Doc.ViewCenter.Y) * Scale))
        End Function

        Public Function ToWorld(ByVal p As Point) As Point3d
            Return New Point3d(Doc.ViewCenter.X + (p.X - Width / 2) / Scale, Doc.ViewCenter.Y - (p.Y - Height / 2) / Scale, 0)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            For Each ent As Entity In Doc.Database.Entities
                Using pen As New Pen(Picking.ColorOf(ent), 1)
                    If TypeOf ent Is Line Then
                        Dim l As Line = DirectCast(ent, Line)
                        g.DrawLine(pen, ToScreen(l.StartPoint), ToScreen(l.EndPoint))
                    ElseIf TypeOf ent Is Circle Then
                        Dim c As Circle = DirectCast(ent, Circle)
                        Dim p As PointF = ToScreen(c.Center)
                        Dim r As Single = CSng(c.Radius * Scale)
                        g.DrawEllipse(pen, p.X - r, p.Y - r, 2 * r, 2 * r)
                    ElseIf TypeOf ent Is BlockReference Then
                        Dim b As BlockReference = DirectCast(ent, BlockReference)
                        Dim e1 As Extents3d = b.GeometricExtents
                        Dim p1 As PointF = ToScreen(New Point3d(e1.MinPoint.X, e1.MaxPoint.Y, 0)), p2 As PointF = ToScreen(e1.MaxPoint)
                        g.DrawRectangle(pen, p1.X, p1.Y, Math.Max(1, p2.X - p1.X), Math.Max(1, ToScreen(e1.MinPoint).Y - p1.Y))
                        g.DrawString(b.Name, Font, Brushes.White, p1)
                    End If
                End Using
            Next
            g.DrawString(Doc.CurrentLayout, Font, Brushes.Gray, 4, Height - 18)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Application.DocumentManager.MdiActiveDocument IsNot Doc Then
                Application.DocumentManager.MdiActiveDocument = Doc
                Return
            End If
            If e.Button <> MouseButtons.Left OrElse Not Session.IsWaiting Then Return
            Dim w As Point3d = ToWorld(e.Location)
            Dim pt As String = w.X.ToString(Globalization.CultureInfo.InvariantCulture) & "," & w.Y.ToString(Globalization.CultureInfo.InvariantCulture)
            If Session.WaitingKind = InputKind.Entity Then
                Dim found As Entity() = Picking.EntitiesAt(Doc, w, Picking.Aperture / Scale)
                If found.Length > 0 Then pt = "#" & found(0).Handle.ToString()
            End If
            Session.Submit(pt)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim w As Point3d = ToWorld(e.Location)
            Dim ids As New List(Of ObjectId)
            For Each ent As Entity In Picking.EntitiesAt(Doc, w, Picking.Aperture / Scale)
                ids.Add(ent.ObjectId)
            Next
            Doc.Editor.RaisePointMonitor(ids.ToArray())
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Doc.ViewSize *= If(e.Delta > 0, 0.8, 1.25)
            Invalidate()
        End Sub
    End Class

    ''' <summary>Which entities lie under a point, their extents and pictures.</summary>
    Public Module Picking
        Public Const Aperture As Integer = 5

        Public Function ColorOf(ByVal e As Entity) As Color
            Select Case e.ColorIndex
                Case 1 : Return Color.Red
                Case 2 : Return Color.Yellow
                Case 3 : Return Color.Lime
                Case 4 : Return Color.Cyan
                Case 5 : Return Color.Blue
                Case 6 : Return Color.Magenta
                Case Else : Return Color.White
            End Select
        End Function

        Private Function SegmentDistance(ByVal p As Point3d, ByVal a As Point3d, ByVal b As Point3d) As Double
            Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
            Dim len2 As Double = dx * dx + dy * dy
            Dim t As Double = If(len2 = 0, 0, Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / len2)))
            Return Math.Sqrt((p.X - a.X - t * dx) ^ 2 + (p.Y - a.Y - t * dy) ^ 2)
        End Function

        ''' <summary>The entities within tolerance of a point, the last drawn first.</summary>
        Public Function EntitiesAt(ByVal doc As Document, ByVal p As Point3d, ByVal tolerance As Double) As Entity()
            Dim hits As New List(Of Entity)
            For Each e As Entity In doc.Database.Entities
                Dim d As Double
                If TypeOf e Is Line Then
                    d = SegmentDistance(p, DirectCast(e, Line).StartPoint, DirectCast(e, Line).EndPoint)
                ElseIf TypeOf e Is Circle Then
                    d = Math.Abs(p.DistanceTo(DirectCast(e, Circle).Center) - DirectCast(e, Circle).Radius)
                Else
                    Dim x As Extents3d = e.GeometricExtents
                    d = If(p.X >= x.MinPoint.X AndAlso p.X <= x.MaxPoint.X AndAlso p.Y >= x.MinPoint.Y AndAlso p.Y <= x.MaxPoint.Y, 0, Double.MaxValue)
                End If
                If d <= tolerance Then hits.Insert(0, e)
            Next
            Return hits.ToArray()
        End Function

        ''' <summary>The extents of the entities; Nothing when there are none.</summary>
        Public Function Extents(ByVal ents As IEnumerable(Of Entity)) As Extents3d?
            Dim ext As Extents3d? = Nothing
            For Each e As Entity In ents
                If Not ext.HasValue Then
                    ext = New Extents3d(e.GeometricExtents.MinPoint, e.GeometricExtents.MaxPoint)
                Else
                    Dim x As Extents3d = ext.Value
                    x.AddExtents(e.GeometricExtents)
                    ext = x
                End If
            Next
            Return ext
        End Function

        Public Function Extents(ByVal doc As Document) As Extents3d?
            Return Extents(doc.Database.Entities)
        End Function

        ''' <summary>A picture of entities fitted into a bitmap (the clipboard's snapshot).</summary>
        Public Function Picture(ByVal ents As List(Of Entity), ByVal w As Integer, ByVal h As Integer) As Bitmap
            Dim bmp As New Bitmap(w, h)
            Dim ext As Extents3d = Extents(ents).Value
            Dim sx As Double = Math.Max(ext.MaxPoint.X - ext.MinPoint.X, 0.001), sy As Double = Math.Max(ext.MaxPoint.Y - ext.MinPoint.Y, 0.001)
            Dim k As Double = Math.Min((w - 10) / sx, (h - 10) / sy)
            Dim f As Func(Of Point3d, PointF) = Function(p) New PointF(CSng(5 + (p.X - ext.MinPoint.X) * k), CSng(h - 5 - (p.Y - ext.MinPoint.Y) * k))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.FromArgb(33, 40, 48))
                For Each e As Entity In ents
                    Dim x As Extents3d = e.GeometricExtents
                    If TypeOf e Is Line Then
                        g.DrawLine(New Pen(ColorOf(e)), f(DirectCast(e, Line).StartPoint), f(DirectCast(e, Line).EndPoint))
                    Else
                        Dim a As PointF = f(New Point3d(x.MinPoint.X, x.MaxPoint.Y, 0)), b As PointF = f(New Point3d(x.MaxPoint.X, x.MinPoint.Y, 0))
                        If TypeOf e Is Circle Then
                            g.DrawEllipse(New Pen(ColorOf(e)), a.X, a.Y, b.X - a.X, b.Y - a.Y)
                        Else
                            g.DrawRectangle(New Pen(ColorOf(e)), a.X, a.Y, b.X - a.X, b.Y - a.Y)
                        End If
                    End If
                Next
            End Using
            Return bmp
        End Function
    End Module

End Namespace
