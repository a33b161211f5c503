' Keeps two open drawings' views in step and handles the panel's toolbar and menu actions.
' SynTimer_Tick polls the active drawing's view centre and, when it moves, queues a ZOOM Center in
' the partner drawing shifted by SynOffset. SetSynOffset pauses that polling while the user picks
' base points. SetScrollDocPos tiles both document windows inside the MDI client area according to
' Pareto. GetCADs reads installed AutoCAD products from the registry so SetOpenInNewProcess can
' build a menu that closes the current drawing and reopens it in another executable.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Partial Public Class DocumentsTabPanel
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' When True, OpenInNewProcess_Click calls SaveABak with the drawing's name before closing and
    ''' saving it.
    ''' </summary>
    Friend SaveBak As Boolean

    ''' <summary>
    ''' Groups a Document with a Bitmap held in Thum and an Int16 held in Ver, all three set
    ''' together by the constructor.
    ''' </summary>
    Structure DocumentAndThum
        Public Doc As Autodesk.AutoCAD.ApplicationServices.Document
        Public Thum As Bitmap
        Public Ver As Int16
        Public Sub New(ByVal Doc1 As Autodesk.AutoCAD.ApplicationServices.Document, ByVal Thum1 As Bitmap, ByVal Ver1 As Int16)
            Doc = Doc1
            Thum = Thum1
            Ver = Ver1
        End Sub
    End Structure

    ''' <summary>
    ''' Splits the client rectangle of Code_Client between the two drawings. Example: a 1600×900
    ''' client with Pareto 0 gives two 800×900 windows at x=0 and x=800. Integer division means an
    ''' odd width such as 1601 leaves one pixel column unfilled.
    ''' </summary>
    Private Sub SetScrollDocPos()
        Dim Widt, Heig As Integer
        Dim ClientRect As stucts.RECT
        PureSpace.Common.GetClientRect(DrawCode.Code_Client, ClientRect)
        Widt = ClientRect.Right - ClientRect.Left
        Heig = ClientRect.Bottom - ClientRect.Top
        ' WindowState is set to 1 on both drawings before their location and size are assigned.
        SynDocs.CurDoc.AcadDocument.WindowState = 1
        SynDocs.SynDoc.AcadDocument.WindowState = 1
        ' Pareto 0 places the windows side by side. Any other value stacks them top and bottom.
        If Pareto = 0 Then
            SynDocs.CurDoc.Window.Location = New Point(0, 0)
            SynDocs.CurDoc.Window.Size = New Size(Widt \ 2, Heig)
            SynDocs.SynDoc.Window.Location = New Point(Widt \ 2, 0)
            SynDocs.SynDoc.Window.Size = New Size(Widt \ 2, Heig)
        Else
            SynDocs.CurDoc.Window.Location = New Point(0, 0)
            SynDocs.CurDoc.Window.Size = New Size(Widt, Heig \ 2)
            SynDocs.SynDoc.Window.Location = New Point(0, Heig \ 2)
            SynDocs.SynDoc.Window.Size = New Size(Widt, Heig \ 2)
        End If
    End Sub

    Enum PathTipsEnum
        FullPath
        OnlyName_Always
        OnlyName_Auto
        None
    End Enum
    Public Delegate Sub HandleMagicHookDe(ByVal M As MagicHookStr)
    Public Delegate Sub ShowMsg(ByVal msg As MessageClass)
    Public Delegate Sub ShowMsgStr(ByVal msg As String)
    ''' <summary>
    ''' Set when queuing the zoom fails, so the next tick retries even though the view centre has
    ''' not moved.
    ''' </summary>
    Private LastError As Boolean

    ''' <summary>
    ''' Does nothing while a base point is being picked, or while CurDoc is not the active drawing.
    ''' Example: ViewCTR (100,50,0), SynOffset (10,-5,0) and ViewSize 200 send "ZOOM C 110,45,0 200
    ''' " to SynDoc.
    ''' </summary>
    Private Sub SynTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynTimer.Tick
        If SetSynOffset Then Exit Sub
        Dim CrPoint As Point3d
        If Object.Equals(SynDocs.CurDoc, Application.DocumentManager.MdiActiveDocument) Then
            CrPoint = Application.GetSystemVariable("ViewCTR")
            ' The 1e-8 tolerance ignores floating-point jitter, so an unchanged view does not keep
            ' re-queuing zooms.
            If Point3DDis(CrPoint, OldPoint) > 0.00000001 OrElse LastError Then
                ' OldPoint is updated before the send, so after a failure only LastError causes a
                ' retry.
                OldPoint = CrPoint
                Dim NewSize As Double = Application.GetSystemVariable("ViewSize")
                Try
                    ' The flags are activate False, wrapUpInactiveDoc True and echoCommand False.
                    ' The command is queued in SynDoc without switching to it and without echo.
                    SynDocs.SynDoc.SendStringToExecute("ZOOM C " & CrPoint.X + SynOffset.X & "," & CrPoint.Y + SynOffset.Y & "," & CrPoint.Z + SynOffset.Z & " " & NewSize & " ", False, True, False)
                    LastError = False
                Catch ex As Exception
                    LastError = True
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Straight-line distance in 3D. For example, (0,0,0) to (3,4,0) gives 5.
    ''' </summary>
    Friend Function Point3DDis(ByVal P1 As Point3d, ByVal P2 As Point3d) As Double
        Return Math.Sqrt(Math.Pow(P1.X - P2.X, 2) + Math.Pow(P1.Y - P2.Y, 2) + Math.Pow(P1.Z - P2.Z, 2))
    End Function

    ''' <summary>
    ''' Re-activates CurDoc, ignoring any failure, then selects the stacked layout used by
    ''' SetScrollDocPos.
    ''' </summary>
    Private Sub PareToH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PareToH.Click
        Try : Application.DocumentManager.MdiActiveDocument = SynDocs.CurDoc
        Catch ex As System.Exception
        End Try
        Pareto = 1
    End Sub

    ''' <summary>
    ''' Same as PareToH_Click but selects the side-by-side layout.
    ''' </summary>
    Private Sub PareToV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PareToV.Click
        Try : Application.DocumentManager.MdiActiveDocument = SynDocs.CurDoc
        Catch ex As System.Exception
        End Try
        Pareto = 0
    End Sub

    ''' <summary>
    ''' Clears the offset and at once aligns SynDoc to CurDoc's current view. Updating OldPoint here
    ''' keeps the timer from sending the same zoom again.
    ''' </summary>
    Private Sub SameSynPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SameSynPoint.Click
        Try : Application.DocumentManager.MdiActiveDocument = SynDocs.CurDoc
        Catch ex As System.Exception
        End Try
        SynOffset = New Point3d(0, 0, 0)
        Dim CrPoint As Point3d = Application.GetSystemVariable("ViewCTR")
        OldPoint = CrPoint
        Dim NewSize As Double = Application.GetSystemVariable("ViewSize")
        Try
            SynDocs.SynDoc.SendStringToExecute("ZOOM C " & CrPoint.X + SynOffset.X & "," & CrPoint.Y + SynOffset.Y & "," & CrPoint.Z + SynOffset.Z & " " & NewSize & " ", False, True, False)
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a base point in CurDoc, then a matching point in SynDoc, and stores their
    ''' difference as the sync offset.
    ''' </summary>
    Private Sub CustomSynPoint_Click(sender As System.Object, e As System.EventArgs) Handles CustomSynPoint.Click
        Try
            Application.DocumentManager.MdiActiveDocument = SynDocs.CurDoc
        Catch ex As System.Exception
        End Try
        ' Blocks SynTimer_Tick while the prompts run. The Finally block clears it on every exit
        ' path.
        SetSynOffset = True
        Try
            Dim ppo As New PromptPointOptions("")
            ppo.AllowNone = False
            ppo.Message = "请在""" & IO.Path.GetFileName(SynDocs.CurDoc.Name) & """文件内选取基准点"
            Dim ppr As PromptPointResult = SynDocs.CurDoc.Editor.GetPoint(ppo)
            If ppr.Status = PromptStatus.OK Then
                Dim Pt1 As Point3d = ppr.Value
                Application.DocumentManager.MdiActiveDocument = SynDocs.SynDoc
                ppo.Message = "请在""" & IO.Path.GetFileName(SynDocs.SynDoc.Name) & """文件内选取基准点"
                ' Draws a rubber band from the first point while picking in the second drawing.
                ppo.UseBasePoint = True
                ppo.BasePoint = Pt1
                ppr = SynDocs.SynDoc.Editor.GetPoint(ppo)
                If ppr.Status = PromptStatus.OK Then
                    Dim Pt2 As Point3d = ppr.Value
                    Try
                        Application.DocumentManager.MdiActiveDocument = SynDocs.CurDoc
                    Catch ex As System.Exception
                    End Try
                    ' Example: Pt1 (0,0,0) and Pt2 (500,200,0) give an offset of (500,200,0). A
                    ' CurDoc centre of (10,10) then zooms SynDoc to (510,210).
                    SynOffset = New Point3d(Pt2.X - Pt1.X, Pt2.Y - Pt1.Y, Pt2.Z - Pt1.Z)
                End If
            End If
            ' Runs even when either pick was cancelled. In that case the previous offset is kept
            ' and the views are simply realigned.
            Try
                Application.DocumentManager.MdiActiveDocument = SynDocs.CurDoc
            Catch ex As System.Exception
            End Try
            Dim CrPoint As Point3d = Application.GetSystemVariable("ViewCTR")
            OldPoint = CrPoint
            Dim NewSize As Double = Application.GetSystemVariable("ViewSize")
            Try
                SynDocs.SynDoc.SendStringToExecute("ZOOM C " & CrPoint.X + SynOffset.X & "," & CrPoint.Y + SynOffset.Y & "," & CrPoint.Z + SynOffset.Z & " " & NewSize & " ", False, True, False)
            Catch ex As System.Exception
            End Try
        Finally
            SetSynOffset = False
        End Try
    End Sub
    ''' <summary>
    ''' Must already hold a list before GetCADs runs, since GetCADs only appends to it.
    ''' </summary>
    Friend CADsList As List(Of CADs)

    Public Structure CADs
        Public Name As String
        Public Path As String
        Public Sub New(ByVal Name As String, ByVal Path As String)
            Me.Name = Name
            Me.Path = Path
        End Sub
    End Structure

    ''' <summary>
    ''' Walks HKLM\SOFTWARE\Autodesk\AutoCAD two levels deep. Each leaf key with a non-empty
    ''' AcadLocation adds its ProductName, or "未知版本" when absent, with AcadLocation &amp;
    ''' "\acad.exe". The list is never cleared, so a second call appends duplicates.
    ''' </summary>
    Private Sub GetCADs()
        Dim OKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Autodesk\AutoCAD")
        Dim SKeyStr() As String = OKey.GetSubKeyNames
        Dim SKey As Microsoft.Win32.RegistryKey
        Dim SKey2Str() As String
        For Each ID As String In SKeyStr
            SKey = OKey.OpenSubKey(ID)
            SKey2Str = SKey.GetSubKeyNames
            For Each ID2 As String In SKey2Str
                Dim SKey2 As Microsoft.Win32.RegistryKey = SKey.OpenSubKey(ID2)
                Dim CADloc As String = SKey2.GetValue("AcadLocation", "")
                If Not CADloc = "" Then
                    CADsList.Add(New CADs(SKey2.GetValue("ProductName", "未知版本"), CADloc & "\acad.exe"))
                End If
                SKey2.Close()
            Next
            SKey.Close()
        Next
        OKey.Close()
    End Sub

    Private Sub SetOpenInNewProcess()
        GetCADs()
        For Each cad As CADs In CADsList
            Dim m As New ToolStripMenuItem
            ' Tag carries the executable path that OpenInNewProcess_Click passes to Shell.
            m.Text = cad.Name : m.Tag = cad.Path : m.AutoToolTip = False
            AddHandler m.Click, AddressOf OpenInNewProcess_Click
            OpenInNewProcess.DropDown.Items.Add(m)
        Next
    End Sub

    Private Sub OpenInNewProcess_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The drawing to reopen comes from Pare.Tag.
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Pare.Tag.doc
        Dim Name As String = doc.Name
        Dim SKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\" & "AutoCAD Duotab.dll", True)
        ' A stored "1" means save without asking.
        If SKey.GetValue("SaveOrNotInNewProcess") = "1" Then
            If SaveBak Then SaveABak(Name)
            doc.CloseAndSave(Name)
        Else
            ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the Yes/No/Cancel button set, which is
            ' why the cases test Yes, No and Cancel.
            Select Case MsgBox("在新进程打开前是否进行保存？", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, FileIO.FileSystem.GetName(doc.Name))
                Case MsgBoxResult.Yes
                    If SaveBak Then SaveABak(Name)
                    doc.CloseAndSave(Name)
                Case MsgBoxResult.No
                    doc.CloseAndDiscard()
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End If
        ' Reached only after the drawing was closed by saving or discarding. It starts the chosen
        ' executable with the quoted drawing path.
        Shell(sender.tag & " " & ChrW(34) & Name & ChrW(34), AppWinStyle.NormalFocus)
    End Sub

    Private Sub MainMenu_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainMenu.MouseEnter
        ' The drop-down is attached on hover rather than at design time.
        MainMenu.DropDown = MainMenuS
    End Sub

    Private Sub TableLayoutPanel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles TableLayoutPanel1.Paint
        ' IsBaseLoc 0 draws the three-tone edge along the bottom, otherwise along the top.
        ' Coordinates use the control's own Width and Height.
        If Com.IsBase Then
            Dim G As Drawing.Graphics = e.Graphics
            If Com.IsBaseLoc = 0 Then
                G.DrawLines(New Pen(Color.FromArgb(160, 160, 160)), {New Point(0, Me.Height - 1), New Point(0, Me.Height - 2), New Point(Me.Width - 2, Me.Height - 2)})
                G.DrawLine(New Pen(Color.FromArgb(227, 227, 227)), Me.Width - 2, Me.Height - 1, Me.Width - 1, Me.Height - 1)
                G.DrawLine(Pens.White, Me.Width - 1, Me.Height - 2, Me.Width - 1, Me.Height - 1)
            Else
                G.DrawLine(New Pen(Color.FromArgb(160, 160, 160)), 0, 0, Me.Width - 1, 0)
                G.DrawLine(New Pen(Color.FromArgb(227, 227, 227)), 1, 0, Me.Width - 2, 0)
                G.DrawLines(Pens.White, {New Point(0, 1), New Point(Me.Width - 1, 1), New Point(Me.Width - 1, 0)})
            End If
        End If
    End Sub

    Private Sub BuffTipsButton_Click(sender As System.Object, e As System.EventArgs) Handles BuffTipsButton.Click
        ' Only one BuffTipsForm is kept. A later click restores and focuses it instead of creating
        ' another.
        If BuffTipsClass.BuffTipsF Is Nothing Then
            BuffTipsClass.BuffTipsF = New BuffTipsForm()
            BuffTipsClass.BuffTipsF.Show(Me)
        Else
            BuffTipsClass.BuffTipsF.WindowState = FormWindowState.Normal
            BuffTipsClass.BuffTipsF.Focus()
        End If
    End Sub

    Private Sub ShowSysPro_Click(sender As System.Object, e As System.EventArgs) Handles ShowSysPro.Click
        ' Opens the shell properties dialog for the file path of the drawing held in Pare.Tag.
        SHFileCtrl.ShowProperties(Me.Handle, Pare.Tag.doc.name)
    End Sub

    Private Sub MouseGesture_Click(sender As System.Object, e As System.EventArgs) Handles MouseGesture.Click
        Dim MGF As New GestureForm()
        MGF.ShowDialog()
    End Sub

    Private Sub helpchm_Click(sender As System.Object, e As System.EventArgs) Handles helpchm.Click
        Dim ApplicationLoc As String = My.Application.Info.DirectoryPath
        Dim HelpLoc As String = ApplicationLoc & "\adtHelp.chm"
        If IO.File.Exists(HelpLoc) Then
            ' Matches the extracted file to the embedded resource by length only. A same-length
            ' file is opened as it is, and a differing one is overwritten first.
            If FileIO.FileSystem.GetFileInfo(HelpLoc).Length = My.Resources.adtHelp.Length Then
                Try
                    Process.Start(HelpLoc)
                Catch ex As Exception
                End Try
            Else
                Try
                    Dim Stream2 As New System.IO.FileStream(HelpLoc, System.IO.FileMode.Create)
                    Stream2.Write(My.Resources.adtHelp, 0, My.Resources.adtHelp.Length)
                    Stream2.Dispose()
                    ' Stamps a fixed last-write time on the freshly written help file.
                    My.Computer.FileSystem.GetFileInfo(HelpLoc).LastWriteTime = "2012/12/12 00:00:00"
                    Process.Start(HelpLoc)
                Catch ex As Exception
                    MsgBox("更新帮助文件失败，你需要手动删除现有的adthelp.chm帮助文件。", vbExclamation, "更新失败")
                End Try
            End If
        Else
            ' This branch has no Try, so a write or launch failure propagates out of the click
            ' handler.
            Dim Stream2 As New System.IO.FileStream(HelpLoc, System.IO.FileMode.Create)
            Stream2.Write(My.Resources.adtHelp, 0, My.Resources.adtHelp.Length)
            Stream2.Dispose()
            My.Computer.FileSystem.GetFileInfo(HelpLoc).LastWriteTime = "2012/12/12 00:00:00"
            Process.Start(HelpLoc)
        End If
    End Sub

    Private Sub PluginStore_Click_1(sender As System.Object, e As System.EventArgs) Handles PluginStore.Click
        If PluginClass.PluginForm Is Nothing Then
            PluginClass.PluginForm = New PluginForm()
            PluginClass.PluginForm.Show(Me)
        Else
            ' Restoring a form that has already been disposed can throw, and the error is
            ' swallowed.
            Try
                PluginClass.PluginForm.WindowState = FormWindowState.Normal
                PluginClass.PluginForm.Focus()
            Catch ex As System.Exception

            End Try
        End If
    End Sub

    Private Sub CoPlotButton_Click(sender As System.Object, e As System.EventArgs) Handles CoPlotButton.Click
        ' Creates the plot form owned by Com.TP only when none exists. A later click does nothing,
        ' without refocusing it.
        If CoplotClass.PlotForm Is Nothing Then
            CoplotClass.PlotForm = New CoPlotForm()
            CoplotClass.PlotForm.Show(Com.TP)
        End If
    End Sub
End Class
