Imports AutoCAD_DuoTab
Imports Microsoft.Win32

''' <summary>D21 settings dialog, D28 AutoSweeper and D29 uninstall at quit.</summary>
<Collection("Host")>
Public Class SettingsTests
    ''' <summary>Opens the settings dialog, changes it and presses 确定.</summary>
    Private Shared Sub Settings(ByVal change As Action(Of AboutTab))
        ' The dialog is modal, so it starts through UiAsync; the change and the OK click run in
        ' one UI call, and Idle lets what OK triggers settle before the caller checks.
        HostFixture.UiAsync(Sub() Call New AboutTab().ShowDialog())
        Dim f As AboutTab = HostFixture.WaitForm(Function(x) TypeOf x Is AboutTab)
        HostFixture.Ui(Sub()
                           change(f)
                           f.OKButton.PerformClick()
                       End Sub)
        HostFixture.Idle()
    End Sub

    <Fact>
    Public Sub SettingsAreSavedAndShowOnTheBar()
        ' Current bar colour, kept so the Finally can put it back.
        Dim back As Color = Com.BBclr
        Settings(Sub(f)
                     f.BackClrPanel.BackColor = Color.FromArgb(128, 255, 255)
                     f.HideExtBox.Checked = True
                     f.WhiteBox.Checked = True
                     f.BottomRadio.Checked = True
                     f.ThemeList.SelectedItem = "DuoTab 经典"
                 End Sub)
        Try
            ' With extensions hidden the tab reads "first"; the last assertion of the test expects
            ' "first.dwg" once the settings are restored.
            Assert.Contains("first", HostFixture.Tabs())
            Assert.True(HostFixture.Ui(Function() Com.TP.DocsPanels.Items.Cast(Of ToolstripButtonWithCloseButton)().All(Function(t) t.ForeColor = Color.White)))
            ' The three check and radio settings are saved as 1 each, and the theme by its name.
            Assert.Equal({1, 1, 1, "DuoTab 经典"}, New Object() {HostFixture.Value("HideExtension"), HostFixture.Value("WHITE"), HostFixture.Value("BASESTLoc"), HostFixture.Value("THEMEICO")})
            ' The location is read at the next start: the bar stays on top.
            Assert.Equal(0, HostFixture.Ui(Function() CInt(Com.IsBaseLoc)))
            ' The bar a start makes has the colour.
            Dim colours As Color() = HostFixture.Ui(Function()
                                                        ' A bar built here and disposed after reading shows
                                                        ' the saved colour on all four of its surfaces.
                                                        Using bar As New DocumentsTabPanel()
                                                            Return New Color() {bar.TableLayoutPanel1.BackColor, bar.DocsPanels.BackColor, bar.MenuBa.BackColor, bar.ExtraCMD.BackColor}
                                                        End Using
                                                    End Function)
            Assert.All(colours, Sub(c) Assert.Equal(Color.FromArgb(128, 255, 255), c))
            ' The dialog shows the saved settings again.
            HostFixture.UiAsync(Sub() Call New AboutTab().ShowDialog())
            Dim f2 As AboutTab = HostFixture.WaitForm(Function(x) TypeOf x Is AboutTab)
            Assert.True(HostFixture.Ui(Function() f2.HideExtBox.Checked AndAlso f2.BottomRadio.Checked AndAlso CStr(f2.ThemeList.SelectedItem) = "DuoTab 经典"))
            ' Cancel closes without saving, so the restore in the Finally is the only other write.
            HostFixture.Ui(Sub() f2.CancelButton1.PerformClick())
        Finally
            ' Restored even when an assertion fails: the earlier colour, extensions shown, top
            ' location and the "预设" theme.
            Settings(Sub(f)
                         f.BackClrPanel.BackColor = back
                         f.HideExtBox.Checked = False
                         f.WhiteBox.Checked = False
                         f.TopRadio.Checked = True
                         f.ThemeList.SelectedItem = "预设"
                     End Sub)
        End Try
        Assert.Contains("first.dwg", HostFixture.Tabs())
    End Sub

    <Fact>
    Public Sub AutoSweeperHandlesTheFilesNextToADrawingBeingOpened()
        ' Beside plan.dwg: plan.bak matches "@me.bak", x.tmp and the long name match "*.tmp", and
        ' other.bak is there to show that a .bak of another drawing is left alone.
        Dim folder As String = Path.Combine(HostFixture.Folder, "sweep")
        Directory.CreateDirectory(folder)
        Dim drawing As String = Path.Combine(folder, "plan.dwg")
        File.WriteAllText(drawing, "AC1024" & vbLf)
        File.WriteAllText(Path.Combine(folder, "plan.bak"), "")
        File.WriteAllText(Path.Combine(folder, "other.bak"), "")
        File.WriteAllText(Path.Combine(folder, "x.tmp"), "")
        ' A name too long to take the time appended can't be renamed.
        Dim stuck As String = New String("s"c, 240) & ".tmp"
        File.WriteAllText(Path.Combine(folder, stuck), "")
        Settings(Sub(f)
                     ' Patterns are separated by ";"; the rename choice is saved as
                     ' AutoSweeperHandle 2, as asserted below.
                     f.ASBox.Text = "@me.bak;*.tmp"
                     f.ASRenameRadio.Checked = True
                 End Sub)
        Try
            Assert.Equal({"@me.bak;*.tmp", 2}, New Object() {HostFixture.Value("AutoSweeper"), HostFixture.Value("AutoSweeperHandle")})
            HostFixture.Type("FILEDIA 0")
            HostFixture.UiAsync(Sub() AcadApp.DocumentManager.Open(drawing, False))
            ' The open waits on two message boxes in this order: first the file that could not be
            ' renamed, then the list of the files handled.
            Assert.StartsWith(stuck & "  这些文件无法自动处理", HostFixture.AnswerMessageBox())
            Dim msg As String = HostFixture.AnswerMessageBox()
            Assert.Contains("plan.bak", msg)
            Assert.Contains("x.tmp", msg)
            HostFixture.WaitUntil(Function() AcadApp.DocumentManager.MdiActiveDocument.Name = drawing)
            ' Renamed with the time and "!" appended; a .bak of another drawing stays.
            Assert.False(File.Exists(Path.Combine(folder, "plan.bak")))
            ' The renamed file has a time between "plan.bak." and "!", and exactly one such file
            ' exists.
            Assert.Single(Directory.GetFiles(folder, "plan.bak.*.!"))
            Assert.True(File.Exists(Path.Combine(folder, "other.bak")))
            ' The unrenamable file is removed by hand, and the renamed ones no longer end in .bak
            ' or .tmp, so the next sweep finds only y.tmp.
            File.Delete(Path.Combine(folder, stuck))
            HostFixture.UiAsync(Sub() AcadApp.DocumentManager.MdiActiveDocument.CloseAndDiscard())
            HostFixture.Idle()
            ' Deleting: the renamed files do not match the patterns again.
            Settings(Sub(f) f.ASClearRadio.Checked = True)
            File.WriteAllText(Path.Combine(folder, "y.tmp"), "")
            HostFixture.UiAsync(Sub() AcadApp.DocumentManager.Open(drawing, False))
            Assert.Equal("y.tmp  这些文件被自动处理", HostFixture.AnswerMessageBox())
            HostFixture.WaitUntil(Function() AcadApp.DocumentManager.MdiActiveDocument.Name = drawing)
            Assert.False(File.Exists(Path.Combine(folder, "y.tmp")))
            HostFixture.UiAsync(Sub() AcadApp.DocumentManager.MdiActiveDocument.CloseAndDiscard())
            HostFixture.Idle()
        Finally
            ' Empties the saved patterns so that later tests opening drawings sweep nothing.
            Settings(Sub(f) f.ASBox.Text = "")
        End Try
    End Sub

    ''' <summary>Copies a registry key with its values and subkeys.</summary>
    Private Shared Sub CopyKey(ByVal from As String, ByVal [to] As String)
        ' Recursive: first the values with their registry kinds, then each subkey through the same
        ' call; the source key must exist, since OpenSubKey gives Nothing for a missing one, and
        ' CreateSubKey opens the target if it is already there.
        Using f As RegistryKey = Registry.CurrentUser.OpenSubKey(from), t As RegistryKey = Registry.CurrentUser.CreateSubKey([to])
            For Each n As String In f.GetValueNames()
                t.SetValue(n, f.GetValue(n), f.GetValueKind(n))
            Next
            For Each n As String In f.GetSubKeyNames()
                CopyKey(from & "\" & n, [to] & "\" & n)
            Next
        End Using
    End Sub

    ''' <summary>Uninstalls in the settings dialog, then quits as the host does on QUIT: QuitWillStart, then a drawing closed.</summary>
    Private Shared Sub UninstallAndQuit(ByVal hold As Boolean)
        ' A new drawing, so there is one for CLOSE to close after AppQuit.
        HostFixture.Type("NEW")
        HostFixture.Uninstall(hold)
        Assert.True(Com.Uninstalled AndAlso Com.HoldInis = hold)
        HostFixture.Ui(Sub() Call New DuoTab().AppQuit(Nothing, EventArgs.Empty))
        HostFixture.Type("CLOSE")
    End Sub

    <Fact>
    Public Sub UninstallBlanksTheLoaderOrDeletesTheKeyAtQuit()
        ' A backup of the test key under the product root, because the second pass deletes the key
        ' itself.
        Dim copy As String = Registration.ProductRootKey & "\DuoTabTests copy"
        CopyKey(HostFixture.Key, copy)
        ' Current length of the command line history, so only text written after this point is
        ' searched for "异常".
        Dim history As Integer = HostFixture.CommandLine().Length
        Try
            ' When settings are kept, LOADER is blanked and other values such as SHOWTHUM survive.
            UninstallAndQuit(True)
            Assert.Equal("", HostFixture.Value("LOADER"))
            Assert.Equal(1, HostFixture.Value("SHOWTHUM"))
            ' Without 保留设置 the key goes, and the drawings close without an exception.
            UninstallAndQuit(False)
            Assert.Null(Registry.CurrentUser.OpenSubKey(HostFixture.Key))
            Assert.DoesNotContain("异常", HostFixture.CommandLine().Substring(history))
        Finally
            ' Uninstall set these shared flags for the whole process, so they are reset by hand.
            Com.Uninstalled = False
            Com.HoldInis = False
            ' With False as the second argument, DeleteSubKeyTree raises no error if the key is
            ' already gone after the second pass; the backup is then copied back and removed.
            Registry.CurrentUser.DeleteSubKeyTree(HostFixture.Key, False)
            CopyKey(copy, HostFixture.Key)
            Registry.CurrentUser.DeleteSubKeyTree(copy)
            ' Calls SetHook again when UseHotKey is on, after the uninstall and quit steps above.
            HostFixture.Ui(Sub() If Com.UseHotKey Then Com.SetHook())
        End Try
    End Sub
End Class
