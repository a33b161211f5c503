''' <summary>
''' Form stretched to the width of the window that hosts the active AutoCAD document, found as the
''' parent of that document's window; the constructor also records the parent of the AutoCAD main
''' window. On activation the form returns the foreground to the AutoCAD main window, and it
''' re-enables itself whenever it is disabled.
''' </summary>
Public Class PureNice
    Public Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
        PureSpace.Common.AcClientHwnd = PureSpace.Common.GetParent(Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Window.Handle)
        PureSpace.Common.AcadHwnd = PureSpace.Common.GetParent(Autodesk.AutoCAD.ApplicationServices.Application.MainWindow.Handle)

        Dim rct As New stucts.RECT
        PureSpace.Common.GetWindowRect(PureSpace.Common.AcClientHwnd, rct)
        Me.Width = rct.Right - rct.Left
        Me.BackColor = BBclr

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub

    Private Sub PureNice_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        SetForegroundWindow(Autodesk.AutoCAD.ApplicationServices.Application.MainWindow.Handle)
    End Sub

    Private Sub PureNice_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        Me.Enabled = True
    End Sub
End Class
