Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime

''' <summary>
''' A small AutoCAD plug-in for DuoTab's plug-in menu: loading it says so on the command line, and
''' its command SAMPLEHELLO answers there.
''' </summary>
Public Class SamplePlugin
    Implements IExtensionApplication

    Public Sub Initialize() Implements IExtensionApplication.Initialize
        Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage("示例插件已加载" & vbLf)
    End Sub

    Public Sub Terminate() Implements IExtensionApplication.Terminate
    End Sub

    <CommandMethod("SAMPLEHELLO")>
    Public Sub Hello()
        Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage("示例插件向你问好" & vbLf)
    End Sub
End Class
