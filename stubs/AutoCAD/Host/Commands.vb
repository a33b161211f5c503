' Stand-in host for AutoCAD (acad.exe): its built-in commands. QSAVE, SAVE, SAVEAS, CLOSE, NEW,
' QNEW, OPEN, LINE, ZOOM, COPYCLIP, PASTECLIP, SCRIPT, NETLOAD and QUIT work on the host's plain
' text drawings. Lisp is not interpreted: (load "<file>") is reported and (command "SCRIPT"
' "<file>") runs the script.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.Host

    Public Class CancelCommand
        Inherits Exception
    End Class

    Public Module Commands
        Private ReadOnly Table As New Dictionary(Of String, Action)(StringComparer.OrdinalIgnoreCase) From { _
            {"QSAVE", AddressOf QSave}, {"SAVE", AddressOf SaveAsCmd}, {"SAVEAS", AddressOf SaveAsCmd}, _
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
                Dim d As Document = If(Session.CommandDocument, Application.DocumentManager.MdiActiveDocument)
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
            If CShort(Session.GetSystemVariable("FILEDIA")) = 1 AndAlso Not Session.HasQueued Then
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

        Private Sub QSave()
            Dim d As Document = Doc
            If d.IsNamed Then
                d.SaveTo(d.Name)
            Else
                SaveAsCmd()
            End If
        End Sub

        Private Sub SaveAsCmd()
            Dim d As Document = Doc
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
                            QSave()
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
            Dim opt As String = Ask("指定窗口的角点，输入比例因子 或 [全部(A)/中心(C)/范围(E)]:", InputKind.Word).ToUpperInvariant()
            Select Case opt
                Case "C"
                    Dim c As Point3d = AskPoint("指定中心点:")
                    Dim size As Double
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

        ''' <summary>Picks objects one by one (click or handle) until Enter.</summary>
        Private Function SelectObjects() As List(Of Entity)
            Dim list As New List(Of Entity)
            Do
                Dim s As String = Ask("选择对象:", InputKind.Entity)
                If s = "" Then Exit Do
                Dim pt As Point3d
                Dim e As Entity = Session.FindEntity(Doc, s, pt)
                If e IsNot Nothing AndAlso Not list.Contains(e) Then list.Add(e)
                Session.Main.CommandLine.Write("找到 " & list.Count & " 个" & vbLf)
            Loop
            Return list
        End Function

        ''' <summary>Puts the objects on the clipboard as "AutoCAD.r18" (their drawing lines) with a picture of them.</summary>
        Private Sub CopyClip()
            Dim d As Document = Doc
            Dim sel As List(Of Entity) = SelectObjects()
            If sel.Count = 0 Then Return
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
