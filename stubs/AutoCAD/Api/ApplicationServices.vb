' Stand-in for AutoCAD's .NET API, namespace Autodesk.AutoCAD.ApplicationServices: the
' application, its drawings and their events, served by the host program (Host folder).
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Host

Namespace Autodesk.AutoCAD.ApplicationServices

    Public NotInheritable Class Application
        Private Sub New()
        End Sub
        Private Shared ReadOnly _docs As New DocumentCollection
        Public Shared Event QuitWillStart As EventHandler
        Public Shared ReadOnly Property DocumentManager() As DocumentCollection
            Get
                Return _docs
            End Get
        End Property
        Public Shared ReadOnly Property MainWindow() As Autodesk.AutoCAD.Windows.Window
            Get
                Return New Autodesk.AutoCAD.Windows.Window(Session.Main)
            End Get
        End Property
        Public Shared ReadOnly Property StatusBar() As Autodesk.AutoCAD.Windows.StatusBar
            Get
                Return Session.Main.StatusBar
            End Get
        End Property
        Public Shared ReadOnly Property Version() As Version
            Get
                ' Always reports 18.0 here, whatever the host runs. AutoCAD's Application.Version
                ' gives the version of the release actually running.
                Return New Version(18, 0)
            End Get
        End Property
        ''' <summary>The ActiveX application object, late-bound (WindowState).</summary>
        Public Shared ReadOnly Property AcadApplication() As Object
            Get
                Return New AcadApplication
            End Get
        End Property
        Public Shared Function GetSystemVariable(ByVal name As String) As Object
            Return Session.GetSystemVariable(name)
        End Function
        Public Shared Sub SetSystemVariable(ByVal name As String, ByVal value As Object)
            Session.SetSystemVariable(name, value)
        End Sub
        Public Shared Sub ShowModelessDialog(ByVal form As Form)
            form.Show(Session.Main)
        End Sub
        ''' <summary>Quits once the commands already queued have run, as AutoCAD quits from its command loop.</summary>
        Public Shared Sub Quit()
            If Session.HasQueued Then
                Session.Enqueue(Nothing, "_QUIT ")
            Else
                Session.Quit()
            End If
        End Sub
        Friend Shared Sub RaiseQuitWillStart()
            RaiseEvent QuitWillStart(Nothing, EventArgs.Empty)
        End Sub
    End Class

    Public Class DocumentCollectionEventArgs
        Inherits EventArgs
        Public ReadOnly Document As Document
        Public Sub New(ByVal doc As Document)
            Document = doc
        End Sub
    End Class
    Public Delegate Sub DocumentCollectionEventHandler(ByVal sender As Object, ByVal e As DocumentCollectionEventArgs)

    Public Class DocumentDestroyedEventArgs
        Inherits EventArgs
        Public ReadOnly FileName As String
        Public Sub New(ByVal fileName As String)
            Me.FileName = fileName
        End Sub
    End Class
    Public Delegate Sub DocumentDestroyedEventHandler(ByVal sender As Object, ByVal e As DocumentDestroyedEventArgs)

    Public Class CommandEventArgs
        Inherits EventArgs
        Public ReadOnly GlobalCommandName As String
        Public Sub New(ByVal name As String)
            GlobalCommandName = name
        End Sub
    End Class
    Public Delegate Sub CommandEventHandler(ByVal sender As Object, ByVal e As CommandEventArgs)

    Public Class DocumentLock
        Implements IDisposable
        ''' <summary>
        ''' Disposing does nothing here, because LockDocument locks nothing. In AutoCAD, disposing
        ''' the lock releases the document lock that LockDocument took.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class DocumentCollection
        Implements IEnumerable
        Friend ReadOnly Docs As New List(Of Document)
        Private _active As Document
        Public Event DocumentCreateStarted As DocumentCollectionEventHandler
        Public Event DocumentCreated As DocumentCollectionEventHandler
        Public Event DocumentActivated As DocumentCollectionEventHandler
        Public Event DocumentToBeDestroyed As DocumentCollectionEventHandler
        Public Event DocumentDestroyed As DocumentDestroyedEventHandler

        Public ReadOnly Property Count() As Integer
            Get
                Return Docs.Count
            End Get
        End Property
        Public Sub CopyTo(ByVal array As Document(), ByVal index As Integer)
            Docs.CopyTo(array, index)
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Docs.ToArray().GetEnumerator()
        End Function
        Public Property MdiActiveDocument() As Document
            Get
                Return _active
            End Get
            Set(ByVal value As Document)
                If value Is Nothing OrElse value Is _active OrElse Not Docs.Contains(value) Then Return
                _active = value
                Session.Main.ShowActive(value)
                RaiseEvent DocumentActivated(Me, New DocumentCollectionEventArgs(value))
            End Set
        End Property
        ''' <summary>Opens a drawing file; an open drawing of the same name is activated instead.</summary>
        Public Function Open(ByVal fileName As String, ByVal forReadOnly As Boolean) As Document
            Return Open(fileName, forReadOnly, Nothing)
        End Function
        ''' <summary>
        ''' forReadOnly and password are ignored here, so the drawing always opens editable. AutoCAD
        ''' opens it read-only when forReadOnly is True and uses the password for a
        ''' password-protected drawing.
        ''' </summary>
        Public Function Open(ByVal fileName As String, ByVal forReadOnly As Boolean, ByVal password As String) As Document
            Dim full As String = IO.Path.GetFullPath(fileName)
            For Each d As Document In Docs
                If String.Equals(d.Name, full, StringComparison.OrdinalIgnoreCase) Then
                    MdiActiveDocument = d
                    Return d
                End If
            Next
            If Not IO.File.Exists(full) Then Throw New Autodesk.AutoCAD.Runtime.Exception("eFileNotFound " & full)
            Dim doc As New Document(full, False)
            Start(doc)
            DrawingFile.Read(doc.Database, full)
            doc.Modified = False
            Return Finish(doc)
        End Function
        ''' <summary>A new drawing from a template (a name alone is looked for in the host's Template folder).</summary>
        Public Function Add(ByVal templateFileName As String) As Document
            Dim tpl As String = templateFileName
            If tpl <> "" AndAlso Not IO.File.Exists(tpl) Then tpl = IO.Path.Combine(Session.TemplateFolder, IO.Path.GetFileName(tpl))
            Dim doc As New Document(Session.NextDrawingName(), True)
            Start(doc)
            If IO.File.Exists(tpl) Then DrawingFile.Read(doc.Database, tpl)
            doc.Modified = False
            Return Finish(doc)
        End Function
        Private Sub Start(ByVal doc As Document)
            RaiseEvent DocumentCreateStarted(Me, New DocumentCollectionEventArgs(doc))
        End Sub
        Private Function Finish(ByVal doc As Document) As Document
            Docs.Add(doc)
            Session.Main.AddWindow(doc)
            RaiseEvent DocumentCreated(Me, New DocumentCollectionEventArgs(doc))
            MdiActiveDocument = doc
            Return doc
        End Function
        Friend Sub Remove(ByVal doc As Document)
            RaiseEvent DocumentToBeDestroyed(Me, New DocumentCollectionEventArgs(doc))
            Dim index As Integer = Docs.IndexOf(doc)
            Docs.Remove(doc)
            Session.Main.RemoveWindow(doc)
            If doc Is _active Then _active = Nothing
            Dim name As String = doc.Name
            doc.Closed = True
            ' A handler that throws is reported and the drawing is gone all the same, as in AutoCAD.
            Try
                RaiseEvent DocumentDestroyed(Me, New DocumentDestroyedEventArgs(name))
            Catch ex As Exception
                Session.ReportError(ex)
            End Try
            If _active Is Nothing AndAlso Docs.Count > 0 Then MdiActiveDocument = Docs(Math.Min(index, Docs.Count - 1))
        End Sub
    End Class

    Public Class Document
        Private _name As String
        Private ReadOnly _db As New Database
        Private ReadOnly _ed As Editor
        Private ReadOnly _window As Autodesk.AutoCAD.Windows.Window
        Friend ReadOnly View As DrawingWindow
        Friend IsNamed As Boolean
        Friend Modified As Boolean
        Friend ViewCenter As New Point3d(0, 0, 0)
        Friend ViewSize As Double = 100
        Friend CurrentLayout As String = "Model"
        Private _command As String = ""
        Public Event CommandWillStart As CommandEventHandler
        Public Event CommandEnded As CommandEventHandler

        Friend Sub New(ByVal name As String, ByVal isNew As Boolean)
            _name = name
            IsNamed = Not isNew
            _ed = New Editor(Me)
            View = New DrawingWindow(Me)
            _window = New Autodesk.AutoCAD.Windows.Window(View)
            AddHandler _db.ObjectModified, Sub(s, e) Modified = True
        End Sub
        ''' <summary>The full path once saved, "DrawingN.dwg" before; a closed drawing's wrapper throws, as in AutoCAD.</summary>
        Public ReadOnly Property Name() As String
            Get
                If Closed Then Throw New Autodesk.AutoCAD.Runtime.Exception("eWasErased")
                Return _name
            End Get
        End Property
        Friend Closed As Boolean
        Public ReadOnly Property Database() As Database
            Get
                Return _db
            End Get
        End Property
        Public ReadOnly Property Editor() As Editor
            Get
                Return _ed
            End Get
        End Property
        Public ReadOnly Property Window() As Autodesk.AutoCAD.Windows.Window
            Get
                Return _window
            End Get
        End Property
        ''' <summary>The ActiveX document object, late-bound (FullName, Saved, Layouts, ActiveLayout, WindowState).</summary>
        Public ReadOnly Property AcadDocument() As Object
            Get
                Return New AcadDocument(Me)
            End Get
        End Property
        Public ReadOnly Property CommandInProgress() As String
            Get
                Return _command
            End Get
        End Property
        Public Function LockDocument() As DocumentLock
            Return New DocumentLock
        End Function
        Public Sub SendStringToExecute(ByVal command As String, ByVal activate As Boolean, ByVal wrapUpInactiveDoc As Boolean, ByVal echoCommand As Boolean)
            ' Only the command text is used here, and it joins the host's queue. activate,
            ' wrapUpInactiveDoc and echoCommand are ignored, whereas AutoCAD uses them to activate
            ' the document, wrap up the command in an inactive one and echo the string on the
            ' command line.
            Session.Enqueue(Me, command)
        End Sub
        Public Sub CloseAndDiscard()
            Application.DocumentManager.Remove(Me)
        End Sub
        Public Sub CloseAndSave(ByVal fileName As String)
            SaveTo(fileName)
            Application.DocumentManager.Remove(Me)
        End Sub
        Friend Sub SaveTo(ByVal fileName As String)
            fileName = IO.Path.GetFullPath(fileName)
            DrawingFile.Write(_db, fileName)
            _name = fileName
            IsNamed = True
            Modified = False
            View.Invalidate()
        End Sub
        Friend Sub BeginCommand(ByVal name As String)
            _command = name
            RaiseEvent CommandWillStart(Me, New CommandEventArgs(name))
        End Sub
        Friend Sub EndCommand(ByVal name As String, ByVal cancelled As Boolean)
            _command = ""
            ' A cancelled command raises no event here. AutoCAD raises the document's
            ' CommandCancelled event in that case, and this class does not have that event.
            If Not cancelled Then RaiseEvent CommandEnded(Me, New CommandEventArgs(name))
        End Sub
    End Class

End Namespace
