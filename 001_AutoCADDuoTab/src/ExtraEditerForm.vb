Imports Microsoft.Win32
Imports Autodesk.AutoCAD.DatabaseServices
''' <summary>
''' Form for editing the extra command buttons. Each ToolStripButton in ToolStrip1 carries its
''' command record in Tag as an ExtraButtonInfo. Records load from the registry when the form opens.
''' While the form is open, edits, additions, deletions and imports change only ToolStrip1. On
''' closing, the records are written back to the registry and copied onto TP.ExtraCMD.
''' </summary>
Public Class ExtraEditerForm
    ''' <summary>
    ''' The button currently selected in ToolStrip1, whose record fills the edit fields. It is
    ''' Nothing until ExtraButton_Click sets it, and DELCMD_Click sets it back to Nothing.
    ''' </summary>
    Private NowButton As ToolStripButton
    Private Sub ExtraEditerForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim EBI As ExtraButtonInfo
        Dim I As Integer
        ' The key sits under HKCU below the running AutoCAD product's registry root, so each
        ' product keeps its own button list. It is opened writable because its ExtraB subkey is
        ' deleted and recreated below.
        Dim root As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey + "\Applications\AutoCAD Duotab.dll", True) '打开注册表
        ' Dropping and recreating ExtraB removes stale CMDnnn values when the button count has
        ' shrunk. The subkey must already exist here; LoadExtraButton creates it on form load when
        ' it is absent.
        root.DeleteSubKeyTree("ExtraB")
        root.CreateSubKey("ExtraB")
        ' The freshly created subkey is reopened for writing, because CreateSubKey's return value
        ' above was discarded.
        root = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey + "\Applications\AutoCAD Duotab.dll\ExtraB", True) '打开注册表
        For CMD As Integer = 0 To ToolStrip1.Items.Count - 1
            EBI = DirectCast(ToolStrip1.Items(CMD).Tag, ExtraButtonInfo)
            ' Value names follow button order, for example index 7 becomes "CMD007". Each value
            ' holds Name|Kind|Args|ICO|Tips, the five-field layout that LoadExtraButton splits
            ' back apart.
            root.SetValue("CMD" & Format$(CMD, "000"), EBI.Name & "|" & CStr(EBI.Kind) & "|" & EBI.Args & "|" & EBI.ICO & "|" & EBI.Tips)
        Next CMD
        ' TP.ExtraCMD is shown only while at least one extra command exists.
        If ToolStrip1.Items.Count <> 0 Then
            TP.ExtraCMD.Visible = True
        Else
            TP.ExtraCMD.Visible = False
        End If
        root.Close()
        ' Three cases sync TP.ExtraCMD to the editor. With equal counts, existing items are
        ' updated in place. With more editor buttons, the missing ones are appended. With fewer,
        ' the surplus is disposed.
        If ToolStrip1.Items.Count = TP.ExtraCMD.Items.Count Then
            For I = 0 To ToolStrip1.Items.Count - 1
                TP.ExtraCMD.Items.Item(I).Tag = ToolStrip1.Items.Item(I).Tag
                TP.ExtraCMD.Items.Item(I).ToolTipText = ToolStrip1.Items.Item(I).ToolTipText
                Try
                    ' Tag is Object, so .ico is resolved late. A missing or unreadable icon file
                    ' falls back to the Default_Button resource.
                    TP.ExtraCMD.Items.Item(I).Image = Image.FromFile(ToolStrip1.Items.Item(I).Tag.ico)
                Catch ex As Exception
                    TP.ExtraCMD.Items.Item(I).Image = My.Resources.Default_Button
                End Try
            Next
        ElseIf ToolStrip1.Items.Count > TP.ExtraCMD.Items.Count Then
            For I = 0 To TP.ExtraCMD.Items.Count - 1
                TP.ExtraCMD.Items.Item(I).Tag = ToolStrip1.Items.Item(I).Tag
                TP.ExtraCMD.Items.Item(I).ToolTipText = ToolStrip1.Items.Item(I).ToolTipText
                Try
                    TP.ExtraCMD.Items.Item(I).Image = Image.FromFile(ToolStrip1.Items.Item(I).Tag.ico)
                Catch ex As Exception
                    TP.ExtraCMD.Items.Item(I).Image = My.Resources.Default_Button
                End Try
            Next
            For I = I To ToolStrip1.Items.Count - 1
                Dim TSBN As New ToolStripButton With {.DisplayStyle = ToolStripItemDisplayStyle.Image}
                Try
                    TSBN.Image = Image.FromFile(ToolStrip1.Items.Item(I).Tag.ico)
                Catch ex As Exception
                    TSBN.Image = My.Resources.Default_Button
                End Try
                ' New items are wired to DocumentsTabPanel.ExtraButton_Click, not to this form's
                ' handler, so clicking them runs the command rather than selecting it for editing.
                AddHandler TSBN.Click, AddressOf DocumentsTabPanel.ExtraButton_Click
                TSBN.ImageScaling = ToolStripItemImageScaling.SizeToFit
                TSBN.Margin = New System.Windows.Forms.Padding(0)
                TSBN.Tag = ToolStrip1.Items.Item(I).Tag
                TSBN.ToolTipText = ToolStrip1.Items.Item(I).ToolTipText
                TP.ExtraCMD.Items.Add(TSBN)
            Next
        Else
            For I = 0 To ToolStrip1.Items.Count - 1
                TP.ExtraCMD.Items.Item(I).Tag = ToolStrip1.Items.Item(I).Tag
                TP.ExtraCMD.Items.Item(I).ToolTipText = ToolStrip1.Items.Item(I).ToolTipText
                Try
                    TP.ExtraCMD.Items.Item(I).Image = Image.FromFile(ToolStrip1.Items.Item(I).Tag.ico)
                Catch ex As Exception
                    TP.ExtraCMD.Items.Item(I).Image = My.Resources.Default_Button
                End Try
            Next
            ' The loop bounds are fixed when the loop starts, so it runs once for each surplus
            ' item. Disposing a ToolStripItem also removes it from its owner's Items. Always
            ' disposing the last item therefore trims the list from the end. For example, 2 editor
            ' buttons against 5 items gives three passes, leaving 2.
            For I = I To TP.ExtraCMD.Items.Count - 1
                TP.ExtraCMD.Items.Item(TP.ExtraCMD.Items.Count - 1).Dispose()
            Next
        End If

    End Sub

    Private Sub ExtraEditerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Panel1.BackColor = TP.DocsPanels.BackColor
        ' The editor strip and the two drop-down menus get the shared custom renderer; the Boolean
        ' argument differs between the strip and the menus.
        ToolStrip1.Renderer = New CeMenuStripRenderer(False)
        AddCB.Renderer = New CeMenuStripRenderer(True)
        GetIcon.Renderer = New CeMenuStripRenderer(True)
        Icon = My.Resources.acad_exe
        ' LoadExtraButton must run before any editing, because every other handler works on the
        ' buttons it adds.
        LoadExtraButton()

        ' FindFile_Click and AutoGet_Click save extracted icons into this folder, so it has to
        ' exist before they run.
        If System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Icons") = False Then
            System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Icons")
        End If
    End Sub
    Private Sub LoadExtraButton()
        Dim valueNames As String()
        Dim CBT As ToolStripButton
        Dim EBI As ExtraButtonInfo
        Dim EC As String() '保存用数组
        ' The subkey is opened writable, although this method only reads from it.
        Dim root As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey + "\Applications\AutoCAD Duotab.dll\ExtraB", True) '打开注册表
        ' On first use there is no ExtraB subkey. It is created so that FormClosing can delete and
        ' recreate it, and the list is left empty. The parent Duotab key must already exist.
        If root Is Nothing Then
            My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey + "\Applications\AutoCAD Duotab.dll", True).CreateSubKey("ExtraB")
            Exit Sub
        End If
        valueNames = root.GetValueNames
        For EN As Integer = 0 To valueNames.Length - 1
            ' Only records that split into exactly five fields on "|" become buttons. Anything
            ' else is skipped.
            EC = CStr(root.GetValue(valueNames(EN))).Split("|"c)
            If EC.Length = 5 Then
                Try
                    ' A Kind field that is not a valid Short throws, and the catch below drops
                    ' that record silently.
                    EBI = New ExtraButtonInfo(EC(0), CShort(EC(1)), EC(2), EC(3), EC(4))
                    CBT = New ToolStripButton With {.DisplayStyle = ToolStripItemDisplayStyle.Image}
                    CBT.Image = My.Resources.Default_Button
                    CBT.ImageScaling = ToolStripItemImageScaling.SizeToFit
                    CBT.Margin = New System.Windows.Forms.Padding(0)
                    CBT.ToolTipText = EC(4)
                    ' The default image is set first, so an icon path that is missing or
                    ' unreadable simply leaves Default_Button in place.
                    Try
                        CBT.Image = Image.FromFile(EC(3))
                    Catch ex As Exception
                    End Try
                    CBT.Tag = EBI
                    ' Editor buttons use this form's ExtraButton_Click, which selects a record for
                    ' editing rather than executing it.
                    AddHandler CBT.Click, AddressOf ExtraButton_Click
                    ToolStrip1.Items.Add(CBT)
                Catch ex As Exception

                End Try
            End If
        Next
        root.Close()
    End Sub

    Private Sub ExtraButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Late binding on sender is used, because handlers and direct callers pass the
        ' ToolStripButton as Object.
        Dim EBI As ExtraButtonInfo = DirectCast(sender.tag, ExtraButtonInfo)
        ' On the first selection NowButton is Nothing, so unchecking it throws. The empty catch
        ' lets selection proceed.
        Try
            NowButton.CheckState = CheckState.Unchecked
        Catch ex As Exception

        End Try
        sender.checkstate = CheckState.Checked
        NowButton = sender
        ' The edit fields are enabled only once a record is selected; DELCMD_Click disables them
        ' again.
        CeGroupBox1.Enabled = True
        CMD_name.Text = EBI.Name
        ' The combo item is chosen by its text. An unknown Kind maps to "" and matches no item.
        CMD_kind.SelectedItem = ConvertKindToString(EBI.Kind)
        CMD_args.Text = EBI.Args
        CMD_ICO.Text = EBI.ICO
        CMD_tips.Text = EBI.Tips
    End Sub
    ''' <summary>
    ''' Maps Kind codes to the combo texts: 0 sends keys, 1 opens a file or program, 2 opens a
    ''' folder. INFOSumit_Click stores SelectedIndex back as Kind, so the combo's item order must
    ''' match these codes.
    ''' </summary>
    Private Function ConvertKindToString(ByVal c As Short) As String
        Select Case c
            Case 0 : Return "发送按键"
            Case 1 : Return "打开文件或程序"
            Case 2 : Return "打开文件夹"
            Case Else : Return ""
        End Select
    End Function

    Private Sub INFOSumit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles INFOSumit.Click

        ' NowButton must already have been set by ExtraButton_Click.
        Dim EBI As ExtraButtonInfo = DirectCast(NowButton.Tag, ExtraButtonInfo)
        EBI.Name = CMD_name.Text
        ' With no kind selected, SelectedIndex is -1, and that value is stored as Kind.
        EBI.Kind = CShort(CMD_kind.SelectedIndex)
        EBI.Args = CMD_args.Text
        EBI.ICO = CMD_ICO.Text
        EBI.Tips = CMD_tips.Text
        ' The edited record is assigned back to Tag, because this Tag is what FormClosing and
        ' PutOut_Click read.
        NowButton.Tag = EBI
        NowButton.ToolTipText = CMD_tips.Text
        Try
            NowButton.Image = Image.FromFile(CMD_ICO.Text)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub DELCMD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DELCMD.Click
        Try
            ' The position is captured before disposal so that a neighbouring button can be
            ' selected afterwards.
            Dim i As Integer = ToolStrip1.Items.IndexOf(NowButton)
            NowButton.Dispose()
            NowButton = Nothing
            CeGroupBox1.Enabled = False
            ' If the index still exists, the next button has slid into it and is selected.
            ' Otherwise the deleted button was last, so the one before it is chosen. For example,
            ' deleting index 2 of 3 leaves 2 items, and index 1 is selected. When the list becomes
            ' empty, index -1 throws, the catch ends the method, and the fields stay disabled.
            If ToolStrip1.Items.Count - 1 >= i Then
                ExtraButton_Click(ToolStrip1.Items(i), Nothing)
            Else
                ExtraButton_Click(ToolStrip1.Items(i - 1), Nothing)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AddCMD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCMD.Click
        ' A new command defaults to kind 0, send keys, with empty Args and ICO, placeholder tip
        ' text, and a name of 新命令.
        Dim EBI As New ExtraButtonInfo("新命令", 0, "", "", "再此键入提示")
        Dim CBT As New ToolStripButton With {.DisplayStyle = ToolStripItemDisplayStyle.Image}
        CBT.Image = My.Resources.Default_Button
        CBT.ImageScaling = ToolStripItemImageScaling.None
        CBT.Margin = New System.Windows.Forms.Padding(0)
        CBT.ToolTipText = "新命令"
        CBT.Tag = EBI
        AddHandler CBT.Click, AddressOf ExtraButton_Click
        ToolStrip1.Items.Add(CBT)
        ' The new button is selected at once, so its record fills the edit fields.
        ExtraButton_Click(CBT, Nothing)
    End Sub

    Private Sub FindFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindFile.Click
        ' What the browse button does depends on the chosen kind. Kind 1 picks a file, kind 2
        ' picks a folder, and kind 0 opens the key menu AddCB.
        If CMD_kind.SelectedIndex = 1 Then
            Dim OFD As New System.Windows.Forms.OpenFileDialog
            OFD.Title = "选择文件"
            OFD.Filter = "所有文件|*.*"
            OFD.Multiselect = False
            If OFD.ShowDialog() = DialogResult.OK Then
                CMD_args.Text = OFD.FileName
                CMD_name.Text = FileIO.FileSystem.GetName(OFD.FileName)
                CMD_tips.Text = "打开" & FileIO.FileSystem.GetName(OFD.FileName)
                Try
                    Dim ft As String = LCase(FileIO.FileSystem.GetFileInfo(OFD.FileName).Extension)
                    Dim bmp As System.Drawing.Bitmap
                    If ft = ".exe" Then
                        ' An .exe yields its own icon. Other files get the icon for their
                        ' extension.
                        bmp = GetExeIcon(OFD.FileName)
                    Else
                        bmp = GetFileIconEx(ft)
                    End If
                    ' Colons and slashes are removed from the culture-dependent Now.ToString text
                    ' so it can be used in a file name. Each extraction then saves a separate PNG
                    ' per second rather than overwriting an earlier one.
                    Dim saveFileName As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Icons\" & FileIO.FileSystem.GetName(OFD.FileName) & Now.ToString.Replace(":", "").Replace("/", "") & ".png"
                    bmp.Save(saveFileName)
                    ' Setting CMD_ICO raises CMD_ICO_TextChanged, which previews the icon on the
                    ' selected button.
                    CMD_ICO.Text = saveFileName
                Catch ex As Exception
                End Try
            End If
        ElseIf CMD_kind.SelectedIndex = 2 Then
            Dim FBD As New System.Windows.Forms.FolderBrowserDialog
            FBD.Description = "选择文件夹"
            If FBD.ShowDialog() = DialogResult.OK Then
                CMD_args.Text = FBD.SelectedPath
                CMD_name.Text = FileIO.FileSystem.GetName(FBD.SelectedPath)
                ' When GetName yields an empty string, as it can for a path with no last segment
                ' such as a drive root, the full path is used as the name.
                If CMD_name.Text = "" Then
                    CMD_name.Text = FBD.SelectedPath
                End If
                CMD_tips.Text = "打开" & CMD_name.Text
                Try
                    Dim bmp As System.Drawing.Bitmap
                    bmp = GetDirectoryIcon()
                    ' All folder commands share one Directory.png, which is written only if it is
                    ' not already there.
                    Dim saveFileName As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Icons\" & "Directory.png"
                    If System.IO.File.Exists(saveFileName) = False Then
                        bmp.Save(saveFileName)
                    End If
                    CMD_ICO.Text = saveFileName
                Catch ex As Exception
                End Try
            End If
        ElseIf CMD_kind.SelectedIndex = 0 Then
            ' The menu drops down directly under the FindFile button: x is 0 and y is the button's
            ' height.
            AddCB.Show(FindFile, 0, FindFile.Height)
        End If
    End Sub

    Private Sub FindICO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindICO.Click
        ' GetIcon_Opening adjusts the menu's items before it appears.
        GetIcon.Show(FindICO, 0, FindICO.Height)
    End Sub

    Private Sub AddCtrl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCtrl.Click
        ' Any error, such as a selection outside the text, is ignored, and the remaining steps
        ' still run.
        On Error Resume Next
        ' The caret is saved first, because assigning Text resets the selection.
        Dim n As Integer = CMD_args.SelectionStart
        ' The selected text is removed, the caret is put back, and the token is inserted there.
        ' The caret then ends just after the token; 6 is the length of "[Ctrl]". For example, "ab"
        ' with the caret at 1 becomes "a[Ctrl]b" with the caret at 7.
        CMD_args.Text = CMD_args.Text.Remove(CMD_args.SelectionStart, CMD_args.SelectionLength)
        CMD_args.Select(n, 0)
        CMD_args.Text = CMD_args.Text.Insert(CMD_args.SelectionStart, "[Ctrl]")
        CMD_args.Select(n + 6, 0)
        CMD_args.Focus()
    End Sub

    Private Sub AddAlt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddAlt.Click
        On Error Resume Next
        Dim n As Integer = CMD_args.SelectionStart
        CMD_args.Text = CMD_args.Text.Remove(CMD_args.SelectionStart, CMD_args.SelectionLength)
        CMD_args.Select(n, 0)
        CMD_args.Text = CMD_args.Text.Insert(CMD_args.SelectionStart, "[Alt]")
        ' 5 is the length of "[Alt]", so the caret lands just after the token.
        CMD_args.Select(n + 5, 0)
        CMD_args.Focus()
    End Sub

    Private Sub AddShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddShift.Click
        On Error Resume Next
        Dim n As Integer = CMD_args.SelectionStart
        CMD_args.Text = CMD_args.Text.Remove(CMD_args.SelectionStart, CMD_args.SelectionLength)
        CMD_args.Select(n, 0)
        CMD_args.Text = CMD_args.Text.Insert(CMD_args.SelectionStart, "[Shift]")
        ' 7 is the length of "[Shift]".
        CMD_args.Select(n + 7, 0)
        CMD_args.Focus()
    End Sub

    Private Sub AddEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddEnter.Click
        On Error Resume Next
        Dim n As Integer = CMD_args.SelectionStart
        CMD_args.Text = CMD_args.Text.Remove(CMD_args.SelectionStart, CMD_args.SelectionLength)
        CMD_args.Select(n, 0)
        CMD_args.Text = CMD_args.Text.Insert(CMD_args.SelectionStart, "[Enter]")
        ' 7 is the length of "[Enter]".
        CMD_args.Select(n + 7, 0)
        CMD_args.Focus()
    End Sub

    Private Sub CMD_args_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CMD_args.KeyPress
        ' "|" separates the fields of a stored record, so typing it here is suppressed by
        ' replacing the key character with Chr(0).
        If CStr(e.KeyChar) = "|" Then
            e.KeyChar = Chr(0)
        End If
    End Sub

    Private Sub AddESC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddESC.Click
        On Error Resume Next
        Dim n As Integer = CMD_args.SelectionStart
        CMD_args.Text = CMD_args.Text.Remove(CMD_args.SelectionStart, CMD_args.SelectionLength)
        CMD_args.Select(n, 0)
        ' The ESC and TAB buttons insert SendKeys-style brace codes instead of the bracket markers
        ' above. Both forms are stored in Args exactly as typed.
        CMD_args.Text = CMD_args.Text.Insert(CMD_args.SelectionStart, "{ESC}")
        CMD_args.Select(n + 5, 0)
        CMD_args.Focus()
    End Sub

    Private Sub AddTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddTab.Click
        On Error Resume Next
        Dim n As Integer = CMD_args.SelectionStart
        CMD_args.Text = CMD_args.Text.Remove(CMD_args.SelectionStart, CMD_args.SelectionLength)
        CMD_args.Select(n, 0)
        CMD_args.Text = CMD_args.Text.Insert(CMD_args.SelectionStart, "{TAB}")
        CMD_args.Select(n + 5, 0)
        CMD_args.Focus()
    End Sub

    Private Sub PutOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PutOut.Click

        Dim filePath As String = ""
        Dim EBI As ExtraButtonInfo
        Dim EC As String()
        ' An empty list is reported and no file is written.
        If ToolStrip1.Items.Count = 0 Then MsgBox("没有命令可供导出！", MsgBoxStyle.Information) : Exit Sub

        Dim SFD As New SaveFileDialog()
        SFD.Title = "选择要保存的位置"
        SFD.FileName = "导出的命令"
        SFD.Filter = "Duotab命令文件|*.Dtc"
        If SFD.ShowDialog() = DialogResult.OK Then
            filePath = SFD.FileName
        Else
            Exit Sub
        End If
        '下面开始导出
        Dim output As System.IO.StreamWriter
        ' False overwrites any existing file rather than appending to it.
        output = My.Computer.FileSystem.OpenTextFileWriter(filePath, False)
        For i As Integer = 0 To ToolStrip1.Items.Count - 1
            EBI = DirectCast(ToolStrip1.Items(i).Tag, ExtraButtonInfo)
            ' Each record uses the same five-field layout as the registry values.
            Dim tmp As String = EBI.Name & "|" & CStr(EBI.Kind) & "|" & EBI.Args & "|" & EBI.ICO & "|" & EBI.Tips
            Dim byteTMP() As Byte = StringToByte(tmp)
            tmp = ""
            For j As Integer = 0 To byteTMP.Length - 1
                ' Each byte becomes two uppercase hex digits, with padding for small values, so 10
                ' is written as "0A". One record per line lets PutIn_Click split the text back
                ' into bytes two characters at a time.
                tmp = tmp & Hex(byteTMP(j)).PadLeft(2, "0"c)
            Next j
            output.Write(tmp)
            output.WriteLine()
        Next i
        output.Close()
        MsgBox("导出完成！", MsgBoxStyle.Information, "额外命令")
    End Sub

    Private Sub PutIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PutIn.Click
        Dim filePath As String = ""
        Dim tempHex As String
        Dim tempString As String
        Dim EBI As ExtraButtonInfo
        Dim EC As String()
        Dim OFD As New OpenFileDialog()
        OFD.Title = "选择要导入的文件"
        OFD.FileName = "导入命令"
        OFD.Filter = "Duotab命令文件|*.Dtc"
        If OFD.ShowDialog() = DialogResult.OK Then
            filePath = OFD.FileName
        Else
            Exit Sub
        End If
        Dim count As Integer = 0
        '开始写入按钮
        Dim reader As System.IO.StreamReader
        ' Imported buttons are added after the existing ones, not in place of them. Like other
        ' edits, they reach the registry only when the form closes.
        reader = My.Computer.FileSystem.OpenTextFileReader(filePath)
        Do
            tempString = reader.ReadLine
            ' ReadLine returns Nothing at end of file, and in Visual Basic Nothing compares equal
            ' to "". The loop therefore stops at end of file or at the first blank line.
            If tempString = "" Then Exit Do
            Dim tempByte(tempString.Length / 2 - 1) As Byte
            ' Each pair of hex digits rebuilds one byte, the reverse of PutOut_Click. For example,
            ' "0A" at i = 4 fills tempByte(2) with 10.
            For i As Integer = 0 To tempString.Length - 1 Step 2
                tempHex = tempString(i) & tempString(i + 1)
                tempByte(i / 2) = Integer.Parse(tempHex, Globalization.NumberStyles.AllowHexSpecifier)
            Next i
            ' ByteToString reverses the StringToByte conversion used on export.
            tempString = ByteToString(tempByte)
            EC = tempString.Split("|"c)
            ' As in LoadExtraButton, decoded lines without exactly five fields are skipped.
            If EC.Length = 5 Then
                Try
                    EBI = New ExtraButtonInfo(EC(0), CShort(EC(1)), EC(2), EC(3), EC(4))
                    Dim CBT As New ToolStripButton With {.DisplayStyle = ToolStripItemDisplayStyle.Image}
                    CBT.Image = My.Resources.Default_Button
                    CBT.ImageScaling = ToolStripItemImageScaling.SizeToFit
                    CBT.Margin = New System.Windows.Forms.Padding(0)
                    CBT.ToolTipText = EC(4)
                    Try
                        CBT.Image = Image.FromFile(EC(3))
                    Catch ex As Exception
                    End Try
                    CBT.Tag = EBI
                    AddHandler CBT.Click, AddressOf ExtraButton_Click
                    ToolStrip1.Items.Add(CBT)
                    ' Only records that became buttons are counted, so the message reports
                    ' successful imports and not the number of lines.
                    count += 1
                Catch ex As Exception
                End Try
            End If
        Loop
        reader.Close()
        MsgBox("成功导入 " & count & " 个命令！", MsgBoxStyle.Information)
    End Sub

    Private Sub chooseicon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chooseicon.Click
        Dim OFD As New System.Windows.Forms.OpenFileDialog
        OFD.Filter = "所有图形文件|*.png;*.bmp;*.jpg;*.jpeg;*.gif"
        OFD.Title = "选择图标文件"
        OFD.Multiselect = False
        If OFD.ShowDialog() = DialogResult.OK Then
            ' Changing CMD_ICO triggers the preview on the selected button. The path is saved into
            ' the record only by INFOSumit_Click.
            CMD_ICO.Text = OFD.FileName
            Exit Sub
        End If
    End Sub

    Private Sub AutoGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoGet.Click
        ' This repeats FindFile_Click's icon extraction, but it uses the path already typed in
        ' CMD_args instead of asking for a file.
        If CMD_kind.SelectedIndex = 1 Then
            Try
                ' A missing or invalid path throws, and the catch below leaves CMD_ICO unchanged.
                Dim ft As String = LCase(FileIO.FileSystem.GetFileInfo(CMD_args.Text).Extension)
                Dim bmp As System.Drawing.Bitmap
                If ft = ".exe" Then
                    bmp = GetExeIcon(CMD_args.Text)
                Else
                    bmp = GetFileIconEx(ft)
                End If
                Dim saveFileName As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Icons\" & FileIO.FileSystem.GetName(CMD_args.Text) & Now.ToString.Replace(":", "").Replace("/", "") & ".png"
                bmp.Save(saveFileName)
                CMD_ICO.Text = saveFileName
            Catch ex As Exception
            End Try
        ElseIf CMD_kind.SelectedIndex = 2 Then
            Try
                Dim bmp As System.Drawing.Bitmap
                bmp = GetDirectoryIcon()
                Dim saveFileName As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Icons\" & "Directory.png"
                If System.IO.File.Exists(saveFileName) = False Then
                    bmp.Save(saveFileName)
                End If
                CMD_ICO.Text = saveFileName
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub ClearIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearIcon.Click

        ' Every file in the icon folder is deleted. Buttons whose ICO pointed there fall back to
        ' Default_Button the next time images are loaded.
        Dim FilePath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Icons"
        If FileIO.FileSystem.DirectoryExists(FilePath) = True Then
            For Each File As String In FileIO.FileSystem.GetFiles(FilePath)
                Try
                    ' Files that cannot be deleted, for example ones still in use, are skipped so
                    ' the rest are still removed.
                    System.IO.File.Delete(File)
                Catch ex As Exception

                End Try
            Next

        End If
        Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Previews the icon on the selected button as the path is edited. The record itself is updated
    ''' only by INFOSumit_Click. Invalid paths, and the case where no button is selected, are
    ''' ignored.
    ''' </summary>
    Private Sub CMD_ICO_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMD_ICO.TextChanged
        Try
            NowButton.Image = Image.FromFile(CMD_ICO.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GetIcon_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GetIcon.Opening
        ' Kind 0 sends keys and has no file or folder to take an icon from, so automatic
        ' extraction is offered only for kinds 1 and 2.
        If CMD_kind.SelectedIndex = 0 Then
            AutoGet.Enabled = False
        Else
            AutoGet.Enabled = True
        End If
    End Sub
End Class
