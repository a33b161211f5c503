' Handles hovering over the drawing tabs and the commands of their right-click menu, keeping
' per-panel state in shared fields. Hovering shows a path tooltip and, for inactive tabs, a
' thumbnail. Entering a tab can mark other tabs from the same folder as Chained, and leaving
' clears every tooltip and mark. Menu commands act on the right-clicked tab in Pare, or on every
' tab whose Choosed is set when Pare itself is chosen. The favourites, the extra command buttons
' and the menu animations share registry keys under the product root and one AniTimer, so starting
' any animation disposes the one before it.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Drawing
Imports System.ComponentModel


Partial Public Class DocumentsTabPanel
    Inherits System.Windows.Forms.UserControl
#Region "#面板#"

#End Region
End Class

#Region "#按钮#"
Partial Public Class DocumentsTabPanel
#Region "Fields"
    ''' <summary>
    ''' When set, hovering over an inactive tab also shows its thumbnail in ImgToolTips1.
    ''' </summary>
    Friend IsShowThum As Boolean
    ''' <summary>
    ''' When set, entering a tab marks tabs from the same folder as Chained.
    ''' </summary>
    Friend ShowDataChange As Boolean
    ''' <summary>
    ''' Size of Rmenu before the folder listing is added: index 0 is the width and index 1 is the
    ''' height.
    ''' </summary>
    Private IniRmenuSize() As Integer
    Private TbnisMouseDown As Boolean
    Friend PathTips As PathTipsEnum

    ''' <summary>
    ''' Thumbnail of the last hovered inactive tab, taken from its Tag.
    ''' </summary>
    Private HBitmap As Bitmap

    ''' <summary>
    ''' Stays -1 until MoreDwgs_MouseMove has listed the folder's drawing and dxf files.
    ''' </summary>
    Private dwgsNum As Integer = -1
    ''' <summary>
    ''' Makes the folder listing a one-shot for the life of the menu items it adds.
    ''' </summary>
    Private HasLoaddwgs As Boolean

    ''' <summary>
    ''' One tenth of the menu's growth in each direction, worked out once the listing is added.
    ''' </summary>
    Private DeltX As Integer
    Private DeltY As Integer

#End Region

    '#移动到\鼠标所划过的文件分页后显示文件路径#
    Private Sub Tbn_MouseHover(ByVal sender As Object, ByVal e As EventArgs)
        ' The mouse position is taken in panel coordinates, and the X passed to each Show
        ' subtracts the Left of DocsPanels, Panel2 and Panel1 to get DocsPanels coordinates.
        Dim Mp As Point = PointToClient(System.Windows.Forms.Control.MousePosition)

        Select Case PathTips
        Case PathTipsEnum.FullPath
            ' The tip goes 45 pixels above the cursor when Com.IsBase is set and Com.IsBaseLoc is
            ' nonzero, otherwise 25 pixels below it.
            ToolTip1.Show(sender.tag.doc.name, DocsPanels, Mp.X - DocsPanels.Left - Panel2.Left - Panel1.Left, IIf(Com.IsBase AndAlso Com.IsBaseLoc <> 0, Mp.Y - 45, Mp.Y + 25))
        Case PathTipsEnum.OnlyName_Always
            ToolTip1.Show(IO.Path.GetFileName(sender.tag.doc.name), DocsPanels, _
                          Mp.X - DocsPanels.Left - Panel2.Left - Panel1.Left, IIf(Com.IsBase AndAlso Com.IsBaseLoc <> 0, Mp.Y - 45, Mp.Y + 25))
        Case PathTipsEnum.OnlyName_Auto
            ' In auto mode the name is shown only when the tab text holds "...", so a tab showing
            ' its full name gets no tip.
            If CType(sender, ToolstripButtonWithCloseButton).Text.Contains("...") Then
                ToolTip1.Show(IO.Path.GetFileName(sender.tag.doc.name), DocsPanels, _
                              Mp.X - DocsPanels.Left - Panel2.Left - Panel1.Left, IIf(Com.IsBase AndAlso Com.IsBaseLoc <> 0, Mp.Y - 45, Mp.Y + 25))
            End If
        End Select

        ' The active document's tab never shows a thumbnail, and HBitmap is only refreshed for
        ' inactive tabs.
        If IsShowThum AndAlso Not CType(sender, ToolstripButtonWithCloseButton).ActiveDoc Then HBitmap = sender.Tag.thum
        ' The image tip is placed further out than the text tip (186 up or 48 down) so the two do
        ' not overlap, and it is skipped when the tab has no thumbnail.
        If IsShowThum AndAlso Not CType(sender, ToolstripButtonWithCloseButton).ActiveDoc AndAlso HBitmap IsNot Nothing Then ImgToolTips1.Show(" ", DocsPanels, Mp.X - DocsPanels.Left - Panel2.Left - Panel1.Left, IIf(Com.IsBase AndAlso Com.IsBaseLoc <> 0, Mp.Y - 186, Mp.Y + 48))
    End Sub

    Private Sub Tbn_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)

        TbnisMouseDown = False
        ' Turning off the button's own tooltip leaves ToolTip1 as the only path tip.
        sender.AutoToolTip = False

        Dim C As ToolstripButtonWithCloseButton = CType(sender, ToolstripButtonWithCloseButton)

        If ShowDataChange Then
            '显示树状结构
            Dim parentP As String = FileIO.FileSystem.GetParentPath(C.Tag.doc.Name)
            ' Only parent paths holding a folder are compared; a name without a folder gives an
            ' empty parent, so no tab is chained.
            If parentP.Contains(IO.Path.DirectorySeparatorChar) Then
                For Each cc As ToolstripButtonWithCloseButton In DocsPanels.Items
                    ' The hovered tab would always match its own folder, so it is skipped.
                    If Equals(cc, C) Then Continue For
                    If FileIO.FileSystem.GetParentPath(cc.Tag.doc.name) = parentP Then cc.Chained = True
                Next
            End If
        End If
    End Sub

    Private Sub Tbn_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' On Error Resume Next lets a failure in one step go on, so the Chained marks are still
        ' cleared.
        On Error Resume Next
        ToolTip1.RemoveAll()
        ImgToolTips1.RemoveAll()

        Dim Cb As ToolstripButtonWithCloseButton
        ' Every tab is cleared, not only the ones the matching MouseEnter marked.
        For Each Cb In DocsPanels.Items
            Cb.Chained = False
        Next
    End Sub
#Region "右键菜单部分"


    Private Sub Settings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Settings.Click
        Dim A As New AboutTab
        A.ShowDialog()
    End Sub

    Private Sub hideMe_Click(ByVal sender As Object, ByVal e As EventArgs) Handles hideMe.Click
        ' A right-clicked tab that is not part of a selection is the only one hidden.
        If Not Pare.Choosed Then
            Pare.Visible = False
        Else
            ' The chosen tabs are gathered into an array first, growing it by one slot per match,
            ' and then hidden in a second pass.
            Dim chosen() As ToolstripButtonWithCloseButton = {}
            For Each c As ToolstripButtonWithCloseButton In DocsPanels.Items
                If c.Choosed Then ReDim Preserve chosen(chosen.Length) : chosen(chosen.Length - 1) = c
            Next
            For Each c As ToolstripButtonWithCloseButton In chosen
                c.Visible = False : c.Choosed = False : c.Checked = False
                ' The active document's tab keeps its checked look after the selection is cleared.
                If c.ActiveDoc Then c.Checked = True
            Next
        End If
    End Sub

    Private Sub ShowAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ShowAll.Click
        ' This brings back every tab hidden by hideMe_Click.
        For Each c As ToolstripButtonWithCloseButton In DocsPanels.Items
            c.Visible = True
        Next
    End Sub

    Private Sub WorkGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WorkGroup.Click
        WorkGroup.Checked = True
        Try
            ' Any earlier favourites window is disposed first so only one is open; the first time
            ' Com.WGS is Nothing and the Try swallows the error.
            Com.WGS.Dispose()
        Catch ex As Exception
        End Try

        Com.WGS = New FavGroup

        ' The window is anchored 25 pixels left of and 13 pixels above the menu item's
        ' bottom-right corner. It moves up 484 pixels in the same case where tooltips open above
        ' the cursor.
        Dim anchor As Point = New Point(WorkGroup.Bounds.Location.X + WorkGroup.Bounds.Width - 25, WorkGroup.Bounds.Location.Y + WorkGroup.Bounds.Height - 13)
        If Com.IsBase AndAlso Com.IsBaseLoc <> 0 Then anchor.Y -= 484

        Com.WGS.Location = Me.PointToScreen(anchor)

        Com.WGS.Show()
    End Sub

    Private Sub PasteToTicks_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToSTicks.Click
        If Not Pare.Choosed Then

            ' A single right-clicked tab is stored under its full document name.
            Dim dwgName As String = Pare.Tag.doc.name

            Dim Key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey _
                    (Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\WorkGroupStick", True)


            Dim vs As String() = Key.GetValueNames
            Dim count As Integer = vs.Length
            For i As Int16 = 0 To count - 1
                ' A name already stored jumps to Done without writing, but the flash animation and
                ' the message still follow.
                If (dwgName = Key.GetValue(vs(i))) Then Key.Close() : GoTo Done '有就走,显然已经有文件在收藏中了
            Next
            ' Value names take the current value count padded to three digits, so 3 existing
            ' values give "Stick003", or the next number not taken after an entry was removed.
            count = FreeStickNumber(vs, count)
            Key.SetValue("Stick" & (Format(count, "000")), dwgName)
            Key.Close()
        Else
            Dim chosen() As ToolstripButtonWithCloseButton = {}
            For Each c As ToolstripButtonWithCloseButton In DocsPanels.Items
                If c.Choosed Then ReDim Preserve chosen(chosen.Length) : chosen(chosen.Length - 1) = c
            Next
            ' Each chosen tab goes through the same duplicate check and naming as the single-tab
            ' path.
            For Each c As ToolstripButtonWithCloseButton In chosen
                ' Only tabs whose name has a folder are stored; the others still have their
                ' selection cleared.
                If CStr(c.Tag.doc.name).Contains(IO.Path.DirectorySeparatorChar) Then
                    Dim dwgName As String = c.Tag.doc.name
                    Dim Key As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey _
                    (Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\WorkGroupStick", True)

                    Dim vs As String() = Key.GetValueNames
                    Dim count As Integer = vs.Length
                    For i As Int16 = 0 To count - 1
                        If (dwgName = Key.GetValue(vs(i))) Then Key.Close() : GoTo NextItem
                    Next
                    count = FreeStickNumber(vs, count)
                    Key.SetValue("Stick" & (Format(count, "000")), dwgName)
                    Key.Close()
                End If
' Duplicates jump here, so their selection is cleared like the tabs that were stored.
NextItem:
                c.Choosed = False : c.Checked = False
                If c.ActiveDoc Then c.Checked = True

            Next
        End If
Done:
        Try
            ' AniTimer is Nothing before the first animation, so Dispose sits in a Try; disposing also
            ' stops any animation still running.
            AniTimer.Dispose()
        Catch ex As Exception
        End Try

        ' The workgroup flash runs on a 40 ms tick.
        AniTimer = New Timer
        AniTimer.Interval = 40
        AddHandler AniTimer.Tick, AddressOf FlashWorkGroup_Tick
        ' AniStep restarts at zero for every new animation.
        AniStep = 0.0
        AniTimer.Start()

        ' The message goes to the command line of the active document, whichever tabs were stored.
        Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "选定文件已添加到收藏夹" & vbLf)

    End Sub

    ''' <summary>
    ''' The first number from count on whose favourite name ("Stick" and three digits) no value
    ''' holds, as a removed entry leaves its number free while a later one is still taken.
    ''' </summary>
    Private Shared Function FreeStickNumber(ByVal valueNames As String(), ByVal count As Integer) As Integer
        ' For example, values Stick000 and Stick002 with count 2: Stick002 is taken, so the loop
        ' stops at 3 and gives Stick003.
        Do While Array.IndexOf(valueNames, "Stick" & Format(count, "000")) >= 0
            count += 1
        Loop
        Return count
    End Function

    Private Sub OnlyICON_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OnlyICON.Click
        ' Each click toggles the right-clicked tab between icon only and icon with text.
        If Pare.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText Then Pare.DisplayStyle = ToolStripItemDisplayStyle.Image _
        Else Pare.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
    End Sub

    Private Sub SaveMeAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveMeAs.Click
        Try
            Dim saveasD As Document = Pare.Tag.doc
            ' The trailing space ends the command as Enter would. The call is made on the tab's
            ' own document without activating it, lets an inactive document finish first, and does
            ' not echo the command.
            saveasD.SendStringToExecute("saveas ", False, True, False)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#Region "Dwg Version"
    Private Function ConvertDwgVersion(ByVal Ver As Integer) As String
        Select Case Ver
            Case 21
                Return "AutoCAD R14/L98/L97 "
            Case 23
                Return "AutoCAD 2000/LT2000 "
            Case 25
                Return "AutoCAD 2004/LT2004 "
            Case 27
                Return "AutoCAD 2007/LT2007 "
            Case 29
                Return "AutoCAD 2010 "
            Case 31
                Return "AutoCAD 2013 "
            Case Else
                ' Any value not listed gets the unknown-version text.
                Return "AutoCAD 未知版本的 "
        End Select
    End Function


#End Region
#Region "DllMan"
    Private Sub DllMan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DllMan.Click
        Dim D As New DllManeger

        D.ShowDialog()
    End Sub

#End Region
#Region "Rmenu's extraButton"
    Private Sub LoadExtraButton()

        ' The ExtraB key holds one value per extra button, each a string of fields separated by
        ' "|".
        Dim DuoTabK As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey _
                (Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\ExtraB", True)

        ' When the key is missing it is created empty for later edits, and the strip stays hidden
        ' this time.
        If DuoTabK Is Nothing Then
            My.Computer.Registry.CurrentUser.OpenSubKey _
                (Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll", True).CreateSubKey("ExtraB")

            ExtraCMD.Visible = False

            Exit Sub
        Else
            Dim vs As String() = DuoTabK.GetValueNames()
            For i As Integer = 0 To vs.Length - 1
                Dim Valu As String = DuoTabK.GetValue(vs(i))
                ' Only values that split into exactly five fields become buttons; the others are
                ' skipped silently.
                Dim fields() As String = Valu.Split("|")

                If fields.Length = 5 Then
                    Try
                        ' A second field that CShort cannot convert throws, and the outer Catch
                        ' drops just that entry so the rest still load.
                        Dim Info As New Com.ExtraButtonInfo(fields(0), CShort(fields(1)), fields(2), fields(3), fields(4))

                        Dim button As ToolStripButton = New ToolStripButton
                        button.DisplayStyle = ToolStripItemDisplayStyle.Image
                        button.Image = My.Resources.Resources.Default_Button
                        button.ImageScaling = ToolStripItemImageScaling.SizeToFit
                        button.Margin = New Padding(0)
                        button.ToolTipText = fields(4)

                        Try
                            ' The fourth field is an image path. If it cannot be loaded, the
                            ' default image set above is kept.
                            button.Image = Image.FromFile(fields(3))
                        Catch ex As Exception
                        End Try

                        ' ExtraButton_Click reads the kind and arguments back from the Tag.
                        button.Tag = Info
                        AddHandler button.Click, AddressOf ExtraButton_Click
                        ExtraCMD.Items.Add(button)

                    Catch ex As Exception
                    End Try

                End If
            Next
            DuoTabK.Close()

            ' Nothing compared with an Integer is zero, so the strip is hidden when no entry made
            ' a button.
            If ExtraCMD.Items.Count = Nothing Then
                ExtraCMD.Visible = False
            Else
                ExtraCMD.Visible = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' It is Shared because it uses only the clicked button's Tag and the active document.
    ''' </summary>
    Public Shared Sub ExtraButton_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim info As Com.ExtraButtonInfo = CType(sender.tag, Com.ExtraButtonInfo)
            Select Case info.Kind

                Case Com.ExtraButtonKind.Command
                    ' A command goes to the active document, not the right-clicked tab. Unlike
                    ' SaveMeAs it is echoed on the command line.
                    Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(info.Args, False, True, True)

                Case Com.ExtraButtonKind.ExternalProgram
                    Try
                        ' If Process.Start fails, the string is tried again as a shell command
                        ' line before the entry is reported as broken.
                        System.Diagnostics.Process.Start(info.Args)
                    Catch ex As Exception
                        Try
                            Shell(info.Args, AppWinStyle.NormalFocus)
                        Catch ex1 As Exception
                            MsgBox("该命令已经损坏，请在编辑器中修改或删除。", MsgBoxStyle.Exclamation)
                        End Try
                    End Try
                Case Com.ExtraButtonKind.URL
                    ' A URL failure is not caught here, so it reaches the outer Catch, which shows
                    ' the error and then the broken-entry message.
                    System.Diagnostics.Process.Start(info.Args)
            End Select
        Catch ex As Exception
            MsgBox(ex.Message)
            MsgBox("该命令已经损坏，请在编辑器中修改或删除。", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub ExtraEdit_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ExtraEdit.Opening
        If ShowMenuAni Then
            Try
                ' The shared timer may still be running another animation; disposing it stops that
                ' one, and Nothing is swallowed.
                AniTimer.Dispose()
            Catch ex As Exception
            End Try
            ' The menu opens nearly transparent and FadeInExtraEdit_Tick runs every 20 ms.
            ExtraEdit.Opacity = 0.1
            AniTimer = New Timer
            AniTimer.Interval = 20
            AddHandler AniTimer.Tick, AddressOf FadeInExtraEdit_Tick
            AniStep = 0.0
            AniTimer.Start()
        End If
    End Sub
    Private Sub CmdEditer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdEditer.Click


        Dim ExtraE As New ExtraEditerForm

        ExtraE.ShowDialog()
    End Sub

#End Region
    Private Sub MoreDwgs_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MoreDwgs.MouseMove
        ' Moves over the left 30 pixels of the item do nothing, so the listing starts only once
        ' the pointer is over its text.
        If e.X < 30 Then Exit Sub
        ' The item is disabled at once so it cannot be clicked while the listing is built.
        MoreDwgs.Enabled = False
        If HasLoaddwgs Then Exit Sub
        HasLoaddwgs = True

        Dim CurD As Document = Pare.Tag.doc
        Dim Curf As String = FileIO.FileSystem.GetParentPath(CurD.Name)

        ' HasLoaddwgs is already set, so a document without a path on disk never retries the folder
        ' listing.
        If Not Curf.Contains(IO.Path.DirectorySeparatorChar) Then
            Exit Sub
        End If

        ' The item's text becomes the folder's name.
        MoreDwgs.Text = "相关文件（" & FileIO.FileSystem.GetName(Curf) & "）"
        ' dwgItems is sized Length - 1, so a folder with no drawings gives an empty array and AddRange
        ' adds nothing.
        Dim MoreDwgsGroup As String() = IO.Directory.GetFiles(Curf, "*.dwg", IO.SearchOption.TopDirectoryOnly),
            dwgItems(MoreDwgsGroup.Length - 1) As ToolStripMenuItem

        For i As Integer = 0 To MoreDwgsGroup.Length - 1
            dwgItems(i) = New ToolStripMenuItem(FileIO.FileSystem.GetName(MoreDwgsGroup(i)), Nothing, AddressOf Dwgs_Click)
            dwgItems(i).ForeColor = Color.Black
            dwgItems(i).Tag = MoreDwgsGroup(i)
            For Each Tbn As Object In DocsPanels.Items
                ' A file already open as a tab is listed but disabled, matched by its full path
                ' against the document name.
                If Tbn.tag.doc.name = MoreDwgsGroup(i) Then
                    dwgItems(i).Enabled = False
                    Exit For
                End If
            Next

        Next

        Rmenu.Items.AddRange(dwgItems)

        Dim MoreDxfsGroup As String() = IO.Directory.GetFiles(Curf, "*.dxf", IO.SearchOption.TopDirectoryOnly)
        Dim MoreDxfsGroup_l As Integer = MoreDxfsGroup.Length
        If Not MoreDxfsGroup_l = 0 Then
            ' A separator is added only when there are dxf files, between them and the drawings.
            Rmenu.Items.Add(New ToolStripSeparator)
            Dim dxfItems(MoreDxfsGroup_l - 1) As ToolStripMenuItem
            For i As Integer = 0 To MoreDxfsGroup_l - 1
                dxfItems(i) = New ToolStripMenuItem(FileIO.FileSystem.GetName(MoreDxfsGroup(i)), Nothing, AddressOf Dwgs_Click)
                dxfItems(i).ForeColor = Color.Black
                dxfItems(i).Tag = MoreDxfsGroup(i)

                For Each Tbn As Object In DocsPanels.Items
                    If Tbn.tag.doc.name = MoreDxfsGroup(i) Then
                        dxfItems(i).Enabled = False
                        Exit For
                    End If
                Next
            Next

            Rmenu.Items.AddRange(dxfItems)
            ' For example, 4 drawings and 2 dxf files give 6, while 4 drawings and no dxf files
            ' give 3.
            dwgsNum = MoreDwgsGroup.Length + MoreDxfsGroup_l
        Else
            dwgsNum = MoreDwgsGroup.Length + MoreDxfsGroup_l - 1
        End If
        ' For example, if the menu grew from 200 to 300 pixels wide, DeltX is 10. Integer division
        ' drops any remainder.
        DeltX = (Rmenu.Width - IniRmenuSize(0)) \ 10
        DeltY = (Rmenu.Height - IniRmenuSize(1)) \ 10

        Try
            AniTimer.Dispose()
        Catch ex As Exception
        End Try

        AniTimer = New Timer
        ' The menu grows on a 10 ms tick, the fastest of this file's animations.
        AniTimer.Interval = 10
        AddHandler AniTimer.Tick, AddressOf GrowRmenu_Tick
        AniStep = 0.0
        AniTimer.Start()

    End Sub

#End Region

End Class
#End Region

#Region "#非按钮#"
Partial Public Class DocumentsTabPanel
#Region "建立新dwg"
    Private Sub Dwts_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The Tag holds the template to open; any failure falls back to acadiso.dwt.
            Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Add(sender.tag)
        Catch ex As Exception
            Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Add("acadiso.dwt")
        Finally
        End Try
    End Sub


#End Region
End Class
#End Region
