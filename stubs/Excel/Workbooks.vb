' Stand-in for Excel's Workbooks collection: Open loads an .xlsx file into a ClosedXML workbook;
' a file that is already open in this Application is handed back as it is, as Excel does.

Namespace Microsoft.Office.Interop.Excel

    Public Class Workbooks

        Private ReadOnly App As Application
        Private ReadOnly Books As New List(Of Workbook)

        Friend Sub New(ByVal app As Application)
            Me.App = app
        End Sub

        Public Function Open(ByVal Filename As String) As Workbook
            If App.Ended Then
                ' What a call on an Excel that has quit gets: "The RPC server is unavailable."
                Throw New COMException("The RPC server is unavailable.", &H800706BA)
            End If
            Dim fullName As String = Workbook.FullPath(Filename)
            For Each book As Workbook In Books
                If String.Equals(book.FullName, fullName, StringComparison.OrdinalIgnoreCase) Then Return book
            Next
            Dim opened As New Workbook(Me, fullName)
            Books.Add(opened)
            Return opened
        End Function

        Friend Sub Remove(ByVal book As Workbook)
            Books.Remove(book)
        End Sub

        Friend Sub CloseAll()
            For Each book As Workbook In Books.ToArray()
                book.Close()
            Next
        End Sub

    End Class

End Namespace
