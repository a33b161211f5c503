''' <summary>
''' Asks for a new preset name: the button is disabled while the box is empty, and a click refuses
''' names already in BatchOwner.PresetList, otherwise returning the name in Tag with an OK result;
''' BatchOwner must be set first.
''' </summary>
Public Class GetPresetName
    Public Property BatchOwner As BatchWindow
    Private Sub CeButton1_Click(sender As System.Object, e As System.EventArgs) Handles CeButton1.Click
        For Each I As String In BatchOwner.PresetList.Items
            If I = CeTextbox1.Text Then
                MsgBox("该名称已经存在！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
        Next
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Tag = CeTextbox1.Text
        Me.Close()
    End Sub
    Private Sub CeTextbox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles CeTextbox1.TextChanged
        If CeTextbox1.Text = "" Then
            CeButton1.Enabled = False
        Else
            CeButton1.Enabled = True
        End If
    End Sub
End Class
