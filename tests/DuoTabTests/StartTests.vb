Imports AutoCAD_DuoTab

''' <summary>D1 load and D2 tabs that follow the drawings.</summary>
<Collection("Host")>
Public Class StartTests
    <Fact>
    Public Sub LoadDocksTheBarWithOneTabPerDrawing()
        HostFixture.Idle()
        Dim pane As Boolean = HostFixture.Ui(Function() Enumerable.Range(0, AcadApp.StatusBar.Panes.Count).Any(Function(i) AcadApp.StatusBar.Panes(i).Text = "DuoTab"))
        Assert.True(pane)
        Dim barTop As Integer = HostFixture.Ui(Function() Com.PureN.Top)
        Dim areaTop As Integer = HostFixture.Ui(Function() Session.Main.DrawingArea.PointToScreen(Point.Empty).Y)
        Assert.Equal(areaTop, barTop)
        Assert.Contains("first.dwg", HostFixture.Tabs())
        Assert.Contains("second.dwg", HostFixture.Tabs())
        ' Ining wrote the defaults that the next start reads back.
        Assert.Equal(1, HostFixture.Value("SHOWTHUM"))
        Assert.NotNull(HostFixture.Value("BACKCLR"))
        ' A later start without the DLL, as AutoCAD starts once it is installed, loads the file LOADER names.
        Assert.Contains(GetType(DuoTab).Assembly.Location, Registration.StartupApplications())
    End Sub

    <Fact>
    Public Sub TabsFollowNewEditSaveAndClose()
        HostFixture.Type("NEW")
        Dim name As String = HostFixture.ActiveName()
        Assert.Contains(name, HostFixture.Tabs())
        HostFixture.Type("LINE 0,0 10,10 ")
        Assert.Contains(name & "*", HostFixture.Tabs())
        Dim saved As String = Path.Combine(HostFixture.Folder, "saved.dwg")
        HostFixture.Ui(Sub() Session.SetSystemVariable("FILEDIA", 0))
        HostFixture.Type("QSAVE")
        HostFixture.Type(saved)
        Assert.Contains("saved.dwg", HostFixture.Tabs())
        Assert.StartsWith("AC1024", File.ReadAllText(saved))
        HostFixture.Type("CLOSE")
        Assert.DoesNotContain("saved.dwg", HostFixture.Tabs())
        Assert.Equal(saved, HostFixture.Ui(Function() Com.TP.ClosedFile.Last()))
        ' A drawing opened from disk is held in CrashDeal while it is open.
        HostFixture.Type("OPEN")
        HostFixture.Type(saved)
        Assert.Contains("saved.dwg", HostFixture.Tabs())
        Assert.Contains(saved, HostFixture.Values("CrashDeal").Keys)
    End Sub
End Class
