Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

''' <summary>
''' Multi-drawing plot. Each row of DocList is an open drawing with its selection of frame objects
''' (a PlotDoc in Tag). Plot sends each sheet of the checked drawings to its drawing as "-PLOT", in
''' the chosen order and on the chosen paper.
''' </summary>
Class CoPlotForm

    '【类】一个图形和它所选的图框对象
    Private Class PlotDoc
        Public Doc As Document
        Public IDs As New List(Of ObjectId)
        ' Set by OneFrame: the selected objects together make one sheet.
        Public OneFrame As Boolean
    End Class

    Private SortIndex As Byte = 0
    Private PaperIndex As Integer = 0
    ' The papers of the buttons Paper1-Paper4.
    Private ReadOnly Papers As String() = {"ISO_A4_(210.00_x_297.00_MM)", "ISO_A3_(420.00_x_297.00_MM)", "ISO_A2_(594.00_x_420.00_MM)", "ISO_A1_(841.00_x_594.00_MM)"}

    '加载窗体
    Private Sub CoPlotForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.acad_exe
        ' Image 0 for a drawing without frames, 1 once its frames are picked.
        DocImages.Images.Add(My.Resources.Layout)
        DocImages.Images.Add(My.Resources.Pick)
        For Each t As ToolstripButtonWithCloseButton In TP.DocsPanels.Items
            Dim Item As New ListViewItem(IO.Path.GetFileName(t.Tag.doc.Name), 0)
            Item.SubItems.Add("")
            Item.Tag = New PlotDoc With {.Doc = t.Tag.doc}
            DocList.Items.Add(Item)
        Next
        Sort0.Checked = True
        Paper1.Checked = True
        AddHandler Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.DocumentToBeDestroyed, AddressOf DocToBeDestroyed
    End Sub

    Private Sub CoPlotForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.DocumentToBeDestroyed, AddressOf DocToBeDestroyed
        ' The menu opens a new form once this one is gone.
        CoplotClass.PlotForm = Nothing
    End Sub

    '关闭的图形从列表中移除
    Private Sub DocToBeDestroyed(ByVal sender As Object, ByVal e As DocumentCollectionEventArgs)
        For Each Item As ListViewItem In DocList.Items
            If Item.Tag.Doc Is e.Document Then
                Item.Remove()
                Exit For
            End If
        Next
    End Sub

    '打印顺序：只按下一个
    Private Sub Sort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sort0.Click, Sort1.Click, Sort2.Click, Sort3.Click, Sort4.Click, Sort5.Click, Sort6.Click, Sort7.Click
        Dim Sorts As CeCheckButton() = {Sort0, Sort1, Sort2, Sort3, Sort4, Sort5, Sort6, Sort7}
        For i As Byte = 0 To 7
            Sorts(i).Checked = Sorts(i) Is sender
            If Sorts(i) Is sender Then SortIndex = i
        Next
    End Sub

    '图纸尺寸：只按下一个
    Private Sub Paper_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Paper1.Click, Paper2.Click, Paper3.Click, Paper4.Click
        Dim PaperButtons As CeCheckButton() = {Paper1, Paper2, Paper3, Paper4}
        For i As Integer = 0 To 3
            PaperButtons(i).Checked = PaperButtons(i) Is sender
            If PaperButtons(i) Is sender Then PaperIndex = i
        Next
    End Sub

    '选择图框：重新选择、添加、移除，或所选对象作为一个图框
    Private Sub Frame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectFrame.Click, AddFrame.Click, RemoveFrame.Click, OneFrame.Click
        If DocList.SelectedItems.Count = 0 Then
            MsgBox("请先在列表中选中一个图形。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim Item As ListViewItem = DocList.SelectedItems(0)
        Dim Pd As PlotDoc = Item.Tag
        ' The form is minimized so the user can pick in the drawing, and restored afterwards.
        Me.WindowState = FormWindowState.Minimized
        Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument = Pd.Doc
        SetForegroundWindow(Autodesk.AutoCAD.ApplicationServices.Application.MainWindow.Handle)

        Dim Pso As New PromptSelectionOptions
        Pso.MessageForAdding = IIf(sender Is RemoveFrame, vbLf & "选择要移除的对象:", vbLf & "选择图框:")
        Dim Res As PromptSelectionResult = Pd.Doc.Editor.GetSelection(Pso)
        If Res.Status = PromptStatus.OK Then
            If sender Is SelectFrame OrElse sender Is OneFrame Then
                Pd.IDs.Clear()
                Pd.OneFrame = sender Is OneFrame
            End If
            For Each id As ObjectId In Res.Value.GetObjectIds
                If sender Is RemoveFrame Then
                    Pd.IDs.Remove(id)
                ElseIf Not Pd.IDs.Contains(id) Then
                    Pd.IDs.Add(id)
                End If
            Next
            Item.SubItems(1).Text = Pd.IDs.Count & IIf(Pd.OneFrame, " (单个)", "")
            Item.ImageIndex = IIf(Pd.IDs.Count > 0, 1, 0)
            Item.Checked = Pd.IDs.Count > 0
        End If
        Me.WindowState = FormWindowState.Normal
        Me.Focus()
    End Sub

    '打印：勾选的图形逐个求出图框范围，排序后每张图纸发送一次 -PLOT
    Private Sub PlotButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlotButton.Click
        If DocList.CheckedItems.Count = 0 Then
            MsgBox("请勾选要打印的图形。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        For Each Item As ListViewItem In DocList.CheckedItems
            Dim Pd As PlotDoc = Item.Tag
            Dim TkList As New List(Of Extents3d)
            If Pd.IDs.Count > 0 Then
                Using Trans As Transaction = Pd.Doc.Database.TransactionManager.StartTransaction()
                    If Pd.OneFrame Then
                        TkList.Add(CoplotClass.GetSelectExtent3d(Trans, Pd.IDs.ToArray))
                    Else
                        TkList = CoplotClass.GetTKList(Trans, CoplotClass.FiltrateIDs(Trans, Pd.Doc.Editor, Pd.IDs.ToArray))
                    End If
                    Trans.Commit()
                End Using
            End If
            If TkList.Count = 0 Then
                MsgBox(Item.Text & " 的选择中没有图框。", MsgBoxStyle.Exclamation)
                Continue For
            End If
            TkList.Sort(New CustomSort(SortIndex))
            For Each Tk As Extents3d In TkList
                ' A sheet wider than high is plotted landscape.
                Dim Orient As String = IIf(Tk.MaxPoint.X - Tk.MinPoint.X >= Tk.MaxPoint.Y - Tk.MinPoint.Y, "L", "P")
                ' -PLOT with the detailed configuration in model space: the current device, the
                ' paper, millimetres, the window's corners, fit, centred, no style table,
                ' lineweights, as displayed, not to a file, page setup unchanged, proceed.
                Pd.Doc.SendStringToExecute("-PLOT Y Model  " & Papers(PaperIndex) & " M " & Orient & " N W " & _
                    Tk.MinPoint.X & "," & Tk.MinPoint.Y & " " & Tk.MaxPoint.X & "," & Tk.MaxPoint.Y & " F C Y . Y A N N Y ", True, False, False)
            Next
        Next
    End Sub

End Class
