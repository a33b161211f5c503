' Shows a popup list of pinned files and file groups kept as values under a WorkGroupStick key in
' the current user's AutoCAD registry root. Load reads the values in name order, adds one FileBang
' row per value to Panel2, records the row count and starts a fade-in timer. Deactivate writes the
' rows back in their index order, renumbering the value names, and then disposes the form.
' ReSortIndex shifts row indices when a row moves. The form's shape, and which way it slides in,
' depends on IsBase and IsBaseLoc.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Public Class FavGroup
    Public Declare Ansi Function SetClassLong Lib "user32" Alias "SetClassLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    Public Declare Ansi Function GetClassLong Lib "user32" Alias "GetClassLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer

    Const CS_DROPSHADOW As Integer = &H20000
    Const GCL_STYLE As Integer = (-26)

    ''' <summary>
    ''' Traces the same notch polygon as the Region set in New, pulled in one pixel (Width - 1,
    ''' Height - 9) so the outline stays inside the clipped area.
    ''' </summary>
    Private Sub Panels_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panels.Paint
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim B As New SolidBrush(Color.Black), P As New Pen(B)
        If IsBase AndAlso IsBaseLoc <> CreateLocType.UnderLeft Then
            e.Graphics.DrawPolygon(P, New Point() {New Point(0, 0), New Point(Width - 1, 0), New Point(Width - 1, Height - 9), New Point(20, Height - 9), New Point(13, Height - 1), New Point(6, Height - 9), New Point(0, Height - 9)})
        Else
            e.Graphics.DrawPolygon(P, New Point() {New Point(0, 8), New Point(6, 8), New Point(13, 0), New Point(20, 8), New Point(Width - 1, 8), New Point(Width - 1, Height - 1), New Point(0, Height - 1)})
        End If
        P.Dispose() : B.Dispose()
    End Sub
    Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Panels.BackColor = BBclr
        Panel1.BackColor = BBclr
        Panel2.BackColor = BBclr
        ' Unless the bar is UnderLeft, the notch points down from the bottom edge and the panels
        ' start near the top; otherwise the notch sits on the top edge. Region clips the window to
        ' that polygon.
        If IsBase AndAlso IsBaseLoc <> CreateLocType.UnderLeft Then
            Panel1.Top = 3
            CeVerScroll1.Top = 3
            Dim pnts() As PointF = {New Point(0, 0), New Point(Width, 0), New Point(Width, Height - 8), New Point(21, Height - 8), New Point(13, Height), New Point(6, Height - 8), New Point(0, Height - 8)}
            Dim gp As New GraphicsPath
            gp.AddPolygon(pnts)
            Region = New Region(gp)
        Else
            Dim pnts() As PointF = {New Point(0, 8), New Point(6, 8), New PointF(13, 0), New PointF(21, 8), New PointF(Width, 8), New PointF(Width, Height), New PointF(0, Height)}
            Dim gp As New GraphicsPath
            gp.AddPolygon(pnts)
            Region = New Region(gp)
        End If
    End Sub
    Private Sub FavGroup_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        CType(TP.MenuBa.Items(2), ToolStripButton).Checked = False
        ' Deletes every existing value first, so no value name left over from a longer list
        ' survives the rewrite.
        Dim FvReg As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\WorkGroupStick", True)
        Dim KeyNames() As String = FvReg.GetValueNames
        For i As Integer = 0 To KeyNames.Length - 1
            FvReg.DeleteValue(KeyNames(i))
        Next
        ' One slot per row loaded, placed by each row's index; a removed row leaves an empty slot,
        ' which the write loop skips. Example: 4 rows with index 1 removed are saved as Stick000
        ' to Stick002.
        Dim Values(OrigenCount - 1) As String
        For Each FI As FileBang In Panel2.Controls
            If FI.IsGroup Then
                Dim FLists As New List(Of String)
                ' A group is stored as its title followed by its files, joined with "|", which is
                ' the mark Load uses to rebuild it as a group.
                FLists.Add(FI.Title)
                FLists.AddRange(FI.GroupFiles)
                Values(FI.index) = String.Join("|", FLists.ToArray)
            Else
                Values(FI.index) = FI.FileName
            End If
        Next
        Dim Ins As Integer = 0
        For i As Integer = 0 To Values.Length - 1
            If Values(i) <> "" Then
                FvReg.SetValue("Stick" & Format(Ins, "000"), Values(i))
                Ins += 1
            End If
        Next
        FvReg.Close()
        ' The window is used once: it is disposed as soon as it loses focus.
        Me.Dispose()
    End Sub

    Private Sub St_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles St.Tick
        ' Each tick raises opacity by 0.1 and moves the form one pixel (up in the notch-down
        ' layout, down otherwise) until opacity passes 0.9.
        If Opacity > 0.9 Then St.Stop() : Exit Sub
        Top += IIf(IsBase AndAlso IsBaseLoc <> CreateLocType.UnderLeft, -1, 1)
        Opacity += 0.1
    End Sub

    Private Sub FavGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FvReg As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\WorkGroupStick", True)
        Dim KeyNames() As String = FvReg.GetValueNames
        ' The rows follow the value names (Stick000, Stick001...), which Mono's registry gives in no
        ' order.
        Array.Sort(KeyNames)
        ' Rows are 25 pixels high, so a longer list grows the panel to fit (24 rows gives 600) and
        ' switches the hint text to the scroll hint.
        If KeyNames.Length > 19 Then
            TipsText = "向下滚动显示更多"
            Panel2.Height = KeyNames.Length * 25
            CeVerScroll1.ClientHeight = Panel2.Height
        End If
        For i As Integer = 0 To KeyNames.Length - 1
            Dim StrJud As String = FvReg.GetValue(KeyNames(i)).ToString
            Dim FI As FileBang
            If StrJud.Contains("|") Then
                FI = New FileBang(FvReg.GetValue(KeyNames(i)).ToString, i, True)
            Else
                FI = New FileBang(FvReg.GetValue(KeyNames(i)).ToString, i)
            End If
            FI.Visible = True
            Panel2.Controls.Add(FI)
        Next
        FvReg.Close()
        ' Saved for Deactivate, which sizes its slot array from it.
        OrigenCount = Panel2.Controls.Count
        St.Start()
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get

            Dim cp As System.Windows.Forms.CreateParams
            cp = MyBase.CreateParams
            ' Adds the extended style bit 0x08000000, the Win32 WS_EX_NOACTIVATE flag.
            cp.ExStyle = cp.ExStyle Or &H8000000
            Return cp
        End Get
    End Property
    ''' <summary>
    ''' Closes the gap at OrIndex and opens one at ToIndex by shifting only the rows in between.
    ''' Example: moving 1 to 3 turns indices 2 and 3 into 1 and 2. The moved row's own index is not
    ''' changed here. Equal indices change nothing.
    ''' </summary>
    Friend Sub ReSortIndex(ByVal OrIndex As Integer, ByVal ToIndex As Integer)
        If OrIndex < ToIndex Then
            For Each FI As FileBang In Panel2.Controls
                If FI.index > OrIndex AndAlso FI.index <= ToIndex Then
                    FI.index -= 1
                End If
            Next
        ElseIf OrIndex > ToIndex Then
            For Each FI As FileBang In Panel2.Controls
                If FI.index >= ToIndex AndAlso FI.index < OrIndex Then
                    FI.index += 1
                End If
            Next
        Else
            For Each FI As FileBang In Panel2.Controls
                If FI.index >= ToIndex Then
                    FI.index = FI.index
                End If
            Next
        End If
    End Sub
    Dim TipsText As String = "向右拖动移除文件"
    Dim OrigenCount As Integer
    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        ' Draws the hint in near-transparent black (alpha 50) at a fixed spot near the panel's
        ' lower right.
        e.Graphics.DrawString(TipsText, Font, New SolidBrush(Color.FromArgb(50, 0, 0, 0)), 160, 460)
    End Sub

    Private Sub FavGroup_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' 475 pixels is the visible height, so the panel scrolls only when it is taller than that.
        ' One wheel notch (delta 120) moves it 25 pixels, one row. Top is clamped between 0 and
        ' 475 - Height; for a 600 pixel panel that is -125.
        If Panel2.Height <= 475 Then Exit Sub
        Dim NewTop As Integer = Panel2.Top + (e.Delta / 120 * 25)
        If NewTop > 0 Then NewTop = 0
        If NewTop < 475 - Panel2.Height Then NewTop = 475 - Panel2.Height
        Panel2.Top = NewTop
    End Sub

    Private Sub Panel2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.SizeChanged
        ' Keeps the custom scroll bar's range matched to the panel height.
        CeVerScroll1.ClientHeight = Panel2.Height
    End Sub

    Private Sub Panel2_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.LocationChanged
        ' Keeps the scroll bar's position matched to how far the panel has moved up.
        CeVerScroll1.ScrollValue = -Panel2.Top
    End Sub

End Class
''' <summary>
''' Where the bar sits, as Com.IsBaseLoc holds it.
''' </summary>
Public Enum CreateLocType
    UnderLeft = 0
End Enum
