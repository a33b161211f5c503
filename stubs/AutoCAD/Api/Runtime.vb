' Stand-in for AutoCAD's .NET API, namespace Autodesk.AutoCAD.Runtime: the plug-in entry
' interface, the command attribute, AutoCAD's exception type and the loader NETLOAD uses.
Namespace Autodesk.AutoCAD.Runtime

    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface

    <Flags()> _
    Public Enum CommandFlags
        Redraw = 4
    End Enum

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)> _
    Public Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly GlobalName As String
        Public Sub New(ByVal globalName As String)
            Me.GlobalName = globalName
        End Sub
        Public Sub New(ByVal globalName As String, ByVal flags As CommandFlags)
            Me.GlobalName = globalName
        End Sub
    End Class

    Public NotInheritable Class ExtensionLoader
        ''' <summary>Loads a .NET assembly into AutoCAD as NETLOAD does.</summary>
        Public Shared Sub Load(ByVal fileName As String)
            Autodesk.AutoCAD.Host.Session.LoadPlugin(fileName)
        End Sub
    End Class

    ''' <summary>The error AutoCAD's API throws; the plug-in catches it by this name.</summary>
    Public Class Exception
        Inherits System.Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
