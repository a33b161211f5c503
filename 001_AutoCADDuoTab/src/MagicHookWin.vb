Imports System.Reflection.Assembly
Imports Microsoft.Win32
Imports System.IO
Imports System.Drawing.Image
Imports Microsoft.Win32.RegistryKey


''' <summary>
''' Form for editing "MagicHooks", each a row that binds a key combination to an action. Rows are
''' read from the AutoCAD product's current-user registry key on Load and rewritten on FormClosing.
''' They can also be exported to and imported from hex-encoded text files. Commit.Tag holds the
''' editing mode, either "add" or "edit".
''' </summary>
Public Class MagicHookWin
    ''' <summary>
    ''' The values 0 to 3 serve two purposes: they are the kind number stored in the registry, and
    ''' they are compared directly with CMD_Kind.SelectedIndex. The combo's items must therefore
    ''' stay in this same order.
    ''' </summary>
    Enum CmdKind
        keys
        files
        dirs
        null
    End Enum

    ''' <summary>
    ''' Combination strings in the same "Modifier+KEY" form that GetKeysString builds, with the key
    ''' name in upper case, e.g. "Ctrl+UP" or "Alt+D1".
    ''' </summary>
    Dim InnerKeys() As String = New String() _
    {"Ctrl+" & Keys.Up.ToString.ToUpper, "Ctrl+" & Keys.Down.ToString.ToUpper, "Ctrl+" & Keys.Left.ToString.ToUpper, "Ctrl+" &  _
    Keys.Right.ToString.ToUpper, "Ctrl+" & Keys.Oemtilde.ToString.ToUpper, "Alt+" & Keys.Oemtilde.ToString.ToUpper, "Alt+" & _
    Keys.D1.ToString.ToUpper, "Alt+" & Keys.D2.ToString.ToUpper, "Alt+" & Keys.D3.ToString.ToUpper, "Alt+" &  _
    Keys.D4.ToString.ToUpper, "Alt+" & Keys.D5.ToString.ToUpper, "Alt+" & Keys.D6.ToString.ToUpper, "Alt+" & Keys.D7.ToString.ToUpper, _
    "Alt+" & Keys.D8.ToString.ToUpper, "Alt+" & Keys.D9.ToString.ToUpper, "Alt+" & Keys.D0.ToString.ToUpper, "Shift+" & Keys.Tab.ToString.ToUpper, "Ctrl+Alt+" & Keys.Delete.ToString.ToUpper}

    ''' <summary>
    ''' Turns a CMD_Kind display label back into its kind number for storage. Any label not listed
    ''' maps to CmdKind.null, which is 3.
    ''' </summary>
    Private Function TranStyle(ByVal k As String) As Integer
        Select Case k
            Case "发送命令"
                Return CmdKind.keys
            Case "打开文件或程序"
                Return CmdKind.files
            Case "打开文件夹"
                Return CmdKind.dirs
            Case Else
                Return CmdKind.null
        End Select
    End Function

    ''' <summary>
    ''' Rewrites the whole registry list from the grid, in this order: delete the subtree, recreate
    ''' it, write one value per row, close it, then call MagicHookSub.ReinitMHList so the in-memory
    ''' list picks up the values just written.
    ''' </summary>
    Private Sub MagicHookWin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Clear old settings
        Dim ThisApp As RegistryKey = My.Computer.Registry.CurrentUser. _
                                     OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey _
                                     & "\Applications\AutoCAD Duotab.dll", True)

        ' The value name is spelled "ShiledMagicHooksAlt". Any code that reads it must use exactly
        ' this spelling.
        ThisApp.SetValue("ShiledMagicHooksAlt", shieldAltBox.Checked)
        Com.shieldAlt = shieldAltBox.Checked

        ' DeleteSubKeyTree throws when "MagicHooks" does not exist yet, as on the first save. The
        ' empty Catch lets that case fall through to creating the key.
        Try
            ThisApp.DeleteSubKeyTree("MagicHooks")
        Catch ex As Exception

        End Try

        ThisApp = ThisApp.CreateSubKey("MagicHooks", RegistryKeyPermissionCheck.ReadWriteSubTree)

        'List all MG to Reg
        Dim value As String = String.Empty
        For i As Integer = 0 To MGview.Items.Count - 1

            ' Record format is keys|kindNumber|args. For example, a row "Ctrl+Alt+A", with the
            ' first combo label and args "LINE", is stored as "Ctrl+Alt+A|0|LINE".
            value = MGview.Items(i).SubItems(0).Text & "|" & TranStyle(MGview.Items(i).SubItems(1).Text) & "|" & MGview.Items(i).SubItems(2).Text
            ' Value names are zero-padded indexes such as MH000, MH001 and MH012.
            ThisApp.SetValue(Format(i, "MH000"), value)

        Next

        ThisApp.Close()

        'Refresh MG List in memory
        MagicHookSub.ReinitMHList()
    End Sub

    Private Sub MagicHookWin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only changes the label text; the rest of the form still loads and works as usual.
        If Not Com.UseHotKey Then MH.Text = "你需要打开快捷键功能才能使用MagicHook"

        ' Setting the index raises CMD_Kind_SelectedIndexChanged, which sets up the enabled state
        ' for the "keys" kind before any row is selected.
        CMD_Kind.SelectedIndex = 0

        Dim RightSubAppRoot As RegistryKey = _
            My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey _
            & "\Applications\AutoCAD Duotab.dll")
        ' Any exception inside this block ends the load and keeps the rows read so far. A missing
        ' "MagicHooks" key is one such case: MG is Nothing, so GetValueNames throws and the grid
        ' stays empty.
        Try
            Dim MG As RegistryKey = RightSubAppRoot.OpenSubKey("MagicHooks")

            Dim valueNames() As String = MG.GetValueNames

            For i As Integer = 0 To valueNames.Length - 1

                Dim item(1) As ListViewItem.ListViewSubItem
                Dim value As String = MG.GetValue(valueNames(i))
                Dim MGItem() As String = value.Split("|")
                Dim row As ListViewItem = MGview.Items.Add(MGItem(0))
                item(0) = New ListViewItem.ListViewSubItem()
                item(1) = New ListViewItem.ListViewSubItem()

                item(0).Font = Font
                item(1).Font = Font

                ' The stored kind number picks the label at that combo index, so a stored "2"
                ' shows the third label.
                item(0).Text = CMD_Kind.Items(MGItem(1))

                Dim Extdata As String = ""
                ' Fields from index 2 onward are joined back with "|" because the args may contain
                ' "|" themselves. For example, "A|1|x|y" gives the args "x|y".
                For n As Integer = 2 To MGItem.Length - 1

                    Extdata &= MGItem(n) & "|"

                Next
                ' Removes the trailing separator. A record with only two fields leaves Extdata
                ' empty, so Substring(0, -1) throws and the Catch ends the load.
                Extdata = Extdata.Substring(0, Extdata.Length - 1)
                item(1).Text = Extdata
                ' AddRange on the row's subitem collection attaches the kind and args columns to that
                ' row.
                row.SubItems.AddRange(item)

            Next
        Catch ex As Exception

        End Try

        RightSubAppRoot.Close()
        ' Comes after the Try, so the checkbox reflects Com.shieldAlt even when no hooks could be
        ' read.
        shieldAltBox.Checked = Com.shieldAlt
        
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint


        If Panel1.Enabled Then

            ' Width-1 and Height-1 keep the right and bottom edges of the 1-pixel border inside
            ' the panel. A lighter gray is used when the panel is disabled.
            e.Graphics.DrawRectangle(New Pen(Color.FromArgb(196, 196, 196)), 0, 0, Panel1.Width - 1, Panel1.Height - 1)

        Else

            e.Graphics.DrawRectangle(New Pen(Color.FromArgb(229, 231, 232)), 0, 0, Panel1.Width - 1, Panel1.Height - 1)

        End If

    End Sub


    Private Sub MGview_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MGview.EnabledChanged
        ' The grid is hidden whenever it is disabled.
        MGview.Visible = MGview.Enabled
    End Sub


    ''' <summary>
    ''' Captures the main key. Modifier keys tick their checkboxes instead of producing text, and
    ''' Back or Delete clear the box. Any other key replaces the text with its Keys name, e.g. F5
    ''' gives "F5" and the digit 1 gives "D1". It also unticks the three special-key boxes, so there
    ''' is only ever one main key.
    ''' </summary>
    Private Sub NomalKey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NomalKey.KeyDown

        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete : NomalKey.Clear()
            Case Keys.ControlKey : Ctrl.Checked = True
            Case Keys.Menu : Alt.Checked = True
            Case Keys.ShiftKey : Shift.Checked = True
            Case Else
                NomalKey.Clear() : NomalKey.Text = e.KeyCode.ToString() : BackSpace.Checked = False
                DEL.Checked = False : Tab.Checked = False
        End Select



    End Sub

    Private Sub NomalKey_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NomalKey.KeyPress
        ' Suppresses the typed character so the box shows only the name that KeyDown set.
        e.KeyChar = Nothing
    End Sub

    Private Sub BackSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackSpace.Click

        ' BackSpace, DEL and Tab are mutually exclusive with each other and with the text in
        ' NomalKey. The three Click handlers below each enforce this for their own box.
        If BackSpace.Checked Then NomalKey.Clear() : DEL.Checked = False : Tab.Checked = False

    End Sub

    Private Sub DEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DEL.Click

        If DEL.Checked Then NomalKey.Clear() : BackSpace.Checked = False : Tab.Checked = False

    End Sub


    Private Sub Tab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tab.Click

        If Tab.Checked Then NomalKey.Clear() : DEL.Checked = False : BackSpace.Checked = False

    End Sub

    Private Sub Commit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Commit.Click
        ' A combination needs at least one modifier. Without this check, GetKeysString would
        ' produce a string beginning with "+".
        If Not Ctrl.Checked AndAlso Not Alt.Checked AndAlso Not Shift.Checked Then ShowTips1.TipsText = "没有指定修改键" : ShowTips1.Blink() : Exit Sub
        If NomalKey.Text = Nothing AndAlso Not BackSpace.Checked AndAlso Not DEL.Checked AndAlso Not Tab.Checked Then ShowTips1.TipsText = "没有指定通用键" : ShowTips1.Blink() : Exit Sub

        ' The Tag is set by AddHook_Click, by MGview_SelectedIndexChanged and by the delete paths
        ' that call AddHook_Click.
        If Commit.Tag = "add" Then

            Dim theKey As String = GetKeysString()


            
            ' Only the add path rejects a combination string that is already in the grid.
            For Each item As ListViewItem In MGview.Items
                If item.SubItems(0).Text = theKey Then
                    ShowTips1.TipsText = "该组合键已经被指定"
                    ShowTips1.Blink()
                    Exit Sub
                End If
            Next
            
            Dim theItem(1) As ListViewItem.ListViewSubItem
            Dim MG As ListViewItem = MGview.Items.Add(theKey)
            theItem(0) = New ListViewItem.ListViewSubItem()
            theItem(1) = New ListViewItem.ListViewSubItem()

            theItem(0).Font = Font
            theItem(1).Font = Font

            ' The grid stores the display label, not the number. TranStyle converts it only when
            ' the rows are saved to the registry.
            theItem(0).Text = CMD_Kind.Text
            If CMD_Kind.SelectedIndex <> CmdKind.null Then 
                theItem(1).Text = CMD_args.Text
            Else
                theItem(1).Text = ""
            End If
            
            MG.SubItems.AddRange(theItem)

        ElseIf Commit.Tag = "edit" Then
            ' Edits the first selected row in place, keeping its position in the list.
            Dim MG As ListViewItem = MGview.SelectedItems(0)
            Dim scollection As ListViewItem.ListViewSubItemCollection = MG.SubItems
            Dim theKey As String = GetKeysString()

            scollection(0).Text = theKey
            scollection(1).Text = CMD_Kind.Text
            If CMD_Kind.SelectedIndex <> CmdKind.null Then
                scollection(2).Text = CMD_args.Text
            Else
                scollection(2).Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modifiers are always emitted in the order Ctrl, Shift, Alt, and a special key takes priority
    ''' over NomalKey. For example, Ctrl and Alt ticked with NomalKey "a" gives "Ctrl+Alt+A", while
    ''' Ctrl, Shift, Alt and BackSpace ticked gives "Ctrl+Shift+Alt+BACK".
    ''' </summary>
    Private Function GetKeysString() As String
        Dim theKey As String = String.Empty
        If Ctrl.Checked Then
            theKey = "Ctrl"
            If Shift.Checked Then
                theKey = "Ctrl+Shift"
                If Alt.Checked Then
                    theKey = "Ctrl+Shift+Alt"
                End If
            ElseIf Alt.Checked Then
                theKey = "Ctrl+Alt"
            End If
        ElseIf Shift.Checked Then
            theKey = "Shift"
            If Alt.Checked Then
                theKey = "Shift+Alt"
            End If
        ElseIf Alt.Checked Then
            theKey = "Alt"
        End If

        If BackSpace.Checked Then
            theKey = theKey & "+" & Keys.Back.ToString.ToUpper
        ElseIf DEL.Checked Then
            theKey = theKey & "+" & Keys.Delete.ToString.ToUpper
        ElseIf Tab.Checked Then
            theKey = theKey & "+" & Keys.Tab.ToString.ToUpper
        Else
            theKey = theKey & "+" & NomalKey.Text.ToUpper
        End If

        Return theKey
    End Function


    ''' <summary>
    ''' Browse button. For the files kind it picks a file and also saves that file's icon as a PNG.
    ''' For the dirs kind it picks a folder.
    ''' </summary>
    Private Sub FindFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindFile.Click

        If CMD_Kind.SelectedIndex = CmdKind.files Then

            Dim fileDialog As New OpenFileDialog
            fileDialog.Title = "选择文件"
            fileDialog.Filter = "所有文件|*.*"
            fileDialog.Multiselect = False
            If fileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then

                CMD_args.Text = fileDialog.FileName

                Try
                    ' LCase makes the ".exe" test case-insensitive, so "Setup.EXE" matches too.
                    Dim ext As String = LCase(FileIO.FileSystem.GetFileInfo(fileDialog.FileName).Extension)



                    Dim theIco As Bitmap

                    If ext = ".exe" Then

                        theIco = Com.GetExeIcon(fileDialog.FileName)

                    Else

                        theIco = Com.GetFileIconEx(ext)

                    End If

                    ' The PNG is written to "AutoCAD DuoTab Icons" beside the application, named
                    ' after the file plus the current time with ":" and "/" removed so the name is
                    ' valid.
                    Dim icoPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Icons\" & FileIO.FileSystem.GetName(fileDialog.FileName) & Now.ToString.Replace(":", "").Replace("/", "") & ".png"

                    theIco.Save(icoPath)


                Catch ex As Exception

                End Try

            End If

        ElseIf CMD_Kind.SelectedIndex = CmdKind.dirs Then

            Dim folderDialog As New FolderBrowserDialog
            folderDialog.Description = "选择文件夹"
            If folderDialog.ShowDialog = Windows.Forms.DialogResult.OK Then

                CMD_args.Text = folderDialog.SelectedPath

            End If


        End If

    End Sub

    ''' <summary>
    ''' Replaces the selected text in CMD_args with the token "[Ctrl]" and puts the caret after it.
    ''' For example, "ab" with the caret at 1 becomes "a[Ctrl]b" with the caret at 7, since 6 is the
    ''' token's length. Select is called again after each Text assignment because setting Text moves
    ''' the caret.
    ''' </summary>
    Private Sub AddCtrl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        On Error Resume Next
        Dim selStart As Integer = CMD_args.SelectionStart
        CMD_args.Text = CMD_args.Text.Remove(CMD_args.SelectionStart, CMD_args.SelectionLength)
        CMD_args.Select(selStart, 0)
        CMD_args.Text = CMD_args.Text.Insert(CMD_args.SelectionStart, "[Ctrl]")
        CMD_args.Select(selStart + 6, 0)
        CMD_args.Focus()
    End Sub

    ''' <summary>
    ''' Same as AddCtrl_Click with the token "[Alt]", so the caret advances by 5.
    ''' </summary>
    Private Sub AddAlt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        On Error Resume Next
        Dim selStart As Integer = CMD_args.SelectionStart
        CMD_args.Text = CMD_args.Text.Remove(CMD_args.SelectionStart, CMD_args.SelectionLength)
        CMD_args.Select(selStart, 0)
        CMD_args.Text = CMD_args.Text.Insert(CMD_args.SelectionStart, "[Alt]")
        CMD_args.Select(selStart + 5, 0)
        CMD_args.Focus()
    End Sub

    ''' <summary>
    ''' Same pattern with "[Shift]", so the caret advances by its length, 7.
    ''' </summary>
    Private Sub AddShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        On Error Resume Next
        Dim selStart As Integer = CMD_args.SelectionStart
        CMD_args.Text = CMD_args.Text.Remove(CMD_args.SelectionStart, CMD_args.SelectionLength)
        CMD_args.Select(selStart, 0)
        CMD_args.Text = CMD_args.Text.Insert(CMD_args.SelectionStart, "[Shift]")
        CMD_args.Select(selStart + 7, 0)
        CMD_args.Focus()
    End Sub

    ''' <summary>
    ''' Same pattern with "[Enter]", which is also 7 characters long.
    ''' </summary>
    Private Sub AddEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        On Error Resume Next
        Dim selStart As Integer = CMD_args.SelectionStart
        CMD_args.Text = CMD_args.Text.Remove(CMD_args.SelectionStart, CMD_args.SelectionLength)
        CMD_args.Select(selStart, 0)
        CMD_args.Text = CMD_args.Text.Insert(CMD_args.SelectionStart, "[Enter]")
        CMD_args.Select(selStart + 7, 0)
        CMD_args.Focus()
    End Sub

    Private Sub AddHook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddHook.Click

        ' ReIni clears the editors first, so Commit then adds a fresh row instead of editing the
        ' last selection.
        ReIni()
        Commit.Text = "添加"
        Commit.Tag = "add"
    End Sub


    Private Sub MGview_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MGview.KeyDown

        ' Delete removes every selected row. The registry is updated only when the form closes.
        If e.KeyValue = Keys.Delete Then

            Try
                If MGview.SelectedItems.Count = 0 Then Exit Sub

                For Each item As ListViewItem In MGview.SelectedItems

                    item.Remove()

                Next
                ' Returns the editor to add mode with cleared fields, since no row is selected any
                ' more.
                AddHook_Click(Nothing, Nothing)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected row back into the editors by parsing its key string.
    ''' </summary>
    Private Sub MGview_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MGview.SelectedIndexChanged
        If MGview.SelectedItems.Count <> 0 Then
            ReIni()

            Commit.Text = "修改"
            Commit.Tag = "edit"
            Dim ActiveKeys As String = MGview.SelectedItems(0).SubItems(0).Text

            ' A substring test. "Ctrl+Shift+TAB" ticks Ctrl and Shift.
            If ActiveKeys.Contains("Ctrl") Then Ctrl.Checked = True
            If ActiveKeys.Contains("Shift") Then Shift.Checked = True
            If ActiveKeys.Contains("Alt") Then Alt.Checked = True

            ' The last "+" segment is the main key. In "Ctrl+Shift+TAB" it is "TAB", which ticks
            ' the Tab box instead of filling NomalKey.
            Dim parts As String() = ActiveKeys.Split("+")
            ActiveKeys = parts(parts.Length - 1)

            If ActiveKeys = Keys.Back.ToString.ToUpper Then
                BackSpace.Checked = True
            ElseIf ActiveKeys = Keys.Tab.ToString.ToUpper Then
                Tab.Checked = True
            ElseIf ActiveKeys = Keys.Delete.ToString.ToUpper Then
                DEL.Checked = True
            Else
                NomalKey.Text = ActiveKeys
            End If

            ' Assigning the label selects the matching combo item, which raises
            ' CMD_Kind_SelectedIndexChanged and updates the enabled state.
            CMD_Kind.Text = MGview.SelectedItems(0).SubItems(1).Text
            CMD_args.Text = MGview.SelectedItems(0).SubItems(2).Text

        Else
            Commit.Text = "添加"
            Commit.Tag = "add"
        End If
    End Sub

    ''' <summary>
    ''' Resets every editor. Index 0 is the "keys" kind.
    ''' </summary>
    Private Sub ReIni()
        Ctrl.Checked = False
        Shift.Checked = False
        Alt.Checked = False
        BackSpace.Checked = False
        Tab.Checked = False
        DEL.Checked = False
        NomalKey.Clear()
        CMD_Kind.SelectedIndex = 0
        CMD_args.Clear()
    End Sub

    Private Sub RemoveHook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveHook.Click
        If MGview.SelectedItems.Count = 0 Then Exit Sub

        For Each item As ListViewItem In MGview.SelectedItems

            item.Remove()

        Next
        AddHook_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The null kind disables both the args box and the browse button. "keys" allows typed args
    ''' only, and the files and dirs kinds also enable browsing.
    ''' </summary>
    Private Sub CMD_Kind_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMD_Kind.SelectedIndexChanged
        If CMD_Kind.SelectedIndex = CmdKind.null Then
            CMD_args.Enabled = False
            FindFile.Enabled = False
        ElseIf CMD_Kind.SelectedIndex = CmdKind.keys Then
            CMD_args.Enabled = True
            FindFile.Enabled = False
        Else
            CMD_args.Enabled = True
            FindFile.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Writes one line per row. Each line is "keys|label|args" turned into bytes by
    ''' Com.StringToByte and then into two hex digits per byte. Hex gives "A" for byte 10, which
    ''' PadLeft turns into "0A". Unlike the registry, the file stores the kind label, not its
    ''' number.
    ''' </summary>
    Private Sub Output_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Output.Click

        If MGview.Items.Count = 0 Then MsgBox("没有MagicHook设置可供导出！", MsgBoxStyle.Information) : Exit Sub
        Dim line As String = String.Empty
        Dim filePath As String = ""
        Dim saveDialog As New SaveFileDialog
        saveDialog.Title = "选择要保存的位置"
        saveDialog.FileName = "导出的设置"
        saveDialog.Filter = "MagicHook文件|*.Dtmh"
        If saveDialog.ShowDialog = Windows.Forms.DialogResult.OK Then

            filePath = saveDialog.FileName

            Dim sw As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(filePath, False)

            For i As Integer = 0 To MGview.Items.Count - 1

                Dim item As ListViewItem = MGview.Items(i)
                line = item.SubItems(0).Text & "|" & item.SubItems(1).Text & "|" & item.SubItems(2).Text

                Dim strbyte() As Byte = Com.StringToByte(line)
                line = ""

                For byteIndex As Integer = 0 To strbyte.Length - 1

                    line &= Hex(strbyte(byteIndex)).PadLeft(2, "0")

                Next
                sw.Write(line)
                sw.WriteLine()

            Next
            sw.Close()
            MsgBox("导出完成！", MsgBoxStyle.Information, "MagicHook")
        End If

    End Sub
    
    ''' <summary>
    ''' Replaces the whole grid with the rows from a file written by Output_Click. The grid is
    ''' cleared only after a file has been chosen.
    ''' </summary>
    Private Sub Input_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Input.Click

        If MsgBox("导入操作将覆盖当前设置。确定继续？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "确认导入") = MsgBoxResult.Yes Then

            Dim line As String = String.Empty
            Dim filePath As String = ""
            Dim openDialog As New OpenFileDialog
            openDialog.Title = "选择要导入的文件"
            openDialog.FileName = "导入MagicHook"
            openDialog.Filter = "MagicHook文件|*.Dtmh"
            If openDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                MGview.Items.Clear()

                filePath = openDialog.FileName

                Dim count As Integer = 0

                Dim sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(filePath)
                Dim hexPair As String

                While True
                    line = sr.ReadLine
                    ' At end of file ReadLine returns Nothing, which VB treats as equal to "".
                    ' Reading therefore stops at the first blank line or at the end of the file.
                    If line = "" Then Exit While
                    ' The line must have an even length. "0A41" gives two bytes; an odd length
                    ' makes line(i + 1) go out of range.
                    Dim strByte(line.Length / 2 - 1) As Byte
                    For i As Integer = 0 To line.Length - 1 Step 2

                        hexPair = line(i) & line(i + 1)
                        ' i is always even, so i / 2 is an exact byte index. "0A" parses to 10.
                        strByte(i / 2) = Int32.Parse(hexPair, Globalization.NumberStyles.AllowHexSpecifier)

                    Next


                    ' The bytes are decoded with Com.ByteToString, the counterpart of the
                    ' Com.StringToByte call used in Output_Click.
                    line = Com.ByteToString(strByte)
                    Dim fields() As String = line.Split("|")
                    Dim item(1) As ListViewItem.ListViewSubItem
                    Dim row As ListViewItem = MGview.Items.Add(fields(0))
                    item(0) = New ListViewItem.ListViewSubItem()
                    item(1) = New ListViewItem.ListViewSubItem()

                    item(0).Font = Font
                    item(1).Font = Font

                    ' The kind label is taken straight from the file, unlike the number-to-label
                    ' lookup in MagicHookWin_Load.
                    item(0).Text = fields(1)

                    Dim Extdata As String = ""
                    For n As Integer = 2 To fields.Length - 1

                        Extdata &= fields(n) & "|"

                    Next
                    ' Fields from index 2 onward are rejoined as in MagicHookWin_Load. Here a line
                    ' with only two fields throws with no Catch around it.
                    Extdata = Extdata.Substring(0, Extdata.Length - 1)
                    item(1).Text = Extdata
                    row.SubItems.AddRange(item)
                    count += 1

                End While

                sr.Close()
                MsgBox("成功导入 " & count & " 个设置！", MsgBoxStyle.Information, "MagicHook")
            End If
        End If

    End Sub


    Private Sub shieldAltBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles shieldAltBox.MouseEnter

        ' Shows the tooltip just below the checkbox: the y offset is its height plus 2 pixels.
        ToolTip1.Show("可以避免自定义Alt类快捷键发送命令无法立即执行的问题，" & vbLf & _
                      "但你将无法使用Alt键操作CAD菜单和Alt + F4等系统快捷键。", sender, 0, sender.height + 2)

    End Sub

    Private Sub shieldAltBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles shieldAltBox.MouseLeave
        ToolTip1.RemoveAll()
    End Sub

    ''' <summary>
    ''' Moves the first selected row up by one. Other selections are cleared first so only one row
    ''' moves. The row above is cloned to just below the selected row, then the original is removed.
    ''' For example, with A,B,C and B selected, the grid becomes A,B,A',C and then B,A',C. The
    ''' selected item object itself is never removed, so it stays selected.
    ''' </summary>
    Private Sub CeButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CeButton1.Click

        Try
            
            If MGview.SelectedItems.Count = 0 Then Exit Sub

            Dim _selected As ListView.SelectedListViewItemCollection = MGview.SelectedItems

            For i As Integer = _selected.Count - 1 To 1 Step -1
                _selected(i).Selected = False
            Next i

            Dim item As ListViewItem = _selected(0)
            If item.Index > 0 Then 'item.Index从0开始算
                MGview.Items.Insert(item.Index + 1, MGview.Items(item.Index - 1).Clone)
                MGview.Items.RemoveAt(item.Index - 1)
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves the first selected row down by one, the mirror of CeButton1_Click. With A,B,C and B
    ''' selected, a clone of C is inserted at B's index, giving A,C',B,C. B's Index is now 2, so
    ''' RemoveAt(3) drops the original C, leaving A,C',B.
    ''' </summary>
    Private Sub CeButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CeButton2.Click

        Try
            If MGview.SelectedItems.Count = 0 Then Exit Sub

            Dim _selected As ListView.SelectedListViewItemCollection = MGview.SelectedItems

            For i As Integer = _selected.Count - 1 To 1 Step -1
                _selected(i).Selected = False
            Next i

            Dim item As ListViewItem = _selected(0)

            If item.Index < MGview.Items.Count - 1 Then 'item.Index从0开始算

                MGview.Items.Insert(item.Index, MGview.Items(item.Index + 1).Clone)
                MGview.Items.RemoveAt(item.Index + 1)

            End If


        Catch ex As Exception
        End Try
    End Sub

End Class
