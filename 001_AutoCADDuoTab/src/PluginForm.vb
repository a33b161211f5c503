''' <summary>
''' Shows the plugin store page and lists the plugins taken from the plugin menu. Each row holds the
''' entry's number, caption, path relative to the plugin folder, and assembly company, version and
''' description. Closing clears the shared PluginClass.PluginForm reference and disposes the form.
''' </summary>
Public Class PluginForm
    Private Sub PluginForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        PluginClass.PluginForm = Nothing
        Me.Dispose(True)
    End Sub

    Private Sub PluginForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Store
        Me.ContextMenuStrip1.Renderer = New CeMenuStripRenderer(True)
        Me.StoreWeb.Navigate("http://www.store.example/duotabstore/default.aspx")
        Dim PluginPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Plugin\"

        ' The upper bound Count - 3 leaves out the last two menu entries; with two or fewer
        ' entries the loop does not run.
        For i As Integer = 0 To Com.TP.pluginMenu.Items.Count - 3
            Dim PluginMenuItem As ToolStripMenuItem = Com.TP.pluginMenu.Items(i)
            Dim Pitem As New ListViewItem
            Pitem.Text = i + 1
            Pitem.SubItems.Add(PluginMenuItem.Text)
            ' Strips the plugin folder prefix from the Tag path, e.g. PluginPath & "Tools\X.dll"
            ' gives "Tools\X.dll"; the Tag must begin with that folder.
            Pitem.SubItems.Add(PluginMenuItem.Tag.ToString.Substring(PluginPath.Length, CStr(PluginMenuItem.Tag).Length - PluginPath.Length))
            Dim PInfo As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo = PluginClass.GetPlugInfo(PluginMenuItem.Tag)
            Pitem.SubItems.AddRange({PInfo.CompanyName, PInfo.Version.ToString, PInfo.Description})
            Me.PluginList.Items.Add(Pitem)
        Next

    End Sub

    Private Sub Reload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Reload.Click
        Me.StoreWeb.Navigate("http://www.store.example/duotabstore/default.aspx")
    End Sub
End Class
