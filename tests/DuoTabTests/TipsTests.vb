Imports AutoCAD_DuoTab
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Microsoft.Win32

''' <summary>D19 object info tips: the dialog's settings, and the tip over the entity under the cursor.</summary>
<Collection("Host")>
Public Class TipsTests
    ''' <summary>
    ''' Registry key under the fixture's key where the tip settings live. WithTips and the export
    ''' test delete the whole tree afterwards, so each test starts with no saved tip settings.
    ''' </summary>
    Private Shared ReadOnly Key As String = HostFixture.Key & "\BuffTips"

    ''' <summary>Puts the cursor on a point of the active drawing, as a user moves the mouse there.</summary>
    Private Shared Function Hover(ByVal x As Double, ByVal y As Double) As Point
        ' Runs on the UI thread. It maps the world point (x, y, 0) to view pixels and rounds it,
        ' then converts it to screen coordinates and moves the real cursor there. The screen point
        ' is returned so that a caller can move relative to it, as the block test does with +200
        ' pixels.
        Return HostFixture.Ui(Function()
                                  Dim w As DrawingWindow = Control.FromHandle(AcadApp.DocumentManager.MdiActiveDocument.Window.Handle)
                                  Dim p As Point = w.View.PointToScreen(Point.Round(w.View.ToScreen(New Point3d(x, y, 0))))
                                  Cursor.Position = p
                                  Return p
                              End Function)
    End Function

    ''' <summary>Counts the tips that pop up, and keeps the last one's size.</summary>
    Private Popups As Integer
    Private TipSize As Size
    Private Sub Popped(ByVal sender As Object, ByVal e As PopupEventArgs)
        Popups += 1
        TipSize = e.ToolTipSize
    End Sub

    ''' <summary>
    ''' Makes and opens a one-entity drawing and listens for tips while the test body runs. The
    ''' Finally block always unhooks the handler, removes shown tips, deletes the saved settings,
    ''' turns tips off, empties the loaded table and closes the drawing, even when an assertion
    ''' fails.
    ''' </summary>
    Private Sub WithTips(ByVal name As String, ByVal entity As String, ByVal test As Action)
        ' The first test expects a layer line of 0, a colour line with 3, a Continuous linetype
        ' line and a radius line of 10, which match the fields of this description string.
        Dim file As String = HostFixture.Drawing(name, "AC1024", entity)
        HostFixture.Type("OPEN " & file)
        AddHandler BuffTipsClass.Tip.Popup, AddressOf Popped
        Try
            test()
        Finally
            RemoveHandler BuffTipsClass.Tip.Popup, AddressOf Popped
            HostFixture.Ui(Sub()
                               BuffTipsClass.Tip.RemoveAll()
                               ' The False argument makes the delete do nothing, rather than
                               ' throw, when the key was never created.
                               Registry.CurrentUser.DeleteSubKeyTree(Key, False)
                               BuffTipsClass.Show = False
                               BuffTipsClass.BuffTips.Clear()
                           End Sub)
            HostFixture.Type("CLOSE")
        End Try
    End Sub

    <Fact>
    Public Sub DialogSettingsShowTheTipOverACircle()
        WithTips("tipcircle.dwg", "Circle|0|3|Continuous|0,0,0|10",
            Sub()
                ' The toolbar button opens the settings dialog, and BuffTipsF refers to that form
                ' until it closes.
                HostFixture.Ui(Sub() Com.TP.BuffTipsButton.PerformClick())
                HostFixture.Ui(Sub()
                                   Dim f As BuffTipsForm = BuffTipsClass.BuffTipsF
                                   f.UseBuffTipsCheck.Checked = True
                                   f.TimeOut.Value = 300
                               End Sub)
                ' The type comes from an entity picked in the drawing.
                HostFixture.UiAsync(Sub() BuffTipsClass.BuffTipsF.AddEntity.PerformClick())
                ' The circle has centre 0,0 and radius 10, so 10,0 lies on its circumference and
                ' the pick finds it.
                HostFixture.Type("10,0")
                HostFixture.WaitUntil(Function() BuffTipsClass.BuffTipsF.EntityList.Items.Count = 1)
                HostFixture.Ui(Sub()
                                   Dim f As BuffTipsForm = BuffTipsClass.BuffTipsF
                                   f.TitleText.Text = "圆"
                                   ' Adds a row that shows the Radius property under the label
                                   ' written before the bar.
                                   f.FlowLayoutPanel1.Controls.Add(New TitleAndPro(New BuffTipsClass.ShowPros("半径", "Radius")))
                                   f.Close()
                               End Sub)
                ' Closing saved the settings and read them back.
                Assert.Null(BuffTipsClass.BuffTipsF)
                Assert.Equal(300, HostFixture.Ui(Function() BuffTipsClass.TipTimer.Interval))
                ' The same point on the circle that was picked, so the tip comes up for this
                ' entity.
                Hover(10, 0)
                HostFixture.WaitUntil(Function() Popups = 1)
                Assert.Equal("圆", BuffTipsClass.Tip.ToolTipTitle)
                ' ShowText holds one label|value line per row, joined by LF. The colour line gives
                ' a name with the colour index in parentheses. The row added in the dialog comes
                ' after the other three.
                Assert.Equal("颜色|绿(3)" & vbLf & "图层|0" & vbLf & "线形|Continuous" & vbLf & "半径|10", BuffTipsClass.ShowText)
            End Sub)
    End Sub

    <Fact>
    Public Sub TipShowsTheHandleAndAWideTitleWhole()
        Dim title As String = "这个圆的标题比两列内容都宽得多"
        WithTips("tiphandle.dwg", "Circle|0|3|Continuous|0,0,0|10",
            Sub()
                ' Writes the settings straight to the registry instead of using the dialog. The
                ' Circle subkey's default value is the tip title, and TP000 is the first row,
                ' written as label|property.
                Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(Key)
                    k.SetValue("show", True)
                    k.SetValue("show3", False)
                    Using c As RegistryKey = k.CreateSubKey("Circle")
                        c.SetValue("", title)
                        c.SetValue("TP000", "句柄|Handle")
                    End Using
                End Using
                ' Rereads the registry so the values just written take effect.
                HostFixture.Ui(Sub() BuffTipsClass.LoadBuffTips())
                Hover(10, 0)
                HostFixture.WaitUntil(Function() Popups = 1)
                ' The drawing's first entity: handle 100, hexadecimal.
                Assert.Equal("句柄|100", BuffTipsClass.ShowText)
                ' The title is drawn from x = 10 in bold 11 point.
                Dim titleWidth As Integer = HostFixture.Ui(Function() TextRenderer.MeasureText(title, New Font(Com.TP.Font.FontFamily, 11, FontStyle.Bold)).Width)
                ' Only a lower bound is checked: the title is measured and 10 is added for its
                ' left offset. A tip that cuts the title short would fail this check.
                Assert.InRange(TipSize.Width, titleWidth + 10, Integer.MaxValue)
            End Sub)
    End Sub

    Private Shared Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        ' Recursive and pre-order: each child is yielded before its own descendants, at every
        ' depth.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) New Control() {x}.Concat(Descendants(x)))
    End Function

    <Fact>
    Public Sub ExportHoldsTheSelectedItemsUnsavedEdits()
        ' No drawing is opened here. One Circle entry with a title is saved, so the dialog lists
        ' exactly one item.
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(Key & "\Circle")
            k.SetValue("", "圆")
        End Using
        HostFixture.Ui(Sub() Com.TP.BuffTipsButton.PerformClick())
        Dim f As BuffTipsForm = HostFixture.Ui(Function() BuffTipsClass.BuffTipsF)
        Dim file As String = Path.Combine(HostFixture.Folder, "tips.Dtbt")
        Try
            HostFixture.Ui(Sub()
                               f.UseBuffTipsCheck.Checked = True
                               ' Selecting the item loads its settings. The title is then changed
                               ' without saving, and the export must still carry the changed
                               ' title.
                               f.EntityList.SelectedIndex = 0
                               f.TitleText.Text = "新圆"
                           End Sub)
            ' Output opens a modal save dialog, so it is clicked asynchronously and the dialog is
            ' answered from here.
            HostFixture.UiAsync(Sub() f.Output.PerformClick())
            Dim dlg As Form = HostFixture.WaitForm(Function(x) x.GetType().FullName.EndsWith("DialogForm"))
            HostFixture.Ui(Sub()
                               Dim all As Control() = Descendants(dlg).ToArray()
                               ' The file-name box is the editable combo box of exactly the
                               ' ComboBox type, not a subclass.
                               all.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                               all.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                           End Sub)
            Assert.Equal("导出完成！", HostFixture.AnswerMessageBox())
            ' Each line is the UTF-8 bytes of "entity|title|..." in hexadecimal.
            Assert.Equal(String.Concat(Text.Encoding.UTF8.GetBytes("Circle|新圆").Select(Function(b) b.ToString("X2"))), IO.File.ReadAllLines(file)(0), True)
        Finally
            ' Cleanup runs on the UI thread whether or not the export succeeded. It closes the
            ' dialog and resets the same state that WithTips resets.
            HostFixture.Ui(Sub()
                               f.Close()
                               Registry.CurrentUser.DeleteSubKeyTree(Key, False)
                               BuffTipsClass.Show = False
                               BuffTipsClass.BuffTips.Clear()
                           End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub BlockTipListsAttributesAndAMoveBeyondTheSensitivityShowsNone()
        WithTips("tipblock.dwg", "BlockReference|0|256|ByLayer|TK|0,0,0|20|NAME=Part A;NO=001",
            Sub()
                Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(Key)
                    k.SetValue("show", True)
                    ' show3 and show3_2 are both on. With the attributes row, the expected text
                    ' lists each attribute as tag|value in place of the row's label.
                    k.SetValue("show3", True)
                    k.SetValue("show3_2", True)
                    Using b As RegistryKey = k.CreateSubKey("BlockReference")
                        b.SetValue("TP000", "属性|属性")
                    End Using
                End Using
                HostFixture.Ui(Sub() BuffTipsClass.LoadBuffTips())
                Dim p As Point = Hover(10, 10)
                HostFixture.WaitUntil(Function() Popups = 1)
                Assert.Equal("NAME|Part A" & vbLf & "NO|001", BuffTipsClass.ShowText)
                ' Moved off the block before the tip's delay is over: no tip.
                HostFixture.Ui(Sub() BuffTipsClass.Tip.RemoveAll())
                Hover(5, 5)
                ' Waits until the delay timer is running after the move to another point on the
                ' block, so a tip is pending.
                HostFixture.WaitUntil(Function() BuffTipsClass.TipTimer.Enabled)
                ' Moves the cursor 200 pixels right of the first hover point. This must be beyond
                ' the sensitivity for the timer to stop without showing a tip.
                HostFixture.Ui(Sub() Cursor.Position = p + New Size(200, 0))
                HostFixture.WaitUntil(Function() Not BuffTipsClass.TipTimer.Enabled)
                Assert.Equal(1, Popups)
            End Sub)
    End Sub
End Class
