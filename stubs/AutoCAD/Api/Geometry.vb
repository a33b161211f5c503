' Stand-in for AutoCAD's .NET API, namespace Autodesk.AutoCAD.Geometry: points and vectors.
Namespace Autodesk.AutoCAD.Geometry

    Public Structure Point3d
        Public ReadOnly X, Y, Z As Double
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
        Public Sub New(ByVal xyz As Double())
            Me.New(xyz(0), xyz(1), xyz(2))
        End Sub
        Public Shared ReadOnly Property Origin() As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property
        Public Function DistanceTo(ByVal p As Point3d) As Double
            Return Math.Sqrt((X - p.X) ^ 2 + (Y - p.Y) ^ 2 + (Z - p.Z) ^ 2)
        End Function
        Public Shared Operator -(ByVal a As Point3d, ByVal b As Point3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator
        Public Shared Operator +(ByVal a As Point3d, ByVal v As Vector3d) As Point3d
            Return New Point3d(a.X + v.X, a.Y + v.Y, a.Z + v.Z)
        End Operator
        Public Overrides Function ToString() As String
            Return "(" & X & "," & Y & "," & Z & ")"
        End Function
    End Structure

    Public Structure Point2d
        Public ReadOnly X, Y As Double
        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    Public Structure Vector3d
        Public ReadOnly X, Y, Z As Double
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
    End Structure

End Namespace
