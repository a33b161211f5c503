' Stand-in host for AutoCAD (acad.exe): its built-in commands. QSAVE, SAVE, SAVEAS, CLOSE, NEW,
' QNEW, OPEN, LINE, ZOOM, COPYCLIP, PASTECLIP, SCRIPT, NETLOAD and QUIT work on the host's plain
' text drawings. Lisp is not interpreted: (load "<file>") is reported and (command "SCRIPT"
' "<file>") runs the script. -PLOT stands in for AutoCAD's plot with its plot device: each plot is
' written as a record to the Plot folder of the user's home.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.Host

    Public Class CancelCommand
        Inherits Exception
    End Class

    Public Module Commands
        Private ReadOnly Table As New Dictionary(Of String, Action)(StringComparer.OrdinalIgnoreCase) From { _
            {"QSAVE", Sub() QSave(Doc)}, {"SAVE", Sub() SaveAsCmd(Doc)}, {"SAVEAS", Sub() SaveAsCmd(Doc)}, _
            {"-PLOT", AddressOf PlotCmd}, _
            {"CLOSE", AddressOf CloseCmd}, {"NEW", AddressOf NewCmd}, {"QNEW", AddressOf NewCmd}, {"OPEN", AddressOf OpenCmd}, _
            {"LINE", AddressOf LineCmd}, {"ZOOM", AddressOf ZoomCmd}, {"COPYCLIP", AddressOf CopyClip}, {"PASTECLIP", AddressOf PasteClip}, _
            {"SCRIPT", AddressOf ScriptCmd}, {"NETLOAD", AddressOf NetLoad}, {"QUIT", AddressOf QuitCmd}, {"EXIT", AddressOf QuitCmd}}

        Public Const ClipFormat As String = "AutoCAD.r18"

        Friend Function Find(ByVal name As String) As Action
            Dim a As Action = Nothing
            Table.TryGetValue(name, a)
            Return a
        End Function

        ''' <summary>Runs a command: False when a prompt was cancelled.</summary>
        Friend Function Run(ByVal cmd As Action) As Boolean
            Try
                cmd()
                Return True
            Catch ex As CancelCommand
                Session.Main.CommandLine.Write("*取消*" & vbLf)
                Return False
            End Try
        End Function

        Private ReadOnly Property Doc() As Document
            Get
                Dim d As Document = Session.CommandDrawing
                If d Is Nothing Then Throw New CancelCommand
                Return d
            End Get
        End Property

        Private Function Ask(ByVal prompt As String, ByVal kind As InputKind) As String
            Dim s As String = Session.ReadInput(prompt, kind)
            If s Is Nothing Then Throw New CancelCommand
            Return s
        End Function

        Private Function AskPoint(ByVal prompt As String) As Point3d
            Do
                Dim p As Point3d
                If Session.TryParsePoint(Ask(prompt, InputKind.Point), p) Then Return p
                Session.Main.CommandLine.Write("需要点。" & vbLf)
            Loop
        End Function

        ''' <summary>A file name: a dialog when FILEDIA is 1 and nothing is queued, else the command line.</summary>
        Private Function AskFile(ByVal prompt As String, ByVal save As Boolean, ByVal suggested As String) As String
            If CShort(Session.GetSystemVariable("FILEDIA")) = 1 AndAlso Not Session.HasQueuedInput Then
                Dim dlg As FileDialog = If(save, DirectCast(New SaveFileDialog(), FileDialog), New OpenFileDialog())
                dlg.Filter = "图形 (*.dwg)|*.dwg|所有文件 (*.*)|*.*"
                dlg.FileName = suggested
                If dlg.ShowDialog(Session.Main) <> DialogResult.OK Then Throw New CancelCommand
                Return dlg.FileName
            End If
            Dim s As String = Ask(prompt, InputKind.Line).Trim().Trim(""""c)
            If s = "" Then s = suggested
            If Not s.EndsWith(".dwg", StringComparison.OrdinalIgnoreCase) AndAlso Not IO.File.Exists(s) Then s &= ".dwg"
            Return s
        End Function

        Private Sub QSave(ByVal d As Document)
            If d.IsNamed Then
                d.SaveTo(d.Name)
            Else
                SaveAsCmd(d)
            End If
        End Sub

        Private Sub SaveAsCmd(ByVal d As Document)
            d.SaveTo(AskFile("输入文件名 <" & IO.Path.GetFileName(d.Name) & ">:", True, d.Name))
        End Sub

        ''' <summary>Closes a drawing, asking first when it is unsaved: False when the user cancels.</summary>
        Public Function CloseDocument(ByVal d As Document) As Boolean
            If d.Modified Then
                Select Case MessageBox.Show(Session.Main, "是否将改动保存到 " & IO.Path.GetFileName(d.Name) & "?", "AutoCAD", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                    Case DialogResult.Cancel
                        Return False
                    Case DialogResult.Yes
                        Application.DocumentManager.MdiActiveDocument = d
                        Try
                            QSave(d)
                        Catch ex As CancelCommand
                            Return False
                        End Try
                End Select
            End If
            Application.DocumentManager.Remove(d)
            Return True
        End Function

        Private Sub CloseCmd()
            If Not CloseDocument(Doc) Then Throw New CancelCommand
        End Sub

        Private Sub NewCmd()
            ' The template is fixed and nothing is asked, so NEW acts as QNEW does. AutoCAD's NEW
            ' lets the user pick a template.
            Application.DocumentManager.Add("acadiso.dwt")
        End Sub

        Private Sub OpenCmd()
            Dim f As String = AskFile("输入要打开的图形文件名:", False, "")
            Application.DocumentManager.Open(f, False)
        End Sub

        Private Sub LineCmd()
            Dim d As Document = Doc
            Dim p1 As Point3d = AskPoint("指定第一点:")
            Do
                ' Any answer that is not a point just asks again, so the offered U undoes nothing
                ' as it would in AutoCAD. New segments show only when the view is redrawn after
                ' the loop.
                Dim s As String = Session.ReadInput("指定下一点或 [放弃(U)]:", InputKind.Point)
                If s Is Nothing OrElse s = "" Then Exit Do
                Dim p2 As Point3d
                If Not Session.TryParsePoint(s, p2) Then Continue Do
                d.Database.Append(New Line(p1, p2))
                p1 = p2
            Loop
            d.View.View.Invalidate()
        End Sub

        ''' <summary>ZOOM C x,y[,z] size (VIEWCTR and VIEWSIZE), or E for the drawing's extents.</summary>
        Private Sub ZoomCmd()
            Dim d As Document = Doc
            ' Only C, E and A are handled, and A works the same as E. A window corner or scale
            ' factor, which AutoCAD accepts, leaves the view as it was.
            Dim opt As String = Ask("指定窗口的角点，输入比例因子 或 [全部(A)/中心(C)/范围(E)]:", InputKind.Word).ToUpperInvariant()
            Select Case opt
                Case "C"
                    Dim c As Point3d = AskPoint("指定中心点:")
                    Dim size As Double
                    ' Only a plain number is taken as the height. AutoCAD's scale forms such as 2x
                    ' are not understood here and leave the size unchanged.
                    If Not Double.TryParse(Ask("输入比例或高度 <" & d.ViewSize & ">:", InputKind.Word), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, size) Then size = d.ViewSize
                    d.ViewCenter = c
                    d.ViewSize = size
                Case "E", "A"
                    Dim found As Extents3d? = Picking.Extents(d)
                    If found.HasValue Then
                        Dim ext As Extents3d = found.Value
                        d.ViewCenter = New Point3d((ext.MinPoint.X + ext.MaxPoint.X) / 2, (ext.MinPoint.Y + ext.MaxPoint.Y) / 2, 0)
                        d.ViewSize = Math.Max(ext.MaxPoint.Y - ext.MinPoint.Y, (ext.MaxPoint.X - ext.MinPoint.X) * d.View.Height / Math.Max(1, d.View.Width)) * 1.1
                    End If
            End Select
            d.View.View.Invalidate()
        End Sub

        ''' <summary>The stand-in plot device and the paper sizes it has.</summary>
        Public Const PlotDevice As String = "DWG To PDF.pc3"
        Private ReadOnly PlotPapers As String() = {"ISO_A4_(210.00_x_297.00_MM)", "ISO_A3_(420.00_x_297.00_MM)", _
            "ISO_A2_(594.00_x_420.00_MM)", "ISO_A1_(841.00_x_594.00_MM)", "ISO_A0_(841.00_x_1189.00_MM)"}
        Private PlotCount As Integer

        ''' <summary>An answer among the options (case ignored; any when none are given), Enter for the default.</summary>
        Private Function AskOption(ByVal prompt As String, ByVal def As String, ByVal ParamArray options As String()) As String
            Do
                Dim s As String = Ask(prompt, InputKind.Word)
                If s = "" Then s = def
                If options.Length = 0 Then Return s
                Dim i As Integer = Array.FindIndex(options, Function(o) String.Equals(o, s, StringComparison.OrdinalIgnoreCase))
                If i >= 0 Then Return options(i)
                Session.Main.CommandLine.Write("无效的选项: " & s & vbLf)
            Loop
        End Function

        ''' <summary>
        ''' -PLOT with the detailed configuration, asked in AutoCAD's order (model space, window area
        ''' only). The device writes each plot as "&lt;sequence&gt;-&lt;drawing&gt;.plt" in ~/Plot: one
        ''' "key: value" a line (drawing, layout, device, paper, ..., window corners, sequence).
        ''' </summary>
        Private Sub PlotCmd()
            Dim d As Document = Doc
            ' Answering N ends the command here, whereas AutoCAD would go on to plot with the
            ' layout's page setup.
            If AskOption("是否需要详细打印配置? [是(Y)/否(N)] <否>:", "N", "Y", "N") = "N" Then
                Session.Main.CommandLine.Write("此打印设备只接受详细打印配置。" & vbLf)
                Throw New CancelCommand
            End If
            Dim rec As New List(Of String) From {"drawing: " & d.Name}
            rec.Add("layout: " & AskOption("输入布局名或 [?] <" & d.CurrentLayout & ">:", d.CurrentLayout, AcadDocument.LayoutNames))
            rec.Add("device: " & AskOption("输入输出设备的名称或 [?] <" & PlotDevice & ">:", PlotDevice, PlotDevice))
            rec.Add("paper: " & AskOption("输入图纸尺寸或 [?] <" & PlotPapers(0) & ">:", PlotPapers(0), PlotPapers))
            rec.Add("units: " & AskOption("输入图纸单位 [英寸(I)/毫米(M)] <M>:", "M", "I", "M"))
            rec.Add("orientation: " & AskOption("输入图形方向 [纵向(P)/横向(L)] <L>:", "L", "P", "L"))
            rec.Add("upside down: " & AskOption("是否上下颠倒打印? [是(Y)/否(N)] <N>:", "N", "Y", "N"))
            AskOption("输入打印区域 [窗口(W)] <W>:", "W", "W")
            rec.Add("window: " & DrawingFile.P(AskPoint("输入窗口的左下角:")) & " " & DrawingFile.P(AskPoint("输入窗口的右上角:")))
            ' AskOption given no options takes any answer unchecked, so scale, offset and style
            ' table are recorded as typed, where AutoCAD would ask again.
            rec.Add("scale: " & AskOption("输入打印比例 (打印的 毫米=图形单位) 或 [布满(F)] <F>:", "F"))
            rec.Add("offset: " & AskOption("输入打印偏移 (x,y) 或 [居中打印(C)] <C>:", "C"))
            rec.Add("plot styles: " & AskOption("是否按样式打印? [是(Y)/否(N)] <Y>:", "Y", "Y", "N"))
            rec.Add("style table: " & AskOption("输入打印样式表名称或 [?] (输入 . 表示无) <.>:", "."))
            rec.Add("lineweights: " & AskOption("是否打印线宽? [是(Y)/否(N)] <Y>:", "Y", "Y", "N"))
            rec.Add("shade: " & AskOption("输入着色打印设置 [按显示(A)/线框(W)/消隐(H)/视觉样式(V)/渲染(R)] <A>:", "A", "A", "W", "H", "V", "R"))
            ' The answers on plotting to file and saving the page setup are discarded, and the
            ' record is written either way.
            AskOption("是否打印到文件 [是(Y)/否(N)] <N>:", "N", "Y", "N")
            AskOption("是否保存对页面设置的修改 [是(Y)/否(N)]? <N>", "N", "Y", "N")
            If AskOption("是否继续打印? [是(Y)/否(N)] <Y>:", "Y", "Y", "N") = "N" Then Throw New CancelCommand
            PlotCount += 1
            rec.Add("sequence: " & PlotCount)
            Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Plot")
            IO.Directory.CreateDirectory(folder)
            Dim file As String = IO.Path.Combine(folder, PlotCount.ToString("0000") & "-" & IO.Path.GetFileName(d.Name) & ".plt")
            IO.File.WriteAllText(file, String.Join(vbLf, rec.ToArray()) & vbLf)
            Session.Main.CommandLine.Write("打印已写入 " & file & vbLf)
        End Sub

        ''' <summary>Puts the objects on the clipboard as "AutoCAD.r18" (their drawing lines) with a picture of them.</summary>
        Private Sub CopyClip()
            Dim r As EditorInput.PromptSelectionResult = Doc.Editor.GetSelection(New EditorInput.PromptSelectionOptions)
            If r.Status = EditorInput.PromptStatus.Cancel Then Throw New CancelCommand
            If r.Status <> EditorInput.PromptStatus.OK Then Return
            Dim sel As List(Of Entity) = r.Value.GetObjectIds().Select(Function(id) DirectCast(Doc.Database.GetObject(id), Entity)).ToList()
            Dim text As New Text.StringBuilder
            For Each e As Entity In sel
                text.Append(DrawingFile.LineOf(e)).Append(vbLf)
            Next
            Dim data As New DataObject
            data.SetData(ClipFormat, text.ToString())
            data.SetData(DataFormats.Bitmap, Picking.Picture(sel, 160, 120))
            Clipboard.SetDataObject(data, True)
        End Sub

        ''' <summary>Inserts the clipboard's objects with their lower left corner at a picked point.</summary>
        Private Sub PasteClip()
            Dim d As Document = Doc
            Dim data As IDataObject = Clipboard.GetDataObject()
            If data Is Nothing OrElse Not data.GetDataPresent(ClipFormat) Then
                Session.Main.CommandLine.Write("剪贴板中没有 AutoCAD 数据。" & vbLf)
                Return
            End If
            Dim tmp As New Database
            DrawingFile.AddLines(tmp, CStr(data.GetData(ClipFormat)).Split(vbLf(0)))
            Dim ext As Extents3d = Picking.Extents(tmp.Entities).Value
            Dim at As Point3d = AskPoint("指定插入点:")
            Dim moved As New List(Of String)
            For Each e As Entity In tmp.Entities
                e.Move(at - ext.MinPoint)
                moved.Add(DrawingFile.LineOf(e))
            Next
            DrawingFile.AddLines(d.Database, moved)
            d.View.View.Invalidate()
        End Sub

        ''' <summary>Runs a script's lines as typed input.</summary>
        Public Sub RunScript(ByVal file As String)
            If Not IO.File.Exists(file) Then
                Session.Main.CommandLine.Write("找不到脚本文件 " & file & vbLf)
                Return
            End If
            Session.Enqueue(Application.DocumentManager.MdiActiveDocument, IO.File.ReadAllText(file, Text.Encoding.Default) & vbLf)
        End Sub

        Private Sub ScriptCmd()
            RunScript(Ask("输入脚本文件名:", InputKind.Line).Trim().Trim(""""c))
        End Sub

        Private Sub NetLoad()
            ' The assembly name is always read from the command line, while AutoCAD's NETLOAD
            ' shows a file dialog when FILEDIA is 1.
            Session.LoadPlugin(Ask("选择 .NET 程序集:", InputKind.Line).Trim().Trim(""""c))
        End Sub

        Private Sub QuitCmd()
            Session.Quit()
        End Sub
    End Module

    ''' <summary>Lisp is not interpreted: a load is reported and (command "SCRIPT" file) runs the script.</summary>
    Public Module Lisp
        Public Sub Evaluate(ByVal expr As String)
            Dim args As New List(Of String)
            For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(expr, """((?:\\.|[^""\\])*)""|([^\s()""]+)")
                args.Add(If(m.Groups(1).Success, m.Groups(1).Value.Replace("\\", "\"), m.Groups(2).Value))
            Next
            If args.Count >= 2 AndAlso args(0).ToLowerInvariant() = "load" Then
                ' The path is checked only as given, and the file is never evaluated. AutoLISP's
                ' load would also search the support paths, try the .lsp extension and run the
                ' file.
                Dim ok As Boolean = IO.File.Exists(args(1))
                Session.Main.CommandLine.Write(If(ok, "已加载 " & args(1), "; 错误: LOAD 失败: """ & args(1) & """") & vbLf)
            ElseIf args.Count >= 3 AndAlso args(0).ToLowerInvariant() = "command" AndAlso args(1).TrimStart("_"c).ToUpperInvariant() = "SCRIPT" Then
                Commands.RunScript(args(2))
            Else
                Session.Main.CommandLine.Write("(Lisp 未解释) " & expr & vbLf)
            End If
        End Sub
    End Module

End Namespace
