Imports AutoCAD_DuoTab
Imports Microsoft.Win32
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' D25 update check against a static file served on 127.0.0.1 by python3's http.server (the
''' UpdateUrl setting points there), and D26 the plug-in menu and store with the sample plug-in
''' placed under "AutoCAD DuoTab Plugin\Sample\".
''' </summary>
<Collection("Host")>
Public Class UpdateTests
    ''' <summary>Runs CheckUp as the bar's start does, with UpdateUrl pointing at the given address.</summary>
    Private Shared Function CheckUp(ByVal url As String) As Boolean
        ' OpenSubKey returns Nothing when the key under HostFixture.Key is missing, so the fixture
        ' must have created it already; the value is written before every check so that CheckUp
        ' reads the new address.
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(HostFixture.Key, True)
            k.SetValue("UpdateUrl", url)
        End Using
        ' CheckUp is a non-public instance method of Com.TP, so it is found by reflection and run
        ' on the UI thread, and Com.FindNewVersion is read in the same callback right after it
        ' returns.
        Return HostFixture.Ui(Function()
                                  Com.TP.GetType().GetMethod("CheckUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Com.TP, Nothing)
                                  Return Com.FindNewVersion
                              End Function)
    End Function

    <Fact>
    Public Sub NewerVersionOnTheServerShowsTheMenuItemAndItsNotes()
        Dim dir As String = Path.Combine(HostFixture.Folder, "update")
        Directory.CreateDirectory(dir)
        ' Port 0 lets the system pick a free loopback port. The listener is stopped at once so
        ' that python3's server can bind that port.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        ' The server serves only the update folder and listens on loopback alone. Its output is
        ' redirected so it does not mix into the test's console.
        Dim server As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server " & port & " --bind 127.0.0.1 --directory """ & dir & """") With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        Try
            Dim url As String = "http://127.0.0.1:" & port & "/newversion.txt"
            Dim own As String = GetType(DuoTab).Assembly.GetName().Version.ToString()
            File.WriteAllText(Path.Combine(dir, "newversion.txt"), "99.0.0.0" & vbLf & "http://www.vendor.example/download/duotab.zip" & vbLf & "新增：插件菜单。" & vbLf)
            ' The server may not be listening yet right after it starts, so CheckUp is retried
            ' until it returns True or the 10000 limit runs out.
            HostFixture.WaitUntil(Function() CheckUp(url), 10000)
            ' A ToolStripItem reports Visible as False while its menu is not shown, so the menu is
            ' opened before DownloadNew is checked.
            HostFixture.Ui(Sub() Com.TP.MainMenuS.Show(Com.TP, Point.Empty))
            Assert.True(HostFixture.Ui(Function() Com.TP.DownloadNew.Visible))
            Assert.Equal("下载新版本（99.0.0.0）", HostFixture.Ui(Function() Com.TP.DownloadNew.Text))
            ' The click opens the UpdateInfo form. It is posted without waiting, so the test can
            ' look for that form rather than block on the click.
            HostFixture.UiAsync(Sub() Com.TP.DownloadNew.PerformClick())
            Dim info As UpdateInfo = HostFixture.WaitForm(Function(f) TypeOf f Is UpdateInfo)
            Assert.Equal("新增：插件菜单。", HostFixture.Ui(Function() info.Notes.Text))
            HostFixture.Ui(Sub()
                               ' Closing both the info form and the menu lets the later checks run
                               ' with nothing left open.
                               info.Later.PerformClick()
                               Com.TP.MainMenuS.Close()
                           End Sub)
            ' The same version as this plug-in's is no update; nor is a server that is not there.
            File.WriteAllText(Path.Combine(dir, "newversion.txt"), own & vbLf & "http://www.vendor.example/download/duotab.zip" & vbLf & "同一版本" & vbLf)
            ' A file naming this assembly's own version must give False.
            Assert.False(CheckUp(url))
            server.Kill()
            server.WaitForExit()
            ' Once the server has exited, the request cannot connect, and CheckUp must still
            ' return False rather than throw.
            Assert.False(CheckUp(url))
        Finally
            ' If an assert failed before the kill, the server is still running and is stopped
            ' here. DeleteValue with False ignores a value that is already gone, so UpdateUrl
            ' never reaches other tests in the Host collection.
            If Not server.HasExited Then server.Kill()
            Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(HostFixture.Key, True)
                k.DeleteValue("UpdateUrl", False)
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub PluginMenuLoadsTheSamplePluginAndTheStoreListsIt()
        ' FirstOrDefault gives Nothing when no item has the sample's name, and Assert.NotNull
        ' reports that case.
        Dim item As ToolStripMenuItem = HostFixture.Ui(Function() Com.TP.pluginMenu.Items.OfType(Of ToolStripMenuItem)().FirstOrDefault(Function(i) i.Text = "SamplePlugin"))
        Assert.NotNull(item)
        HostFixture.Ui(Sub() item.PerformClick())
        HostFixture.Type("SAMPLEHELLO")
        Assert.Contains("示例插件向你问好", HostFixture.CommandLine())
        HostFixture.Ui(Sub() Com.TP.PluginStore.PerformClick())
        Dim store As PluginForm = HostFixture.WaitForm(Function(f) TypeOf f Is PluginForm)
        ' Every subitem text of the store's first row is read, but only columns 1, 3, 4 and 5 are
        ' compared.
        Dim row As String() = HostFixture.Ui(Function() store.PluginList.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray())
        Assert.Equal({"SamplePlugin", "DuoTab Samples", "1.2.3.4", "示例插件"}, {row(1), row(3), row(4), row(5)})
        HostFixture.Ui(Sub() store.Close())
        ' Closing the store must clear the shared PluginClass.PluginForm reference.
        Assert.Null(PluginClass.PluginForm)
    End Sub
End Class
