' Shows a pulsing countdown form during initialisation. Each timer tick refocuses the AutoCAD main
' window, updates the label and fades the opacity. The tick after Ticks reaches 30 runs
' Com.TP.Ining and disposes the form.
Imports System.Windows.Forms

Public Class IniApp

    Dim Ticks As Integer = 0
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Ticks = 30 Then
            Timer1.Stop()
            Com.TP.Ining()
            Me.Dispose()
            Exit Sub
        End If
        Com.SetForegroundWindow(Autodesk.AutoCAD.ApplicationServices.Application.MainWindow.Handle)
        Ticks += 1
        ' Integer division makes the label show 2, 1 and 0 at Ticks 10, 20 and 30.
        If Ticks Mod 10 = 0 Then Label1.Text = "正在初始化(" & 3 - (Ticks \ 10) & "秒)" & vbLf & "请勿进行任何操作"
        ' Opacity climbs in 0.1 steps until it passes 0.8, then falls until it drops below 0.5.
        If Opacity > 0.8 Then Up = False
        If Opacity < 0.5 Then Up = True
        If Up Then Opacity += 0.1 Else Opacity -= 0.1
    End Sub

    Dim Up As Boolean = True
    Private Sub IniApp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Start()
    End Sub
End Class
