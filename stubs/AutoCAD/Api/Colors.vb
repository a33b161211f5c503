' Stand-in for AutoCAD's .NET API, namespace Autodesk.AutoCAD.Colors: an entity's colour by
' AutoCAD Color Index (256 ByLayer, 0 ByBlock).
Namespace Autodesk.AutoCAD.Colors

    Public NotInheritable Class Color
        Public ReadOnly ColorIndex As Short
        ''' <summary>
        ''' The constructor is Friend, and there is no Color.FromColorIndex as in AutoCAD, so
        ''' colours come only from Entity.Color.
        ''' </summary>
        Friend Sub New(ByVal index As Short)
            ColorIndex = index
        End Sub
        Public ReadOnly Property ColorNameForDisplay() As String
            Get
                Select Case ColorIndex
                    Case 0 : Return "ByBlock"
                    Case 256 : Return "ByLayer"
                    Case 1 : Return "红"
                    Case 2 : Return "黄"
                    Case 3 : Return "绿"
                    Case 4 : Return "青"
                    Case 5 : Return "蓝"
                    Case 6 : Return "洋红"
                    Case 7 : Return "白"
                    Case Else : Return ColorIndex.ToString()
                End Select
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return ColorNameForDisplay
        End Function
    End Class

End Namespace
