' Keeps a clipboard history panel for AutoCAD: each time the Windows clipboard changes, the new
' content becomes a ClipLabel in FlowLayoutPanel1, newest first, up to 24 entries. Load reads the
' settings from a per-user registry key under the AutoCAD product root and registers this
' control's handle for clipboard notifications. HandleDestroyed undoes that registration. WndProc
' turns each notification into an entry: AutoCAD data whenever AcadClipFormat is present, and
' images or text only when AllClip is 1. The toolbar buttons toggle the modes and save them, and
' dragging on TableLayoutPanel1 resizes row 2 and saves its height.
Imports System.Drawing
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Public Class ClipBoardContent
    ''' <summary>
    ''' Major version 6 or higher selects AddClipboardFormatListener (Windows Vista and later);
    ''' anything lower selects the viewer chain. Load, WndProc and HandleDestroyed each branch on
    ''' this value, so the three must stay in step.
    ''' </summary>
    Dim OSVersion As Integer = Environment.OSVersion.Version.Major

    ''' <summary>
    ''' Stored in each ClipLabel's ClipS. WndProc compares the newest entry's style with the
    ''' incoming content to decide whether an image or text is a repeat.
    ''' </summary>
    Enum ClipStyle
        AutoCADData = 0
        Image = 1
        Text = 2
        OtherOle = 3
    End Enum

    Private Sub ClipBoardContent_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Try
            '解绑定
            If OSVersion >= 6 Then
                ' This must undo whichever registration ClipBoardContent_Load made, while the handle still
                ' exists (Disposed comes after it is gone). Failures during teardown are swallowed.
                RemoveClipboardFormatListener(Me.Handle)
            Else
                ' On the chain path, ChangeClipboardChain takes this window out and links
                ' nextClipboardViewer in its place, so windows further down keep getting notified.
                ChangeClipboardChain(Me.Handle, nextClipboardViewer)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A value of 1 selects the OneEye image set and any other value selects OffEye. Background,
    ''' normal and pressed images are all swapped so the button stays consistent.
    ''' </summary>
    Private Sub ChangeOnEyeMode(ByVal EyeMode As Integer)
        If EyeMode = 1 Then
            OnEye.BackgroundImage = My.Resources.OneEye
            OnEye.ImgNomal = My.Resources.OneEye
            OnEye.ImgDown = My.Resources.OneEyeDown
        Else
            OnEye.BackgroundImage = My.Resources.OffEye
            OnEye.ImgNomal = My.Resources.OffEye
            OnEye.ImgDown = My.Resources.OffEyeDown
        End If

    End Sub

    ''' <summary>
    ''' Follows AllClip: 1 shows the AllClip images and any other value shows OnlyCAD.
    ''' </summary>
    Private Sub ChangeClipMode(ByVal ClipMode As Integer)
        If ClipMode = 1 Then
            MoreClip.BackgroundImage = My.Resources.AllClip
            MoreClip.ImgNomal = My.Resources.AllClip
            MoreClip.ImgDown = My.Resources.AllClipDown
        Else
            MoreClip.BackgroundImage = My.Resources.OnlyCAD
            MoreClip.ImgNomal = My.Resources.OnlyCAD
            MoreClip.ImgDown = My.Resources.OnlyCADDown
        End If
    End Sub


    ''' <summary>
    ''' Follows DbMode: 1 shows the Paste images and any other value shows Copy.
    ''' </summary>
    Private Sub ChangeMode(ByVal DBMode As Integer)
        If DBMode = 1 Then
            ClipMode.BackgroundImage = My.Resources.Paste
            ClipMode.ImgNomal = My.Resources.Paste
            ClipMode.ImgDown = My.Resources.PasteDown
        Else
            ClipMode.BackgroundImage = My.Resources.Copy
            ClipMode.ImgNomal = My.Resources.Copy
            ClipMode.ImgDown = My.Resources.CopyDown
        End If
    End Sub

    ''' <summary>
    ''' Set only on the viewer-chain path, and needed to pass notifications on and to leave the
    ''' chain when the handle is destroyed.
    ''' </summary>
    Dim nextClipboardViewer As IntPtr
    Private Sub ClipBoardContent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The default is the largest row height the resize code allows (panel height minus 99). A
        ' stored ClipBoardHeight replaces it below.
        ClipBoardHeight = TableLayoutPanel1.Height - 99

        ' CreateSubKey opens the key, or creates it on first run, so the reads below then fall
        ' back to their defaults. The click and mouse-up handlers reopen this same path for
        ' writing with OpenSubKey.
        Dim RegKey = My.Computer.Registry.CurrentUser.CreateSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll\ClipBoard")
        '读取注册表的设定

        DbMode = RegKey.GetValue("DBMODE", 1)
        ' This reads the value that MoreClip_Click writes as "AllClip".
        AllClip = RegKey.GetValue("AllClip", 0)
        ' GetValue returns the given default when a name is absent; a fresh key gives DbMode 1,
        ' AllClip 0 and ClipHeight 100.
        SelSty = RegKey.GetValue("SelSty", 0)
        ClipBoardHeight = RegKey.GetValue("ClipBoardHeight", ClipBoardHeight)
        ClipApi.ClipHeight = RegKey.GetValue("ClipHeight", 100)
        RegKey.Close()

        ChangeMode(DbMode)
        ChangeClipMode(AllClip)

        ' Registration is tied to this control's handle, so notifications arrive in WndProc.
        ' HandleDestroyed removes the same registration.
        If OSVersion >= 6 Then
            AddClipboardFormatListener(Me.Handle)
        Else
            ' SetClipboardViewer returns the window that was first in the chain, which becomes
            ' this window's next. It is IntPtr.Zero when the chain was empty, and WndProc checks
            ' for that before forwarding.
            nextClipboardViewer = SetClipboardViewer(Me.Handle)
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' A viewer of the chain passes 0x308 WM_DRAWCLIPBOARD on to the next viewer, and on 0x30D
        ' WM_CHANGECBCHAIN takes the new next viewer when its own next leaves, else passes it on.
        If OSVersion < 6 Then
            ' Chain upkeep runs before the Uninstalled check, so forwarding continues even after
            ' capture is switched off.
            If m.Msg = &H30D Then
                ' For this message, WParam is the window leaving the chain and LParam is the
                ' window after it.
                If m.WParam = nextClipboardViewer Then
                    nextClipboardViewer = m.LParam
                ElseIf nextClipboardViewer <> IntPtr.Zero Then
                    SendMessage(nextClipboardViewer, m.Msg, m.WParam, m.LParam)
                End If
            ElseIf m.Msg = WM_DRAWCLIPBOARD AndAlso nextClipboardViewer <> IntPtr.Zero Then
                SendMessage(nextClipboardViewer, m.Msg, m.WParam, m.LParam)
            End If
        End If
        ' When Uninstalled is True, nothing is captured, but the chain forwarding above still
        ' happens.
        If Not Uninstalled Then
            If OSVersion >= 6 Then
                If m.Msg = WM_CLIPBOARDUPDATE Then

                    Dim FormatTypes As String()
                    ' With OneEyeMode 1, nothing is captured while ClipBoardPanel is hidden; with
                    ' 0, every change is captured.
                    If (Not ClipBoardPanel.Visible) AndAlso OneEyeMode = 1 Then Exit Sub
                    '刷新剪贴板
                    Dim ClipBoardData As IDataObject = Clipboard.GetDataObject
                    ' An emptied clipboard adds no entry (Mono gives no data object for it).
                    If ClipBoardData Is Nothing OrElse ClipBoardData.GetFormats.Length = 0 Then Exit Sub

                    ' When GetClipBoard is False, exactly one notification passes without adding
                    ' an entry, and the flag is set back to True. This check sits after the empty
                    ' and visibility exits, so those exits do not use up the skip.
                    If GetClipBoard = False Then
                        GetClipBoard = True
                        Exit Sub
                    End If
                    ' AutoCAD data is captured whatever AllClip is set to, and the data object is
                    ' kept on the label. The entry is made only when a bitmap snapshot can be
                    ' read; if it is Nothing or reading throws, nothing is added. AutoCAD entries
                    ' are not checked against the newest entry.
                    If Clipboard.ContainsData(AcadClipFormat) Then
                        Dim CopySnapShot As Bitmap = Nothing
                        Try
                            CopySnapShot = Clipboard.GetImage
                            If CopySnapShot Is Nothing Then Exit Sub
                        Catch ex As Exception
                            Exit Sub
                        End Try
                        AddClip(ClipBoardData, "AutoCAD图元", CopySnapShot, ClipStyle.AutoCADData)
                    ElseIf AllClip = 1 Then
                        Dim CopySnapShot As Bitmap = Nothing
                        CopySnapShot = Clipboard.GetImage
                        FormatTypes = ClipBoardData.GetFormats
                        If CopySnapShot IsNot Nothing Then
                            '判断非文本  
                            If FlowLayoutPanel1.Controls.Count Then
                                Dim lb As ClipLabel = FlowLayoutPanel1.Controls.Item(0)
                                If lb.ClipS = ClipStyle.Image Then
                                    ' The bitmap is compared with the newest entry's stored image
                                    ' through MatchImage.
                                    If Not MatchImage(CopySnapShot, lb.ClipImage) Then
                                        AddClip(Nothing, "图像", CopySnapShot, ClipStyle.Image)
                                    End If
                                ElseIf lb.ClipS <> ClipStyle.Image Then
                                    AddClip(Nothing, "图像", CopySnapShot, ClipStyle.Image)
                                End If
                            Else
                                AddClip(Nothing, "图像", CopySnapShot, ClipStyle.Image)
                            End If
                        Else
                            Dim CopyText As String = Clipboard.GetText()
                            ' Text that is empty after trimming is ignored. The repeat test uses
                            ' the untrimmed text, so "abc" after "abc " still adds an entry.
                            ' CopySnapShot is Nothing on this path.
                            If CopyText.Trim <> String.Empty Then
                                If FlowLayoutPanel1.Controls.Count Then
                                    Dim lb As ClipLabel = FlowLayoutPanel1.Controls.Item(0)
                                    If lb.ClipS = ClipStyle.Text Then
                                        If CopyText <> lb.Text Then
                                            AddClip(Nothing, CopyText, CopySnapShot, ClipStyle.Text)
                                        End If
                                    ElseIf lb.ClipS <> ClipStyle.Text Then
                                        AddClip(Nothing, CopyText, CopySnapShot, ClipStyle.Text)
                                    End If


                                Else
                                    AddClip(Nothing, CopyText, CopySnapShot, ClipStyle.Text)
                                End If
                            End If

                        End If
                    End If

                End If
            Else
                ' The viewer-chain path applies the same capture rules as the listener branch
                ' above, triggered by WM_DRAWCLIPBOARD.
                If m.Msg = WM_DRAWCLIPBOARD Then

                    Dim FormatTypes As String()
                    If (Not ClipBoardPanel.Visible) AndAlso OneEyeMode = 1 Then Exit Sub
                    '刷新剪贴板
                    Dim ClipBoardData As IDataObject = Clipboard.GetDataObject
                    If ClipBoardData Is Nothing OrElse ClipBoardData.GetFormats.Length = 0 Then Exit Sub

                    If GetClipBoard = False Then
                        GetClipBoard = True
                        Exit Sub
                    End If
                    If Clipboard.ContainsData(AcadClipFormat) Then
                        Dim CopySnapShot As Bitmap = Nothing
                        Try
                            CopySnapShot = Clipboard.GetImage
                            If CopySnapShot Is Nothing Then Exit Sub
                        Catch ex As Exception
                            Exit Sub
                        End Try
                        AddClip(ClipBoardData, "AutoCAD图元", CopySnapShot, ClipStyle.AutoCADData)
                    ElseIf AllClip = 1 Then
                        Dim CopySnapShot As Bitmap = Nothing
                        CopySnapShot = Clipboard.GetImage
                        FormatTypes = ClipBoardData.GetFormats
                        If CopySnapShot IsNot Nothing Then
                            '判断非文本  
                            If FlowLayoutPanel1.Controls.Count Then
                                Dim lb As ClipLabel = FlowLayoutPanel1.Controls.Item(0)
                                If lb.ClipS = ClipStyle.Image Then
                                    If Not MatchImage(CopySnapShot, lb.ClipImage) Then
                                        AddClip(Nothing, "图像", CopySnapShot, ClipStyle.Image)
                                    End If
                                ElseIf lb.ClipS <> ClipStyle.Image Then
                                    AddClip(Nothing, "图像", CopySnapShot, ClipStyle.Image)
                                End If
                            Else
                                AddClip(Nothing, "图像", CopySnapShot, ClipStyle.Image)
                            End If
                        Else
                            Dim CopyText As String = Clipboard.GetText()
                            If CopyText.Trim <> String.Empty Then
                                If FlowLayoutPanel1.Controls.Count Then
                                    Dim lb As ClipLabel = FlowLayoutPanel1.Controls.Item(0)
                                    If lb.ClipS = ClipStyle.Text Then
                                        If CopyText <> lb.Text Then
                                            AddClip(Nothing, CopyText, CopySnapShot, ClipStyle.Text)
                                        End If
                                    ElseIf lb.ClipS <> ClipStyle.Text Then
                                        AddClip(Nothing, CopyText, CopySnapShot, ClipStyle.Text)
                                    End If


                                Else
                                    AddClip(Nothing, CopyText, CopySnapShot, ClipStyle.Text)
                                End If
                            End If

                        End If
                    End If
                End If
            End If
        End If


        ' Messages reach the base handler here unless a capture branch left earlier through Exit
        ' Sub.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Builds a flat label that blends with the panel background. ClipData is Nothing for image and
    ''' text entries, and only AutoCAD entries carry a data object.
    ''' </summary>
    Private Sub AddClip(ByVal ClipData As DataObject, ByVal Text As String, ByVal SnapShot As Bitmap, ByVal clips As ClipStyle)
        Dim ClipLab As New ClipLabel(SnapShot, clips)
        ClipLab.FlatStyle = FlatStyle.Flat
        ClipLab.FlatAppearance.BorderColor = FlowLayoutPanel1.BackColor
        ClipLab.BackColor = FlowLayoutPanel1.BackColor
        ClipLab.AutoEllipsis = True
        ' The label width is the smaller of 180 and the panel width: a 150-wide panel gives 150,
        ' and a 300-wide panel gives 180. FlowLayoutPanel1_SizeChanged applies the same rule.
        If FlowLayoutPanel1.Width >= 180 Then
            ClipLab.Size = New Drawing.Size(180, ClipHeight)
        Else
            ClipLab.Size = New Drawing.Size(FlowLayoutPanel1.Width, ClipHeight)
        End If
        ClipLab.ClipData = ClipData
        ClipLab.Text = Text
        ' Every new label is moved to index 0, so index 23 is always the oldest. Removing it
        ' before adding keeps the count at 24 or below.
        If FlowLayoutPanel1.Controls.Count = 24 Then
            FlowLayoutPanel1.Controls.RemoveAt(23)
        End If
        FlowLayoutPanel1.Controls.Add(ClipLab)

        ' FlowLayoutPanel lays out its children in index order, so moving the label to index 0
        ' shows it first.
        FlowLayoutPanel1.Controls.SetChildIndex(ClipLab, 0)

    End Sub
    Private Sub FlowLayoutPanel1_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles FlowLayoutPanel1.ControlAdded
        ' ControlAdded fires during Add, and the count already includes the new label. The title
        ' shows the count out of 24, such as "- 3/24".
        TitleLabel1.MyText = "双击要粘贴的项" & " - " & FlowLayoutPanel1.Controls.Count & "/24"

    End Sub
    ''' <summary>
    ''' On removal the count has already dropped. An empty panel shows the title without a counter.
    ''' When the list is full, the title goes from 23/24 to 24/24 as the oldest entry is dropped and
    ''' the new one added.
    ''' </summary>
    Private Sub FlowLayoutPanel1_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles FlowLayoutPanel1.ControlRemoved
        If FlowLayoutPanel1.Controls.Count > 0 Then
            TitleLabel1.MyText = "双击要粘贴的项" & " - " & FlowLayoutPanel1.Controls.Count & "/24"
        Else
            TitleLabel1.MyText = "双击要粘贴的项"
        End If

    End Sub

    Private Sub ClearAllClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllClip.Click
        ' Clears only the history shown in the panel; ControlRemoved keeps the title in step.
        FlowLayoutPanel1.Controls.Clear()

    End Sub

    Private Sub FlowLayoutPanel1_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlowLayoutPanel1.SizeChanged
        If FlowLayoutPanel1.Width >= 180 Then
            ' Every child is added by AddClip as a ClipLabel, so the typed loop holds in this
            ' class.
            For Each lab As ClipLabel In FlowLayoutPanel1.Controls
                lab.Width = 180
            Next
        Else
            For Each lab As ClipLabel In FlowLayoutPanel1.Controls
                lab.Width = FlowLayoutPanel1.Width
            Next

        End If
    End Sub

    Private Sub ClearAllClip_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearAllClip.MouseEnter
        ' The tooltip is placed 5 pixels below the button that raised the event.
        Tips.Show("清除剪贴板", sender, 0, sender.height + 5)
    End Sub

    ''' <summary>
    ''' Toggles AllClip between 0 and 1 and saves it before updating the icon. The new value applies
    ''' from the next clipboard notification.
    ''' </summary>
    Private Sub MoreClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoreClip.Click
        '修改全剪贴板注册表，切换剪贴板
        Dim RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll\ClipBoard", True)

        If AllClip = 1 Then
            RegKey.SetValue("AllClip", 0)
            AllClip = 0
        Else
            RegKey.SetValue("AllClip", 1)
            AllClip = 1
        End If
        RegKey.Close()

        ChangeClipMode(AllClip)
    End Sub
    
    ''' <summary>
    ''' Toggles DbMode between 0 and 1 under the name DBMODE, then updates the button images.
    ''' </summary>
    Private Sub ClipMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClipMode.Click
        Dim RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll\ClipBoard", True)

        If DbMode = 1 Then
            RegKey.SetValue("DBMODE", 0)
            DbMode = 0
        Else
            RegKey.SetValue("DBMODE", 1)
            DbMode = 1
        End If
        RegKey.Close()

        ChangeMode(DbMode)
    End Sub

    ''' <summary>
    ''' OneEyeMode is changed only in memory and is not written to the registry.
    ''' </summary>
    Private Sub OnEye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnEye.Click
        If OneEyeMode = 1 Then
            OneEyeMode = 0
        Else
            OneEyeMode = 1
        End If
        ChangeOnEyeMode(OneEyeMode)
    End Sub

    Private Sub ClipMode_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClipMode.MouseEnter
        Tips.Show("切换双击动作" & Chr(10) & "复制到系统剪贴板 或 发送粘贴命令", sender, 0, sender.height + 5)
    End Sub

    Private Sub OnEye_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles OnEye.MouseEnter
        Tips.Show("切换捕捉模式(临时)" & Chr(10) & "仅面板可见时捕捉 或 总是捕捉", sender, 0, sender.height + 5)
    End Sub

    Private Sub MoreClip_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoreClip.MouseEnter
        Tips.Show("更多的捕捉数据" & Chr(10) & "仅捕捉AutoCAD数据 或 捕捉更多的数据", sender, 0, sender.height + 5)
    End Sub

    ''' <summary>
    ''' Shared by the MouseLeave events of all four toolbar buttons; any exception from RemoveAll is
    ''' swallowed.
    ''' </summary>
    Private Sub ClearAllClip_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllClip.MouseLeave, MoreClip.MouseLeave, ClipMode.MouseLeave, OnEye.MouseLeave
        Try
            Tips.RemoveAll()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns True when the two BMP encodings are the same, byte for byte.
    ''' </summary>
    Private Function MatchImage(ByVal Image1 As Bitmap, ByVal Image2 As Bitmap) As Boolean
        ' Both bitmaps are encoded as BMP in memory. The length check settles most mismatches
        ' before SequenceEqual compares every byte. Images that look alike but are stored in
        ' different pixel formats can compare unequal.
        Dim ImgMem1, ImgMem2 As New IO.MemoryStream
        Dim ImgBytes1(), ImgBytes2() As Byte
        Image1.Save(ImgMem1, Imaging.ImageFormat.Bmp)
        Image2.Save(ImgMem2, Imaging.ImageFormat.Bmp)
        ImgBytes1 = ImgMem1.ToArray
        ImgBytes2 = ImgMem2.ToArray

        If ImgBytes1.Length <> ImgBytes2.Length Then Return False
        If Not ImgBytes1.SequenceEqual(ImgBytes2) Then Return False
        Return True

    End Function
    ''' <summary>
    ''' Mouse Y and row 2 height at the start of a drag; MouseMove measures the drag from these
    ''' values.
    ''' </summary>
    Private OldY As Integer
    Private OldHeigth As Integer
    ''' <summary>
    ''' Starts a resize of row 2. MousePosition is already in screen coordinates, and PointToScreen
    ''' shifts it by the control's origin. MouseMove applies the same shift, so the offset cancels
    ''' in the difference as long as the control does not move.
    ''' </summary>
    Private Sub TableLayoutPanel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel1.MouseDown

        ReSiz = True
        OldHeigth = TableLayoutPanel1.RowStyles(2).Height
        OldY = Me.PointToScreen(MousePosition).Y
    End Sub
    Private DesP As Integer
    Private DeltaP As Integer
    Dim ReSiz As Boolean
    Private WholeSelect As Integer

    ''' <summary>
    ''' The new height is OldHeigth plus the distance dragged, clamped between 0 and Height minus
    ''' 99. With Height 500 the limit is 401: starting at 200, a drag 250 down gives 450, which
    ''' becomes 401 with Tag "Lock". A drag 250 up gives -50, which becomes 0 with Tag "UnLock".
    ''' </summary>
    Private Sub TableLayoutPanel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel1.MouseMove

        If ReSiz Then

            If OldHeigth + Me.PointToScreen(MousePosition).Y - OldY < 0 Then
                TableLayoutPanel1.RowStyles(2).Height = 0
                ' "Lock" means the row is pinned at its maximum, and SizeChanged keeps it there as
                ' the panel grows. "UnLock" makes SizeChanged follow ClipBoardHeight instead.
                TableLayoutPanel1.Tag = "UnLock"
            ElseIf OldHeigth + Me.PointToScreen(MousePosition).Y - OldY > TableLayoutPanel1.Height - 99 Then
                TableLayoutPanel1.RowStyles(2).Height = TableLayoutPanel1.Height - 99
                TableLayoutPanel1.Tag = "Lock"
            Else
                TableLayoutPanel1.RowStyles(2).Height = OldHeigth + Me.PointToScreen(MousePosition).Y - OldY
                TableLayoutPanel1.Tag = "UnLock"
            End If

        End If
    End Sub

    ''' <summary>
    ''' The Tag stays set from any earlier drag, so after the first drag every mouse-up saves the
    ''' current row height, even a plain click.
    ''' </summary>
    Private Sub TableLayoutPanel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel1.MouseUp

        ReSiz = False
        If TableLayoutPanel1.Tag = "UnLock" Or TableLayoutPanel1.Tag = "Lock" Then
            ' The row height saved here becomes the size SizeChanged restores in unlocked mode.
            ClipBoardHeight = TableLayoutPanel1.RowStyles(2).Height
            Dim RegKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll\ClipBoard", True)
            RegKey.SetValue("ClipBoardHeight", ClipBoardHeight)
            RegKey.Close()
        End If

    End Sub

    ''' <summary>
    ''' Unless locked, the row takes the saved ClipBoardHeight, capped at Height minus 99, and
    ''' ClipBoardHeight itself is left unchanged. With a saved 300, shrinking the panel to 250 gives
    ''' 151, and growing it back restores 300.
    ''' </summary>
    Private Sub TableLayoutPanel1_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TableLayoutPanel1.SizeChanged
        If TableLayoutPanel1.Tag = "Lock" Then
            TableLayoutPanel1.RowStyles(2).Height = TableLayoutPanel1.Height - 99
        ElseIf TableLayoutPanel1.Tag = "Lock0" Then
            TableLayoutPanel1.RowStyles(2).Height = 0
        Else
            If ClipBoardHeight > TableLayoutPanel1.Height - 99 Then
                ' When the panel is shorter than 99, the cap is negative, so the row keeps the
                ' full saved height instead. A panel of 80 gives a cap of -19, and the row stays
                ' at 300.
                If TableLayoutPanel1.Height - 99 >= 0 Then
                    TableLayoutPanel1.RowStyles(2).Height = TableLayoutPanel1.Height - 99
                Else
                    TableLayoutPanel1.RowStyles(2).Height = Math.Max(ClipBoardHeight, 0)
                End If

            Else
                TableLayoutPanel1.RowStyles(2).Height = ClipBoardHeight
            End If
        End If
    End Sub

End Class
