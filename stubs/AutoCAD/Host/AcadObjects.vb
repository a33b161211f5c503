' Stand-in host for AutoCAD (acad.exe): the ActiveX objects the plug-in reaches late-bound
' through Document.AcadDocument and Application.AcadApplication.
Imports Autodesk.AutoCAD.ApplicationServices

Namespace Autodesk.AutoCAD.Host

    Public Class AcadDocument
        Friend Shared ReadOnly LayoutNames As String() = {"Model", "Layout1", "Layout2"}
        Private ReadOnly _doc As Document
        Friend Sub New(ByVal doc As Document)
            _doc = doc
        End Sub
        ''' <summary>The file's full path; "" while the drawing has never been saved.</summary>
        Public ReadOnly Property FullName() As String
            Get
                Return If(_doc.IsNamed, _doc.Name, "")
            End Get
        End Property
        Public ReadOnly Property Saved() As Boolean
            Get
                Return Not _doc.Modified
            End Get
        End Property
        Public ReadOnly Property Layouts() As AcadLayout()
            Get
                ' Every drawing reports the same three fixed layouts, unlike AutoCAD, where the
                ' layouts are the drawing's own.
                Return Array.ConvertAll(LayoutNames, Function(n) New AcadLayout(n, Array.IndexOf(LayoutNames, n)))
            End Get
        End Property
        Public ReadOnly Property ActiveLayout() As AcadLayout
            Get
                Dim i As Integer = Array.FindIndex(LayoutNames, Function(n) String.Equals(n, _doc.CurrentLayout, StringComparison.OrdinalIgnoreCase))
                Return New AcadLayout(LayoutNames(i), i)
            End Get
        End Property
        ''' <summary>1 normal, 2 minimized, 3 maximized.</summary>
        Public Property WindowState() As Integer
            Get
                ' Only 1 or 3 is ever returned, and setting 2 restores the view instead of
                ' minimizing it as AutoCAD would.
                Return If(_doc.View.Maximized, 3, 1)
            End Get
            Set(ByVal value As Integer)
                _doc.View.SetMaximized(value = 3)
            End Set
        End Property
    End Class

    Public Class AcadLayout
        Private ReadOnly _name As String, _order As Integer
        Friend Sub New(ByVal name As String, ByVal order As Integer)
            _name = name : _order = order
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property TabOrder() As Integer
            Get
                Return _order
            End Get
        End Property
    End Class

    Public Class AcadApplication
        ''' <summary>1 normal, 2 minimized, 3 maximized.</summary>
        Public Property WindowState() As Integer
            Get
                Select Case Session.Main.WindowState
                    Case FormWindowState.Minimized : Return 2
                    Case FormWindowState.Maximized : Return 3
                    Case Else : Return 1
                End Select
            End Get
            Set(ByVal value As Integer)
                Session.Main.WindowState = If(value = 2, FormWindowState.Minimized, If(value = 3, FormWindowState.Maximized, FormWindowState.Normal))
            End Set
        End Property
    End Class

End Namespace
