Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' Shows the newer version CheckUpdate found (NewVersion: version, download address, notes); the
''' download button hands the address to the shell.
''' </summary>
Class UpdateInfo
    Private Sub UpdateInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.acad_exe
        VersionLabel.Text = "新版本：" & NewVersion(0) & "    当前版本：" & My.Application.Info.Version.ToString
        Notes.Text = NewVersion(2)
    End Sub

    Private Sub Download_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Download.Click
        Process.Start(NewVersion(1))
        Me.Close()
    End Sub

    Private Sub Later_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Later.Click
        Me.Close()
    End Sub
End Class

Module UpdateCheck
    ''' <summary>
    ''' Reads the newest version's record from the update address (UpdateUrl under the plug-in's
    ''' key): a text file of its version, its download address, then its notes. They go into
    ''' NewVersion, and True is returned when that version is newer than this plug-in's. Any
    ''' failure, such as no network, returns False quietly.
    ''' </summary>
    Function CheckUpdate() As Boolean
        Try
            Dim Url As String = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll").GetValue("UpdateUrl", "http://www.vendor.example/duotab/newversion.txt")
            Dim req As Net.HttpWebRequest = Net.WebRequest.Create(Url)
            Using Reader As New IO.StreamReader(req.GetResponse.GetResponseStream, System.Text.Encoding.UTF8)
                Dim Ver As String = Reader.ReadLine.Trim
                Dim Adr As String = Reader.ReadLine.Trim
                NewVersion = {Ver, Adr, Reader.ReadToEnd.Trim}
            End Using
            Return New Version(NewVersion(0)) > My.Application.Info.Version
        Catch ex As System.Exception
            Return False
        End Try
    End Function
End Module
