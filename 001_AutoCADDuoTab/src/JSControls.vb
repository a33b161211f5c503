' Keeps a folder of AutoCAD script files next to the application. Each file appears as a tree node
' paired with its own ColorTextBox editor docked in the Editor panel. A node's Tag holds its
' editor and the editor's Tag holds the node, so handlers can reach either from the other, and
' selecting a node brings its editor to the front. A trailing asterisk on a node's text marks
' unsaved edits: the TextChanged handler adds it, while save, refresh and run remove it. Every
' file path is built from the node text with the asterisk stripped. Running a script saves it
' first and then asks the active AutoCAD document to execute it.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.IO

Public Class JSControls
    ''' <summary>
    ''' Counter for naming new scripts; it only grows during the session, and NewScr_Click moves it
    ''' past numbers whose files already exist.
    ''' </summary>
    Dim NextScrNumber As Integer = 1
#Region "界面操作"

    Private Sub JSControls_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '设置工具栏样式
        ToolStrip1.Renderer = New CeMenuStripRenderer(False)
        '加载预置脚本
        Dim DirPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab AutoScr\"
        Dim SName As String
        ' Only top-level .scr files get a node. The folder must exist before the control loads,
        ' because GetFiles throws when it is missing and nothing here catches that.
        For Each s As String In Directory.GetFiles(DirPath, "*.scr", SearchOption.TopDirectoryOnly)
            SName = Path.GetFileNameWithoutExtension(s)
            Dim Root As TreeNode = ScrTV.Nodes.Add(SName)
            Dim ScrE As New ColorTextBox
            ScrE.Render = New CeMenuStripRenderer(True)
            With ScrE
                .Parent = Me.Editor
                .Dock = DockStyle.Fill
                .ShowSelectionMargin = True
                .BorderStyle = BorderStyle.None
                .ForeColor = Color.Black
                .AcceptsTab = True
                .BackColor = Color.FromKnownColor(KnownColor.Control)
            End With
            ' Files are read with the system default encoding and later written back by SaveFile
            ' as plain text.
            Dim reader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(s, System.Text.Encoding.Default)
            ScrE.Text = reader.ReadToEnd()
            reader.Dispose()
            ScrE.BringToFront()
            Root.Tag = ScrE
            ScrE.Tag = Root

            ' Colouring and the TextChanged handler are applied only after the file text is set,
            ' so loading a script does not mark its node with an asterisk.
            ScrE.RefreshColor()
            AddHandler ScrE.TextChanged, AddressOf ColorTextBox_TextChanged
        Next

        Try
            ' With no scripts in the folder Nodes(0) throws, and the empty catch leaves nothing
            ' selected.
            ScrTV.SelectedNode = ScrTV.Nodes(0)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub NewScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewScr.Click
        ' For example, if Scr1 and Scr2 exist and NextScrNumber is 1, the loop stops at 3, Scr3 is created,
        ' and NextScrNumber becomes 4.
        Do Until Not File.Exists(My.Application.Info.DirectoryPath & "\AutoCAD DuoTab AutoScr\" & "Scr" & NextScrNumber & ".scr")
            NextScrNumber = NextScrNumber + 1
        Loop
        Dim ND As TreeNode = ScrTV.Nodes.Add("Scr" & NextScrNumber)
        ' The empty file is created at once, so rename, delete, save and run all find a file
        ' matching the node's name.
        File.Create(My.Application.Info.DirectoryPath & "\AutoCAD DuoTab AutoScr\" & "Scr" & NextScrNumber & ".scr").Dispose()

        Dim ScrE As New ColorTextBox
        ScrE.Render = New CeMenuStripRenderer(True)
        With ScrE
            .Parent = Me.Editor
            .Dock = DockStyle.Fill
            .ShowSelectionMargin = True
            .BorderStyle = BorderStyle.None
            .ForeColor = Color.Black
            .AcceptsTab = True
            .BackColor = Color.FromKnownColor(KnownColor.Control)
            ' The handler can be attached right away because the new editor starts empty; the
            ' asterisk appears only once the user types.
            AddHandler .TextChanged, AddressOf ColorTextBox_TextChanged
        End With
        ScrE.BringToFront()

        ND.Tag = ScrE
        ScrE.Tag = ND
        ScrTV.SelectedNode = ND
        ' The number is used up, so the next click starts its search past it.
        NextScrNumber = NextScrNumber + 1
        ' Opens label editing so the new script can be renamed immediately; AfterLabelEdit renames
        ' the file to match.
        ND.BeginEdit()
    End Sub


    Private Sub DelScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelScr.Click
        If ScrTV.SelectedNode Is Nothing Then Exit Sub
        Dim answer As MsgBoxResult = MsgBox("确定删除该脚本？删除后将不可恢复。", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "删除脚本")
        If answer = MsgBoxResult.Yes Then   '删除文件和节点
            Try
                ' The asterisk is stripped so that a script with unsaved edits still maps to its
                ' file.
                My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\AutoCAD DuoTab AutoScr\" & ScrTV.SelectedNode.Text.Replace("*", "") & ".scr")
                ' The node's Tag is its editor control, which is disposed and so leaves the Editor
                ' panel along with the node.
                ScrTV.SelectedNode.Tag.dispose
                ScrTV.SelectedNode.Remove()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub


    Private Sub ImportScr_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles ImportScr.Click
        Dim OFD As New OpenFileDialog
        OFD.Title = "导入scr脚本文件"
        OFD.Filter = "AutoCAD 脚本|*.scr"
        If OFD.ShowDialog = DialogResult.OK Then
            Dim fn As String = Path.GetFileNameWithoutExtension(OFD.FileName)
            For Each node As TreeNode In ScrTV.Nodes
                ' The case-insensitive comparison treats names that differ only in letter case as
                ' the same script.
                If LCase(node.Text) = LCase(fn) Then
                    MsgBox("不能导入相同名称的脚本文件！", MsgBoxStyle.Information, "警告")
                    Exit Sub
                End If
            Next
            Dim Root As TreeNode = ScrTV.Nodes.Add(fn)
            Dim ScrE As New ColorTextBox
            With ScrE
                .Parent = Me.Editor
                .Dock = DockStyle.Fill
                .ShowSelectionMargin = True
                .BorderStyle = BorderStyle.None
                .ForeColor = Color.Black
                .AcceptsTab = True
                .BackColor = Color.FromKnownColor(KnownColor.Control)
            End With

            Dim reader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(OFD.FileName, System.Text.Encoding.Default)
            ScrE.Text = reader.ReadToEnd()
            reader.Dispose()
            ' The editor text comes from the chosen file, and that file is then copied into the
            ' script folder under the same name, so the new node has a matching file.
            My.Computer.FileSystem.CopyFile(OFD.FileName, My.Application.Info.DirectoryPath & "\AutoCAD DuoTab AutoScr\" & Path.GetFileName(OFD.FileName))
            ScrE.BringToFront()
            Root.Tag = ScrE
            ScrE.Tag = Root

            ScrE.RefreshColor()
            AddHandler ScrE.TextChanged, AddressOf ColorTextBox_TextChanged
        End If
    End Sub


    Private Sub ScrTV_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles ScrTV.AfterLabelEdit
        Dim oldName As String
        oldName = e.Node.Text.Replace("*", "")
        ' In VB a Nothing string equals "", so an edit that ends with no new label also lands in
        ' this case and is cancelled.
        Select Case e.Label
            Case ""
                e.CancelEdit = True
                Exit Sub
            Case Else
                For Each node As TreeNode In ScrTV.Nodes
                    ' The selected node, assumed to be the one being edited, is skipped so that
                    ' only other scripts can block the new name.
                    If node.IsSelected Then
                    ElseIf LCase(node.Text) = LCase(e.Label) Then
                        MsgBox("同名脚本已存在！", MsgBoxStyle.Information, "警告")
                        e.CancelEdit = True
                        Exit Sub
                    End If
                Next
        End Select
        ' An identical name needs no file work; a change only in letter case still goes through
        ' RenameFile.
        If oldName = e.Label Then Exit Sub
        Try
            ' RenameFile takes only the new file name, not a path. If it fails, the label edit is
            ' cancelled so the node keeps matching the file on disk.
            Microsoft.VisualBasic.FileIO.FileSystem.RenameFile(My.Application.Info.DirectoryPath + "\AutoCAD DuoTab AutoScr\" + oldName + ".scr", e.Label + ".scr")
        Catch ex As Exception
            MsgBox(ex.Message)
            e.CancelEdit = True
        End Try
    End Sub


    Private Sub ScrTV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ScrTV.AfterSelect
        Dim ScrE As ColorTextBox = e.Node.Tag
        ScrE.BringToFront()
    End Sub


    Private Sub SaveScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveScr.Click
        Try
            Dim ScrE As ColorTextBox = ScrTV.SelectedNode.Tag
            ' PlainText writes the raw text without RTF markup, which keeps the file usable as a
            ' script.
            ScrE.SaveFile(My.Application.Info.DirectoryPath & "\AutoCAD DuoTab AutoScr\" & ScrTV.SelectedNode.Text.Replace("*", "") & ".scr", RichTextBoxStreamType.PlainText)
            ScrTV.SelectedNode.Text = ScrTV.SelectedNode.Text.Replace("*", "")
        Catch ex As Exception

        End Try
    End Sub


    Private Sub FindScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindScr.Click
        Try
            Shell("Explorer /select,""" & My.Application.Info.DirectoryPath & "\AutoCAD DuoTab AutoScr\" & ScrTV.SelectedNode.Text.Replace("*", "") & ".scr" & """", AppWinStyle.NormalFocus)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub SaveAllScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAllScr.Click
        For Each Root As TreeNode In ScrTV.Nodes
            ' Each node is saved inside its own Try, so a failing one is skipped and the rest are
            ' still saved.
            Try
                Dim ScrE As ColorTextBox = Root.Tag
                ScrE.SaveFile(My.Application.Info.DirectoryPath & "\AutoCAD DuoTab AutoScr\" & Root.Text.Replace("*", "") & ".scr", RichTextBoxStreamType.PlainText)
                Root.Text = Root.Text.Replace("*", "")
            Catch ex As Exception

            End Try
        Next
    End Sub


    Private Sub Outport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Outport.Click
        If ScrTV.SelectedNode Is Nothing Then Exit Sub
        Dim OFD As New SaveFileDialog
        OFD.Title = "导出scr脚本文件"
        OFD.Filter = "AutoCAD 脚本|*.scr"
        If OFD.ShowDialog = DialogResult.OK Then
            Dim ScrE As ColorTextBox = ScrTV.SelectedNode.Tag
            ' Exports the editor's current text, unsaved edits included; the asterisk stays
            ' because the copy in the script folder is not updated.
            ScrE.SaveFile(OFD.FileName, RichTextBoxStreamType.PlainText)
        End If
    End Sub


    Private Sub RefreshScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshScr.Click
        '从文件重新加载脚本，无论是否已修改
        Try
            Dim ScrE As ColorTextBox = ScrTV.SelectedNode.Tag
            Dim reader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(My.Application.Info.DirectoryPath & "\AutoCAD DuoTab AutoScr\" & ScrTV.SelectedNode.Text.Replace("*", "") & ".scr", System.Text.Encoding.Default)
            ScrE.Text = reader.ReadToEnd()
            reader.Dispose()
            ' Colouring is redone because the text was replaced wholesale.
            ScrE.RefreshColor()
            ScrTV.SelectedNode.Text = ScrTV.SelectedNode.Text.Replace("*", "")
        Catch ex As Exception

        End Try

    End Sub


    Private Sub ColorTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ND As TreeNode = sender.tag   '包装在ColorTextBox中、作为Tag的节点
        ' Removing the asterisk before adding it keeps exactly one: "Scr3" becomes "Scr3*", and
        ' "Scr3*" stays "Scr3*".
        ND.Text = ND.Text.Replace("*", "") + "*"

    End Sub

#End Region
#Region "运行scr"

    Private Sub RunScr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunScr.Click
        ' With no open drawing there is no document to send the command to.
        If Application.DocumentManager.Count = 0 Then Exit Sub
        Try
            Dim ScrE As ColorTextBox = ScrTV.SelectedNode.Tag
            Dim PathName As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab AutoScr\" & ScrTV.SelectedNode.Text.Replace("*", "") & ".scr"
            ScrE.SaveFile(PathName, RichTextBoxStreamType.PlainText)
            ScrTV.SelectedNode.Text = ScrTV.SelectedNode.Text.Replace("*", "")
            ' Backslashes are doubled because the path sits inside a LISP string, e.g.
            ' C:\A\Scr1.scr is sent as C:\\A\\Scr1.scr. The trailing space submits the expression,
            ' which runs SCRIPT on the file that was just saved.
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute("(command ""SCRIPT"" """ + PathName.Replace("\", "\\") + """) ", True, False, False)
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
