Class PluginClass
    Public Shared PluginForm As PluginForm = Nothing
    Public Shared Function GetPlugInfo(ByVal path As String) As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Return Nothing
    End Function
End Class
