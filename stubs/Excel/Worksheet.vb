' Stand-in for an Excel Worksheet: a sheet of a ClosedXML workbook.

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet

        Private ReadOnly Sheet As IXLWorksheet

        Friend Sub New(ByVal sheet As IXLWorksheet)
            Me.Sheet = sheet
        End Sub

        Public Sub Activate()
            Sheet.SetTabActive()
        End Sub

        ' The cells at an A1-style address such as "B7" or "A1:C3".
        Public ReadOnly Property Range(ByVal Address As String) As Range
            Get
                Return New Range(Sheet.Range(Address))
            End Get
        End Property

        ' From the first to the last cell in use; A1 on an empty sheet, as in Excel.
        Public ReadOnly Property UsedRange As Range
            Get
                Dim used As IXLRange = Sheet.RangeUsed()
                If used Is Nothing Then used = Sheet.Range("A1")
                Return New Range(used)
            End Get
        End Property

    End Class

End Namespace
