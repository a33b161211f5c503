Imports AutoCAD_DuoTab
Imports Microsoft.Win32

''' <summary>D17 MagicHook and D18 built-in shortcuts, through Com.MyKeyboardProc as the host's keyboard hook calls it.</summary>
<Collection("Host")>
Public Class KeyboardTests
    ''' <summary>
    ''' The command line's input box; each key test focuses it first, so pressed keys arrive as if
    ''' typed at the command line.
    ''' </summary>
    Private Shared ReadOnly Property Input() As Control
        Get
            Return Session.Main.CommandLine.Input
        End Get
    End Property

    ''' <summary>
    ''' Text of the tab whose ActiveDoc is set, read on the UI thread; First throws when no tab is
    ''' active, which fails the test instead of returning Nothing.
    ''' </summary>
    Private Shared Function ActiveTab() As String
        Return HostFixture.Ui(Function() Com.TP.DocsPanels.Items.Cast(Of ToolstripButtonWithCloseButton)().First(Function(t) t.ActiveDoc).Text)
    End Function

    <Fact>
    Public Sub MagicHookBindingsMadeInTheEditorAct()
        ' A fresh, unmodified drawing, so after the Ctrl+Q binding runs its LINE, the tab's text
        ' gains a trailing "*".
        HostFixture.Type("NEW")
        Dim drawing As String = HostFixture.ActiveName()
        ' ShowDialog blocks, so it starts through UiAsync, and WaitForm picks up the window while
        ' it is open.
        HostFixture.UiAsync(Sub() Call New MagicHookWin().ShowDialog())
        Dim w As MagicHookWin = HostFixture.WaitForm(Function(f) TypeOf f Is MagicHookWin)
        Dim tips As Func(Of String) = Function() HostFixture.Ui(Function() w.ShowTips1.TipsText)
        ' A combination needs a modifier and a key, and may be bound once.
        Dim commit As Action(Of String, String, Integer, String) =
            Sub(modifier, k, kind, args) HostFixture.Ui(Sub()
                                                            ' Each commit starts a row with AddHook and then
                                                            ' fills it in; a modifier other than "Ctrl" or
                                                            ' "Shift" checks neither box, which is how the first
                                                            ' case gets no modifier.
                                                            w.AddHook.PerformClick()
                                                            If modifier = "Ctrl" Then w.Ctrl.Checked = True
                                                            If modifier = "Shift" Then w.Shift.Checked = True
                                                            w.NomalKey.Text = k
                                                            w.CMD_Kind.SelectedIndex = kind
                                                            w.CMD_args.Text = args
                                                            w.Commit.PerformClick()
                                                        End Sub)
        ' Rejected: nothing is saved, as the two-value check further down confirms.
        commit("", "Q", 0, "LINE 0,0 10,10 ")
        Assert.Equal("没有指定修改键", tips())
        commit("Ctrl", "", 0, "LINE 0,0 10,10 ")
        Assert.Equal("没有指定通用键", tips())
        ' The first valid binding: kind 0 with a LINE command whose trailing space ends the
        ' command.
        commit("Ctrl", "Q", 0, "LINE 0,0 10,10 ")
        ' Same combination with another kind is refused, so the saved value keeps kind 0 and the
        ' LINE arguments.
        commit("Ctrl", "Q", 2, "/tmp")
        Assert.Equal("该组合键已经被指定", tips())
        ' Kind 3 with empty arguments is accepted and saved as "Shift+K|3|".
        commit("Shift", "K", 3, "")
        HostFixture.Ui(Sub() w.Close())
        ' Each value is "combination|kind|arguments"; sorting by value name makes the comparison
        ' independent of registry enumeration order.
        Assert.Equal({"Ctrl+Q|0|LINE 0,0 10,10 ", "Shift+K|3|"}, HostFixture.Values("MagicHooks").OrderBy(Function(kv) kv.Key).Select(Function(kv) CStr(kv.Value)).ToArray())
        Try
            HostFixture.Ui(Sub() Input.Focus())
            HostFixture.PressKeys(Input, "Control_L", "q")
            ' Ctrl+Q ran the bound LINE, so the drawing is modified and its tab text ends in "*".
            Assert.Equal(drawing & "*", ActiveTab())
            ' The blocked key reaches neither the command line nor the drawing.
            HostFixture.PressKeys(Input, "Shift_L", "k")
            HostFixture.PressKeys(Input, "x")
            ' Exactly "x": no "k" from the blocked Shift+K precedes it.
            Assert.Equal("x", HostFixture.Ui(Function() Input.Text))
        Finally
            ' Cleanup runs even after a failed assertion; ReinitMHList is called only after the
            ' MagicHooks key is deleted, so it runs against the emptied registry.
            HostFixture.Ui(Sub() Input.Text = "")
            Registry.CurrentUser.DeleteSubKeyTree(HostFixture.Key & "\MagicHooks")
            HostFixture.Ui(Sub() MagicHookSub.ReinitMHList())
            ' The drawing that LINE modified is discarded without saving, and Idle lets the close
            ' finish before the next test.
            HostFixture.UiAsync(Sub() AcadApp.DocumentManager.MdiActiveDocument.CloseAndDiscard())
            HostFixture.Idle()
        End Try
    End Sub

    <Fact>
    Public Sub MagicHookMovesTheFirstOfManySelectedRowsUp()
        ' Four bindings, Ctrl+F1 to Ctrl+F4, all kind 3, are written under MH000 to MH003 before
        ' the window opens, so it lists them.
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(HostFixture.Key & "\MagicHooks")
            For i As Integer = 0 To 3
                k.SetValue("MH00" & i, "Ctrl+F" & (i + 1) & "|3|")
            Next
        End Using
        HostFixture.UiAsync(Sub() Call New MagicHookWin().ShowDialog())
        Dim w As MagicHookWin = HostFixture.WaitForm(Function(f) TypeOf f Is MagicHookWin)
        Dim rows As Func(Of String()) = Function() HostFixture.Ui(Function() w.MGview.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        Try
            Dim before As String() = rows()
            HostFixture.Ui(Sub()
                               ' Rows 1 to 3 are selected and row 0 is not.
                               For i As Integer = 1 To 3
                                   w.MGview.Items(i).Selected = True
                               Next
                           End Sub)
            ' With rows 1 to 3 selected, only row 1 moves: it swaps with row 0, so order [0,1,2,3]
            ' becomes [1,0,2,3].
            HostFixture.UserClick(w.CeButton1, New Point(5, 5))
            Assert.Equal({before(1), before(0), before(2), before(3)}, rows())
        Finally
            HostFixture.Ui(Sub() w.Close())
            Registry.CurrentUser.DeleteSubKeyTree(HostFixture.Key & "\MagicHooks")
            HostFixture.Ui(Sub() MagicHookSub.ReinitMHList())
        End Try
    End Sub

    <Fact>
    Public Sub BuiltInShortcutsMoveBetweenDrawingsLayoutsAndMenus()
        HostFixture.Ui(Sub() Input.Focus())
        ' Tab texts in strip order before any key; the indexes below need at least two tabs.
        Dim tabs As String() = HostFixture.Tabs()
        ' Alt+2 activates the second tab, Alt+9 a tab that is not there: nothing.
        HostFixture.PressKeys(Input, "Alt_L", "2")
        Assert.Equal(tabs(1), ActiveTab())
        HostFixture.PressKeys(Input, "Alt_L", "9")
        Assert.Equal(tabs(1), ActiveTab())
        ' Ctrl+Tab goes on from the last tab to the first.
        HostFixture.Ui(Sub() AcadApp.DocumentManager.MdiActiveDocument = Com.TP.DocsPanels.Items(tabs.Length - 1).Tag.doc)
        HostFixture.PressKeys(Input, "Control_L", "Tab")
        Assert.Equal(tabs(0), ActiveTab())
        ' Shift+Tab: the next layout, and Model again after the last.
        Dim layout As Func(Of String) = Function() HostFixture.Ui(Function() CStr(AcadApp.DocumentManager.MdiActiveDocument.AcadDocument.ActiveLayout.Name))
        ' From Model, one Shift+Tab gives Layout1 and two more give Model again, which holds for a
        ' drawing with exactly two paper layouts.
        HostFixture.PressKeys(Input, "Shift_L", "Tab")
        Assert.Equal("Layout1", layout())
        HostFixture.PressKeys(Input, "Shift_L", "Tab")
        HostFixture.PressKeys(Input, "Shift_L", "Tab")
        Assert.Equal("Model", layout())
        ' Ctrl+~ hides the menus and saves it, and shows them again.
        HostFixture.PressKeys(Input, "Control_L", "grave")
        Assert.False(HostFixture.Ui(Function() Com.TP.MenuBa.Visible))
        Assert.Equal(1, HostFixture.Value("HideMenu"))
        HostFixture.PressKeys(Input, "Control_L", "grave")
        Assert.True(HostFixture.Ui(Function() Com.TP.MenuBa.Visible))
        ' Ctrl+Up opens a new drawing.
        HostFixture.PressKeys(Input, "Control_L", "Up")
        ' One tab more shows a drawing was created; it is closed unsaved so the tab count is back
        ' where it was.
        Assert.Equal(tabs.Length + 1, HostFixture.Ui(Function() Com.TP.DocsPanels.Items.Count))
        HostFixture.UiAsync(Sub() AcadApp.DocumentManager.MdiActiveDocument.CloseAndDiscard())
        HostFixture.Idle()
    End Sub
End Class
