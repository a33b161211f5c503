Imports Autodesk.AutoCAD.DatabaseServices
''' <summary>
''' Switches the mouse gestures on or off (saved as UseGesture under the plug-in's key) and shows
''' the gestures GestureClass.MatchGesture acts on, each with its picture.
''' </summary>
Class GestureForm

    Private Sub GestureForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.acad_exe
        UseGestureBox.Checked = GestureClass.UseGesture
        ' The strokes in MatchGesture's order; "左下左" saves like "左右左" but has no picture.
        Dim Gestures As Object()() = { _
            New Object() {My.Resources.Gesture_left, "左：上一个标签"}, _
            New Object() {My.Resources.Gesture_right, "右：下一个标签"}, _
            New Object() {My.Resources.Gesture_up, "上：新建图形"}, _
            New Object() {My.Resources.Gesture_down, "下：取消(Esc)"}, _
            New Object() {My.Resources.Gesture_updown, "上下：最小化AutoCAD"}, _
            New Object() {My.Resources.Gesture_downup, "下上：新建(NEW)"}, _
            New Object() {My.Resources.Gesture_downright, "下右：关闭当前图形"}, _
            New Object() {My.Resources.Gesture_downleft, "下左：切换到模型"}, _
            New Object() {My.Resources.Gesture_leftdown, "左下：上一个布局"}, _
            New Object() {My.Resources.Gesture_rightleft, "右左：重新打开最后关闭的文件"}, _
            New Object() {My.Resources.Gesture_rightdown, "右下：下一个布局"}, _
            New Object() {My.Resources.Gesture_rightup, "右上：打开(OPEN)"}, _
            New Object() {My.Resources.Gesture_leftrightleft, "左右左 / 左下左：保存(QSAVE)"}}
        ' Two gestures a row, each its picture and its action.
        For i As Integer = 0 To Gestures.Length - 1
            Dim G As Object() = Gestures(i)
            Dim Pic As New PictureBox
            Pic.Bounds = New Rectangle(4 + (i Mod 2) * 245, 4 + (i \ 2) * 52, 48, 48)
            Pic.Image = G(0)
            Dim Lab As New Label
            Lab.AutoSize = False
            Lab.Bounds = New Rectangle(56 + (i Mod 2) * 245, 4 + (i \ 2) * 52, 185, 48)
            Lab.TextAlign = ContentAlignment.MiddleLeft
            Lab.Text = G(1)
            GesturePanel.Controls.Add(Pic)
            GesturePanel.Controls.Add(Lab)
        Next
    End Sub

    Private Sub CeButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton1.Click
        Dim regkey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll", True)
        regkey.SetValue("UseGesture", IIf(UseGestureBox.Checked, 1, 0))
        regkey.Close()
        GestureClass.UseGesture = UseGestureBox.Checked
        Me.Close()
    End Sub
End Class
