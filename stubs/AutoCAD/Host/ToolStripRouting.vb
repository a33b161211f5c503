' Stand-in for Windows Forms as it runs on Windows, where Mono's differs: a tool strip hands a mouse
' press or release over one of its items to that item alone (the strip raises MouseDown and MouseUp
' only elsewhere), an item's MouseDown, MouseMove and MouseUp carry the position relative to the
' item, an item taken off the strip gets no more mouse events, and a drag goes to the item under
' the pointer when that item allows drops (the item gets DragEnter, DragOver, DragLeave and
' DragDrop, the strip none of them); a key pressed while a drop-down menu is open reaches that
' menu's KeyDown, and a menu once closed holds no keys. Mono's ToolStrip raises the mouse events on
' the strip as well, hands its items the strip's coordinates, a MouseLeave and a MouseHover (its
' tooltip timer) on an item it has removed, the drag events on the strip only, drops the keys a
' menu does not take as mnemonics and leaves the keyboard with a context menu closed by Close;
' Install gives the strips and menus of a loaded plug-in's windows the behaviour they have on
' Windows.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace Autodesk.AutoCAD.Host

    Public Module ToolStripRouting
        Private ReadOnly Routed As New HashSet(Of ToolStrip)
        Private ReadOnly DragNames As String() = {"DragEnterEvent", "DragOverEvent", "DragLeaveEvent", "DragDropEvent"}
        Private ReadOnly MouseNames As String() = {"MouseDownEvent", "MouseMoveEvent", "MouseUpEvent"}
        ''' <summary>The strip's own position of a press, move or release while its items see it in theirs.</summary>
        Private ReadOnly StripPoints As New ConditionalWeakTable(Of MouseEventArgs, Object)
        Private ReadOnly OnItem As New MouseEventHandler(AddressOf PlaceOnItem)

        Private KeysRouted As Boolean

        ''' <summary>Routes the mouse and the drags over the tool strips of the open windows, and the keys to open menus.</summary>
        Public Sub Install()
            If Not KeysRouted Then System.Windows.Forms.Application.AddMessageFilter(New MenuKeys)
            KeysRouted = True
            For Each f As Form In System.Windows.Forms.Application.OpenForms
                Walk(f)
            Next
        End Sub

        Private Sub Walk(ByVal c As Control)
            Dim s As ToolStrip = TryCast(c, ToolStrip)
            If s IsNot Nothing AndAlso Not TypeOf s Is ToolStripDropDown AndAlso Routed.Add(s) Then
                RouteMouse(s)
                RouteDrags(s)
            End If
            For Each ch As Control In c.Controls
                Walk(ch)
            Next
        End Sub

        Private Function Events(ByVal c As Component) As EventHandlerList
            Return DirectCast(GetType(Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c, Nothing), EventHandlerList)
        End Function

        Private Function EventKey(ByVal owner As Type, ByVal name As String) As Object
            Return owner.GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        End Function

        ''' <summary>Takes the strip's own handlers of an event off it.</summary>
        Private Function TakeHandlers(ByVal s As ToolStrip, ByVal name As String) As [Delegate]
            Dim key As Object = EventKey(GetType(Control), name)
            Dim d As [Delegate] = Events(s)(key)
            If d IsNot Nothing Then Events(s).RemoveHandler(key, d)
            Return d
        End Function

        ''' <summary>Puts PlaceOnItem before the item's own MouseDown, MouseMove and MouseUp handlers, or (off) takes it away.</summary>
        Private Sub PlaceFirst(ByVal item As ToolStripItem, ByVal [on] As Boolean)
            For Each name As String In MouseNames
                Dim key As Object = EventKey(GetType(ToolStripItem), name)
                Dim own As [Delegate] = [Delegate].Remove(Events(item)(key), OnItem)
                Events(item)(key) = If([on], [Delegate].Combine(OnItem, own), own)
            Next
        End Sub

        ''' <summary>The item's handlers get the position relative to the item.</summary>
        Private Sub PlaceOnItem(ByVal sender As Object, ByVal e As MouseEventArgs)
            Dim at As Object = StripPoints.GetValue(e, Function(x) x.Location)
            SetLocation(e, DirectCast(at, Point) - New Size(DirectCast(sender, ToolStripItem).Bounds.Location))
        End Sub

        ''' <summary>The strip's handlers get its own position back.</summary>
        Private Sub PlaceOnStrip(ByVal e As MouseEventArgs)
            Dim at As Object = Nothing
            If StripPoints.TryGetValue(e, at) Then SetLocation(e, DirectCast(at, Point))
        End Sub

        Private Sub SetLocation(ByVal e As MouseEventArgs, ByVal p As Point)
            GetType(MouseEventArgs).GetField("x", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(e, p.X)
            GetType(MouseEventArgs).GetField("y", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(e, p.Y)
        End Sub

        ''' <summary>
        ''' The strip's MouseDown and MouseUp handlers run only where no item lies; items get the
        ''' mouse in their own coordinates, the strip's handlers in its own; the strip forgets an
        ''' item under the pointer or waiting for its tooltip that is removed.
        ''' </summary>
        Private Sub RouteMouse(ByVal s As ToolStrip)
            Dim over As FieldInfo = GetType(ToolStrip).GetField("mouse_currently_over", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim tipFor As FieldInfo = GetType(ToolStrip).GetField("tooltip_currently_showing", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim closeTip As MethodInfo = GetType(ToolStrip).GetMethod("CloseToolTip", BindingFlags.NonPublic Or BindingFlags.Instance)
            For Each item As ToolStripItem In s.Items
                PlaceFirst(item, True)
            Next
            AddHandler s.ItemAdded, Sub(o, e) PlaceFirst(e.Item, True)
            AddHandler s.ItemRemoved, Sub(o, e)
                                          PlaceFirst(e.Item, False)
                                          If over.GetValue(s) Is e.Item Then over.SetValue(s, Nothing)
                                          If tipFor.GetValue(s) Is e.Item Then closeTip.Invoke(s, New Object() {Nothing})
                                      End Sub
            Dim down As [Delegate] = TakeHandlers(s, "MouseDownEvent"), up As [Delegate] = TakeHandlers(s, "MouseUpEvent"), move As [Delegate] = TakeHandlers(s, "MouseMoveEvent")
            AddHandler s.MouseDown, Sub(o, e)
                                        PlaceOnStrip(e)
                                        If down IsNot Nothing AndAlso s.GetItemAt(e.Location) Is Nothing Then down.DynamicInvoke(s, e)
                                    End Sub
            AddHandler s.MouseMove, Sub(o, e)
                                        PlaceOnStrip(e)
                                        If move IsNot Nothing Then move.DynamicInvoke(s, e)
                                    End Sub
            AddHandler s.MouseUp, Sub(o, e)
                                      PlaceOnStrip(e)
                                      If up IsNot Nothing AndAlso s.GetItemAt(e.Location) Is Nothing Then up.DynamicInvoke(s, e)
                                  End Sub
        End Sub

        ''' <summary>The strip's drag handlers run only where no item takes the drag.</summary>
        Private Sub RouteDrags(ByVal s As ToolStrip)
            Dim own(3) As [Delegate]
            For i As Integer = 0 To 3
                own(i) = TakeHandlers(s, DragNames(i))
            Next
            Dim current As ToolStripItem = Nothing
            Dim at As Func(Of DragEventArgs, ToolStripItem) = Function(e)
                                                                   Dim item As ToolStripItem = s.GetItemAt(s.PointToClient(New Point(e.X, e.Y)))
                                                                   Return If(item IsNot Nothing AndAlso item.AllowDrop, item, Nothing)
                                                               End Function
            ' Raises event i (enter, over, leave, drop) on the current target.
            Dim raise As Action(Of Integer, EventArgs) = Sub(i, e)
                                                             Dim t As IDropTarget = current
                                                             If t Is Nothing Then
                                                                 If own(i) IsNot Nothing Then own(i).DynamicInvoke(s, e)
                                                             ElseIf i = 0 Then
                                                                 t.OnDragEnter(DirectCast(e, DragEventArgs))
                                                             ElseIf i = 1 Then
                                                                 t.OnDragOver(DirectCast(e, DragEventArgs))
                                                             ElseIf i = 2 Then
                                                                 t.OnDragLeave(e)
                                                             Else
                                                                 t.OnDragDrop(DirectCast(e, DragEventArgs))
                                                             End If
                                                         End Sub
            AddHandler s.DragEnter, Sub(o, e)
                                        current = at(e)
                                        raise(0, e)
                                    End Sub
            AddHandler s.DragOver, Sub(o, e)
                                       Dim item As ToolStripItem = at(e)
                                       If item IsNot current Then
                                           raise(2, EventArgs.Empty)
                                           current = item
                                           raise(0, e)
                                       End If
                                       raise(1, e)
                                   End Sub
            AddHandler s.DragLeave, Sub(o, e)
                                        raise(2, e)
                                        current = Nothing
                                    End Sub
            AddHandler s.DragDrop, Sub(o, e)
                                       raise(3, e)
                                       current = Nothing
                                   End Sub
        End Sub
    End Module

    ''' <summary>
    ''' A key pressed while a drop-down menu has the keyboard raises the menu's KeyDown first; a key
    ''' that closed the menu goes no further.
    ''' </summary>
    Friend Class MenuKeys
        Implements IMessageFilter
        Private Shared ReadOnly Capture As FieldInfo = GetType(System.Windows.Forms.Application).GetField("keyboard_capture", BindingFlags.NonPublic Or BindingFlags.Static)
        Private Shared ReadOnly KeyboardActive As PropertyInfo = GetType(ToolStrip).GetProperty("KeyboardActive", BindingFlags.NonPublic Or BindingFlags.Instance)
        Private Shared ReadOnly OnKeyDown As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg <> &H100 Then Return False
            Dim menu As ToolStripDropDown = TryCast(Capture.GetValue(Nothing), ToolStripDropDown)
            If menu Is Nothing Then Return False
            If Not menu.Visible Then
                ' A menu closed with Close keeps Mono's keyboard capture; on Windows it holds no keys.
                KeyboardActive.SetValue(menu, False, Nothing)
                Return False
            End If
            Dim e As New KeyEventArgs(CType(m.WParam.ToInt32() And &HFFFF, Keys) Or Control.ModifierKeys)
            OnKeyDown.Invoke(menu, New Object() {e})
            Return e.Handled OrElse Not menu.Visible
        End Function
    End Class

End Namespace
