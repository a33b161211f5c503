' Runs a list of LISP routines against a batch of drawing files in AutoCAD, one file at a time,
' and manages the lists and saved presets behind that run. Drawings are added by dialog, folder or
' file drop and get a status prefix in the item text; only items marked ready are processed.
' Routines come from the BatchLisp folder beside the application, and the run list can be saved as
' a hex-encoded .pset preset. Start resets every status and starts WorkTimer. Each tick waits
' until the previously opened document can no longer be read, marks it done, then opens the next
' ready file and queues the load commands followed by save and close.
Imports System.Runtime.InteropServices
Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices

Public Class BatchWindow
    ''' <summary>
    ''' True from Start until the timer finishes or cancels; it turns the start button into a cancel
    ''' toggle and makes the file list ignore the Delete key.
    ''' </summary>
    Private Working As Boolean = False
    ''' <summary>
    ''' Per-user registry key that stores the last used preset name under the value "preset", opened
    ''' with write access in BatchWindow_Load.
    ''' </summary>
    Private CurKey As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' Set by the cancel click while a run is active; read only by WorkTimer_Tick between files, so
    ''' the file already being processed still finishes.
    ''' </summary>
    Private Canceled As Boolean = False
    ''' <summary>
    ''' Index into FileList of the next item the timer will examine; each tick that starts a file
    ''' advances it first, so FirstFile - 1 is the item in progress.
    ''' </summary>
    Private FirstFile As Integer = 0
    ''' <summary>
    ''' Document opened by the last tick; the timer polls it to detect when the queued close has
    ''' run, and clears it when no document was opened.
    ''' </summary>
    Private CurWorkingDoc As Autodesk.AutoCAD.ApplicationServices.Document = Nothing
    <DllImport("acad.exe", CharSet:= _
      CharSet.Auto, CallingConvention:= _
      CallingConvention.Cdecl, EntryPoint:="acedCmd")> _
    Public Shared Function acedCmd(ByVal resbuf As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' Shows the double-clicked drawing in Explorer with the file selected, using the full path
    ''' kept in sub-item 3.
    ''' </summary>
    Private Sub FileList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileList.DoubleClick
        Try
            Shell("Explorer /select,""" & FileList.SelectedItems(0).SubItems(3).Text & """", AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both external file drops and reordering within the list: a non-file drag makes the
    ''' FileDrop cast yield Nothing, AddDwg's For Each over it throws, and the Catch then treats the
    ''' data as a dragged ListViewItem.
    ''' </summary>
    Private Sub FileList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FileList.DragDrop
        Try
            Dim fName As String() = CType _
                  (e.Data.GetData(DataFormats.FileDrop), String())
            AddDwg(fName)
        Catch ex As Exception

            Dim lviItem As System.Windows.Forms.ListViewItem
            lviItem = CType(e.Data.GetData(GetType _
                (System.Windows.Forms.ListViewItem)),  _
                System.Windows.Forms.ListViewItem)
            If lviItem Is Nothing Then
                Return
            End If
            Dim DropLocation As Point = FileList.PointToClient _
                  (New Point(e.X, e.Y))
            Dim DropItem As ListViewItem = _
                  FileList.GetItemAt(DropLocation.X, DropLocation.Y)

            ' Inserting a clone at the target's index places it above that row; the original is
            ' removed only for an internal move, so the item ends up once.
            If Not DropItem Is Nothing Then
                FileList.Items.Insert(DropItem.Index, lviItem.Clone)
                If CType(FileList.Tag, String) = "fmove" Then lviItem.Remove()
            Else
                FileList.Items.Add(lviItem.Clone)
                If CType(FileList.Tag, String) = "fmove" Then lviItem.Remove()
            End If


        End Try
    End Sub


    ''' <summary>
    ''' Each accepted .dwg path becomes a row of status text, name, version and full path; sub-item
    ''' 3, the path, is the key other handlers use to find the file.
    ''' </summary>
    Private Sub AddDwg(ByVal File() As String)
        For Each i As String In File
            ' The extension test is case-insensitive, so "A.DWG" passes; other files are ignored
            ' silently.
            If LCase(i).EndsWith(".dwg") Then
                Try
                    ' A path already in the list is skipped, so dropping the same drawing twice
                    ' adds one row.
                    For Each s As ListViewItem In FileList.Items
                        If i = s.SubItems(3).Text Then GoTo NextFile
                    Next
                    Dim lsg As ListViewItem.ListViewSubItem() = _
                        New ListViewItem.ListViewSubItem(2) {}
                    ' The ready prefix in the status text is what WorkTimer_Tick checks before it
                    ' opens a file.
                    Dim item As ListViewItem = FileList.Items.Add("*就绪：文件可以处理")
                    Dim lis As System.Windows.Forms.ListViewItem.ListViewSubItemCollection = _
                          item.SubItems

                    lsg(0) = New ListViewItem.ListViewSubItem
                    lsg(1) = New ListViewItem.ListViewSubItem
                    lsg(2) = New ListViewItem.ListViewSubItem
                    lsg(0).Text = IO.Path.GetFileNameWithoutExtension(i)
                    ' An unreadable header turns the status into a warning, which keeps the file
                    ' out of the run until a later refresh succeeds.
                    Try
                        lsg(1).Text = GetVersion(i)
                    Catch ex As Exception
                        lsg(1).Text = "未知"
                        item.Text = "*警告：" & ex.Message
                    End Try
                    lsg(2).Text = i

                    lis.AddRange(lsg)
                Catch ex As Exception

                End Try
            End If
NextFile:
        Next
    End Sub

    ''' <summary>
    ''' Sets the cursor effect: Copy for files from outside, Move only during this list's own item
    ''' drag (Tag "fmove"), and None for anything else, such as a routine dragged from the LISP
    ''' lists.
    ''' </summary>
    Private Sub FileList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FileList.DragEnter
        FileList.Focus()
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.Copy
            Return
        End If
        If CType(FileList.Tag, String) = "fmove" Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Reads the first six bytes as characters and lets Com.ConvertVersion turn them into display
    ''' text; open or read errors propagate to the caller, which shows them as a warning.
    ''' </summary>
    Private Function GetVersion(ByVal FP As String) As String
        Dim dwgStream As New IO.FileStream(FP, IO.FileMode.Open, IO.FileAccess.Read)
        Dim bytes(5) As Byte
        dwgStream.Read(bytes, 0, 6)
        dwgStream.Dispose()
        Dim versionText = ""
        For i As Integer = 0 To 5
            versionText = versionText + Chr(bytes(i))
        Next
        Return Com.ConvertVersion(versionText)
    End Function

    ''' <summary>
    ''' Highlights the dragged row and the row under the pointer so the user sees where the drop
    ''' will land.
    ''' </summary>
    Private Sub FileList_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles FileList.DragOver
        Dim DropLocation As Point = FileList.PointToClient _
                  (New Point(e.X, e.Y))
        Dim DropItem As ListViewItem = _
              FileList.GetItemAt(DropLocation.X, DropLocation.Y)
        Dim draggedItem As ListViewItem = _
              CType(e.Data.GetData(GetType(ListViewItem)), _
                  ListViewItem)

        For Each I As ListViewItem In FileList.Items
            If Object.Equals(I, draggedItem) Then
                I.Selected = True
            Else
                I.Selected = False
            End If
            If Not DropItem Is Nothing Then
                DropItem.Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' DoDragDrop blocks until the drag ends, so the "fmove" tag is present only for the duration
    ''' of this drag and clearing LispRunList.Tag stops the run list from accepting a file row.
    ''' </summary>
    Private Sub FileList_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles FileList.ItemDrag
        FileList.Tag = "fmove"
        LispRunList.Tag = Nothing
        FileList.DoDragDrop(e.Item, DragDropEffects.Move)
        FileList.Tag = Nothing
    End Sub

    ''' <summary>
    ''' Deleting rows is blocked during a run because the timer indexes FileList by position.
    ''' </summary>
    Private Sub FileList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FileList.KeyDown
        If Working Then Exit Sub
        If e.KeyCode = Keys.Delete Then
            Try
                For Each i As ListViewItem In FileList.SelectedItems
                    i.Remove()
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub CeButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton1.Click
        If AddDwgDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            AddDwg(AddDwgDialog.FileNames)
        End If
    End Sub

    Private Sub CeButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton2.Click
        If AddDwgFloder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim AFiles() As String = IO.Directory.GetFiles(AddDwgFloder.SelectedPath, "*.dwg", IO.SearchOption.TopDirectoryOnly)
            AddDwg(AFiles)

        End If
    End Sub

    Private Sub BatchWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Com.BatchW.Dispose(True)
        Com.BatchW = Nothing
    End Sub


    ''' <summary>
    ''' Prepares the registry key, makes sure the routine and preset folders exist, lists the .lsp,
    ''' .fas and .vlx files, and only then loads presets, because LoadPreset reads CurKey.
    ''' </summary>
    Private Sub BatchWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Control.CheckForIllegalCrossThreadCalls = False
        Me.Icon = My.Resources.acad_exe
        ' The BatchLisp sub-key lives under the application's entry in the product root key of the
        ' running AutoCAD, so each AutoCAD profile keeps its own last preset.
        CurKey = My.Computer.Registry.CurrentUser.OpenSubKey( _
            Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\", True).CreateSubKey("BatchLisp")
        Dim AppPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab BatchLisp"
        ' A freshly created folder is empty, so listing is only needed when it already exists.
        If Not IO.Directory.Exists(AppPath) Then
            IO.Directory.CreateDirectory(AppPath)
        Else
            Dim AFiles() As String = IO.Directory.GetFiles(AppPath, "*.lsp", IO.SearchOption.TopDirectoryOnly)
            Dim AFilef() As String = IO.Directory.GetFiles(AppPath, "*.fas", IO.SearchOption.TopDirectoryOnly)
            Dim AFilev() As String = IO.Directory.GetFiles(AppPath, "*.vlx", IO.SearchOption.TopDirectoryOnly)
            AddLisp(AFiles)
            AddLisp(AFilef)
            AddLisp(AFilev)
        End If
        AppPath = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab BatchLisp\preset"
        If Not IO.Directory.Exists(AppPath) Then
            IO.Directory.CreateDirectory(AppPath)
        End If
        ContextMenuStrip1.Renderer = New CeMenuStripRenderer(True)
        ContextMenuStrip2.Renderer = New CeMenuStripRenderer(True)
        LoadPreset(AppPath)
    End Sub

    ''' <summary>
    ''' Entry 0 is always the "new" item; saved presets follow by file name. Selecting an entry
    ''' fires PresetList_SelectedIndexChanged, which fills the run list.
    ''' </summary>
    Private Sub LoadPreset(ByVal Path As String)
        PresetList.Items.Add("新建…")
        Dim AFilem() As String = IO.Directory.GetFiles(Path, "*.pset", IO.SearchOption.TopDirectoryOnly)
        Try
            For Each i As String In AFilem
                PresetList.Items.Add(IO.Path.GetFileNameWithoutExtension(i))
            Next
        Catch ex As Exception
        End Try

        ' A missing value comes back as Nothing, which VB compares equal to "", so the list falls
        ' back to entry 0; a stored name whose file has since gone does the same.
        Dim DefPreset As String = CurKey.GetValue("preset")
        If DefPreset <> "" Then
            If PresetList.Items.Contains(DefPreset) Then
                PresetList.SelectedItem = DefPreset
            Else
                PresetList.SelectedIndex = 0
            End If
        Else
            PresetList.SelectedIndex = 0
        End If


    End Sub
    Private Function ConvertCADVer(ByVal Ver As String) As String
        Select Case Ver
            Case "R17.2" : Return "AutoCAD 2009"
            Case "R18.0" : Return "AutoCAD 2010"
            Case "R18.1" : Return "AutoCAD 2011"
            Case "R18.2" : Return "AutoCAD 2012"
            Case "R19.0" : Return "AutoCAD 2013"
            Case "R19.1" : Return "AutoCAD 2014"
            Case "R20.0" : Return "AutoCAD 2015"
            Case Else
                Dim TempVer As Single = CInt(Ver.Substring(1, Ver.Length - 1))
                If TempVer < 17.2 Then
                    Return ""
                ElseIf TempVer > 20 Then
                    Return "更高的版本" & Ver
                End If
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Only file names are listed; the folder is added back when the load command is built in
    ''' WorkTimer_Tick.
    ''' </summary>
    Private Sub AddLisp(ByVal Files As String())
        Try
            For Each i As String In Files
                LispList.Items.Add(IO.Path.GetFileName(i))
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Drops into the run list either copy a routine from LispList (Tag "add") or move one within
    ''' the run list (Tag "move"); either way the preset now differs from its file, so Save is
    ''' enabled.
    ''' </summary>
    Private Sub LispRunList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LispRunList.DragDrop
        Dim lviItem As System.Windows.Forms.ListViewItem
        lviItem = CType(e.Data.GetData(GetType _
            (System.Windows.Forms.ListViewItem)),  _
            System.Windows.Forms.ListViewItem)
        If lviItem Is Nothing Then
            Return
        End If
        Dim DropLocation As Point = LispRunList.PointToClient _
              (New Point(e.X, e.Y))
        Dim DropItem As ListViewItem = _
              LispRunList.GetItemAt(DropLocation.X, DropLocation.Y)

        If Not DropItem Is Nothing Then
            LispRunList.Items.Insert(DropItem.Index, lviItem.Clone)
            If CType(LispRunList.Tag, String) = "move" Then lviItem.Remove()
        Else
            LispRunList.Items.Add(lviItem.Clone)
            If CType(LispRunList.Tag, String) = "move" Then lviItem.Remove()
        End If
        SavePreset.Enabled = True
    End Sub

    ''' <summary>
    ''' The Tag set by the item-drag handlers decides the effect; a drag started elsewhere,
    ''' including from FileList, is refused.
    ''' </summary>
    Private Sub LispRunList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LispRunList.DragEnter
        LispRunList.Focus()
        If CType(LispRunList.Tag, String) = "move" Then
            e.Effect = DragDropEffects.Move
        ElseIf CType(LispRunList.Tag, String) = "add" Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub LispRunList_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LispRunList.DragOver
        Dim DropLocation As Point = LispRunList.PointToClient _
                  (New Point(e.X, e.Y))
        Dim DropItem As ListViewItem = _
              LispRunList.GetItemAt(DropLocation.X, DropLocation.Y)

        Dim draggedItem As ListViewItem = _
              CType(e.Data.GetData(GetType(ListViewItem)), _
                  ListViewItem)
        For Each I As ListViewItem In LispRunList.Items
            If Object.Equals(I, draggedItem) Then
                I.Selected = True
            Else
                I.Selected = False
            End If
            If Not DropItem Is Nothing Then
                DropItem.Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Leaves only the dragged routine selected, then marks the drag as an add so the run list
    ''' copies rather than moves it.
    ''' </summary>
    Private Sub LispList_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles LispList.ItemDrag
        For Each I As ListViewItem In LispList.Items
            If Object.Equals(I, e.Item) Then
                I.Selected = True
            Else
                I.Selected = False
            End If
        Next
        LispRunList.Tag = "add"
        LispList.DoDragDrop(e.Item, DragDropEffects.Copy)
    End Sub


    ''' <summary>
    ''' Reordering within the run list: the drop inserts a clone at the target and removes this
    ''' original.
    ''' </summary>
    Private Sub LispRunList_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles LispRunList.ItemDrag
        LispRunList.Tag = "move"
        LispRunList.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' Any deletion marks the preset as changed, even when nothing was selected.
    ''' </summary>
    Private Sub LispRunList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LispRunList.KeyDown
        If e.KeyCode = Keys.Delete Then
            Try
                For Each i As ListViewItem In LispRunList.SelectedItems
                    i.Remove()
                Next
            Catch ex As Exception

            End Try
            SavePreset.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Appends a copy of the first selected routine; the same routine may appear several times and
    ''' will then be loaded several times per drawing.
    ''' </summary>
    Private Sub LispList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LispList.DoubleClick
        LispRunList.Items.Add(LispList.SelectedItems(0).Clone)
        SavePreset.Enabled = True
    End Sub

    Private Sub CeButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton8.Click
        FileList.Items.Clear()
    End Sub

    Private Sub CeButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton9.Click
        LispRunList.Items.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the routine list from the folder so files added outside the window appear.
    ''' </summary>
    Private Sub CeButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton4.Click
        LispList.Items.Clear()
        Dim AppPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab BatchLisp"
        If Not IO.Directory.Exists(AppPath) Then
            IO.Directory.CreateDirectory(AppPath)
        Else
            Dim AFiles() As String = IO.Directory.GetFiles(AppPath, "*.lsp", IO.SearchOption.TopDirectoryOnly)
            Dim AFilef() As String = IO.Directory.GetFiles(AppPath, "*.fas", IO.SearchOption.TopDirectoryOnly)
            Dim AFilev() As String = IO.Directory.GetFiles(AppPath, "*.vlx", IO.SearchOption.TopDirectoryOnly)
            AddLisp(AFiles)
            AddLisp(AFilef)
            AddLisp(AFilev)
        End If
    End Sub

    ''' <summary>
    ''' Opens the routine folder in the shell; when it did not exist, it is only created this time.
    ''' </summary>
    Private Sub CeButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton6.Click
        Dim AppPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab BatchLisp"
        If Not IO.Directory.Exists(AppPath) Then
            IO.Directory.CreateDirectory(AppPath)
        Else
            Process.Start(AppPath)
        End If
    End Sub


    ''' <summary>
    ''' Rereads every file's version and resets its status, so rows marked done, error or warning
    ''' become ready again if the header can be read.
    ''' </summary>
    Private Sub RefreshFilelist()
        For Each item As ListViewItem In FileList.Items
            Try
                item.SubItems(2).Text = GetVersion(item.SubItems(3).Text)
                item.Text = "*就绪：文件可以处理"
            Catch ex As Exception
                item.SubItems(2).Text = "未知"
                item.Text = "*警告：" & ex.Message
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Acts as Start when idle and as Cancel during a run; both lists must be non-empty to start.
    ''' </summary>
    Private Sub CeButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton5.Click
        If FileList.Items.Count = 0 Then Exit Sub
        If LispRunList.Items.Count = 0 Then Exit Sub
        If Not Working Then
            Canceled = False
            RefreshFilelist()
            ' Remembers the active preset so LoadPreset selects it the next time the window opens.
            CurKey.SetValue("preset", PresetList.SelectedItem)
            ChangeEnable(False)
            CeButton5.Text = "取消"
            FileList.ContextMenuStrip = Nothing
            Working = True
            FirstFile = 0
            Work_thread()
        Else
            ' Cancel only raises the flag; the timer stops after the current drawing has been
            ' closed.
            Canceled = True
        End If
    End Sub

    ''' <summary>
    ''' Entry 0 starts an empty, unsaved list that cannot be deleted; any other entry loads its
    ''' file, which makes the list match the file, so Save is disabled.
    ''' </summary>
    Private Sub PresetList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PresetList.SelectedIndexChanged
        If PresetList.SelectedIndex = 0 Then
            DeletPreset.Enabled = False
            LispRunList.Items.Clear()
        Else
            DeletPreset.Enabled = True
            SavePreset.Enabled = False
            LispRunList.Items.Clear()
            LoadPresetRoutines(PresetList.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Each line of the .pset file holds one routine name as hex byte pairs, the format written by
    ''' Saveas; reading stops at the first empty line or at end of file.
    ''' </summary>
    Private Sub LoadPresetRoutines(ByVal Name As String)
        Dim AppPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab BatchLisp\preset\"
        Dim tstr As String
        Dim tstr2 As String
        Dim CurTs As Byte()
        Dim sh As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(AppPath & Name & ".pset")
        Do
            tstr = sh.ReadLine
            If tstr = "" Then Exit Do
            ' Two hex digits per byte: a line "0A1F" of length 4 gives an array of indices 0 to 1.
            ReDim CurTs(tstr.Length / 2 - 1)
            For i As Integer = 0 To tstr.Length - 1 Step 2
                tstr2 = tstr.Chars(i) & tstr.Chars(i + 1)
                ' i steps 0, 2, 4..., so i / 2 is exact and fills bytes 0, 1, 2...; "0A" parses to
                ' 10.
                CurTs(i / 2) = Integer.Parse(tstr2, Globalization.NumberStyles.AllowHexSpecifier)
            Next
            ' Com.ByteToString turns the decoded bytes back into the routine file name shown in
            ' the run list.
            tstr = Com.ByteToString(CurTs)
            LispRunList.Items.Add(tstr)
        Loop
        sh.Close()
    End Sub

    ''' <summary>
    ''' Selecting entry 0 before removing the name clears the run list and disables Delete through
    ''' the selection handler; a failed file delete leaves the list unchanged.
    ''' </summary>
    Private Sub DeletPreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeletPreset.Click
        Dim PName As String = PresetList.SelectedItem
        Dim AppPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab BatchLisp\preset\"

        Try
            IO.File.Delete(AppPath & PName & ".pset")
            PresetList.SelectedIndex = 0
            PresetList.Items.Remove(PName)
            LispRunList.Items.Clear()
        Catch ex As Exception
            MsgBox("删除失败，请尝试手动删除！", MsgBoxStyle.Exclamation, "删除失败")
        End Try
    End Sub

    ''' <summary>
    ''' The "new" entry has no file yet, so saving it asks for a name first.
    ''' </summary>
    Private Sub SavePreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePreset.Click
        If PresetList.SelectedIndex = 0 Then
            SaveasPreset_Click(Nothing, Nothing)
        Else
            If Saveas(PresetList.SelectedItem) Then SavePreset.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Overwrites the preset file with one hex-encoded line per routine in run-list order; returns
    ''' False after showing an error, so the caller leaves Save enabled.
    ''' </summary>
    Private Function Saveas(ByVal Name As String) As Boolean
        Dim AppPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab BatchLisp\preset\"
        Try
            Dim mt As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(AppPath & Name & ".pset", False)
            Dim Ts As String
            For Each I As ListViewItem In LispRunList.Items
                Ts = ""
                Dim CurTs() As Byte = Com.StringToByte(I.Text)
                For hi As Integer = 0 To CurTs.Length - 1
                    ' Hex drops leading zeros, so byte 10 gives "A", padded here to "0A". That
                    ' keeps each byte at exactly two digits, as LoadPresetRoutines expects.
                    Ts += Hex(CurTs(hi)).PadLeft(2, "0")
                Next
                mt.Write(Ts)
                mt.WriteLine()
            Next
            mt.Close()
        Catch ex As Exception
            MsgBox("无法保存，文件可能被其他进程占用！", MsgBoxStyle.Exclamation, "保存失败")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' GetPresetName hands the entered name back in its Tag; the entry is added and selected only
    ''' after the file was written.
    ''' </summary>
    Private Sub SaveasPreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveasPreset.Click
        Dim PresetName As New GetPresetName
        PresetName.BatchOwner = Me
        If PresetName.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Saveas(PresetName.Tag) Then
                PresetList.Items.Add(PresetName.Tag)
                PresetList.SelectedItem = PresetName.Tag
                SavePreset.Enabled = False
            End If
        End If
    End Sub

    Private Sub Deletlisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Deletlisp.Click
        Try
            For Each i As ListViewItem In LispRunList.SelectedItems
                i.Remove()
            Next
        Catch ex As Exception

        End Try
        SavePreset.Enabled = True
    End Sub

    Private Sub DelFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelFile.Click
        Try
            For Each i As ListViewItem In FileList.SelectedItems
                i.Remove()
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        If LispRunList.SelectedItems.Count = 0 Then
            Deletlisp.Enabled = False
        Else
            Deletlisp.Enabled = True
        End If
    End Sub

    Private Sub ContextMenuStrip2_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip2.Opening
        If FileList.SelectedItems.Count = 0 Then
            DelFile.Enabled = False
        Else
            DelFile.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Locks every editing control during a run and unlocks them afterwards; Delete preset stays
    ''' off for entry 0 even when enabling.
    ''' </summary>
    Private Sub ChangeEnable(ByVal Enable As Boolean)
        FileList.AllowDrop = Enable
        PresetList.Enabled = Enable
        SavePreset.Enabled = Enable
        SaveasPreset.Enabled = Enable
        DeletPreset.Enabled = Enable AndAlso PresetList.SelectedIndex <> 0
        LispRunList.Enabled = Enable
        LispList.Enabled = Enable
        CeButton1.Enabled = Enable
        CeButton2.Enabled = Enable
        CeButton4.Enabled = Enable
        CeButton6.Enabled = Enable
        CeButton8.Enabled = Enable
        CeButton9.Enabled = Enable
        CeButton3.Enabled = Enable
    End Sub
    Private Sub WorkFile()
    End Sub
    ''' <summary>
    ''' No thread is started: the work runs in WorkTimer ticks on the UI thread, one drawing per
    ''' completed tick.
    ''' </summary>
    Private Sub Work_thread()
        WorkTimer.Start()
    End Sub


    ''' <summary>
    ''' Rechecks the file headers without starting a run.
    ''' </summary>
    Private Sub CeButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton3.Click
        RefreshFilelist()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://www.vendor.example/help/batchwindow.aspx")
    End Sub

    ''' <summary>
    ''' Acts as a polling loop: one tick either waits, finishes the run, or starts the next drawing.
    ''' </summary>
    Private Sub WorkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WorkTimer.Tick
        Try
            ' Reading the name throws while CurWorkingDoc is Nothing, and otherwise whenever the
            ' document can no longer be read; only then does the tick go on, else the last drawing
            ' counts as still open and the tick returns.
            Dim t As String = CurWorkingDoc.Name
        Catch ex As Exception
            GoTo Start
        End Try
        Exit Sub
Start:
        ' The item started by the previous tick is marked done only if it still shows the
        ' processing status; an error status set on open stays visible.
        Dim PrevIndex As Integer = FirstFile - 1
        If PrevIndex >= 0 AndAlso PrevIndex <= FileList.Items.Count - 1 AndAlso FileList.Items(PrevIndex).Text = "*处理：文件正在被处理" Then
            FileList.Items(PrevIndex).Text = "*完成：文件处理完成"
        End If

        ' Cancel is honoured here, between drawings, and restores the idle state.
        If Canceled Then
            CeButton5.Text = "开始处理"
            FileList.ContextMenuStrip = ContextMenuStrip2
            ChangeEnable(True)
            Canceled = False
            Working = False
            FirstFile = 0
            WorkTimer.Stop()
            MsgBox("处理已取消", MsgBoxStyle.Information, "lisp批处理")
            Exit Sub
        End If

        ' FirstFile past the last row means every item has been examined, so the run ends
        ' normally.
        If FirstFile > FileList.Items.Count - 1 Then
            CeButton5.Text = "开始处理"
            FileList.ContextMenuStrip = ContextMenuStrip2
            ChangeEnable(True)
            Canceled = False
            Working = False
            FirstFile = 0
            WorkTimer.Stop()
            MsgBox("处理完成", MsgBoxStyle.Information, "lisp批处理")
            Exit Sub
        End If


        Dim lispStart As String = "(load """
        Dim lispText As String
        Dim lispEnd As String = """) "
        Dim AppPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab BatchLisp\"
        Dim CurItem As ListViewItem = FileList.Items(FirstFile)
        ' Only ready items are opened; warning and other statuses are stepped over, and
        ' CurWorkingDoc is cleared so the next tick proceeds at once.
        If CurItem.Text.StartsWith("*就绪：") Then
            FirstFile += 1
            Dim doc As Document

            Dim FName As String = CurItem.SubItems(3).Text 'get filename
            CurItem.Text = "*处理：文件正在被处理"
            Try
                doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Open(FName, False, False)
                CurWorkingDoc = doc
                Dim lispCommands As String = ""
                lispText = ""
                For i As Integer = 0 To LispRunList.Items.Count - 1
                    ' With the folder at C:\App\AutoCAD DuoTab BatchLisp\ and a routine a.lsp this
                    ' yields (load "C:\App\AutoCAD DuoTab BatchLisp\a.lsp") , with a trailing
                    ' space separating it from the next command.
                    lispText = lispStart & AppPath & LispRunList.Items(i).Text & lispEnd
                    ' Backslash is the escape character inside AutoLISP strings, so the path uses
                    ' forward slashes: (load "C:/App/AutoCAD DuoTab BatchLisp/a.lsp").
                    lispText = lispText.Replace("\", "/")
                    lispCommands += lispText
                Next
                ' All loads run in list order in the opened document, then qsave and close; the
                ' close is what later lets a tick see the document gone and move on.
                doc.SendStringToExecute(lispCommands & "qsave close ", False, True, True)
            Catch ex As Exception
                ' A drawing that fails to open keeps the error in its status, and clearing
                ' CurWorkingDoc lets the next tick continue with the following file.
                CurItem.Text = "*错误：" & ex.Message
                CurWorkingDoc = Nothing
            End Try
        Else
            FirstFile += 1
            CurWorkingDoc = Nothing
        End If

    End Sub
End Class
