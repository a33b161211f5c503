''' <summary>
''' Lets the user set or clear a remark for a document tab. The constructor shows the document's
''' name, plus any existing remark minus its last four characters (a remark of 'Plan.dwg' shows as
''' 'Plan'). Enter or Confirm stores the typed text plus the last dot-separated part of the document
''' name, or clears the remark if the box is empty, and then closes.
''' </summary>
Public Class GetRemarkName
    Sub New(ByVal Tbn As ToolstripButtonWithCloseButton)
        ' 此调用是设计器所必需的。
        InitializeComponent()

        Me.Tbn = Tbn
        OrName.Text = Tbn.Tag.doc.name
        If Tbn.Remarks <> "" Then
            RemarkName.Text = Tbn.Remarks.Remove(Tbn.Remarks.Length - 4, 4)
        End If
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub
    Friend Tbn As ToolstripButtonWithCloseButton = Nothing

    Private Sub RemarkName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RemarkName.KeyDown
        If e.KeyCode = Keys.Enter Then
            Confirm_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub RemarkName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemarkName.TextChanged
        ' Setting Text here raises TextChanged again, but that second pass finds no asterisks and
        ' stops.
        RemarkName.Text = RemarkName.Text.Replace("*", "")
    End Sub

    Private Sub Confirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Confirm.Click
        If RemarkName.Text = "" Then
            Tbn.Remarks = ""
        Else
            Dim NameParts() As String = OrName.Text.Split("."c)
            Tbn.Remarks = RemarkName.Text & "." & NameParts(NameParts.Length - 1)
        End If
        Me.Close()
    End Sub


End Class
