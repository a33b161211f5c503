''' <summary>
''' The plug-in menu: one item for each DLL under "AutoCAD DuoTab Plugin" beside this plug-in, loaded
''' into AutoCAD when clicked; and the store window that lists them.
''' </summary>
Class PluginClass
    Public Shared PluginForm As PluginForm = Nothing

    ''' <summary>
    ''' Company, version and description of a plug-in DLL.
    ''' </summary>
    Public Shared Function GetPlugInfo(ByVal path As String) As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Return New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(Reflection.Assembly.LoadFrom(path))
    End Function

    ''' <summary>
    ''' Inserts one item for each DLL found under "AutoCAD DuoTab Plugin" (its subfolders too) ahead
    ''' of the menu's last two, the separator and "插件商店". Tag holds the DLL's full path.
    ''' </summary>
    Public Shared Sub LoadPluginMenu()
        Dim PluginPath As String = My.Application.Info.DirectoryPath & "\AutoCAD DuoTab Plugin\"
        If Not IO.Directory.Exists(PluginPath) Then Exit Sub
        For Each Dll As String In IO.Directory.GetFiles(PluginPath, "*.dll", IO.SearchOption.AllDirectories)
            Dim Item As New ToolStripMenuItem(IO.Path.GetFileNameWithoutExtension(Dll))
            Item.Tag = Dll
            AddHandler Item.Click, AddressOf Plugin_Click
            TP.pluginMenu.Items.Insert(TP.pluginMenu.Items.Count - 2, Item)
        Next
    End Sub

    ''' <summary>
    ''' Loads the item's DLL into AutoCAD as its NETLOAD command does: Initialize, then its commands.
    ''' </summary>
    Private Shared Sub Plugin_Click(ByVal sender As Object, ByVal e As EventArgs)
        Autodesk.AutoCAD.Runtime.ExtensionLoader.Load(sender.Tag)
    End Sub
End Class
