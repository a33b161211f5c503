Imports AutoCAD_DuoTab

''' <summary>D20 mouse gestures: right-drags in a drawing's view, through GestureClass's window procedure.</summary>
<Collection("Host")>
Public Class GestureTests
    ''' <summary>
    ''' Looks up the DrawingView among the active drawing's window controls on the host's thread;
    ''' First throws if that window holds none.
    ''' </summary>
    Private Shared Function View() As Control
        Return HostFixture.Ui(Function() Control.FromHandle(AcadApp.DocumentManager.MdiActiveDocument.Window.Handle).Controls.OfType(Of DrawingView)().First())
    End Function

    ''' <summary>A right-drag from the middle of the view: strokes of 12 steps of 10 pixels each way.</summary>
    Private Shared Sub Gesture(ByVal ParamArray strokes As Size())
        ' At a user's pace: a press soon after the last one at the same point is a double click.
        Threading.Thread.Sleep(SystemInformation.DoubleClickTime)
        ' Each stroke adds 12 points of 10 pixels from (300,250), so Gesture(Down, Right) passes
        ' through 25 points and ends at (420,370).
        Dim p As New Point(300, 250)
        Dim points As New List(Of Point) From {p}
        For Each s As Size In strokes
            For i As Integer = 1 To 12
                p += s
                points.Add(p)
            Next
        Next
        ' Button 3 is the right button: Drag presses it at the first point and releases it at the
        ' last one.
        HostFixture.Drag(View(), 3, points.ToArray())
    End Sub

    Private Shared Sub SetGestures(ByVal use As Boolean)
        ' The dialog is shown modally, so it is started without waiting and then found among the
        ' open forms.
        HostFixture.UiAsync(Sub() Call New GestureForm().ShowDialog())
        Dim f As GestureForm = HostFixture.WaitForm(Function(x) TypeOf x Is GestureForm)
        HostFixture.Ui(Sub()
                           f.UseGestureBox.Checked = use
                           f.CeButton1.PerformClick()
                       End Sub)
        HostFixture.Idle()
    End Sub

    ''' <summary>
    ''' Screen y grows downward, so Up has a negative height.
    ''' </summary>
    Private Shared ReadOnly Left As New Size(-10, 0), Right As New Size(10, 0), Up As New Size(0, -10), Down As New Size(0, 10)

    <Fact>
    Public Sub RightDragsDoTheirActionsWhenGesturesAreOn()
        ' The SHORTCUTMENU value and the gesture setting are put back in Finally, so the other
        ' tests in the Host collection find them as before.
        HostFixture.Type("SHORTCUTMENU")
        HostFixture.Type("0")
        SetGestures(True)
        Assert.Equal(1, HostFixture.Value("UseGesture"))
        Dim third As String = HostFixture.Drawing("third.dwg", "AC1024", "Line|0|1|Continuous|0,0,0|5,5,0")
        Try
            HostFixture.Type("FILEDIA 0")
            HostFixture.Type("OPEN")
            HostFixture.Type(third)
            ' The tab names are in bar order; the Left gesture is expected to activate the tab
            ' just before third.dwg, so third.dwg must not be the first tab.
            Dim names As String() = HostFixture.Ui(Function() Com.TP.DocsPanels.Items.Cast(Of ToolstripButtonWithCloseButton)().Select(Function(t) Path.GetFileName(CStr(t.Tag.doc.Name))).ToArray())
            Dim i As Integer = Array.IndexOf(names, "third.dwg")
            Gesture(Left)
            Assert.Equal(names(i - 1), HostFixture.ActiveName())
            Gesture(Right)
            Assert.Equal("third.dwg", HostFixture.ActiveName())
            Gesture(Up)
            Assert.Equal(names.Length + 1, HostFixture.Ui(Function() Com.TP.DocsPanels.Items.Count))
            HostFixture.UiAsync(Sub() AcadApp.DocumentManager.MdiActiveDocument.CloseAndDiscard())
            HostFixture.Idle()
            ' Tab i is expected to be third.dwg again once the drawing added by Up is closed.
            HostFixture.Ui(Sub() AcadApp.DocumentManager.MdiActiveDocument = Com.TP.DocsPanels.Items(i).Tag.doc)
            ' Down then right closes the drawing; right then left opens the last closed file again.
            Gesture(Down, Right)
            Assert.DoesNotContain("third.dwg", HostFixture.Tabs())
            Gesture(Right, Left)
            Assert.Equal("third.dwg", HostFixture.ActiveName())
            HostFixture.UiAsync(Sub() AcadApp.DocumentManager.MdiActiveDocument.CloseAndDiscard())
            HostFixture.Idle()
        Finally
            SetGestures(False)
            HostFixture.Type("SHORTCUTMENU")
            HostFixture.Type("11")
        End Try
    End Sub

    <Fact>
    Public Sub RightDragDoesNothingWhenGesturesAreOff()
        ' This test expects gestures to be off, so neither drag may change the tab count or the
        ' active drawing.
        Dim count As Integer = HostFixture.Ui(Function() Com.TP.DocsPanels.Items.Count)
        Dim active As String = HostFixture.ActiveName()
        Gesture(Up)
        Gesture(Left)
        Assert.Equal(count, HostFixture.Ui(Function() Com.TP.DocsPanels.Items.Count))
        Assert.Equal(active, HostFixture.ActiveName())
    End Sub
End Class
