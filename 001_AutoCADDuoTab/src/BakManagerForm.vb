' Lists the drawings open in AutoCAD and, for the chosen drawing, the .dwg backups kept in a
' sibling folder, so they can be opened, deleted or shown in Explorer. Loading fills FileList in
' the same order as TP.DocsPanels, so a FileList index points straight at a DocsPanels item.
' Choosing a drawing rebuilds BakList and tags each row with its FileInfo. The selection handler
' and the three buttons read that FileInfo back.
Imports System.IO

Public Class BakManagerForm

    '加载窗体
    Private Sub BakManagerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.acad_exe
        loadFile()
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint, Panel2.Paint, Panel3.Paint
        ' Drawn one pixel inside the width and height so the right and bottom edges stay visible;
        ' sender is whichever of the three panels is painting.
        e.Graphics.DrawRectangle(New Pen(Color.FromArgb(196, 196, 196)), 0, 0, sender.Width - 1, sender.Height - 1)
    End Sub

    Private Sub loadFile()
        ' The order added here must match DocsPanels, because FileList_SelectedIndexChanged uses
        ' the list index to look up the document.
        For Each t As ToolstripButtonWithCloseButton In TP.DocsPanels.Items
            FileList.Items.Add(FileIO.FileSystem.GetName(t.Tag.doc.name))
        Next
    End Sub

    Private Sub FileList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileList.SelectedIndexChanged
        ' Buttons and labels are reset first; if no backup folder exists, they stay disabled and
        ' BakList stays empty.
        BakList.Items.Clear()
        OpenBak.Enabled = False
        DelBak.Enabled = False
        FindBak.Enabled = False
        BakName.Text = ""
        BakLoc.Text = ""
        Dim path As String = TP.DocsPanels.Items(FileList.SelectedIndex).Tag.doc.name
        ' GetName keeps the extension, so D:\a\b.dwg gives the folder D:\a\b.dwg 备份.
        Dim bakpath As String = FileIO.FileSystem.GetParentPath(path) & "\" & FileIO.FileSystem.GetName(path) & " 备份"
        If FileIO.FileSystem.DirectoryExists(bakpath) = True Then
            Dim bakfiles() As String = System.IO.Directory.GetFiles(bakpath, "*.dwg", IO.SearchOption.TopDirectoryOnly)
            For i As Integer = 0 To bakfiles.Length - 1
                Dim subItems(1) As System.Windows.Forms.ListViewItem.ListViewSubItem
                Dim finfo As FileInfo = FileIO.FileSystem.GetFileInfo(bakfiles(i))
                ' First column shows creation time; sub-items add last write time and size
                ' formatted by BtoGB.
                Dim item As ListViewItem = BakList.Items.Add(finfo.CreationTime.ToString)
                item.Tag = finfo
                subItems(0) = New System.Windows.Forms.ListViewItem.ListViewSubItem
                subItems(1) = New System.Windows.Forms.ListViewItem.ListViewSubItem
                subItems(0).Font = Me.Font
                subItems(1).Font = Me.Font
                subItems(0).Text = finfo.LastWriteTime.ToString
                subItems(1).Text = BtoGB(finfo.Length)
                item.SubItems.AddRange(subItems)
            Next
        End If
    End Sub

    Private Sub BakList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BakList.SelectedIndexChanged
        ' With several rows selected, Open is disabled because it reads only the first row; the
        ' location comes from the first row since all backups share one folder.
        Select Case BakList.SelectedItems.Count
            Case 0
                OpenBak.Enabled = False
                DelBak.Enabled = False
                FindBak.Enabled = False
                BakName.Text = ""
                BakLoc.Text = ""
            Case 1
                OpenBak.Enabled = True
                DelBak.Enabled = True
                FindBak.Enabled = True
                BakName.Text = BakList.SelectedItems(0).Tag.Name
                BakLoc.Text = BakList.SelectedItems(0).Tag.DirectoryName
            Case Else
                OpenBak.Enabled = False
                DelBak.Enabled = True
                FindBak.Enabled = True
                BakName.Text = "多种"
                BakLoc.Text = BakList.SelectedItems(0).Tag.DirectoryName
        End Select
    End Sub

    '打开备份
    Private Sub OpenBak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenBak.Click
        Try
            ' False opens the drawing for writing, not read-only.
            Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Open(BakList.SelectedItems(0).Tag.fullName, False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub DelBak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelBak.Click
        Dim res As MsgBoxResult = MsgBox("确定删除该 " & BakList.SelectedItems.Count & " 个备份？", _
        MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If res = MsgBoxResult.Yes Then
            Dim totalnum As Integer = BakList.SelectedItems.Count
            Dim failnum As Integer = 0
            ' Deletes always use SelectedItems(failnum): a removed row shifts the rest down, while
            ' a failed row stays and is skipped by the counter. With three rows where the second
            ' fails, the indexes used are 0, 0, 1, giving 2 deleted and 1 failed.
            For i As Integer = 0 To BakList.SelectedItems.Count - 1
                Try
                    File.Delete(BakList.SelectedItems(failnum).Tag.fullName)
                    BakList.SelectedItems(failnum).Remove()
                Catch ex As Exception
                    failnum = failnum + 1
                End Try
            Next
            MsgBox("共删除 " & totalnum - failnum & " 个备份， " & failnum & " 个暂时不能删除。", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub FindBak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindBak.Click
        Try
            ' /select opens the folder with the file highlighted; the quotes keep paths with
            ' spaces intact, and errors are ignored.
            Shell("Explorer /select,""" & BakList.SelectedItems(0).Tag.fullName & """", AppWinStyle.NormalFocus)
        Catch ex As Exception

        End Try
    End Sub

End Class
