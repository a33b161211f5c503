' Puts AutoCAD Extents3d boxes, such as drawing frames, into an order based on each box's top-left
' corner, taken from MinPoint.X and MaxPoint.Y with Z dropped. PrintSortExtent gives one fixed
' order: rows from top to bottom, and left to right within a row. CustomSort picks one of eight
' row or column orders from an index fixed when it is constructed. Both are meant to be passed to
' a sort such as List(Of Extents3d).Sort. Y and X are compared exactly, so two boxes share a row
' or column only when those corner coordinates are equal.
Imports System.Collections.Generic
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Sorts higher boxes first and, among boxes with the same top edge, the leftmost first; this is
''' the same order as CustomSort with index 0.
''' </summary>
Public Class PrintSortExtent
    Implements IComparer(Of Extents3d)

    ''' <summary>
    ''' Example: corners (0,10), (5,10) and (0,0) sort as (0,10), (5,10), (0,0), because a greater Y
    ''' returns -1 and so puts x earlier.
    ''' </summary>
    Function Compare(ByVal x As Extents3d, ByVal y As Extents3d) As Integer Implements IComparer(Of Extents3d).Compare
        ' Only the top-left corner is used, so boxes of different sizes that share that corner
        ' compare as 0 and may come out in either order under an unstable sort.
        Dim pt1 As New Point3d(x.MinPoint.X, x.MaxPoint.Y, 0)
        Dim pt2 As New Point3d(y.MinPoint.X, y.MaxPoint.Y, 0)
        If pt1.Y < pt2.Y Then
            Return 1
        Else
            If pt1.Y = pt2.Y Then
                If pt1.X < pt2.X Then
                    Return -1
                Else
                    If pt1.X = pt2.X Then
                        Return 0
                    Else
                        Return 1
                    End If
                End If
            Else
                Return -1
            End If
        End If
    End Function
End Class

Public Class CustomSort
    Implements IComparer(Of Extents3d)
    ''' <summary>
    ''' Selects the order on every comparison; the constructor keeps it between 0 and 7.
    ''' </summary>
    Private SortIndex As Byte

    Public Function Compare(ByVal x As Extents3d, ByVal y As Extents3d) As Integer Implements System.Collections.Generic.IComparer(Of Extents3d).Compare
        Dim pt1 As New Point3d(x.MinPoint.X, x.MaxPoint.Y, 0)
        Dim pt2 As New Point3d(y.MinPoint.X, y.MaxPoint.Y, 0)
        'it isn't true but this is the easiest way to use zero tolerance with doubles
        Select Case SortIndex

            ' Index 0: top row first, each row left to right.
            Case 0
                If pt1.Y < pt2.Y Then
                    Return 1
                Else
                    If pt1.Y = pt2.Y Then
                        If pt1.X < pt2.X Then
                            Return -1
                        Else
                            If pt1.X = pt2.X Then
                                Return 0
                            Else
                                Return 1
                            End If
                        End If
                    Else
                        Return -1
                    End If
                End If

            ' Index 1: top row first, each row right to left, because the X results are the
            ' reverse of index 0.
            Case 1
                If pt1.Y < pt2.Y Then
                    Return 1
                Else
                    If pt1.Y = pt2.Y Then
                        If pt1.X < pt2.X Then
                            Return 1
                        Else
                            If pt1.X = pt2.X Then
                                Return 0
                            Else
                                Return -1
                            End If
                        End If
                    Else
                        Return -1
                    End If
                End If

            ' Index 2: bottom row first, each row left to right, because the Y results are the
            ' reverse of index 0.
            Case 2
                If pt1.Y < pt2.Y Then
                    Return -1
                Else
                    If pt1.Y = pt2.Y Then
                        If pt1.X < pt2.X Then
                            Return -1
                        Else
                            If pt1.X = pt2.X Then
                                Return 0
                            Else
                                Return 1
                            End If
                        End If
                    Else
                        Return 1
                    End If
                End If

            ' Index 3: bottom row first, each row right to left.
            Case 3
                If pt1.Y < pt2.Y Then
                    Return -1
                Else
                    If pt1.Y = pt2.Y Then
                        If pt1.X < pt2.X Then
                            Return 1
                        Else
                            If pt1.X = pt2.X Then
                                Return 0
                            Else
                                Return -1
                            End If
                        End If
                    Else
                        Return 1
                    End If
                End If


            ' Indexes 4 to 7 compare X first, so boxes group into columns; index 4 runs the
            ' columns left to right and each column top to bottom.
            Case 4
                If pt1.X < pt2.X Then
                    Return -1
                Else
                    If pt1.X = pt2.X Then
                        If pt1.Y < pt2.Y Then
                            Return 1
                        Else
                            If pt1.Y = pt2.Y Then
                                Return 0
                            Else
                                Return -1
                            End If
                        End If
                    Else
                        Return 1
                    End If
                End If
            ' Index 5: columns left to right, each column bottom to top.
            Case 5
                If pt1.X < pt2.X Then
                    Return -1
                Else
                    If pt1.X = pt2.X Then
                        If pt1.Y < pt2.Y Then
                            Return -1
                        Else
                            If pt1.Y = pt2.Y Then
                                Return 0
                            Else
                                Return 1
                            End If
                        End If
                    Else
                        Return 1
                    End If
                End If


            ' Index 6: columns right to left, each column top to bottom.
            Case 6
                If pt1.X < pt2.X Then
                    Return 1
                Else
                    If pt1.X = pt2.X Then
                        If pt1.Y < pt2.Y Then
                            Return 1
                        Else
                            If pt1.Y = pt2.Y Then
                                Return 0
                            Else
                                Return -1
                            End If
                        End If
                    Else
                        Return -1
                    End If
                End If

            ' Index 7, the only value left after the constructor's clamp: columns right to left,
            ' each column bottom to top.
            Case Else
                If pt1.X < pt2.X Then
                    Return 1
                Else
                    If pt1.X = pt2.X Then
                        If pt1.Y < pt2.Y Then
                            Return -1
                        Else
                            If pt1.Y = pt2.Y Then
                                Return 0
                            Else
                                Return 1
                            End If
                        End If
                    Else
                        Return -1
                    End If
                End If

        End Select


    End Function


    Public Sub New(ByVal SortIndex As Byte)
        ' A Byte cannot be negative, and Math.Min turns every value above 7 into 7, so an index of
        ' 200 gives the same order as 7.
        Me.SortIndex = Math.Min(SortIndex, 7)
    End Sub
End Class
