Imports Microsoft.Win32

''' <summary>
''' D29 uninstall at quit, through to the end of the host: a project of its own, as the quit ends
''' the host that the plug-in's other tests share.
''' </summary>
Public Class QuitTests
    Implements IClassFixture(Of HostFixture)

    <Fact>
    Public Sub QuitCancelledAfterAnUninstallThenQuitAgainEndsTheHost()
        HostFixture.Uninstall(False)
        HostFixture.Type("LINE 0,0 5,5 ")
        ' 取消 at the changed drawing: the plug-in's key is gone and the host goes on.
        HostFixture.Ui(Sub() Session.Main.CommandLine.Type("QUIT"))
        Assert.Contains("second.dwg", HostFixture.AnswerMessageBox(DialogResult.Cancel))
        Assert.Null(Registry.CurrentUser.OpenSubKey(HostFixture.Key))
        ' The plug-in's handler finds no key the second time; its exception is reported and the quit goes on.
        HostFixture.Ui(Sub() Session.Main.CommandLine.Type("QUIT"))
        HostFixture.AnswerMessageBox(DialogResult.No)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until Session.Main.IsDisposed OrElse sw.ElapsedMilliseconds > 5000
            Threading.Thread.Sleep(50)
        Loop
        Assert.True(Session.Main.IsDisposed)
    End Sub
End Class
