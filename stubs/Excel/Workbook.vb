' Stand-in for an Excel Workbook: a ClosedXML workbook read from and written to a real .xlsx
' file. Paths may use backslashes, as on Windows. A file held open by another Application that
' has not quit is opened read-only, as in Excel, and can't be saved under its own name.

Namespace Microsoft.Office.Interop.Excel

    Public Class Workbook

        ' The workbooks open in all Applications.
        Private Shared ReadOnly Held As New List(Of Workbook)

        Private ReadOnly Owner As Workbooks
        Private ReadOnly Book As XLWorkbook
        Private ReadOnly OpenedReadOnly As Boolean
        Friend FullName As String

        Friend Sub New(ByVal owner As Workbooks, ByVal fullName As String)
            Me.Owner = owner
            Me.FullName = fullName
            Book = New XLWorkbook(fullName)
            OpenedReadOnly = Held.Exists(Function(b) String.Equals(b.FullName, fullName, StringComparison.OrdinalIgnoreCase))
            Held.Add(Me)
        End Sub

        ' A sheet by its name or by its position (1 is the first).
        Public ReadOnly Property Worksheets(ByVal Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then Return New Worksheet(Book.Worksheet(CStr(Index)))
                Return New Worksheet(Book.Worksheet(CInt(Index)))
            End Get
        End Property

        Public Sub Save()
            If OpenedReadOnly Then Throw New COMException("Cannot save as that name. Document was opened as read-only.", &H800A03EC)
            Book.Save()
        End Sub

        ' A name without an extension is saved as .xlsx, as Excel does.
        Public Sub SaveAs(ByVal Filename As String)
            Dim fullName As String = FullPath(Filename)
            If Path.GetExtension(fullName) = "" Then fullName = fullName & ".xlsx"
            Book.SaveAs(fullName)
            Me.FullName = fullName
        End Sub

        Public Sub Close()
            Book.Dispose()
            Owner.Remove(Me)
            Held.Remove(Me)
        End Sub

        Friend Shared Function FullPath(ByVal fileName As String) As String
            Return Path.GetFullPath(fileName.Replace("\"c, Path.DirectorySeparatorChar))
        End Function

    End Class

End Namespace
