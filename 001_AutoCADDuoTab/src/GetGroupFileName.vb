' A dialog that asks for a file-group name and closes with OK once the name is accepted. Before
' closing, it checks the name against the values under the current user's WorkGroupStick registry
' key. If an existing group has the same name and the user agrees to overwrite it, KeyName is set
' to that entry's value name.
Imports Microsoft.Win32
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Public Class GetGroupFileName
    Friend KeyName As String = ""
    Private Sub CeTextbox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CeTextbox1.KeyDown
        ' Enter confirms only while the button is enabled, which means only while the text is
        ' non-empty.
        If e.KeyCode = Keys.Enter AndAlso CeButton1.Enabled Then
            CeButton1_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub CeTextbox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CeTextbox1.TextChanged
        ' "|" is removed because stored values use it to separate fields.
        CeTextbox1.Text = CeTextbox1.Text.Replace("|", "")
        If CeTextbox1.Text = "" Then
            CeButton1.Enabled = False
        Else
            CeButton1.Enabled = True
        End If
    End Sub

    Private Sub CeButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton1.Click
        Dim Key As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey + "\Applications\AutoCAD Duotab.dll\WorkGroupStick", True)
        Dim ValueNames As String() = Key.GetValueNames()
        For n As Integer = 0 To ValueNames.Length - 1
            Dim Fields As String() = Key.GetValue(ValueNames(n)).ToString.Split("|"c)
            ' A value counts as a match only if it has at least one "|" and its first field equals
            ' the typed name.
            If Fields.Length > 1 AndAlso Fields(0) = CeTextbox1.Text Then
                If MsgBox("存在相同的文件组名称，是否覆盖？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                    KeyName = ValueNames(n)
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                    Exit Sub
                Else
                    ' Answering No keeps the dialog open so the name can be changed.
                    Exit Sub
                End If
            End If
        Next
        ' With no match, the dialog closes with OK and KeyName is left unchanged.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
