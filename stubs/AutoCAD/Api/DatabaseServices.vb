' Stand-in for AutoCAD's .NET API, namespace Autodesk.AutoCAD.DatabaseServices: a drawing's
' database of entities (Line, Circle, BlockReference with attributes) kept in the host's plain
' text drawing format, transactions, object ids and handles, layouts.
Imports Autodesk.AutoCAD.Geometry
Imports System.Linq

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>
    ''' Only ForRead exists here, while AutoCAD's OpenMode also has ForWrite and ForNotify.
    ''' </summary>
    Public Enum OpenMode
        ForRead = 0
    End Enum

    Public Structure Handle
        Public ReadOnly Value As Long
        Public Sub New(ByVal value As Long)
            Me.Value = value
        End Sub
        Public Overrides Function ToString() As String
            Return Value.ToString("X")
        End Function
    End Structure

    Public Structure ObjectId
        Friend ReadOnly Db As Database
        Public ReadOnly Handle As Handle
        Friend Sub New(ByVal db As Database, ByVal handle As Long)
            Me.Db = db
            Me.Handle = New Handle(handle)
        End Sub
        Public Shared Operator =(ByVal a As ObjectId, ByVal b As ObjectId) As Boolean
            Return a.Db Is b.Db AndAlso a.Handle.Value = b.Handle.Value
        End Operator
        Public Shared Operator <>(ByVal a As ObjectId, ByVal b As ObjectId) As Boolean
            Return Not a = b
        End Operator
        Public Overrides Function ToString() As String
            Return "(" & Handle.Value & ")"
        End Function
    End Structure

    Public Class HostApplicationServices
        Private Shared ReadOnly _current As New HostApplicationServices
        Public Shared ReadOnly Property Current() As HostApplicationServices
            Get
                Return _current
            End Get
        End Property
        ''' <summary>The product's registry key under HKCU (and HKLM), as an AutoCAD install has.</summary>
        Public ReadOnly Property RegistryProductRootKey() As String
            Get
                Return Autodesk.AutoCAD.Host.Registration.ProductRootKey
            End Get
        End Property
    End Class

    Public Structure Extents3d
        Private _min, _max As Point3d
        Public Sub New(ByVal min As Point3d, ByVal max As Point3d)
            _min = min : _max = max
        End Sub
        Public Sub [Set](ByVal min As Point3d, ByVal max As Point3d)
            _min = min : _max = max
        End Sub
        Public ReadOnly Property MinPoint() As Point3d
            Get
                Return _min
            End Get
        End Property
        Public ReadOnly Property MaxPoint() As Point3d
            Get
                Return _max
            End Get
        End Property
        Public Sub AddPoint(ByVal p As Point3d)
            _min = New Point3d(Math.Min(_min.X, p.X), Math.Min(_min.Y, p.Y), Math.Min(_min.Z, p.Z))
            _max = New Point3d(Math.Max(_max.X, p.X), Math.Max(_max.Y, p.Y), Math.Max(_max.Z, p.Z))
        End Sub
        Public Sub AddExtents(ByVal e As Extents3d)
            AddPoint(e.MinPoint) : AddPoint(e.MaxPoint)
        End Sub
    End Structure

    Public Class DBObject
        Friend _id As ObjectId
        Public ReadOnly Property ObjectId() As ObjectId
            Get
                Return _id
            End Get
        End Property
        Public ReadOnly Property Handle() As Handle
            Get
                Return _id.Handle
            End Get
        End Property
        ''' <summary>The late-bound object AutoCAD's ActiveX interface gives (GetBoundingBox).</summary>
        Public ReadOnly Property AcadObject() As Object
            Get
                Return New AcadEntity(Me)
            End Get
        End Property
    End Class

    ''' <summary>The ActiveX object of an entity, reached late-bound through DBObject.AcadObject.</summary>
    Public Class AcadEntity
        Private ReadOnly _ob As DBObject
        Friend Sub New(ByVal ob As DBObject)
            _ob = ob
        End Sub
        Public Sub GetBoundingBox(ByRef MinPoint As Object, ByRef MaxPoint As Object)
            Dim e As Extents3d = DirectCast(_ob, Entity).GeometricExtents
            MinPoint = New Double() {e.MinPoint.X, e.MinPoint.Y, e.MinPoint.Z}
            MaxPoint = New Double() {e.MaxPoint.X, e.MaxPoint.Y, e.MaxPoint.Z}
        End Sub
    End Class

    Public MustInherit Class Entity
        Inherits DBObject
        Private _layer As String = "0"
        Private _color As Integer = 256
        Private _linetype As String = "ByLayer"
        Public Property Layer() As String
            Get
                Return _layer
            End Get
            Set(ByVal value As String)
                _layer = value
            End Set
        End Property
        Public Property ColorIndex() As Integer
            Get
                Return _color
            End Get
            Set(ByVal value As Integer)
                _color = value
            End Set
        End Property
        Public ReadOnly Property Color() As Autodesk.AutoCAD.Colors.Color
            Get
                Return New Autodesk.AutoCAD.Colors.Color(CShort(_color))
            End Get
        End Property
        Public Property Linetype() As String
            Get
                Return _linetype
            End Get
            Set(ByVal value As String)
                _linetype = value
            End Set
        End Property
        Public MustOverride ReadOnly Property GeometricExtents() As Extents3d
        ''' <summary>Moves the entity by a vector (the host's paste and copy).</summary>
        Friend MustOverride Sub Move(ByVal v As Vector3d)
        ''' <summary>Geometry and attributes as written in the drawing file after the common fields.</summary>
        Friend MustOverride Function Geometry() As String
    End Class

    Public Class Line
        Inherits Entity
        Private _start, _end As Point3d
        Public Sub New(ByVal startPoint As Point3d, ByVal endPoint As Point3d)
            _start = startPoint : _end = endPoint
        End Sub
        Public ReadOnly Property StartPoint() As Point3d
            Get
                Return _start
            End Get
        End Property
        Public ReadOnly Property EndPoint() As Point3d
            Get
                Return _end
            End Get
        End Property
        Public ReadOnly Property Length() As Double
            Get
                Return _start.DistanceTo(_end)
            End Get
        End Property
        Public ReadOnly Property Angle() As Double
            Get
                Dim a As Double = Math.Atan2(_end.Y - _start.Y, _end.X - _start.X)
                Return If(a < 0, a + 2 * Math.PI, a)
            End Get
        End Property
        Public Overrides ReadOnly Property GeometricExtents() As Extents3d
            Get
                Dim e As New Extents3d(_start, _start)
                e.AddPoint(_end)
                Return e
            End Get
        End Property
        Friend Overrides Sub Move(ByVal v As Vector3d)
            _start = _start + v : _end = _end + v
        End Sub
        Friend Overrides Function Geometry() As String
            Return DrawingFile.P(_start) & "|" & DrawingFile.P(_end)
        End Function
    End Class

    Public Class Circle
        Inherits Entity
        Private _center As Point3d
        Private ReadOnly _radius As Double
        Public Sub New(ByVal center As Point3d, ByVal radius As Double)
            _center = center : _radius = radius
        End Sub
        Public ReadOnly Property Center() As Point3d
            Get
                Return _center
            End Get
        End Property
        Public ReadOnly Property Radius() As Double
            Get
                Return _radius
            End Get
        End Property
        Public Overrides ReadOnly Property GeometricExtents() As Extents3d
            Get
                Return New Extents3d(New Point3d(_center.X - _radius, _center.Y - _radius, _center.Z), _
                                     New Point3d(_center.X + _radius, _center.Y + _radius, _center.Z))
            End Get
        End Property
        Friend Overrides Sub Move(ByVal v As Vector3d)
            _center = _center + v
        End Sub
        Friend Overrides Function Geometry() As String
            Return DrawingFile.P(_center) & "|" & _radius.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class AttributeReference
        Inherits DBObject
        Private ReadOnly _tag As String
        Private ReadOnly _text As String
        Public Sub New(ByVal tag As String, ByVal text As String)
            _tag = tag : _text = text
        End Sub
        Public ReadOnly Property Tag() As String
            Get
                Return _tag
            End Get
        End Property
        Public ReadOnly Property TextString() As String
            Get
                Return _text
            End Get
        End Property
    End Class

    Public Class AttributeCollection
        Friend ReadOnly Ids As New List(Of ObjectId)
        Public ReadOnly Property Count() As Integer
            Get
                Return Ids.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As ObjectId
            Get
                Return Ids(index)
            End Get
        End Property
    End Class

    ''' <summary>A block insert: its name, insertion point, rotation, a box of its block's size and its attributes.</summary>
    Public Class BlockReference
        Inherits Entity
        Private ReadOnly _name As String
        Private _position As Point3d
        Private ReadOnly _size As Double
        Friend ReadOnly Attributes As New List(Of AttributeReference)
        Private ReadOnly _attCol As New AttributeCollection
        ''' <summary>
        ''' Takes a block name and a box size here, whereas AutoCAD's BlockReference is built from a
        ''' position and the ObjectId of a block table record.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal position As Point3d, ByVal size As Double)
            _name = name : _position = position : _size = size
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property Position() As Point3d
            Get
                Return _position
            End Get
        End Property
        Public ReadOnly Property AttributeCollection() As AttributeCollection
            Get
                Return _attCol
            End Get
        End Property
        ''' <summary>
        ''' A square of the given size drawn from the insertion point, whatever the block holds.
        ''' AutoCAD measures the extents of the block's actual geometry.
        ''' </summary>
        Public Overrides ReadOnly Property GeometricExtents() As Extents3d
            Get
                Return New Extents3d(_position, New Point3d(_position.X + _size, _position.Y + _size, _position.Z))
            End Get
        End Property
        Friend Overrides Sub Move(ByVal v As Vector3d)
            _position = _position + v
        End Sub
        Friend Overrides Function Geometry() As String
            Dim atts As New List(Of String)
            For Each a As AttributeReference In Attributes
                atts.Add(a.Tag & "=" & a.TextString)
            Next
            Return _name & "|" & DrawingFile.P(_position) & "|" & _size.ToString(Globalization.CultureInfo.InvariantCulture) & "|" & String.Join(";", atts.ToArray())
        End Function
    End Class

    Public Class ObjectEventArgs
        Inherits EventArgs
    End Class
    Public Delegate Sub ObjectEventHandler(ByVal sender As Object, ByVal e As ObjectEventArgs)

    Public Class FullSubentityPath
        Private ReadOnly _ids As ObjectId()
        Public Sub New(ByVal ids As ObjectId())
            _ids = ids
        End Sub
        Public Function GetObjectIds() As ObjectId()
            Return _ids
        End Function
    End Class

    ''' <summary>A drawing's objects and its version code (DrawingFile reads and writes them).</summary>
    Public Class Database
        Friend ReadOnly Objects As New Dictionary(Of Long, DBObject)
        Friend ReadOnly Entities As New List(Of Entity)
        Private _nextHandle As Long = &H100
        Friend VersionCode As String = "AC1024"
        Public Event ObjectModified As ObjectEventHandler
        Private ReadOnly _tm As New TransactionManager
        Public ReadOnly Property TransactionManager() As TransactionManager
            Get
                Return _tm
            End Get
        End Property
        Private Function Register(ByVal ob As DBObject) As ObjectId
            ob._id = New ObjectId(Me, _nextHandle)
            Objects(_nextHandle) = ob
            _nextHandle += 1
            Return ob._id
        End Function
        ''' <summary>Adds an entity (and its attributes) to model space.</summary>
        Public Function Append(ByVal ent As Entity) As ObjectId
            ' AutoCAD's Database has no Append; there, entities go in through
            ' BlockTableRecord.AppendEntity and Transaction.AddNewlyCreatedDBObject. Here the
            ' entity and then each attribute get consecutive handles at once, with no transaction.
            Register(ent)
            Dim br As BlockReference = TryCast(ent, BlockReference)
            If br IsNot Nothing Then
                For Each a As AttributeReference In br.Attributes
                    br.AttributeCollection.Ids.Add(Register(a))
                Next
            End If
            Entities.Add(ent)
            ' Appending raises ObjectModified here, and its arguments carry no object. AutoCAD
            ' raises ObjectAppended for a new object, and its ObjectEventArgs give the DBObject
            ' concerned.
            RaiseEvent ObjectModified(Me, New ObjectEventArgs)
            Return ent.ObjectId
        End Function
        Friend Function GetObject(ByVal id As ObjectId) As DBObject
            If id.Db IsNot Me OrElse Not Objects.ContainsKey(id.Handle.Value) Then
                Throw New Autodesk.AutoCAD.Runtime.Exception("eInvalidInput")
            End If
            Return Objects(id.Handle.Value)
        End Function
    End Class

    Public Class TransactionManager
        Public Function StartTransaction() As Transaction
            Return New Transaction
        End Function
    End Class

    Public Class Transaction
        Implements IDisposable
        ''' <summary>
        ''' The mode is ignored and the live object is returned. So writing to an object opened
        ''' ForRead does not throw eNotOpenForWrite, as it does in AutoCAD.
        ''' </summary>
        Public Function GetObject(ByVal id As ObjectId, ByVal mode As OpenMode) As DBObject
            Return id.Db.GetObject(id)
        End Function
        ''' <summary>
        ''' Commit does nothing here, since changes already act on the live objects. In AutoCAD,
        ''' Commit makes the transaction's changes permanent.
        ''' </summary>
        Public Sub Commit()
        End Sub
        ''' <summary>
        ''' Disposing rolls nothing back here. AutoCAD aborts a transaction disposed without Commit
        ''' and undoes its changes.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The layouts of the active drawing: Model (tab order 0), Layout1, Layout2.</summary>
    Public Class LayoutManager
        Private Shared ReadOnly _current As New LayoutManager
        Public Shared ReadOnly Property Current() As LayoutManager
            Get
                Return _current
            End Get
        End Property
        Public ReadOnly Property LayoutCount() As Integer
            Get
                Return Autodesk.AutoCAD.Host.AcadDocument.LayoutNames.Length
            End Get
        End Property
        Public Property CurrentLayout() As String
            Get
                Return Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.CurrentLayout
            End Get
            Set(ByVal value As String)
                ' The layout is named in any case ("model"); the drawing shows the new one at once.
                Dim i As Integer = Array.FindIndex(Autodesk.AutoCAD.Host.AcadDocument.LayoutNames, Function(n) String.Equals(n, value, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New Autodesk.AutoCAD.Runtime.Exception("eKeyNotFound")
                Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
                doc.CurrentLayout = Autodesk.AutoCAD.Host.AcadDocument.LayoutNames(i)
                doc.View.View.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The host's drawing file: a plain text stand-in for DWG. The first 6 characters are the DWG
    ''' version code (AC1015, AC1018, AC1021, AC1024, AC1027), then one entity a line:
    ''' Type|layer|colour index|linetype|geometry, where geometry is
    ''' Line: x,y,z|x,y,z; Circle: x,y,z|radius; BlockReference: name|x,y,z|size|TAG=text;TAG=text.
    ''' </summary>
    Friend Module DrawingFile
        Private ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Friend Function P(ByVal pt As Point3d) As String
            Return pt.X.ToString(Inv) & "," & pt.Y.ToString(Inv) & "," & pt.Z.ToString(Inv)
        End Function
        Friend Function ParsePoint(ByVal s As String) As Point3d
            Dim c As String() = s.Split(","c)
            Return New Point3d(Double.Parse(c(0), Inv), Double.Parse(c(1), Inv), If(c.Length > 2, Double.Parse(c(2), Inv), 0))
        End Function
        Friend Sub Read(ByVal db As Database, ByVal fileName As String)
            Dim lines As String() = IO.File.ReadAllLines(fileName)
            If lines.Length = 0 OrElse lines(0).Length < 6 Then Throw New Autodesk.AutoCAD.Runtime.Exception("eBadDwgHeader")
            db.VersionCode = lines(0).Substring(0, 6)
            AddLines(db, lines.Skip(1))
        End Sub
        ''' <summary>Adds the entities written one a line (after the version code) to a database.</summary>
        Friend Sub AddLines(ByVal db As Database, ByVal lines As IEnumerable(Of String))
            For Each line As String In lines
                If line.Trim() = "" Then Continue For
                Dim f As String() = line.Split("|"c)
                Dim ent As Entity
                Select Case f(0)
                    Case "Line" : ent = New Line(ParsePoint(f(4)), ParsePoint(f(5)))
                    Case "Circle" : ent = New Circle(ParsePoint(f(4)), Double.Parse(f(5), Inv))
                    Case "BlockReference"
                        Dim br As New BlockReference(f(4), ParsePoint(f(5)), Double.Parse(f(6), Inv))
                        If f.Length > 7 AndAlso f(7) <> "" Then
                            For Each a As String In f(7).Split(";"c)
                                Dim kv As String() = a.Split(New Char() {"="c}, 2)
                                br.Attributes.Add(New AttributeReference(kv(0), If(kv.Length > 1, kv(1), "")))
                            Next
                        End If
                        ent = br
                    Case Else : Throw New Autodesk.AutoCAD.Runtime.Exception("eUnknownEntity " & f(0))
                End Select
                ent.Layer = f(1) : ent.ColorIndex = Integer.Parse(f(2)) : ent.Linetype = f(3)
                db.Append(ent)
            Next
        End Sub
        Friend Function LineOf(ByVal e As Entity) As String
            Return e.GetType().Name & "|" & e.Layer & "|" & e.ColorIndex & "|" & e.Linetype & "|" & e.Geometry()
        End Function
        Friend Sub Write(ByVal db As Database, ByVal fileName As String)
            Dim sb As New Text.StringBuilder
            sb.Append(db.VersionCode).Append(vbLf)
            For Each e As Entity In db.Entities
                sb.Append(LineOf(e)).Append(vbLf)
            Next
            IO.File.WriteAllText(fileName, sb.ToString())
        End Sub
    End Module

End Namespace
