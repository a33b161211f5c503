' Lists, edits, adds and removes the managed .NET plug-in entries that the host application loads
' at startup, stored as subkeys of the current user's product Applications registry key. The Load
' handler fills the list from the registry; the Add, Delete and in-place description editor then
' write to the registry and update the list in the same step, so both stay in step without a
' reload. Each row holds the key name as its text, then sub-items for the LOADER path, DESCRIPTION
' and LOADCTRLS, tagged 1, 2 and 3 so a double-click can tell which column was hit. The shared
' RegKey field is reopened and closed around each registry access.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices

Public Class DllManeger
    Dim Dlls() As String
    Dim Path As String
    ''' <summary>
    ''' Relative to HKEY_CURRENT_USER; every open below is under Registry.CurrentUser.
    ''' </summary>
    Dim RegPath As String = HostApplicationServices.Current.RegistryProductRootKey & "\Applications"
    Dim RegKey As Microsoft.Win32.RegistryKey
    Dim TempK() As String
    ''' <summary>
    ''' Description before an edit began, set on double-click and read back when Escape cancels.
    ''' </summary>
    Dim OldDes As String
    Private Sub DllManeger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.acad_exe
        RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(RegPath)
        Dim Dlls() As String = RegKey.GetSubKeyNames()
        RegKey.Close()
        Dim arrItem(2) As System.Windows.Forms.ListViewItem.ListViewSubItem
        For Each dll As String In Dlls
            ' The three excluded names are compared in lower case, so any casing of them is
            ' skipped.
            If LCase(dll) <> "acadappload" And LCase(dll) <> "acmr" And LCase(dll) <> "autocad duotab.dll" Then
                Dim DllPath As String = RegPath & "\" & dll
                RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(DllPath)
                ' Only keys whose MANAGED value equals 1 are shown; other subkeys stay hidden.
                If RegKey.GetValue("MANAGED") = 1 Then
                    Dim TmpItem = Dlllist.Items.Add(dll)
                    ' New sub-item objects are made per row, since AddRange takes the objects
                    ' themselves and rows must not share them.
                    arrItem(0) = New System.Windows.Forms.ListViewItem.ListViewSubItem
                    arrItem(1) = New System.Windows.Forms.ListViewItem.ListViewSubItem
                    arrItem(2) = New System.Windows.Forms.ListViewItem.ListViewSubItem
                    arrItem(0).Tag = 1
                    arrItem(1).Tag = 2
                    arrItem(2).Tag = 3
                    arrItem(0).Font = Me.Font
                    arrItem(1).Font = Me.Font
                    arrItem(2).Font = Me.Font
                    ' Texts go by array index, not assignment order: SubItems(1) is LOADER, (2)
                    ' DESCRIPTION, (3) LOADCTRLS.
                    arrItem(0).Text = RegKey.GetValue("LOADER")
                    arrItem(2).Text = RegKey.GetValue("LOADCTRLS")
                    arrItem(1).Text = RegKey.GetValue("DESCRIPTION")
                    TmpItem.SubItems.AddRange(arrItem)
                End If
                RegKey.Close()
            End If
        Next

    End Sub
 
    Private Sub CanCel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanCel.Click
        Me.Close()
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        Using P As New Pen(Color.FromArgb(196, 196, 196))
            ' Width and height minus one keep the right and bottom edges of the one-pixel border
            ' inside the panel.
            e.Graphics.DrawRectangle(P, 0, 0, Me.Panel1.Width - 1, Me.Panel1.Height - 1)
        End Using
    End Sub
    Private Sub Dlllist_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Dlllist.DoubleClick
        ' The cursor is read in form coordinates and shifted by fixed amounts before hit-testing;
        ' the same point serves both lookups.
        Dim loc As Point = Me.PointToClient(MousePosition)
        Dim tmpItem As ListViewItem = Dlllist.GetItemAt(loc.X - 14, loc.Y - 31)
        If tmpItem Is Nothing Then Exit Sub
        Dim tmpSubItem As ListViewItem.ListViewSubItem = tmpItem.GetSubItemAt(loc.X - 14, loc.Y - 31)
        ' The name column is the item's own SubItems(0) with no Tag, so it falls into this branch
        ' along with the loader column; both reveal the loader path in Explorer.
        If tmpSubItem.Tag = 1 Or tmpSubItem.Tag = Nothing Then
            Try
                Shell("Explorer /select,""" & tmpItem.SubItems(1).Text & """", AppWinStyle.NormalFocus)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        ElseIf tmpSubItem.Tag = 3 Then
            ' The load-control column is not editable here; the message points the user to the
            ' registry instead.
            MsgBox("不建议更改，如需更改请移步注册表进行更改。", MsgBoxStyle.Information)
        ElseIf tmpSubItem.Tag = 2 Then
            ' The editor's Tag holds the row, so the handlers below know which registry key to
            ' update.
            Dim txt As New CeTextbox
            txt.Text = tmpSubItem.Text
            OldDes = tmpSubItem.Text
            txt.Multiline = True
            txt.Size = New Size(80, 120)
            txt.Location = New Point(loc.X - 12, loc.Y - 29)
            txt.Tag = tmpItem
            Dlllist.Controls.Add(txt)
            txt.Select()
            AddHandler txt.LostFocus, AddressOf txt_LostFocus
            AddHandler txt.KeyDown, AddressOf txt_KeyDown

        End If
    End Sub
    Private Sub txt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' When focus is lost because Escape or Enter is disposing the box, this exits, so Escape
        ' discards the edit and Enter does not write twice.
        If sender.Disposing Then Exit Sub
        Dim item As System.Windows.Forms.ListViewItem = sender.tag
        item.SubItems(2).Text = sender.text
        RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(RegPath & "\" & item.Text, True)
        RegKey.SetValue("DESCRIPTION", sender.text, Microsoft.Win32.RegistryValueKind.String)
        RegKey.Close()
        sender.dispose()
    End Sub
    Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Escape restores OldDes and disposes without writing to the registry.
        If e.KeyValue = Keys.Escape Then
            sender.text = OldDes
            sender.dispose()
        ElseIf e.KeyValue = Keys.Enter Then
            Dim item As System.Windows.Forms.ListViewItem = sender.tag
            item.SubItems(2).Text = sender.text
            RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(RegPath & "\" & item.Text, True)
            RegKey.SetValue("DESCRIPTION", sender.text, Microsoft.Win32.RegistryValueKind.String)
            RegKey.Close()
            sender.dispose()
        End If
    End Sub

    Private Sub DelDll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelDll.Click
        If MsgBox("确定删除该 " & Dlllist.SelectedItems.Count & " 个插件？", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(RegPath, True)
            For Each itm As ListViewItem In Dlllist.SelectedItems
                ' DeleteSubKeyTree removes the entry together with all its values.
                RegKey.DeleteSubKeyTree(itm.Text)
                itm.Remove()
            Next
            RegKey.Close()
        End If
    End Sub

    Private Sub Dlllist_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Dlllist.SelectedIndexChanged
        ' Delete is enabled only while at least one row is selected.
        If Dlllist.SelectedItems.Count = 0 Then
            DelDll.Enabled = False
        Else
            DelDll.Enabled = True
        End If
    End Sub

    Private Sub AddDll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddDll.Click
        Dim d As New OpenFileDialog
        d.Filter = ".net插件|*.dll"
        d.DefaultExt = ".dll"
        d.Title = "选择要安装的插件"
        d.Multiselect = True
        If d.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim arrItem(2) As System.Windows.Forms.ListViewItem.ListViewSubItem
            Dim SubK As Microsoft.Win32.RegistryKey
            Dim Dllname As String
            RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(RegPath, True)
            For Each dllpath As String In d.FileNames
                ' The file name with its extension becomes the registry key name. A DLL whose name
                ' matches a listed one in any case is refused, even if it is in another folder.
                Dllname = Microsoft.VisualBasic.FileIO.FileSystem.GetName(dllpath)
                For Each oldLitm As ListViewItem In Dlllist.Items
                    If LCase(oldLitm.Text) = LCase(Dllname) Then
                        MsgBox("存在相同名称的插件！ " & Dllname & " 插件未安装。", MsgBoxStyle.Information)
                        GoTo skip
                    End If
                Next
                SubK = RegKey.CreateSubKey(Dllname)
                SubK.SetValue("DESCRIPTION", "未指定", Microsoft.Win32.RegistryValueKind.String)
                ' The list row below receives the same values written here, so it matches the
                ' registry without a reload.
                SubK.SetValue("LOADCTRLS", 14, Microsoft.Win32.RegistryValueKind.DWord)
                SubK.SetValue("LOADER", dllpath, Microsoft.Win32.RegistryValueKind.String)
                ' MANAGED = 1 is what lets this entry pass the filter in DllManeger_Load next time.
                SubK.SetValue("MANAGED", 1, Microsoft.Win32.RegistryValueKind.DWord)
                SubK.Close()
                Dim TmpItem = Dlllist.Items.Add(Dllname)
                arrItem(0) = New System.Windows.Forms.ListViewItem.ListViewSubItem
                arrItem(1) = New System.Windows.Forms.ListViewItem.ListViewSubItem
                arrItem(2) = New System.Windows.Forms.ListViewItem.ListViewSubItem
                arrItem(0).Tag = 1
                arrItem(1).Tag = 2
                arrItem(2).Tag = 3
                arrItem(0).Font = Me.Font
                arrItem(1).Font = Me.Font
                arrItem(2).Font = Me.Font
                arrItem(0).Text = dllpath
                ' The integer becomes its decimal text.
                arrItem(2).Text = 14
                arrItem(1).Text = "未指定"
                TmpItem.SubItems.AddRange(arrItem)
skip:
            Next
            RegKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reveals the loader path of the first selected row in Explorer, like double-clicking its name
    ''' or path column.
    ''' </summary>
    Private Sub FindDll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tmpItem As ListViewItem = Dlllist.SelectedItems(0)
        Try
            Shell("Explorer /select,""" & tmpItem.SubItems(1).Text & """", AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
