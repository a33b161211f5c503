' Stand-in host for AutoCAD (acad.exe): the running session. It holds the system variables, the
' plug-in's registered commands and the command queue: typed input, SendStringToExecute and
' scripts all feed one queue, read as commands at the command prompt and as answers by the
' prompts of a running command, as AutoCAD's command line does.
Imports System.Reflection
Imports System.Linq
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.Host

    Public Enum InputKind
        ''' <summary>Ends at a space or Enter.</summary>
        Word
        ''' <summary>Ends at Enter only (a string prompt that allows spaces).</summary>
        Line
        ''' <summary>A point: x,y[,z], or a click in the drawing.</summary>
        Point
        ''' <summary>An entity: a click on it, its handle, or a point on it.</summary>
        Entity
    End Enum

    Public Module Session
        Public Main As MainForm
        Public TemplateFolder As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Session).Assembly.Location), "Template")
        Public Profile As String = "<<Unnamed Profile>>"
        Private ReadOnly Sysvars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From { _
            {"SDI", 0S}, {"VTENABLE", 3S}, {"SHORTCUTMENU", 11S}, {"FILEDIA", 1S}}
        Friend ReadOnly PluginCommands As New Dictionary(Of String, KeyValuePair(Of MethodInfo, Object))(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly Queue As New LinkedList(Of KeyValuePair(Of Document, String))
        Private Busy As Boolean
        Private Waiting As Boolean
        Private Answer As String
        Private DrawingCount As Integer
        Private Quitting As Boolean
        ''' <summary>The kind of answer the running prompt waits for (the views send clicks to it).</summary>
        Public WaitingKind As InputKind

        Public Function GetSystemVariable(ByVal name As String) As Object
            Dim doc As Document = Application.DocumentManager.MdiActiveDocument
            Select Case name.ToUpperInvariant()
                Case "CPROFILE" : Return Profile
                Case "VIEWCTR" : Return If(doc Is Nothing, Point3d.Origin, doc.ViewCenter)
                Case "VIEWSIZE" : Return If(doc Is Nothing, 0.0, doc.ViewSize)
                Case "DWGNAME" : Return If(doc Is Nothing, "", IO.Path.GetFileName(doc.Name))
            End Select
            If Not Sysvars.ContainsKey(name) Then Throw New Autodesk.AutoCAD.Runtime.Exception("eInvalidInput")
            Return Sysvars(name)
        End Function

        Public Sub SetSystemVariable(ByVal name As String, ByVal value As Object)
            If Not Sysvars.ContainsKey(name) Then Throw New Autodesk.AutoCAD.Runtime.Exception("eInvalidInput")
            Sysvars(name) = CShort(value)
        End Sub

        Friend Function NextDrawingName() As String
            DrawingCount += 1
            Return "Drawing" & DrawingCount & ".dwg"
        End Function

        ' ---- input ----

        ''' <summary>Queues text for a drawing as if typed there; it runs once the caller has returned.</summary>
        Public Sub Enqueue(ByVal doc As Document, ByVal text As String)
            Queue.AddLast(New KeyValuePair(Of Document, String)(doc, text))
            If Main IsNot Nothing AndAlso Main.IsHandleCreated Then Main.BeginInvoke(New MethodInvoker(AddressOf Pump))
        End Sub

        ''' <summary>Text typed on the command line: an answer to the running prompt, else queued.</summary>
        Public Sub Submit(ByVal text As String)
            If Waiting Then
                Answer = text
                Waiting = False
            Else
                Enqueue(Application.DocumentManager.MdiActiveDocument, text & vbLf)
            End If
        End Sub

        ''' <summary>Esc: cancels the running prompt.</summary>
        Public Sub Cancel()
            If Waiting Then
                Answer = Nothing
                Waiting = False
            End If
        End Sub

        ''' <summary>
        ''' Reads the next token of queued text, with the drawing it was queued for: for a prompt only
        ''' text of the active drawing, as each drawing has a queue of its own in AutoCAD. Nothing
        ''' when there is none.
        ''' </summary>
        Private Function TakeQueued(ByVal kind As InputKind, Optional ByVal prompt As Boolean = False, Optional ByRef target As Document = Nothing) As String
            Dim node As LinkedListNode(Of KeyValuePair(Of Document, String)) = Queue.First
            Do While node IsNot Nothing
                Dim nxt As LinkedListNode(Of KeyValuePair(Of Document, String)) = node.Next
                If node.Value.Value = "" Then
                    Queue.Remove(node)
                ElseIf Not prompt OrElse ForActive(node.Value.Key) Then
                    Exit Do
                End If
                node = nxt
            Loop
            If node Is Nothing Then Return Nothing
            Dim item As KeyValuePair(Of Document, String) = node.Value
            target = item.Key
            Dim s As String = item.Value
            Dim i As Integer = 0
            If s.StartsWith("(") AndAlso kind <> InputKind.Line Then
                ' A Lisp expression runs to its closing parenthesis.
                Dim depth As Integer = 0, inQuote As Boolean = False
                Do While i < s.Length
                    Dim c As Char = s(i)
                    If c = """"c AndAlso (i = 0 OrElse s(i - 1) <> "\"c) Then inQuote = Not inQuote
                    If Not inQuote Then
                        If c = "("c Then depth += 1
                        If c = ")"c Then depth -= 1
                    End If
                    i += 1
                    If depth = 0 Then Exit Do
                Loop
                node.Value = New KeyValuePair(Of Document, String)(item.Key, s.Substring(i).TrimStart(" "c))
                Return s.Substring(0, i)
            End If
            Do While i < s.Length
                Dim c As Char = s(i)
                If c = vbLf OrElse c = vbCr OrElse (c = " "c AndAlso kind <> InputKind.Line) Then Exit Do
                i += 1
            Loop
            node.Value = New KeyValuePair(Of Document, String)(item.Key, If(i < s.Length, s.Substring(i + 1), ""))
            Return s.Substring(0, i)
        End Function

        ''' <summary>
        ''' The answer to a prompt: the next queued token, else what the user types on the command
        ''' line or picks in a drawing. Nothing when cancelled with Esc.
        ''' </summary>
        Public Function ReadInput(ByVal prompt As String, ByVal kind As InputKind) As String
            Dim q As String = TakeQueued(kind, True)
            If q IsNot Nothing Then Return q
            Main.CommandLine.Prompt(prompt)
            WaitingKind = kind
            Waiting = True
            Do While Waiting AndAlso Not Quitting
                If Queue.Count > 0 Then
                    q = TakeQueued(kind, True)
                    If q IsNot Nothing Then
                        Waiting = False
                        Main.CommandLine.Prompt("")
                        Return q
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(5)
            Loop
            Main.CommandLine.Prompt("")
            If Answer IsNot Nothing Then Main.CommandLine.Write(prompt.TrimStart(vbLf(0)) & " " & Answer & vbLf)
            Return Answer
        End Function

        ''' <summary>True when text is queued.</summary>
        Public ReadOnly Property HasQueued() As Boolean
            Get
                Return Queue.Any(Function(q) q.Value <> "")
            End Get
        End Property

        ''' <summary>True when text is queued for the active drawing's prompts.</summary>
        Public ReadOnly Property HasQueuedInput() As Boolean
            Get
                Return Queue.Any(Function(q) q.Value <> "" AndAlso ForActive(q.Key))
            End Get
        End Property

        ''' <summary>Queued for the drawing the command runs in (or for none, or for one closed since).</summary>
        Private Function ForActive(ByVal doc As Document) As Boolean
            Return doc Is Nothing OrElse doc Is CommandDrawing OrElse Not Application.DocumentManager.Docs.Contains(doc)
        End Function

        ''' <summary>True while a command runs.</summary>
        Public ReadOnly Property IsRunning() As Boolean
            Get
                Return Busy
            End Get
        End Property

        Public ReadOnly Property IsWaiting() As Boolean
            Get
                Return Waiting
            End Get
        End Property

        Public Function TryParsePoint(ByVal s As String, ByRef p As Point3d) As Boolean
            Try
                p = DrawingFile.ParsePoint(s)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>An entity named by "#handle" (hex) or lying under a point "x,y".</summary>
        Public Function FindEntity(ByVal doc As Document, ByVal s As String) As Entity
            If s.StartsWith("#") Then
                Dim h As Long
                If Not Long.TryParse(s.Substring(1), Globalization.NumberStyles.HexNumber, Nothing, h) Then Return Nothing
                For Each e As Entity In doc.Database.Entities
                    If e.Handle.Value = h Then Return e
                Next
                Return Nothing
            End If
            Dim pt As Point3d
            If Not TryParsePoint(s, pt) Then Return Nothing
            Dim found As Entity() = Picking.EntitiesAt(doc, pt, doc.ViewSize / 100)
            Return If(found.Length > 0, found(0), Nothing)
        End Function

        ' ---- commands ----

        ''' <summary>Runs queued commands while no command is running.</summary>
        Public Sub Pump()
            If Busy Then Return
            Busy = True
            Try
                Do While Queue.Count > 0 AndAlso Not Quitting
                    Dim target As Document = Nothing
                    Dim token As String = TakeQueued(InputKind.Word, False, target)
                    If token Is Nothing Then Exit Do
                    If token.Trim() = "" Then Continue Do
                    ' Text sent to another drawing (SendStringToExecute without activating it)
                    ' runs in that drawing; the active drawing stays active.
                    CommandDocument = If(target IsNot Nothing AndAlso Application.DocumentManager.Docs.Contains(target), target, Nothing)
                    RunCommand(token.Trim())
                    CommandDocument = Nothing
                Loop
            Finally
                Busy = False
            End Try
        End Sub

        ''' <summary>The drawing the queued command runs in; Nothing for the active drawing.</summary>
        Friend CommandDocument As Document

        ''' <summary>The drawing a command runs in: CommandDocument, else the active drawing.</summary>
        Friend ReadOnly Property CommandDrawing() As Document
            Get
                Return If(CommandDocument, Application.DocumentManager.MdiActiveDocument)
            End Get
        End Property

        ''' <summary>Runs one command (a name, "_name", "-name" or a Lisp expression) in its drawing.</summary>
        Public Sub RunCommand(ByVal name As String)
            Dim doc As Document = CommandDrawing
            Main.CommandLine.Write("命令: " & name & vbLf)
            If name.StartsWith("(") Then
                Lisp.Evaluate(name)
                Return
            End If
            Dim globalName As String = name.TrimStart("_"c, "."c).ToUpperInvariant()
            Dim builtin As Action = Commands.Find(globalName)
            Dim plugin As Boolean = PluginCommands.ContainsKey(globalName)
            If builtin Is Nothing AndAlso Not plugin AndAlso Sysvars.ContainsKey(globalName) Then
                ' A system variable's name prompts for its new value; Enter keeps it.
                Dim v As String = ReadInput("输入 " & globalName & " 的新值 <" & CStr(Sysvars(globalName)) & ">:", InputKind.Word)
                Dim n As Short
                If v <> "" AndAlso Short.TryParse(v, n) Then
                    Sysvars(globalName) = n
                ElseIf v <> "" Then
                    Main.CommandLine.Write("需要整数。" & vbLf)
                End If
                Return
            End If
            If builtin Is Nothing AndAlso Not plugin Then
                Main.CommandLine.Write("未知命令""" & globalName & """。" & vbLf)
                Return
            End If
            If doc IsNot Nothing Then doc.BeginCommand(globalName)
            Dim cancelled As Boolean = False
            Try
                If plugin Then
                    Dim m As KeyValuePair(Of MethodInfo, Object) = PluginCommands(globalName)
                    m.Key.Invoke(m.Value, Nothing)
                Else
                    cancelled = Not Commands.Run(builtin)
                End If
            Catch ex As Exception
                cancelled = True
                ReportError(ex)
            End Try
            If doc IsNot Nothing AndAlso Application.DocumentManager.Docs.Contains(doc) Then doc.EndCommand(globalName, cancelled)
        End Sub

        ''' <summary>An exception of the plug-in is written on the command line, as AutoCAD reports it.</summary>
        Public Sub ReportError(ByVal ex As Exception)
            If TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing Then ex = ex.InnerException
            If Main IsNot Nothing Then Main.CommandLine.Write(vbLf & "异常: " & ex.ToString() & vbLf)
            Console.Error.WriteLine(ex.ToString())
        End Sub

        ''' <summary>Loads a managed plug-in as NETLOAD does: Initialize, then its CommandMethod commands.</summary>
        Public Sub LoadPlugin(ByVal path As String)
            Dim asm As Assembly = Assembly.LoadFrom(path)
            For Each t As Type In asm.GetTypes()
                For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static)
                    For Each a As Autodesk.AutoCAD.Runtime.CommandMethodAttribute In m.GetCustomAttributes(GetType(Autodesk.AutoCAD.Runtime.CommandMethodAttribute), False)
                        PluginCommands(a.GlobalName) = New KeyValuePair(Of MethodInfo, Object)(m, If(m.IsStatic, Nothing, Activator.CreateInstance(t)))
                    Next
                Next
            Next
            For Each t As Type In asm.GetTypes()
                If GetType(Autodesk.AutoCAD.Runtime.IExtensionApplication).IsAssignableFrom(t) AndAlso Not t.IsAbstract Then
                    Try
                        DirectCast(Activator.CreateInstance(t), Autodesk.AutoCAD.Runtime.IExtensionApplication).Initialize()
                    Catch ex As Exception
                        ReportError(ex)
                    End Try
                End If
            Next
            ToolStripRouting.Install()
        End Sub

        ''' <summary>QuitWillStart, then each drawing closed (asking when unsaved); the window closes when all are.</summary>
        Public Function Quit() As Boolean
            If Quitting Then Return True
            Try
                Application.RaiseQuitWillStart()
            Catch ex As Exception
                ' A handler's exception is reported and the quit goes on, as AutoCAD does.
                ReportError(ex)
            End Try
            For Each d As Document In Application.DocumentManager.Docs.ToArray()
                If Not Commands.CloseDocument(d) Then Return False
            Next
            Quitting = True
            Waiting = False
            Main.Close()
            Return True
        End Function
    End Module

End Namespace
