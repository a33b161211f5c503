' Stand-in for AutoCAD's .NET API, namespace Autodesk.AutoCAD.Windows: windows of the host, its
' status bar panes and palettes (tool windows holding the plug-in's controls).
Imports Autodesk.AutoCAD.Host

Namespace Autodesk.AutoCAD.Windows

    Public Class Window
        Private ReadOnly _control As Control
        Friend Sub New(ByVal control As Control)
            _control = control
        End Sub
        Public ReadOnly Property Handle() As IntPtr
            Get
                Return _control.Handle
            End Get
        End Property
        Public Property Location() As Point
            Get
                Return _control.Location - Offset()
            End Get
            Set(ByVal value As Point)
                DrawingWindow.Normal(_control)
                _control.Location = value + Offset()
            End Set
        End Property
        ''' <summary>A child window's place is counted from its parent's client area.</summary>
        Private Function Offset() As Size
            If _control.Parent Is Nothing Then Return Size.Empty
            Return New Size(_control.Parent.DisplayRectangle.Location)
        End Function
        Public Property Size() As Size
            Get
                Return _control.Size
            End Get
            Set(ByVal value As Size)
                DrawingWindow.Normal(_control)
                _control.Size = value
            End Set
        End Property
        ''' <summary>Closes the drawing as the CLOSE command does (asks when unsaved).</summary>
        Public Sub Close()
            Commands.CloseDocument(DirectCast(_control, DrawingWindow).Document)
        End Sub
    End Class

    Public Enum PaneStyles
        Normal = 1
        Stretch = 16
    End Enum

    Public Class StatusBarMouseDownEventArgs
        Inherits EventArgs
    End Class
    Public Delegate Sub StatusBarMouseDownEventHandler(ByVal sender As Object, ByVal e As StatusBarMouseDownEventArgs)

    ''' <summary>A status bar pane, shown as a label of the host's status strip.</summary>
    Public Class Pane
        Friend ReadOnly Label As New ToolStripStatusLabel
        Private _style As PaneStyles = PaneStyles.Normal
        Public Event MouseDown As StatusBarMouseDownEventHandler
        Public Sub New()
            Label.ImageScaling = ToolStripItemImageScaling.None
            AddHandler Label.MouseDown, Sub(s, e) RaiseEvent MouseDown(Me, New StatusBarMouseDownEventArgs)
        End Sub
        Public Property Text() As String
            Get
                Return Label.Text
            End Get
            Set(ByVal value As String)
                Label.Text = value
            End Set
        End Property
        Public Property ToolTipText() As String
            Get
                Return Label.ToolTipText
            End Get
            Set(ByVal value As String)
                Label.ToolTipText = value
            End Set
        End Property
        Public Property Icon() As Icon
            Get
                Return If(Label.Tag IsNot Nothing, DirectCast(Label.Tag, Icon), Nothing)
            End Get
            Set(ByVal value As Icon)
                Label.Tag = value
                Label.Image = If(value Is Nothing, Nothing, value.ToBitmap())
            End Set
        End Property
        Public Property Style() As PaneStyles
            Get
                Return _style
            End Get
            Set(ByVal value As PaneStyles)
                ' Whatever style is given, the label only gets a border on all sides. Stretch does
                ' not make it take the strip's spare width as it does in AutoCAD.
                _style = value
                Label.BorderSides = ToolStripStatusLabelBorderSides.All
            End Set
        End Property
    End Class

    Public Class PaneCollection
        Private ReadOnly _strip As StatusStrip
        Private ReadOnly _panes As New List(Of Pane)
        Friend Sub New(ByVal strip As StatusStrip)
            _strip = strip
        End Sub
        Public ReadOnly Property Count() As Integer
            Get
                Return _panes.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As Pane
            Get
                Return _panes(index)
            End Get
        End Property
        Public Sub Add(ByVal pane As Pane)
            Insert(_panes.Count, pane)
        End Sub
        Public Sub Insert(ByVal index As Integer, ByVal pane As Pane)
            _panes.Insert(index, pane)
            _strip.Items.Insert(index, pane.Label)
        End Sub
    End Class

    Public Class StatusBar
        Private ReadOnly _panes As PaneCollection
        Friend Sub New(ByVal strip As StatusStrip)
            _panes = New PaneCollection(strip)
        End Sub
        Public ReadOnly Property Panes() As PaneCollection
            Get
                Return _panes
            End Get
        End Property
    End Class

    ''' <summary>A palette set: a tool window of the host holding the controls added to it, one tab each.</summary>
    Public Class PaletteSet
        Private ReadOnly _form As New Form
        Private ReadOnly _tabs As New TabControl
        ''' <summary>
        ''' KeepFocus is stored but never read, so the palette does not hold the focus as AutoCAD's
        ''' does when it is True.
        ''' </summary>
        Public Property KeepFocus As Boolean
        ''' <summary>
        ''' The id is ignored, and the window always starts at 300 by 500 near the host's top right
        ''' corner. AutoCAD uses the id to restore a palette's size and place from the last session.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal id As Guid)
            _form.Text = name
            _form.FormBorderStyle = FormBorderStyle.SizableToolWindow
            _form.ShowInTaskbar = False
            _form.Size = New Size(300, 500)
            _form.StartPosition = FormStartPosition.Manual
            _form.Location = New Point(Session.Main.Right - 320, Session.Main.Top + 80)
            _tabs.Dock = DockStyle.Fill
            _form.Controls.Add(_tabs)
            ' Closing the window hides the palette, as AutoCAD's close button does.
            AddHandler _form.FormClosing, Sub(s, e)
                                              If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True : _form.Hide()
                                          End Sub
        End Sub
        Public Property Text() As String
            Get
                Return _form.Text
            End Get
            Set(ByVal value As String)
                _form.Text = value
            End Set
        End Property
        Public Property MinimumSize() As Size
            Get
                Return _form.MinimumSize
            End Get
            Set(ByVal value As Size)
                _form.MinimumSize = value
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return _form.Visible
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso Not _form.Visible Then
                    _form.Show(Session.Main)
                ElseIf Not value Then
                    _form.Hide()
                End If
            End Set
        End Property
        Public Sub Add(ByVal name As String, ByVal control As Control)
            Dim page As New TabPage(name)
            ' The control keeps its own size until the palette is shown and laid out, as in AutoCAD.
            page.Size = control.Size
            control.Dock = DockStyle.Fill
            page.Controls.Add(control)
            _tabs.TabPages.Add(page)
        End Sub
    End Class

End Namespace
