''' <summary>
''' Holds two points and derives their distance, angle and one of four directions from them.
''' Direction depends on Rotation, which depends on Length. Count is stored but not read here.
''' </summary>
Public Class Vector
    Public Property StartPoint As Drawing.Point
    Public Property EndPoint As Drawing.Point
    Public ReadOnly Property Length As Double
        Get
            Return Com.Point2Point(StartPoint, EndPoint)
        End Get
    End Property
    Public ReadOnly Property Rotation As Double
        Get
            Dim Sita As Double
            Dim cCos As Double
            Dim fPoint As Drawing.Point
            fPoint = New Drawing.Point(EndPoint.X - StartPoint.X, EndPoint.Y - StartPoint.Y)
            ' A zero length returns the 9999 marker, which Direction maps to None and which avoids
            ' dividing by zero.
            If Length = 0 Then Return 9999
            cCos = (fPoint.X) / Length
            Sita = Math.Acos(cCos)
            ' Acos only yields 0 to π, so a negative Y offset mirrors the angle; for example,
            ' offset (0,-5) gives 3π/2.
            If fPoint.Y < 0 Then
                Return Math.PI * 2 - Sita
            Else
                Return Sita
            End If
        End Get
    End Property
    Public Property Count As Integer
    Public ReadOnly Property Direction As VectorDirection
        Get
            Dim Rot As Double = Rotation
            If Rot = 9999 Then Return VectorDirection.None
            ' Positive Y counts as Down. Angles below π/4 or from 7π/4 fall through to Right.
            If Rot >= Math.PI / 4 AndAlso Rot < Math.PI * 3 / 4 Then Return VectorDirection.Down
            If Rot >= Math.PI * 3 / 4 AndAlso Rot < Math.PI * 5 / 4 Then Return VectorDirection.Left
            If Rot >= Math.PI * 5 / 4 AndAlso Rot < Math.PI * 7 / 4 Then Return VectorDirection.Up
            Return VectorDirection.Right
        End Get
    End Property
    Public Sub New(ByVal StartPoint As Drawing.Point, ByVal EndPoint As Drawing.Point)
        Me.StartPoint = StartPoint
        Me.EndPoint = EndPoint
    End Sub

End Class
Public Enum VectorDirection
    None
    Up
    Down
    Left
    Right
End Enum
