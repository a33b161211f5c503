' Stand-in for Excel's Application object (Microsoft.Office.Interop.Excel.Application), as the
' program uses it: made by New or by CreateObject("Excel.Application"), it holds the open
' workbooks, and Quit ends it so that a later Open on it fails, as in Excel.

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application

        Friend Ended As Boolean

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks

        ' There is no Excel window here to show or hide.
        Public WriteOnly Property Visible As Boolean
            Set(ByVal value As Boolean)
            End Set
        End Property

        Public Sub Quit()
            Ended = True
            Workbooks.CloseAll()
        End Sub

    End Class

End Namespace
