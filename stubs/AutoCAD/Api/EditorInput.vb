' Stand-in for AutoCAD's .NET API, namespace Autodesk.AutoCAD.EditorInput: the editor of a
' drawing. Its prompts are answered on the host's command line (points as x,y; entities, and
' selections one object at a time until Enter, by picking in the drawing or by handle), and
' PointMonitor fires as the cursor moves over a view.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Host

Namespace Autodesk.AutoCAD.EditorInput

    ''' <summary>
    ''' Only four of AutoCAD's statuses exist here. Keyword, Other and Modeless are absent, so no
    ''' prompt in this stub ends with a keyword.
    ''' </summary>
    Public Enum PromptStatus
        None = 5000
        [Error] = -5001
        Cancel = -5002
        OK = 5100
    End Enum

    Public Class PromptOptions
        Public Property Message As String
        Public Property AllowNone As Boolean
        Public Sub New(ByVal message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class PromptStringOptions
        Inherits PromptOptions
        Public Property AllowSpaces As Boolean
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptPointOptions
        Inherits PromptOptions
        Public Property UseBasePoint As Boolean
        Public Property BasePoint As Point3d
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptEntityOptions
        Inherits PromptOptions
        Friend RejectMessage As String = ""
        Friend ReadOnly Allowed As New List(Of Type)
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub SetRejectMessage(ByVal message As String)
            RejectMessage = message
        End Sub
        ''' <summary>
        ''' The exactMatch argument is ignored and derived types are always accepted, unlike
        ''' AutoCAD, where True rejects subclasses. AutoCAD also requires SetRejectMessage to be
        ''' called first, and this stub does not check that.
        ''' </summary>
        Public Sub AddAllowedClass(ByVal type As Type, ByVal exactMatch As Boolean)
            Allowed.Add(type)
        End Sub
    End Class

    Public Class PromptSelectionOptions
        Public Property MessageForAdding As String = ""
    End Class

    Public Class PromptResult
        Public ReadOnly Status As PromptStatus
        Public ReadOnly StringResult As String
        Friend Sub New(ByVal status As PromptStatus, ByVal text As String)
            Me.Status = status : StringResult = text
        End Sub
    End Class

    Public Class PromptPointResult
        Inherits PromptResult
        Public ReadOnly Value As Point3d
        Friend Sub New(ByVal status As PromptStatus, ByVal value As Point3d)
            MyBase.New(status, "")
            Me.Value = value
        End Sub
    End Class

    Public Class PromptEntityResult
        Inherits PromptResult
        Public ReadOnly ObjectId As ObjectId
        Friend Sub New(ByVal status As PromptStatus, ByVal id As ObjectId)
            MyBase.New(status, "")
            ObjectId = id
        End Sub
    End Class

    Public Class SelectionSet
        Private ReadOnly _ids As ObjectId()
        Friend Sub New(ByVal ids As ObjectId())
            _ids = ids
        End Sub
        Public Function GetObjectIds() As ObjectId()
            Return _ids
        End Function
    End Class

    Public Class PromptSelectionResult
        Inherits PromptResult
        Public ReadOnly Value As SelectionSet
        Friend Sub New(ByVal status As PromptStatus, ByVal value As SelectionSet)
            MyBase.New(status, "")
            Me.Value = value
        End Sub
    End Class

    Public Class InputPointContext
        Private ReadOnly _picked As FullSubentityPath()
        Friend Sub New(ByVal picked As FullSubentityPath())
            _picked = picked
        End Sub
        Public Function GetPickedEntities() As FullSubentityPath()
            Return _picked
        End Function
    End Class

    Public Class PointMonitorEventArgs
        Inherits EventArgs
        Private ReadOnly _context As InputPointContext
        Friend Sub New(ByVal context As InputPointContext)
            _context = context
        End Sub
        Public ReadOnly Property Context() As InputPointContext
            Get
                Return _context
            End Get
        End Property
    End Class
    Public Delegate Sub PointMonitorEventHandler(ByVal sender As Object, ByVal e As PointMonitorEventArgs)

    Public Class Editor
        Private ReadOnly _doc As Autodesk.AutoCAD.ApplicationServices.Document
        Public Event PointMonitor As PointMonitorEventHandler
        Friend Sub New(ByVal doc As Autodesk.AutoCAD.ApplicationServices.Document)
            _doc = doc
        End Sub
        Public Sub WriteMessage(ByVal message As String, ByVal ParamArray parameter As Object())
            If parameter IsNot Nothing AndAlso parameter.Length > 0 Then message = String.Format(message, parameter)
            Session.Main.CommandLine.Write(message)
        End Sub
        Friend Sub RaisePointMonitor(ByVal picked As ObjectId())
            Dim paths As New List(Of FullSubentityPath)
            For Each id As ObjectId In picked
                paths.Add(New FullSubentityPath(New ObjectId() {id}))
            Next
            RaiseEvent PointMonitor(Me, New PointMonitorEventArgs(New InputPointContext(paths.ToArray())))
        End Sub

        Public Function GetString(ByVal options As PromptStringOptions) As PromptResult
            Dim s As String = Session.ReadInput(options.Message, If(options.AllowSpaces, InputKind.Line, InputKind.Word))
            If s Is Nothing Then Return New PromptResult(PromptStatus.Cancel, "")
            Return New PromptResult(PromptStatus.OK, s)
        End Function

        ''' <summary>
        ''' UseBasePoint and BasePoint are never read, so no rubber-band line is drawn from the base
        ''' point as it is in AutoCAD.
        ''' </summary>
        Public Function GetPoint(ByVal options As PromptPointOptions) As PromptPointResult
            Do
                Dim s As String = Session.ReadInput(options.Message, InputKind.Point)
                If s Is Nothing Then Return New PromptPointResult(PromptStatus.Cancel, Point3d.Origin)
                If s = "" Then
                    If options.AllowNone Then Return New PromptPointResult(PromptStatus.None, Point3d.Origin)
                    Continue Do
                End If
                Dim p As Point3d
                If Session.TryParsePoint(s, p) Then Return New PromptPointResult(PromptStatus.OK, p)
                WriteMessage(vbLf & "需要点或选项关键字。" & vbLf)
            Loop
        End Function

        Public Function GetEntity(ByVal message As String) As PromptEntityResult
            Return GetEntity(New PromptEntityOptions(message))
        End Function
        ''' <summary>
        ''' AllowNone is not consulted, so this returns only OK or Cancel. AutoCAD returns None for
        ''' Enter when AllowNone is set.
        ''' </summary>
        Public Function GetEntity(ByVal options As PromptEntityOptions) As PromptEntityResult
            Do
                Dim s As String = Session.ReadInput(options.Message, InputKind.Entity)
                If s Is Nothing Then Return New PromptEntityResult(PromptStatus.Cancel, Nothing)
                Dim ent As Entity = Session.FindEntity(_doc, s)
                If ent Is Nothing Then
                    WriteMessage(vbLf & "未找到对象。" & vbLf)
                ElseIf options.Allowed.Count > 0 AndAlso Not options.Allowed.Exists(Function(t) t.IsInstanceOfType(ent)) Then
                    WriteMessage(options.RejectMessage & vbLf)
                Else
                    Return New PromptEntityResult(PromptStatus.OK, ent.ObjectId)
                End If
            Loop
        End Function

        ''' <summary>Objects picked one by one (a click on one, its handle or a point on it) until Enter.</summary>
        Public Function GetSelection(ByVal options As PromptSelectionOptions) As PromptSelectionResult
            Dim ids As New List(Of ObjectId)
            Do
                Dim s As String = Session.ReadInput(If(options.MessageForAdding = "", "选择对象:", options.MessageForAdding), InputKind.Entity)
                If s Is Nothing Then Return New PromptSelectionResult(PromptStatus.Cancel, Nothing)
                If s = "" Then Exit Do
                Dim ent As Entity = Session.FindEntity(_doc, s)
                If ent Is Nothing Then
                    WriteMessage("未找到对象。" & vbLf)
                ElseIf Not ids.Contains(ent.ObjectId) Then
                    ids.Add(ent.ObjectId)
                End If
                WriteMessage("找到 " & ids.Count & " 个" & vbLf)
            Loop
            If ids.Count = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
            Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(ids.ToArray()))
        End Function

        ''' <summary>Selects the entities lying wholly inside the window from p1 to p2.</summary>
        Public Function SelectWindow(ByVal p1 As Point3d, ByVal p2 As Point3d) As PromptSelectionResult
            ' Every entity of the database is tested on X and Y alone, whether or not it is shown
            ' in the current view. AutoCAD's window selection takes only visible objects.
            Dim ids As New List(Of ObjectId)
            For Each ent As Entity In _doc.Database.Entities
                Dim e As Extents3d = ent.GeometricExtents
                If e.MinPoint.X >= Math.Min(p1.X, p2.X) AndAlso e.MaxPoint.X <= Math.Max(p1.X, p2.X) AndAlso _
                   e.MinPoint.Y >= Math.Min(p1.Y, p2.Y) AndAlso e.MaxPoint.Y <= Math.Max(p1.Y, p2.Y) Then ids.Add(ent.ObjectId)
            Next
            If ids.Count = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
            Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(ids.ToArray()))
        End Function
    End Class

End Namespace
