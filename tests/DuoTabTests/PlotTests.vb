Imports AutoCAD_DuoTab

''' <summary>D11 multi-drawing plot: CoPlotForm as the menu opens it, on CoplotClass and CustomSort.</summary>
<Collection("Host")>
Public Class PlotTests
    ''' <summary>
    ''' Frames A (0,0)-(100,100) with F inside it, B (150,0)-(250,100) with a circle inside,
    ''' C (0,150)-(100,250) with a line inside, D (300,0)-(400,100) and E (390,50)-(490,150)
    ''' touching, and a horizontal line apart: handles #100 to #108 in this order.
    ''' </summary>
    Private Shared ReadOnly Frames As String() = {
        "BlockReference|0|256|ByLayer|TK|0,0,0|100|", "BlockReference|0|256|ByLayer|TK|20,20,0|30|",
        "BlockReference|0|256|ByLayer|TK|150,0,0|100|", "Circle|0|3|Continuous|200,50,0|10",
        "BlockReference|0|256|ByLayer|TK|0,150,0|100|", "BlockReference|0|256|ByLayer|TK|300,0,0|100|",
        "BlockReference|0|256|ByLayer|TK|390,50,0|100|", "Line|0|1|Continuous|500,300,0|600,300,0",
        "Line|0|2|Continuous|10,160,0|90,240,0"}
    Private Shared ReadOnly PlotFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Plot")

    ''' <summary>Opens the drawings, then the form from the menu.</summary>
    Private Shared Function OpenForm(ParamArray drawings As String()) As CoPlotForm
        For Each d As String In drawings
            HostFixture.Ui(Sub() AcadApp.DocumentManager.Open(d, False))
        Next
        HostFixture.Ui(Sub() Com.TP.CoPlotButton.PerformClick())
        Return DirectCast(HostFixture.WaitForm(Function(f) TypeOf f Is CoPlotForm), CoPlotForm)
    End Function

    ''' <summary>Highlights a drawing's row, presses a selection button and picks the handles on the command line.</summary>
    Private Shared Sub Pick(form As CoPlotForm, drawing As String, button As Func(Of CoPlotForm, Button), ParamArray picks As String())
        HostFixture.Ui(Sub() form.DocList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = Path.GetFileName(drawing)).Selected = True)
        Dim done As Boolean = False
        HostFixture.UiAsync(Sub()
                                button(form).PerformClick()
                                done = True
                            End Sub)
        ' Each answer waits for the prompt, which the form's click handler asks.
        For Each h As String In picks.Concat({""})
            HostFixture.WaitUntil(Function() Session.IsWaiting)
            HostFixture.Type(h)
        Next
        HostFixture.WaitUntil(Function() done)
    End Sub

    ''' <summary>Presses Plot and returns the records written, "drawing window" each, in plot order.</summary>
    Private Shared Function Plot(form As CoPlotForm) As String()
        If Directory.Exists(PlotFolder) Then Directory.Delete(PlotFolder, True)
        HostFixture.Ui(Sub() form.PlotButton.PerformClick())
        HostFixture.Idle()
        If Not Directory.Exists(PlotFolder) Then Return New String() {}
        Dim records As New List(Of String)
        For Each f As String In Directory.GetFiles(PlotFolder).OrderBy(Function(n) n)
            Dim rec As String() = File.ReadAllLines(f)
            records.Add(Path.GetFileName(rec.First(Function(l) l.StartsWith("drawing: ")).Substring(9)) & " " & rec.First(Function(l) l.StartsWith("window: ")).Substring(8))
        Next
        Return records.ToArray()
    End Function

    Private Shared Sub CloseAll(form As CoPlotForm, ParamArray drawings As String())
        HostFixture.Ui(Sub() form.Close())
        For Each d As String In drawings
            HostFixture.Ui(Sub() AcadApp.DocumentManager.Open(d, False).CloseAndDiscard())
        Next
    End Sub

    <Fact>
    Public Sub MenuFormPlotsOneRecordPerSheetInTheChosenOrder()
        Dim dwg As String = HostFixture.Drawing("plot-frames.dwg", "AC1024", Frames)
        Dim form As CoPlotForm = OpenForm(dwg)
        Pick(form, dwg, Function(f) f.SelectFrame, "#100", "#101", "#102", "#103", "#104", "#105", "#106", "#107", "#108")
        ' Rows from the top, left to right: C, D+E (top 150), A, B.
        Assert.Equal({"plot-frames.dwg 0,150,0 100,250,0", "plot-frames.dwg 300,0,0 490,150,0", "plot-frames.dwg 0,0,0 100,100,0", "plot-frames.dwg 150,0,0 250,100,0"}, Plot(form))
        ' Columns from the left, top-down; and the paper chosen.
        HostFixture.Ui(Sub() form.Sort4.PerformClick())
        HostFixture.Ui(Sub() form.Paper2.PerformClick())
        Assert.Equal({"plot-frames.dwg 0,150,0 100,250,0", "plot-frames.dwg 0,0,0 100,100,0", "plot-frames.dwg 150,0,0 250,100,0", "plot-frames.dwg 300,0,0 490,150,0"}, Plot(form))
        Assert.Contains("paper: ISO_A3_(420.00_x_297.00_MM)", File.ReadAllLines(Directory.GetFiles(PlotFolder).First()))
        ' Closed, the menu opens a new form.
        HostFixture.Ui(Sub() form.Close())
        Assert.Null(HostFixture.Ui(Function() CoplotClass.PlotForm))
        Dim again As CoPlotForm = OpenForm()
        Assert.NotSame(form, again)
        CloseAll(again, dwg)
    End Sub

    <Fact>
    Public Sub SelectionWithoutFrameSaysSoAndPlotsNothing()
        Dim dwg As String = HostFixture.Drawing("plot-frames.dwg", "AC1024", Frames)
        Dim form As CoPlotForm = OpenForm(dwg)
        Pick(form, dwg, Function(f) f.SelectFrame, "#107")
        If Directory.Exists(PlotFolder) Then Directory.Delete(PlotFolder, True)
        HostFixture.UiAsync(Sub() form.PlotButton.PerformClick())
        Assert.Equal("plot-frames.dwg 的选择中没有图框。", HostFixture.AnswerMessageBox())
        HostFixture.Idle()
        Assert.False(Directory.Exists(PlotFolder))
        CloseAll(form, dwg)
    End Sub

    <Fact>
    Public Sub EachDrawingPlotsItsOwnSheetsAndOneFrameJoinsTheSelection()
        Dim dwg As String = HostFixture.Drawing("plot-frames.dwg", "AC1024", Frames)
        Dim two As String = HostFixture.Drawing("plot-two.dwg", "AC1024", "BlockReference|0|256|ByLayer|TK|0,0,0|50|")
        Dim form As CoPlotForm = OpenForm(dwg, two)
        Pick(form, dwg, Function(f) f.OneFrame, "#100", "#102")
        Pick(form, two, Function(f) f.SelectFrame, "#100")
        Assert.Equal({"plot-frames.dwg 0,0,0 250,100,0", "plot-two.dwg 0,0,0 50,50,0"}, Plot(form))
        ' Added and removed objects stay one frame.
        Pick(form, dwg, Function(f) f.AddFrame, "#104")
        Pick(form, dwg, Function(f) f.RemoveFrame, "#102")
        Assert.Equal({"plot-frames.dwg 0,0,0 100,250,0", "plot-two.dwg 0,0,0 50,50,0"}, Plot(form))
        Assert.Contains("orientation: P", File.ReadAllLines(Directory.GetFiles(PlotFolder).OrderBy(Function(f) f).First()))
        CloseAll(form, dwg, two)
    End Sub
End Class
