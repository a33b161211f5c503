' Stand-in for an Excel Range, with its Font and Interior: cells of a ClosedXML sheet.

Namespace Microsoft.Office.Interop.Excel

    Public Class Range

        Private ReadOnly Cells As IXLRange

        Friend Sub New(ByVal cells As IXLRange)
            Me.Cells = cells
        End Sub

        ' Read: the first cell's value, Nothing when it is empty. Written: to every cell, text that
        ' reads as a number or date being stored as one, as Excel does.
        Public Property Value As Object
            Get
                Dim cell As IXLCell = Cells.FirstCell()
                If cell.IsEmpty() Then Return Nothing
                Return cell.Value
            End Get
            Set(ByVal value As Object)
                For Each cell As IXLCell In Cells.Cells()
                    If value Is Nothing Then
                        cell.Clear(XLClearOptions.Contents)
                    Else
                        cell.Value = value
                    End If
                Next
            End Set
        End Property

        ' Replaces What with Replacement wherever it is part of a cell's text or formula, in any
        ' letter case: Excel's find and replace settings when nothing else was chosen.
        Public Function Replace(ByVal What As String, ByVal Replacement As String) As Boolean
            For Each cell As IXLCell In Cells.CellsUsed()
                If cell.HasFormula Then
                    cell.FormulaA1 = Strings.Replace(cell.FormulaA1, What, Replacement, 1, -1, CompareMethod.Text)
                Else
                    Dim text As String = cell.GetString()
                    Dim replaced As String = Strings.Replace(text, What, Replacement, 1, -1, CompareMethod.Text)
                    If replaced <> text Then cell.Value = replaced
                End If
            Next
            Return True
        End Function

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Cells)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Cells)
            End Get
        End Property

    End Class

    Public Class Font

        Private ReadOnly Cells As IXLRange

        Friend Sub New(ByVal cells As IXLRange)
            Me.Cells = cells
        End Sub

        ' An Excel colour number, &HBBGGRR: red in the lowest byte.
        Public WriteOnly Property Color As Integer
            Set(ByVal value As Integer)
                Cells.Style.Font.FontColor = XLColor.FromArgb(value And &HFF, (value >> 8) And &HFF, (value >> 16) And &HFF)
            End Set
        End Property

    End Class

    Public Class Interior

        Private ReadOnly Cells As IXLRange

        Friend Sub New(ByVal cells As IXLRange)
            Me.Cells = cells
        End Sub

        ' Excel's colour indexes 1 to 56 are the entries 8 to 63 of the workbook's palette.
        Public WriteOnly Property ColorIndex As Integer
            Set(ByVal value As Integer)
                Cells.Style.Fill.BackgroundColor = XLColor.FromIndex(value + 7)
            End Set
        End Property

    End Class

End Namespace
