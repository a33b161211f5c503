' Handles the document tab panel's extra actions. Saved quick commands are run on the control's
' thread, either by sending text to the active drawing or by opening a file or folder. New
' drawings are created from templates, and tabs are chosen by shared folder or all at once.
' Remarks and work-group entries are stored as registry values named by the drawing's full path;
' both group actions then restart the AniTimer flash animation. Synchronized viewing copies the
' active drawing's view into a chosen second drawing. The IsSyning setter saves and restores
' VtEnable and starts or stops SynTimer around the session.
Imports System.Drawing.Drawing2D, Autodesk.AutoCAD.DatabaseServices, Autodesk.AutoCAD.EditorInput, Autodesk.AutoCAD.ApplicationServices, Autodesk.AutoCAD.Geometry, Microsoft.Win32, System.Runtime.InteropServices

Partial Public Class DocumentsTabPanel
    Inherits System.Windows.Forms.UserControl

    Private CurDoc As Document
    ''' <summary>
    ''' When True, remarks are read from and written to the Remark registry key; when False,
    ''' GetRemarkName loads nothing and a non-empty remark is never stored, though clearing a remark
    ''' still deletes its stored value.
    ''' </summary>
    Friend SaveRemarkName As Boolean
    ''' <summary>
    ''' Receives the active view's centre when synchronized viewing starts.
    ''' </summary>
    Private OldPoint As Point3d

    Private Sub ShowMsgDelegateString(ByVal msg As String)
        ' The editor is taken from whichever document is active at call time, and no line break is
        ' added to msg.
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(msg)
    End Sub

    '处理AutoCAD中输入指令
    Private Sub MagicHook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MagicHook.Click
        Dim MagicHookWins As New MagicHookWin
        MagicHookWins.ShowDialog()
    End Sub
    Friend Sub HandleMagicHook(ByVal M As MagicHookStr)
        ' Invoke waits until HandleMagicHookSub has run on the thread that owns this control, with
        ' M passed as its single argument.
        Me.Invoke(New HandleMagicHookDe(AddressOf HandleMagicHookSub), New Object() {M})
    End Sub
    Private Sub HandleMagicHookSub(ByVal M As MagicHookStr)
        Select Case M.Style
            Case MHStyle.SendKey
                Try
                    ' The trailing line feed ends the command as Enter would. The flags ask
                    ' AutoCAD to activate the document, not wrap up an inactive one, and echo the
                    ' command. Any error is ignored, and focus is still handed back to the main
                    ' window below.
                    Application.DocumentManager.MdiActiveDocument.SendStringToExecute(M.Args + vbLf, True, False, True)
                Catch ex As Exception

                End Try
                Com.SetForegroundWindow(Application.MainWindow.Handle)
            Case MHStyle.OpenFile
                Try
                    ' Process.Start opens Args through its shell association. If that throws,
                    ' Shell runs Args as a command line, and only when both fail does the user see
                    ' a message saying the command is broken and should be edited or removed in
                    ' the editor.
                    System.Diagnostics.Process.Start(M.Args)
                Catch ex2 As Exception

                    Try
                        Shell(M.Args, AppWinStyle.NormalFocus)
                    Catch ex3 As Exception
                        MsgBox("该命令已经损坏，请在编辑器中修改或删除。", MsgBoxStyle.Exclamation)
                    End Try

                End Try


            Case MHStyle.OpenDir
                ' Unlike the other styles, this call has no Try, so a failure propagates back
                ' through Invoke to the caller of HandleMagicHook.
                System.Diagnostics.Process.Start(M.Args)
            Case MHStyle.None

        End Select
    End Sub
    Private Sub ExDuotabTheme()
        Dim ThemePat As String
        Dim NewStream As IO.FileStream
        ThemePat = My.Application.Info.DirectoryPath + "\AutoCAD DuoTab Themes"
        ' CreateDirectory does nothing when the folder already exists.
        IO.Directory.CreateDirectory(ThemePat)
        ' The embedded theme is written only when the file is missing, so an existing file with
        ' that name is never overwritten.
        If Not (IO.File.Exists(ThemePat + "\DuoTab 经典.dtheme")) Then
            NewStream = New IO.FileStream(ThemePat + "\DuoTab 经典.dtheme", IO.FileMode.Create)
            NewStream.Write(My.Resources.DuoTabClass, 0, My.Resources.DuoTabClass.Length)
            NewStream.Dispose()
            ' Gives the extracted file a fixed last-write time rather than the time of extraction.
            My.Computer.FileSystem.GetFileInfo(ThemePat + "\DuoTab 经典.dtheme").LastWriteTime = "2012/11/8 02:30:00"
        End If
    End Sub

    Private Sub AddNewDwg_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim DwtPath As String
        Dim item As ToolStripItem
        If e.Button = MouseButtons.Left Then
            Try
                ' Left click creates a drawing from the default metric template. InAddNewDwgRegion
                ' is reset only when Add succeeds; errors are ignored.
                Application.DocumentManager.Add("acadiso.dwt")
                InAddNewDwgRegion = False
            Catch ex As Exception

            End Try

        ElseIf e.Button = MouseButtons.Right Then
            DwtFiles.Items.Clear()
            ' The menu is rebuilt on every right click. Each item's Tag holds the template name or
            ' full path, and all items share Dwts_Click.
            item = DwtFiles.Items.Add("默认模板(acadiso.dwt)", FileIcon.Images(".dwt"))
            item.ForeColor = Color.Black
            item.Tag = "acadiso.dwt"
            AddHandler item.Click, AddressOf Dwts_Click

            If IO.Directory.Exists(My.Application.Info.DirectoryPath + "\AutoCAD DuoTab Template") Then
                ' Templates are gathered from the folder and all its subfolders. A separator is
                ' added only when at least one is found, since a non-zero Length converts to True.
                Dim FILES As String() = IO.Directory.GetFiles(My.Application.Info.DirectoryPath + "\AutoCAD DuoTab Template", "*.dwt", IO.SearchOption.AllDirectories)
                If FILES.Length Then
                    DwtFiles.Items.Add(New System.Windows.Forms.ToolStripSeparator)
                    For Each DwtPath In FILES
                        item = DwtFiles.Items.Add(FileIO.FileSystem.GetName(DwtPath), FileIcon.Images(".dwt"))
                        item.ForeColor = Color.Black
                        item.Tag = DwtPath
                        AddHandler item.Click, AddressOf Dwts_Click
                    Next
                End If
            Else
                ' When the folder is missing it is created, and the menu then lists only the
                ' default template.
                IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath + "\AutoCAD DuoTab Template")
            End If
            ' MousePosition is in screen coordinates, so the menu opens under the pointer.
            DwtFiles.Show(MousePosition)
        End If
    End Sub

    Private Sub ChooseChain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChooseChain.Click
        ' Takes the folder of the drawing shown by Pare. For example, D:\a\x.dwg gives D:\a.
        Dim PathName As String = FileIO.FileSystem.GetParentPath(Pare.Tag.doc.Name)
        Dim tbn As ToolstripButtonWithCloseButton
        ' Unsaved drawings have no folder, so a name without one means the drawing is not on
        ' disk and nothing is selected.
        If PathName.Contains(IO.Path.DirectorySeparatorChar) Then
            For Each tbn In DocsPanels.Items
                ' With Pare on D:\a\x.dwg, a tab on D:\a\y.dwg is chosen and checked, while
                ' D:\b\z.dwg is unchosen. Unchosen tabs keep their Checked state.
                If FileIO.FileSystem.GetParentPath(tbn.Tag.doc.name) = PathName Then
                    tbn.Choosed = True
                    tbn.Checked = True
                Else
                    tbn.Choosed = False
                End If
            Next
        End If
    End Sub

    Private Sub ChooseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChooseAll.Click
        Dim tbn As ToolstripButtonWithCloseButton
        For Each tbn In DocsPanels.Items
            tbn.Choosed = True
            tbn.Checked = True
        Next
    End Sub

    Private Sub SetRemark_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetRemark.MouseLeave
        ' Tag "R" means the pointer is outside the clear zone, and "RS" means it is inside.
        SetRemark.Tag = "R"
    End Sub
    Private Sub SetRemark_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SetRemark.MouseMove
        ' The clear zone is the rightmost 15 pixels of Rmenu. Rmenu is refreshed only when the
        ' pointer crosses that edge, not on every move.
        If e.X > Rmenu.Width - 15 Then
            If SetRemark.Tag = "R" Then
                SetRemark.Tag = "RS"
                Rmenu.Refresh()
            End If
        Else
            If SetRemark.Tag = "RS" Then
                SetRemark.Tag = "R"
                Rmenu.Refresh()
            End If
        End If
    End Sub
    Private Sub SetRemark_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SetRemark.MouseUp

        ' A click in the clear zone while a remark exists removes it. For example, with Rmenu 200
        ' wide, X = 190 exceeds 185. Any other click opens the remark dialog.
        If SetRemark.Text <> "" AndAlso e.X > Rmenu.Width - 15 Then
            Pare.Remarks = ""
            Try
                Dim remarkKey As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\Remark", RegistryKeyPermissionCheck.ReadWriteSubTree)
                ' DeleteValue throws when no value exists for this drawing; that error is ignored.
                remarkKey.DeleteValue(Pare.Tag.doc.name)
            Catch ex As Exception
            End Try
        Else
            Dim GRF As New GetRemarkName(Pare)
            GRF.ShowDialog()
            ' An empty remark after the dialog removes any stored value, so the drawing shows no
            ' remark the next time it is loaded.
            If Pare.Remarks = "" Then
                Try
                    Dim remarkKey As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\Remark", RegistryKeyPermissionCheck.ReadWriteSubTree)
                    remarkKey.DeleteValue(Pare.Tag.doc.name)
                Catch ex As Exception

                End Try
            ElseIf SaveRemarkName = True Then
                Try
                    Dim remarkKey As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\Remark", RegistryKeyPermissionCheck.ReadWriteSubTree)
                    ' Only names that contain a folder are stored, so drawings without a path on
                    ' disk keep their remark on the tab only.
                    If CStr(Pare.Tag.doc.name).Contains(IO.Path.DirectorySeparatorChar) Then
                        remarkKey.SetValue(Pare.Tag.doc.name, Pare.Remarks)
                    End If
                Catch ex As Exception

                End Try

            End If
        End If

    End Sub

    Private Sub AddAsGroupFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddAsGroupFile.Click

        Dim GGF As New GetGroupFileName
        Dim DocFileKeyName As String = ""
        ' KeyName is used only when the dialog returns OK; otherwise a Stick name is generated
        ' below.
        If GGF.ShowDialog = Windows.Forms.DialogResult.OK Then
            DocFileKeyName = GGF.KeyName
        End If

        Dim ChoosedTbns() As ToolstripButtonWithCloseButton = {}
        For Each Tbn As ToolstripButtonWithCloseButton In DocsPanels.Items
            If Tbn.Choosed Then
                ' Grows the array by one slot for each chosen tab, keeping the earlier entries.
                ReDim Preserve ChoosedTbns(ChoosedTbns.Length)
                ChoosedTbns(ChoosedTbns.Length - 1) = Tbn
            End If
        Next
        Dim DocFiles As New System.Collections.Generic.List(Of String)
        Dim ArrNum As Integer
        Dim chosen As ToolstripButtonWithCloseButton
        For ArrNum = 0 To ChoosedTbns.Length - 1
            chosen = ChoosedTbns(ArrNum)
            ' Drawings without a folder are left out of the group but are still unchosen below.
            If CStr(chosen.Tag.doc.name).Contains(IO.Path.DirectorySeparatorChar) Then
                DocFiles.Add(chosen.Tag.doc.name)
            End If
            chosen.Choosed = False
            chosen.Checked = False
            ' The active document's tab stays checked after the selection is cleared.
            If chosen.ActiveDoc Then chosen.Checked = True
        Next
        ' Stored as the dialog's name text followed by the paths, all joined by "|". For example:
        ' "Group|C:\a.dwg|C:\b.dwg".
        Dim groupValue As String = GGF.CeTextbox1.Text + "|" + String.Join("|", DocFiles.ToArray)


        Dim reg As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\WorkGroupStick", True)
        Dim valueNames As String() = reg.GetValueNames()
        Dim count As Integer = valueNames.Length
        ' The generated name starts from the current value count, e.g. 3 existing values give
        ' "Stick003", and moves on past a name still taken after an entry was removed.
        count = FreeStickNumber(valueNames, count)
        If DocFileKeyName = "" Then
            ' Format pads the number to three digits, so 7 gives "Stick007".
            reg.SetValue("Stick" & Format(count, "000"), groupValue)
        Else
            reg.SetValue(DocFileKeyName, groupValue)
        End If
        reg.Close()
        Try
            ' Disposing the old timer stops any animation still running. On the first call AniTimer is
            ' Nothing and the error is ignored.
            AniTimer.Dispose()
        Catch ex As Exception

        End Try
        AniTimer = New System.Windows.Forms.Timer
        ' Ticks every 40 ms, about 25 frames a second. AniStep is the animation progress that FlashWorkGroup_Tick
        ' starts from 0.
        AniTimer.Interval = 40
        AddHandler AniTimer.Tick, AddressOf FlashWorkGroup_Tick
        AniStep = 0
        AniTimer.Start()
    End Sub
    Private Sub GetRemarkName(ByVal tbn As ToolstripButtonWithCloseButton)
        ' The value name is the drawing's full name, the same name SetRemark_MouseUp writes. If no
        ' value is stored, tbn.Remarks keeps its current text.
        If SaveRemarkName = True Then
            Dim doc As Document = tbn.Tag.doc
            Dim remarkKey As RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\Remark", RegistryKeyPermissionCheck.ReadWriteSubTree)
            If Not (remarkKey.GetValue(doc.Name) Is Nothing) Then
                tbn.Remarks = remarkKey.GetValue(doc.Name)
            End If
            remarkKey.Close()
        End If
    End Sub

    Private Sub MenuBa_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MenuBa.DragDrop
        Try
            Dim fileNames As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' Only dropping the single file that belongs to the dragged tab is stored. Any error
            ' here, such as a missing WorkGroupStick key, falls into the empty Catch.
            If fileNames.Length = 1 And fileNames(0) = DragTbn.Tag.doc.name Then
                Dim dwgName As String = DragTbn.Tag.doc.name
                Dim stickKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\WorkGroupStick", True)
                Dim valueNames As String() = stickKey.GetValueNames()
                Dim count As Integer = valueNames.Length


                Dim I As Short
                For I = 0 To count - 1
                    ' If any existing value already equals this drawing's name, Exit Try skips the
                    ' write, but the flash animation below still runs.
                    If dwgName = stickKey.GetValue(valueNames(I)) Then
                        stickKey.Close()
                        Exit Try
                    End If
                Next
                count = FreeStickNumber(valueNames, count)
                ' A dragged drawing is stored as a bare path. Work groups made by AddAsGroupFile
                ' are "|"-joined lists, so they never match the check above.
                stickKey.SetValue("Stick" & Format(count, "000"), dwgName)
                stickKey.Close()
            End If
        Catch ex As Exception

        End Try

        Try
            ' Same restart of the flash animation as in AddAsGroupFile. Disposing the old timer
            ' stops any running animation, and the first call's error is ignored.
            AniTimer.Dispose()
        Catch ex As Exception

        End Try

        AniTimer = New System.Windows.Forms.Timer
        AniTimer.Interval = 40
        AddHandler AniTimer.Tick, AddressOf FlashWorkGroup_Tick
        AniStep = 0
        AniTimer.Start()
        ' Clearing DragTbn ends the tab drag, so DragEnter and DragOver refuse later drops until a
        ' new tab drag begins.
        DragTbn = Nothing
        DocsPanels.Refresh()

    End Sub
    Private Sub MenuBa_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MenuBa.DragEnter

        DocsPanels.Refresh()
        If DragTbn Is Nothing Then
            ' Drops are refused when no tab is being dragged or when the dragged drawing has no
            ' folder. Otherwise DragOver grants Copy.
            e.Effect = DragDropEffects.None
        ElseIf Not CStr(DragTbn.Tag.doc.name).Contains(IO.Path.DirectorySeparatorChar) Then
            e.Effect = DragDropEffects.None
        End If

    End Sub
    Private Sub MenuBa_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MenuBa.DragOver
        If DragTbn Is Nothing Then
            Exit Sub
        End If
        If Not CStr(DragTbn.Tag.doc.name).Contains(IO.Path.DirectorySeparatorChar) Then
            Exit Sub
        End If
        e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' One handler serves both ItemAdded and ItemRemoved, so the strip is hidden exactly while it
    ''' holds no items.
    ''' </summary>
    Private Sub ExtraCMD_ItemAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemEventArgs) Handles ExtraCMD.ItemRemoved, ExtraCMD.ItemAdded
        If ExtraCMD.Items.Count = 0 Then
            ExtraCMD.Visible = False
        Else
            ExtraCMD.Visible = True
        End If

    End Sub

    Private Sub DragTips_Draw(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawToolTipEventArgs) Handles DragTips.Draw
        Dim g As Graphics = e.Graphics
        Dim DrawbackBitmap As New Bitmap(DocsPanels.Width, DocsPanels.Height)
        ' The whole tab strip is rendered to a bitmap so that the dragged tab's image can be cut
        ' out of it.
        DocsPanels.DrawToBitmap(DrawbackBitmap, New Rectangle(0, 0, DrawbackBitmap.Width, DrawbackBitmap.Height))
        ' The three points give the upper-left, upper-right and lower-left corners of the
        ' destination. This copies DragTbn.Bounds at 1:1 scale to the tooltip's origin.
        g.DrawImage(DrawbackBitmap, New Point() {New Point(0, 0), New Point(DragTbn.Width, 0), New Point(0, DragTbn.Height)}, DragTbn.Bounds, GraphicsUnit.Pixel)
        e.DrawBorder()
    End Sub

    Private Sub DragTips_Popup(ByVal sender As Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles DragTips.Popup
        ' Sizes the tooltip to the dragged tab, matching the area that DragTips_Draw fills.
        e.ToolTipSize = New Size(DragTbn.Width, DragTbn.Height)
    End Sub


    Private Pareto1 As Integer
    Public Property Pareto() As Integer
        Get
            Return Pareto1
        End Get
        Set(ByVal value As Integer)
            ' Setting the value caches it, stores it as PareTo in the product's registry key, and
            ' then calls SetScrollDocPos. The getter only returns the cached field.
            Pareto1 = value
            Dim regpath As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll", True)
            regpath.SetValue("PareTo", value)
            regpath.Close()
            SetScrollDocPos()
        End Set
    End Property

    '定义对比和同步缩放
    Friend SynDocs As SynDocs
    ''' <summary>
    ''' Holds VtEnable as it was before synchronizing, so the IsSyning setter can restore it
    ''' afterwards.
    ''' </summary>
    Private VtOption As Integer
    Private SetSynOffset1 As Boolean
    Public Property SetSynOffset() As Boolean
        Get
            Return SetSynOffset1
        End Get
        Set(ByVal value As Boolean)
            SetSynOffset1 = value
            ' Setting True disables Com.TP, and setting False enables it.
            Com.TP.Enabled = Not value
        End Set
    End Property
    Private SynOffset1 As Point3d
    Public Property SynOffset() As Point3d
        Get
            Return SynOffset1
        End Get
        Set(ByVal value As Point3d)
            SynOffset1 = value
        End Set
    End Property
    Friend Sub ReverseOffset()
        ' Negates every component. For example, (5, -2, 0) becomes (-5, 2, 0).
        SynOffset = New Point3d(-SynOffset.X, -SynOffset.Y, -SynOffset.Z)
    End Sub
    Private IsSyning1 As Boolean
    Public Property IsSyning() As Boolean
        Get
            Return IsSyning1
        End Get
        Set(ByVal value As Boolean)
            IsSyning1 = value
            If value Then
                VtOption = Application.GetSystemVariable("VtEnable")
                ' VTENABLE controls AutoCAD's smooth view transitions and is set to 0 while views
                ' are kept in step.
                Application.SetSystemVariable("VtEnable", 0)
                Try
                    ' Stopping before starting restarts SynTimer's interval; errors are ignored.
                    SynTimer.Stop()
                    SynTimer.Start()
                Catch ex As Exception

                End Try
                SynViewButton.Checked = True
                PareToStyle.Visible = True
                SetSynPoint.Visible = True
            Else
                Try
                    ' Restores the value saved when synchronizing started. An error, for example
                    ' on a value never saved, is ignored.
                    Application.SetSystemVariable("VtEnable", VtOption)
                Catch ex As Exception

                End Try
                Try
                    SynTimer.Stop()
                Catch ex As Exception

                End Try

                SynViewButton.Checked = False
                PareToStyle.Visible = False
                SetSynPoint.Visible = False
                Dim Tbn As ToolstripButtonWithCloseButton
                ' Every tab's IsSyn flag is cleared, so no tab keeps a synchronized mark.
                For Each Tbn In DocsPanels.Items
                    If Tbn.IsSyn Then Tbn.IsSyn = False
                Next
            End If
        End Set
    End Property

    Private Sub SynViewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynViewButton.Click
        Dim selectForm As SynchronousRollingSelect
        If SynViewButton.Checked Then
            ' When the button is already checked, a click calls SynDocs.Clear; otherwise the user
            ' picks a second drawing.
            SynDocs.Clear()
        Else
            selectForm = New SynchronousRollingSelect

            If selectForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Each new session starts with a zero offset between the two drawings.
                SynOffset = New Point3d(0, 0, 0)
                SynDocs.CurDoc = Application.DocumentManager.MdiActiveDocument
                SynDocs.SynDoc = selectForm.DocTbn.Tag.doc
                SetScrollDocPos()
                ' ViewCTR and ViewSize are read from the active document.
                Dim CenterPoint As Point3d = Application.GetSystemVariable("ViewCTR")
                Dim ViewSize As Double

                OldPoint = CenterPoint
                ViewSize = Application.GetSystemVariable("ViewSize")
                Try
                    ' Sends the same view to the other drawing; the trailing space acts as Enter.
                    ' For example, centre (100,50,0) and size 200 give "ZOOM C 100,50,0 200 ".
                    ' This call is sent without activating the document and without echo.
                    SynDocs.SynDoc.SendStringToExecute("ZOOM C " & CenterPoint.X & "," & CenterPoint.Y & "," & CenterPoint.Z & " " & ViewSize & " ", False, True, False)
                Catch ex As Exception

                End Try
                ' Both tabs are marked before IsSyning is set, and that setter starts SynTimer and
                ' shows the sync controls.
                ActiveTbn.IsSyn = True
                selectForm.DocTbn.IsSyn = True
                IsSyning = True
            End If

        End If

    End Sub

End Class
