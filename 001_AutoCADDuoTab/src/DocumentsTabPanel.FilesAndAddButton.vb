' Implements the tab strip's add-drawing slot and the context menus of a control hosted inside
' AutoCAD. Mouse events on DocsPanels set InAddNewDwgRegion, which repaints a 20-pixel slot after
' the last visible tab. A left click there adds a drawing from acadiso.dwt, a right click lists
' templates, and a held left press lists reopenable files from ClosedFile. Menu handlers back up,
' copy or send the drawing of the tab the menu belongs to, read through Pare.Tag.doc. Network
' messages arrive through ShowLocalMsg and are marshalled onto the control's thread with Invoke.
Imports System.IO

Partial Public Class DocumentsTabPanel
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Picks the light or dark add-drawing icon drawn at the end of DocsPanels_Paint.
    ''' </summary>
    Friend IsWhite As Boolean
    ''' <summary>
    ''' Paths of closed drawings. CheckTime_Tick lists them from the end, so the latest one added
    ''' comes first, and Dwgs_Click takes a path out when it is reopened.
    ''' </summary>
    Friend ClosedFile As List(Of String)
    ''' <summary>
    ''' Each menu item's Tag holds a full drawing path. If a tab already shows that drawing, the tab
    ''' is activated; otherwise the file is opened.
    ''' </summary>
    Private Sub Dwgs_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Remove drops only the first match, so a path added twice still appears in the list once.
        If ClosedFile.IndexOf(sender.tag) >= 0 Then ClosedFile.Remove(sender.tag)
        For Each tbn As ToolstripButtonWithCloseButton In DocsPanels.Items

            If tbn.Tag.doc.name = sender.tag Then
                Try
                    Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument = tbn.Tag.doc
                    Return
                Catch ex As Exception
                    Return
                End Try
            End If
        Next
        ' The second argument False opens the drawing for editing rather than read-only.
        Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Open(sender.tag, False)
    End Sub
    ''' <summary>
    ''' Reveals RMenu by widening its clipping Region by DeltX and DeltY per tick from IniRmenuSize.
    ''' For example, a start width of 40 with DeltX 10 shows 70 pixels at step 3. AniTimer and
    ''' AniStep are shared with SysDwg_Opening.
    ''' </summary>
    Private Sub GrowRmenu_Tick(sender As Object, e As EventArgs)
        If AniStep >= 10 Then
            ' The last step sets the full size, so any shortfall left by the whole-number steps is
            ' not clipped.
            RMenu.Region = New Region(New Rectangle(0, 0, RMenu.Width, RMenu.Height))
            AniTimer.Stop()
        Else
            AniStep += 1
            RMenu.Region = New Region(New Rectangle(0, 0, IniRmenuSize(0) + DeltX * AniStep, IniRmenuSize(1) + DeltY * AniStep))
        End If

    End Sub
    ''' <summary>
    ''' Copies the file into a sibling folder with the current time put into the name, then copies
    ''' the original's last write time onto the copy. FileShare.ReadWrite allows the read while
    ''' AutoCAD holds the drawing open.
    ''' </summary>
    Private Sub SaveABak(FilePath As String)
        Using B As New FileStream(FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite) 'initialize the object that will actually read the bytes for us
            Dim lenB As Long = B.Length()
            ' For example, C:\a\plan.dwg is backed up into the folder "C:\a\plan.dwg 备份".
            Dim BakDic As String = FileIO.FileSystem.GetParentPath(FilePath) + "\" + FileIO.FileSystem.GetName(FilePath) + " 备份"
            If Not FileIO.FileSystem.DirectoryExists(BakDic) Then FileIO.FileSystem.CreateDirectory(BakDic)
            Dim SaveAsName As String = FileIO.FileSystem.GetName(FilePath)
            ' T is the position of the last dot, so for plan.v2.dwg, T is 8 and the copy is named
            ' "plan.v2 <time>.dwg".
            Dim T = InStrRev(SaveAsName, ".", , CompareMethod.Binary)
            ' Slashes and colons in the time text are replaced with underscores because file names
            ' cannot contain them. The layout of the time text follows the current culture.
            SaveAsName = BakDic & "\" & Strings.Left(SaveAsName, T - 1) & " " & Now.ToString.Replace("/", "_").Replace(":", "_") & Strings.Right(SaveAsName, SaveAsName.Length - T + 1)
            Using newFileStream As New FileStream(SaveAsName, FileMode.Create, FileAccess.Write) 'initialize the object that will write to the new file
                ' Files of 512 KiB or more are copied in whole buffers plus a tail. For 1,300,000
                ' bytes, that is 2 buffers of 524,288 and a remainder of 251,424.
                If lenB >= (1024 * 512) Then
                    Dim wr(1024 * 512 - 1) As Byte 'initialize the array that will temporarily hold data
                    Dim i0 As Long, no As Long = lenB \ wr.Length, remainder As Integer = CInt(lenB Mod wr.Length), nPer As Integer, Nowper As Integer

                    For i0 = 0 To no - 1
                        B.Read(wr, 0, wr.Length)
                        newFileStream.Write(wr, 0, wr.Length)
                        Nowper = CLng(i0 / no * 100) \ 1
                        nPer = Nowper
                    Next
                    ' A remainder of 0 makes wr(-1), an empty array, so nothing more is written.
                    ReDim wr(remainder - 1)
                    B.Read(wr, 0, wr.Length)
                    newFileStream.Write(wr, 0, wr.Length)
                Else
                    ' A zero-length file likewise gives an empty array and an empty backup.
                    Dim wr(CInt(lenB - 1)) As Byte
                    B.Read(wr, 0, wr.Length)
                    newFileStream.Write(wr, 0, wr.Length)
                End If
            End Using
            ' The copy keeps the drawing's own save time instead of the time of the backup.
            FileIO.FileSystem.GetFileInfo(SaveAsName).LastWriteTime = FileIO.FileSystem.GetFileInfo(FilePath).LastWriteTime
            Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf + "备份保存在 " + SaveAsName + vbLf)
        End Using
    End Sub
    Private Sub MakeABak_Click(sender As Object, e As EventArgs) Handles MakeABak.Click
        ' Backs up the drawing of the tab this menu belongs to, not necessarily the active one.
        SaveABak(Pare.Tag.doc.name)
    End Sub
    Private Sub BakManager_Click(sender As Object, e As EventArgs) Handles BakManager.Click
        Dim BAKF As New BakManagerForm
        BAKF.ShowDialog()
    End Sub
    Private Sub CopyToSys_Click(sender As Object, e As EventArgs) Handles CopyToSys.Click
        ' Puts the drawing path on the clipboard as a one-element string array under the
        ' "FileNameW" format. Passing True keeps the data after this program closes.
        Dim VS As Array = Array.CreateInstance(Type.GetType("System.String"), 1)
        VS.SetValue(Pare.Tag.doc.name, 0)
        Dim O As New DataObject("FileNameW", VS)
        Clipboard.SetDataObject(O, True)
    End Sub
    ''' <summary>
    ''' When animation is on, the menu starts at 0.1 opacity and FadeInSysDwg_Tick raises it every
    ''' 20 ms from AniStep 0. This replaces any animation running on the shared AniTimer.
    ''' </summary>
    Private Sub SysDwg_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SysDwg.Opening
        If ShowMenuAni Then
            ' Disposes the previous animation timer so only one runs. The Try covers the first
            ' opening, when AniTimer is still Nothing.
            Try
                AniTimer.Dispose()
            Catch ex As Exception

            End Try
            SysDwg.Opacity = 0.1
            AniTimer = New Timer
            AniTimer.Interval = 20
            AddHandler AniTimer.Tick, AddressOf FadeInSysDwg_Tick
            AniStep = 0
            AniTimer.Start()
        Else
            SysDwg.Opacity = 1
        End If
    End Sub

    ''' <summary>
    ''' Paints a 140 by 140 tip with a vertical gradient and a one-pixel border whose corner pixels
    ''' are left out. HBitmap's longer side is drawn at 132 pixels; the shorter side keeps its own
    ''' size and is centred on 70. For example, a 200 by 60 image is drawn at (4, 40) with a size of
    ''' 132 by 60.
    ''' </summary>
    Private Sub ImgToolTips1_Draw(sender As Object, e As System.Windows.Forms.DrawToolTipEventArgs) Handles ImgToolTips1.Draw
        Dim G As Graphics = e.Graphics
        G.Clear(Color.White)
        G.FillRectangle(New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, 140), Color.White, Color.FromArgb(228, 229, 240)), New Rectangle(0, 0, 140, 140))
        Dim RRp As New Pen(Color.FromArgb(118, 118, 118))
        G.DrawLine(RRp, 1, 0, 138, 0)
        G.DrawLine(RRp, 0, 1, 0, 138)
        G.DrawLine(RRp, 139, 1, 139, 138)
        G.DrawLine(RRp, 1, 139, 138, 139)
        If HBitmap.Width >= HBitmap.Height Then
            e.Graphics.DrawImage(HBitmap, 4, 70 - HBitmap.Height \ 2, 132, HBitmap.Height)
        Else
            e.Graphics.DrawImage(HBitmap, 70 - HBitmap.Width \ 2, 4, HBitmap.Width, 132)
        End If
    End Sub

    Private Sub ImgToolTips1_Popup(sender As Object, e As System.Windows.Forms.PopupEventArgs) Handles ImgToolTips1.Popup
        ' The size here must match the 140 by 140 area painted in ImgToolTips1_Draw.
        e.ToolTipSize = New System.Drawing.Point(140, 140)
    End Sub

    Private Sub ExTraButtons_Click(sender As Object, e As EventArgs) Handles ExTraButtons.Click
        Dim EBF As New ExtraEditerForm
        EBF.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds the list of removable drives each time the menu opens. The first item is kept; if
    ''' no drive is listed or the drives cannot be read, it is shown instead.
    ''' </summary>
    Private Sub RemoteDisk_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles RemoteDisk.Opening
        Dim Ds() As IO.DriveInfo = {}
        Try
            Ds = IO.DriveInfo.GetDrives
        Catch ex As Exception
            Nothins.Visible = True
            Return
        End Try

        Dim ReList As New Generic.List(Of IO.DriveInfo)
        For Each dr As IO.DriveInfo In Ds
            Select Case dr.DriveType
                Case IO.DriveType.Removable
                    ReList.Add(dr)
            End Select
        Next
        Dim driveItem As ToolStripMenuItem = Nothing
        ' Goes backwards so disposing an item, which removes it from the menu, does not shift the
        ' items still to be visited.
        For i = RemoteDisk.Items.Count - 1 To 1 Step -1
            RemoteDisk.Items(i).Dispose()
        Next
        If ReList.Count > 0 Then
            Nothins.Visible = False
            With RemoteDisk
                For Each DriverInf As IO.DriveInfo In ReList
                    Dim VolName As String = ""
                    Dim CanRead As Boolean = True
                    Try
                        ' VolumeLabel throws for a drive that is not ready, such as a card reader
                        ' with no card. That drive is listed but disabled.
                        VolName = DriverInf.VolumeLabel
                    Catch ex As Exception
                        CanRead = False
                    End Try
                    If VolName = "" Then VolName = "可移动磁盘"
                    driveItem = .Items.Add(VolName + " (" + DriverInf.Name + ")")
                    If CanRead Then
                        ' The Tag holds the root path, such as "E:\", so SendToRD only has to
                        ' append the file name.
                        driveItem.Tag = DriverInf.RootDirectory.FullName
                        AddHandler driveItem.Click, AddressOf SendToRD
                    Else
                        driveItem.Enabled = False
                    End If
                Next
            End With
        Else
            Nothins.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Copies the tab's drawing to the chosen drive on a new thread, so the shell's copy dialogs do
    ''' not hold up AutoCAD. For example, "E:\" and plan.dwg give the target E:\plan.dwg.
    ''' </summary>
    Private Sub SendToRD(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Thr As New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf Copyto))
        Dim Dwgname As String = Pare.Tag.doc.name
        Dim target As String = sender.tag & FileIO.FileSystem.GetName(Dwgname)
        Thr.Start(New String() {Dwgname, target})
    End Sub
    Private Sub Copyto(ByVal s() As String)
        ' AllDialogs shows the shell's progress and overwrite prompts. DoNothing makes a user
        ' cancel end the copy without an exception.
        ' A drive that fills up or is taken out fails the copy; the message is shown here, as an
        ' exception left on this thread would end AutoCAD.
        Try
            FileIO.FileSystem.CopyFile(s(0), s(1), FileIO.UIOption.AllDialogs, FileIO.UICancelOption.DoNothing)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The palette is built on the first click and afterwards only shown again. The fixed Guid lets
    ''' AutoCAD keep its position and size between sessions.
    ''' </summary>
    Private Sub JSScr_Click(sender As Object, e As EventArgs) Handles JSScr.Click
        If Com.JSPanel Is Nothing Then
            IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath + "\AutoCAD DuoTab AutoScr")
            Com.JSPanel = New Autodesk.AutoCAD.Windows.PaletteSet("及时脚本", New Guid("{F90A0B27-E767-4969-9D1D-C757467573D2}"))
            Com.JSPanel.Add("脚本编辑", New JSControls)
            Com.JSPanel.KeepFocus = True
        End If
        Com.JSPanel.Visible = True
    End Sub

    Private InAddRegion1 As Boolean
    ''' <summary>
    ''' The setter repaints only on a real change, so MouseMove can set it on every move without
    ''' constant redraws.
    ''' </summary>
    Public Property InAddNewDwgRegion As Boolean
        Get
            Return InAddRegion1
        End Get
        Set(value As Boolean)
            If value = InAddRegion1 Then Return
            InAddRegion1 = value
            DocsPanels.Refresh()
        End Set
    End Property
#Region "Drawing"
    ''' <summary>
    ''' Lx is where the add slot begins: the preferred width of the strip minus its right padding,
    ''' once any tab is visible. With a width of 300 and padding of 5, the slot spans 295 to 315.
    ''' With no visible tab it stays at 0.
    ''' </summary>
    Private Sub DocsPanels_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DocsPanels.Paint
        Dim B As Graphics = e.Graphics
        Dim HH As Integer = DocsPanels.Height
        Dim Lx As Integer = 0, Ly As Integer = 0

        If DocsPanels.Items.Count = 0 Then
            Lx = 0
        Else
            For Each tbn As ToolstripButtonWithCloseButton In DocsPanels.Items
                If tbn.Visible Then
                    Lx = DocsPanels.GetPreferredSize(Size.Empty).Width - DocsPanels.Padding.Right
                    Exit For
                End If
            Next
        End If

        If InAddNewDwgRegion Then
            ' The pressed look uses LL, ML and RL; hover alone uses the "2" set. Both use the
            ' widths of LL and RL, so the two sets need caps of the same width.
            If DownAddRegion Then
                B.DrawImage(Com.LL, Lx, Ly, Com.LL.Width, HH)
                B.DrawImage(Com.ML, Lx + Com.LL.Width, Ly, 20 - Com.LL.Width - Com.RL.Width, HH)
                B.DrawImage(Com.RL, Lx + 20 - Com.RL.Width, Ly, Com.RL.Width, HH)
            Else
                B.DrawImage(Com.LL2, Lx, Ly, Com.LL.Width, HH)
                B.DrawImage(Com.ML2, Lx + Com.LL.Width, Ly, 20 - Com.LL.Width - Com.RL.Width, HH)
                B.DrawImage(Com.RL2, Lx + 20 - Com.RL.Width, Ly, Com.RL.Width, HH)
            End If
        End If

        If IsWhite Then
            B.DrawImage(My.Resources.AddDwgW, Lx, Ly + 1, 19, 19)
        Else
            B.DrawImage(My.Resources.AddDwgB, Lx, Ly + 1, 19, 19)
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Works out Lx the same way Paint does, so the hit area always matches the drawn slot: Lx &lt;
    ''' X ≤ Lx + 20.
    ''' </summary>
    Private Sub DocsPanels_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DocsPanels.MouseMove
        Dim Lx As Integer = 0, Ly As Integer = 0

        If DocsPanels.Items.Count = 0 Then
            Lx = 0
        Else
            For Each tbn As ToolstripButtonWithCloseButton In DocsPanels.Items
                If tbn.Visible Then
                    Lx = DocsPanels.GetPreferredSize(Size.Empty).Width - DocsPanels.Padding.Right
                    Exit For
                End If
            Next
        End If
        Dim Rx As Integer = Lx + 20

        If Ly = 0 Then
            If e.X > Lx AndAlso e.X <= Rx Then
                InAddNewDwgRegion = True
            Else
                InAddNewDwgRegion = False
            End If
        ElseIf e.X > Lx AndAlso e.X <= Rx AndAlso e.Y > Ly Then
            InAddNewDwgRegion = True
        Else
            InAddNewDwgRegion = False
        End If
    End Sub

    ''' <summary>
    ''' Clearing the press and stopping CheckTime here means leaving mid-press never opens the
    ''' reopen menu.
    ''' </summary>
    Private Sub DocsPanels_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocsPanels.MouseLeave
        InAddNewDwgRegion = False
        DownAddRegion = False
        Me.Refresh()
        CheckTime.Stop()
    End Sub
    Private DownAddRegion As Boolean
    Private OOldP As Point
    ''' <summary>
    ''' A left press stores the screen position and starts CheckTime. If the mouse has not moved
    ''' when it ticks, the press counts as a hold.
    ''' </summary>
    Private Sub DocsPanels_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DocsPanels.MouseDown
        If InAddNewDwgRegion Then DownAddRegion = True : DocsPanels.Refresh()
        If e.Button = Windows.Forms.MouseButtons.Left Then
            OOldP = Control.MousePosition
            CheckTime.Start()
        End If
    End Sub
    ''' <summary>
    ''' Stopping CheckTime first means a short click never opens the reopen menu. A right click on
    ''' the slot lists templates; anywhere else it opens MainMenuS.
    ''' </summary>
    Private Sub DocsPanels_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DocsPanels.MouseUp
        CheckTime.Stop()
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If InAddNewDwgRegion Then
                DwtFiles.Items.Clear()
                Dim item = DwtFiles.Items.Add("默认模板(acadiso.dwt)", FileIcon.Images(".dwt"))
                item.ForeColor = Color.Black
                ' The default entry's Tag is a bare name, which DocumentManager.Add resolves
                ' itself; the other entries carry full paths.
                item.Tag = "acadiso.dwt"
                AddHandler item.Click, AddressOf Dwts_Click
                If IO.Directory.Exists(My.Application.Info.DirectoryPath + "\AutoCAD DuoTab Template") Then
                    ' AllDirectories includes templates in subfolders.
                    Dim DWTs() As String = IO.Directory.GetFiles(My.Application.Info.DirectoryPath + "\AutoCAD DuoTab Template", "*.dwt", IO.SearchOption.AllDirectories)
                    If DWTs.Length Then
                        DwtFiles.Items.Add(New ToolStripSeparator)
                        For Each dw As String In DWTs
                            item = DwtFiles.Items.Add(FileIO.FileSystem.GetName(dw), FileIcon.Images(".dwt"))
                            item.ForeColor = Color.Black
                            item.Tag = dw
                            AddHandler item.Click, AddressOf Dwts_Click

                        Next
                    End If
                Else
                    IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath + "\AutoCAD DuoTab Template")
                End If
                ' Every menu here opens above-right when Com.IsBase is set and Com.IsBaseLoc is
                ' not 0, and in the default direction otherwise.
                DwtFiles.Show(Control.MousePosition, IIf(Com.IsBase AndAlso Not Com.IsBaseLoc = 0, ToolStripDropDownDirection.AboveRight, ToolStripDropDownDirection.Default))
                InAddNewDwgRegion = False
            Else
                MainMenuS.Show(Control.MousePosition, IIf(Com.IsBase AndAlso Not Com.IsBaseLoc = 0, ToolStripDropDownDirection.AboveRight, ToolStripDropDownDirection.Default))
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left AndAlso InAddNewDwgRegion Then
            Try
                ' If Add throws, the error is swallowed and the slot stays marked as hovered until
                ' the next mouse move.
                Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Add("acadiso.dwt")
                InAddNewDwgRegion = False
            Catch ex As Exception
            End Try
        End If
        If DownAddRegion Then DownAddRegion = False : DocsPanels.Refresh()
    End Sub


    Private Sub DocsPanels_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DocsPanels.DoubleClick
        SysDwg.Items.Clear()
        ' Mono gives no drop list at all when the clipboard holds no files, nor for a list
        ' that another program copied.
        If Not Clipboard.ContainsFileDropList OrElse Clipboard.GetFileDropList Is Nothing Then Return
        ' An empty drop list gives clipFiles(-1), an empty array, so no menu is shown.
        Dim clipFiles(Clipboard.GetFileDropList.Count - 1) As String
        Clipboard.GetFileDropList.CopyTo(clipFiles, 0)
        For Each clipFile As String In clipFiles
            ' LCase also matches ".DWG", and paths that no longer exist are skipped.
            If LCase(clipFile).EndsWith(".dwg") AndAlso IO.File.Exists(clipFile) Then
                Dim item = SysDwg.Items.Add(FileIO.FileSystem.GetName(clipFile))
                item.ForeColor = Color.Black
                item.Tag = clipFile
                AddHandler item.Click, AddressOf Dwgs_Click
            End If
        Next
        If SysDwg.Items.Count > 0 Then
            ' The icon on the first item tells this clipboard list apart from the reopen list,
            ' which shares SysDwg.
            SysDwg.Items(0).Image = My.Resources.Clipbord
            SysDwg.Show(Control.MousePosition, IIf(Com.IsBase AndAlso Not Com.IsBaseLoc = 0, ToolStripDropDownDirection.AboveRight, ToolStripDropDownDirection.Default))
        End If
    End Sub

    Private Sub CheckTime_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckTime.Tick
        CheckTime.Stop()
        ' Equals compares the two Points by value, so a move of even one pixel cancels the menu.
        If Not Equals(OOldP, Control.MousePosition) Then Return
        SysDwg.Items.Clear()
        For P As Integer = ClosedFile.Count - 1 To 0 Step -1
            Dim pa As String = ClosedFile(P)
            If IO.File.Exists(pa) Then
                Dim item = SysDwg.Items.Add(FileIO.FileSystem.GetName(pa))
                item.ForeColor = Color.Black
                item.Tag = pa
                AddHandler item.Click, AddressOf Dwgs_Click
            End If
        Next

        If SysDwg.Items.Count > 0 Then
            SysDwg.Items(0).Image = My.Resources.Reopen
            SysDwg.Show(Control.MousePosition, IIf(Com.IsBase AndAlso Not Com.IsBaseLoc = 0, ToolStripDropDownDirection.AboveRight, ToolStripDropDownDirection.Default))
        End If
    End Sub

    Private Sub LockMe_Click(sender As Object, e As EventArgs) Handles LockMe.Click
        Pare.CloseLock = Not Pare.CloseLock
    End Sub

    Private Sub ClipB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClipB.Click
        ' The trailing space works as Enter. The flags activate the document, do not wrap up an
        ' inactive one, and do not echo the command.
        Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.SendStringToExecute("clipboard ", True, False, False)

    End Sub

    Private Sub DownloadNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadNew.Click
        Dim NU As New UpdateInfo
        NU.ShowDialog()
    End Sub

    Private Sub Batch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Batch.Click
        If Com.BatchW Is Nothing Then
            Com.BatchW = New BatchWindow
            Com.BatchW.Show(Com.TP)
        Else
            ' If showing the existing window throws, it is made visible instead.
            Try
                Com.BatchW.Show(Com.TP)
            Catch ex As Exception
                Com.BatchW.Visible = True
            End Try
        End If
    End Sub

    Private Sub LocalMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocalMsg.Click
        UDP.UDPSet = New LocalWorkSet
        UDP.UDPSet.ShowDialog()
    End Sub
    ''' <summary>
    ''' Both overloads use Invoke, which runs the delegate on the control's thread and waits for it
    ''' to finish. This lets a caller on another thread show UI.
    ''' </summary>
    Friend Sub ShowLocalMsg(msg As MessageClass)
        Me.Invoke(New ShowMsg(AddressOf ShowMsgDelegate), msg)

    End Sub
    Friend Sub ShowLocalMsg(msg As String)
        Me.Invoke(New ShowMsgStr(AddressOf ShowMsgDelegateString), msg)
    End Sub
    Private Sub ShowMsgDelegate(Msg As MessageClass)
        Try
            If UDP.notShowMsgTip = False Then
                Dim LocalMsgForm As New LocalMsgForm
                ' The form sits 10 pixels above the bottom of the drawing window's parent, centred
                ' across it. With Left 0, Right 1920 and a form width of 300, Left becomes 810.
                Dim HParent As IntPtr = PureSpace.Common.GetParent(Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Window.Handle)
                Dim Rec As stucts.RECT
                PureSpace.Common.GetWindowRect(HParent, Rec)
                LocalMsgForm.Top = Rec.Bottom - LocalMsgForm.Height - 10
                LocalMsgForm.Left = (Rec.Right - Rec.Left - LocalMsgForm.Width) \ 2 + Rec.Left
                ' A sender name starting with "▲" switches the label to the sent-confirmation
                ' text.
                If Msg.SenderName.StartsWith("▲") Then LocalMsgForm.Label1.Text = "发送成功"
                LocalMsgForm.Show(Me)
                ' Focus goes back to AutoCAD's main window, so the tip does not keep the keyboard.
                Com.SetForegroundWindow(Autodesk.AutoCAD.ApplicationServices.Application.MainWindow.Handle)
            End If
            Dim edit As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
            ' Minutes are padded to two digits and hours are not, giving for example 9:05. Any
            ' exception, such as there being no active document, is swallowed.
            edit.WriteMessage(vbLf + Msg.SenderName + "(" + Msg.SenderIp.ToString + ")" + "[" & Now.Hour & ":" + Format(Now.Minute, "00") + "]:" + Msg.Msg + vbLf)
        Catch ex As Exception

        End Try
    End Sub

End Class
