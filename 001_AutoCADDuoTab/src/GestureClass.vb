' Installs a replacement window procedure on the first child window whose class name starts with
' "Afx:" under a given window. The replacement turns right-button drags into mouse gestures, and
' wheel turns over Com.TP's window into sideways movement of its Panel2. AddGesture finds the
' child, saves its old procedure in OldWndProc and installs CallWndProc; ChangeGesture puts
' CallWndProc back if the procedure has been reset to the saved one. CallWndProc runs a state
' machine on the shared IsRbuttonHold and IsGesturing flags and collects cursor points in
' MousePosList, drawing the trail straight onto the screen. On release it hands the points to
' MatchGesture, which reduces them to strokes, carries out the matching document, layout or
' command action, and returns a GestureStyle.
Imports Autodesk.AutoCAD.ApplicationServices
Imports AutoCAD_DuoTab.PureSpace
Imports System.Runtime.InteropServices
Imports System.Drawing
Public Class GestureClass
    ''' <summary>
    ''' The drawing surface comes from GetDC(0), which points to the screen, so lines are drawn in
    ''' screen coordinates. Those are the same coordinates Control.MousePosition returns, which lets
    ''' recorded points be drawn unchanged.
    ''' </summary>
    Public Shared DrawGC As Graphics = Graphics.FromHdc(DrawCode.GetDC(0))
    ''' <summary>
    ''' Holds the cursor points of the current right-button hold. CallWndProc fills it and
    ''' MatchGesture reads it. The first entry is always the press position, because WM_RBUTTONDOWN
    ''' clears the list before adding that point.
    ''' </summary>
    Public Shared MousePosList As New List(Of Point)

    ''' <summary>
    ''' Maps each hooked child window to the window procedure it had before hooking. Every message
    ''' CallWndProc does not consume is forwarded through this table.
    ''' </summary>
    Public Shared OldWndProc As New Hashtable
    ''' <summary>
    ''' Keeping the delegate in a shared field keeps it reachable for as long as the class is
    ''' loaded. The native window holds only a function pointer to it, so a collected delegate would
    ''' leave that pointer dangling.
    ''' </summary>
    Public Shared CallWndP As New Api.CallProc(AddressOf CallWndProc)
    ''' <summary>
    ''' Maps the window passed to AddGesture to the child window that was actually hooked. A second
    ''' AddGesture call with the same window therefore returns early.
    ''' </summary>
    Public Shared AfxIntptrTable As New Hashtable

    Public Shared OldDC, OldAfx As IntPtr

    ''' <summary>
    ''' Index used with SetWindowLong/SetWindowLongPtr to replace a window's procedure.
    ''' </summary>
    Public Const GWL_WNDPROC As Integer = -4
    Public Const WM_RBUTTONDOWN = &H204
    Public Const WM_RBUTTONUP = &H205
    Public Const WM_MOUSEMOVE = &H200
    Public Const WM_INPUT = &HFF
    Public Const WM_KEYDOWN = &H100
    Public Const WM_KILLFOCUS = &H8
    Public Const WM_SETCURSOR = &H20
    Public Const WM_MOUSELEAVE = &H2A3
    Public Const WM_TIMER = &H113
    Public Const WM_CONTEXTMENU = &H7B
    Public Const WM_DESTROY = &H2
    Public Const WM_NCDESTROY = &H82
    Public Const WM_ENTERIDLE = &H121
    Public Const WM_MOUSEWHEEL = &H20A
    Public Const WM_KEYUP = &H101
    Public Const WM_CHAR = &H102
    ''' <summary>
    ''' Scratch rectangle that the WM_INPUT branch reuses to test whether the cursor is still inside
    ''' the hooked window.
    ''' </summary>
    Shared REC As stucts.RECT


    ''' <summary>
    ''' While this is False, CallWndProc still handles the wheel but forwards every other message
    ''' unchanged.
    ''' </summary>
    Public Shared UseGesture As Boolean = False
    Public Shared Property IsRbuttonHold As Boolean
        Set(ByVal value As Boolean)
            IsRbuttonHold1 = value
            IsGesturing = False
        End Set
        Get
            Return IsRbuttonHold1
        End Get
    End Property
    Private Shared IsRbuttonHold1 As Boolean
    Public Shared Property IsGesturing As Boolean
        Set(ByVal value As Boolean)
            IsGesturing1 = value
        End Set
        Get
            Return IsGesturing1
        End Get
    End Property
    Private Shared IsGesturing1 As Boolean
    ''' <summary>
    ''' Result of MatchGesture. OK means an action ran. DUMP means the gesture was recognised but
    ''' had nothing to act on, such as no tab beyond the last one. CANCEL makes CallWndProc send
    ''' Escape. NONE means no match. In all four cases the button release is consumed.
    ''' </summary>
    Public Enum GestureStyle
        OK = 0
        DUMP = 1
        CANCEL = 2
        NONE = 3

    End Enum
    Class Api
        Public Shared AfxIntPtr As IntPtr = IntPtr.Zero
        <DllImport("user32.dll")> _
      Public Shared Function CallWindowProc( _
       ByVal lpPrevWndFunc As IntPtr, _
       ByVal hWnd As IntPtr, _
       ByVal Msg As Integer, _
       ByVal wParam As IntPtr, _
       ByVal lParam As IntPtr) As IntPtr
        End Function
        <DllImport("user32.dll")> _
        Public Shared Function SetWindowLong(ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As CallProc) As Integer
        End Function
        <DllImport("user32.dll")> _
        Public Shared Function SetWindowLongPtr(ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As CallProc) As IntPtr
        End Function
        <DllImport("user32.dll")> _
        Public Shared Function GetClassName(ByVal hwnd As IntPtr, ByVal lpClassName As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Integer
        End Function
        <DllImport("user32.dll")> _
        Public Shared Function IsWindow(ByVal hwnd As IntPtr) As Boolean
        End Function
        <DllImport("user32.dll")> _
       Public Shared Function KillTimer(ByVal hwnd As IntPtr, ByVal ID As Integer) As Boolean
        End Function
        <DllImport("user32.dll")> _
        Public Shared Function EnumChildWindows(ByVal hWndParent As IntPtr, ByVal lpfn As EnumChildCallBack, ByVal lParam As Integer) As Integer
        End Function

        Public Delegate Function CallProc(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        Public Delegate Function EnumChildCallBack(ByVal hwnd As IntPtr, ByVal lParam As Integer) As Boolean

        ''' <summary>
        ''' Stops the enumeration (returns False) at the first window whose class name starts with
        ''' "Afx:", and keeps that window's handle in AfxIntPtr.
        ''' </summary>
        Public Shared Function EnumChildCallBackFunction(ByVal hwnd As IntPtr, ByVal lParam As Integer) As Boolean
            Dim Lb As New System.Text.StringBuilder(255) : GetClassName(hwnd, Lb, Lb.Capacity + 1)
            If Lb.ToString.StartsWith("Afx:") Then
                AfxIntPtr = hwnd
                Return False
            End If
            Return True
        End Function

        Public Shared Function GetHwndLikeName(ByVal Parent As IntPtr) As IntPtr
            ' The result is cleared first, so a search that finds nothing returns IntPtr.Zero
            ' rather than the handle from an earlier search.
            AfxIntPtr = IntPtr.Zero
            EnumChildWindows(Parent, AddressOf EnumChildCallBackFunction, 0)
            Return AfxIntPtr
        End Function


    End Class

    Public Shared Sub AddGesture(ByVal Hwnd As IntPtr)
        ' A window that is already recorded is skipped, which also keeps the Hashtable.Add calls
        ' below from throwing on a duplicate key.
        If AfxIntptrTable.ContainsKey(Hwnd) Then Return

        Dim hwndafx As IntPtr = Api.GetHwndLikeName(Hwnd)
        ' When no matching child exists, nothing is recorded, so a later call for the same window
        ' can try again.
        If hwndafx = IntPtr.Zero Then Exit Sub
        AfxIntptrTable.Add(Hwnd, hwndafx)
        ' The original procedure must be saved before it is replaced, because CallWndProc forwards
        ' every unhandled message through this table. A 64-bit process needs the pointer-sized calls.
        OldWndProc.Add(hwndafx, PureSpace.Common.GetWindowProc(hwndafx))
        If IntPtr.Size = 8 Then Api.SetWindowLongPtr(hwndafx, GWL_WNDPROC, CallWndP) Else Api.SetWindowLong(hwndafx, GWL_WNDPROC, CallWndP)
    End Sub
    Public Shared Sub ChangeGesture(ByVal Hwnd As IntPtr)
        Try

            ' All errors here are swallowed, including a lookup of a window that AddGesture never
            ' recorded.
            Dim hwndafx As IntPtr = AfxIntptrTable(Hwnd)
            Dim wndProc As IntPtr = PureSpace.Common.GetWindowProc(hwndafx)

            ' The hook is reinstalled only when the current procedure equals the saved original.
            ' If a different procedure has been installed on top, it is left in place.
            If wndProc = OldWndProc(hwndafx) Then If IntPtr.Size = 8 Then Api.SetWindowLongPtr(hwndafx, GWL_WNDPROC, CallWndP) Else Api.SetWindowLong(hwndafx, GWL_WNDPROC, CallWndP)

        Catch ex As Exception

        End Try
    End Sub

    Private Shared Function CallWndProc(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        ' Once Com.Uninstalled is set, the hook stays installed but simply forwards every message.
        If Com.Uninstalled Then
            Return CallWindowProc(OldWndProc(hWnd), hWnd, msg, wParam, lParam)
        End If



        If msg = WM_MOUSEWHEEL Then
            Dim RootWindowRect As stucts.RECT
            GetWindowRect(Com.TP.Handle, RootWindowRect)
            Dim MousePos As Point = Control.MousePosition
            ' The wheel is only handled when the cursor lies inside the bounds of Com.TP's window.
            ' Otherwise it continues to the gesture logic and is normally forwarded.
            If MousePos.X >= RootWindowRect.Left AndAlso MousePos.Y >= RootWindowRect.Top AndAlso MousePos.X <= RootWindowRect.Right AndAlso MousePos.Y <= RootWindowRect.Bottom Then

                Com.TP.Rmenu.Close()
                Try
                    Dim wParamHex As String = Hex(wParam.ToInt32())

                    ' The last four hex digits are the low word, so dropping them leaves the high
                    ' word, which holds the signed wheel delta. Example: wParam &H780000 gives
                    ' "780000", then "78", which is 120; Panel2Left then drops by 24. For
                    ' &HFF880000, "FF88" parses as the Short -120, so Panel2Left rises by 24. If
                    ' the high word is zero the string is four digits or fewer, Substring or Parse
                    ' throws, the Catch absorbs it, and nothing moves.
                    wParamHex = wParamHex.Substring(0, wParamHex.Length - 4)
                    Dim needOffsetX As Short = Short.Parse(wParamHex, System.Globalization.NumberStyles.AllowHexSpecifier)
                    Com.TP.Panel2Left = Com.TP.Panel2.Left
                    Com.TP.Panel2Left -= needOffsetX \ 5
                    ' Clamps the left edge to the range Panel1.Width - Panel2.Width through 0.
                    ' This keeps Panel2's right edge from moving inside Panel1 and its left edge
                    ' from moving past Panel1's left edge.
                    If Com.TP.Panel2Left > 0 Then Com.TP.Panel2Left = 0
                    If Com.TP.Panel2Left < Com.TP.Panel1.Width - Com.TP.Panel2.Width Then Com.TP.Panel2Left = Com.TP.Panel1.Width - Com.TP.Panel2.Width
                    Com.TP.Panel2.Left = Com.TP.Panel2Left
                Catch ex As Exception

                End Try

                ' The wheel message is consumed, so the original procedure never sees it.
                Return IntPtr.Zero
            End If
        End If
        If UseGesture = False Then
            Return CallWindowProc(OldWndProc(hWnd), hWnd, msg, wParam, lParam)
        End If

        If IsRbuttonHold Then

            If IsGesturing Then ' 正在做手势,画线,
                Select Case msg
                    Case WM_MOUSEMOVE ' 移动鼠标,画线

                        ' The move that switches on IsGesturing does not add a point, so this
                        ' branch always has at least the press point plus this new one. The line
                        ' runs from the newest point back to the previous one.
                        MousePosList.Add(Control.MousePosition)
                        Try
                            DrawGC.DrawLine(New Pen(Color.FromArgb(100, 136, 255), 3), MousePosList(MousePosList.Count - 1), MousePosList(MousePosList.Count - 2))
                        Catch ex As Exception
                        End Try
                        Return IntPtr.Zero
                    ' WM_KEYDOWN and WM_KILLFOCUS end the hold without matching. They leave the
                    ' Select and are forwarded at the end of this branch.
                    Case WM_RBUTTONUP, WM_KEYDOWN, WM_KILLFOCUS ' 弹起右键,完成手势
                        IsRbuttonHold = False
                        If msg = WM_RBUTTONUP Then
                            ' Every GestureStyle result returns IntPtr.Zero, so after a gesture
                            ' the release never reaches the original procedure.
                            Select Case MatchGesture(MousePosList, hWnd)
                                Case GestureStyle.OK

                                    Return IntPtr.Zero
                                Case GestureStyle.DUMP

                                    Return IntPtr.Zero
                                Case GestureStyle.CANCEL

                                    ' 1B is the Escape key code, so a full press, character and
                                    ' release sequence is simulated to cancel whatever is running
                                    ' in the window.
                                    SendMessage(hWnd, WM_KEYDOWN, New IntPtr(&H1B), New IntPtr(&H10001))
                                    SendMessage(hWnd, WM_CHAR, New IntPtr(&H1B), New IntPtr(&H10001))
                                    SendMessage(hWnd, WM_KEYUP, New IntPtr(&H1B), New IntPtr(&H10001))


                                    Return IntPtr.Zero

                                Case GestureStyle.NONE

                                    Return IntPtr.Zero
                            End Select
                        End If


                    Case WM_INPUT
                        ' If the cursor is outside the hooked window when raw input arrives, the
                        ' hold is dropped but the message is still forwarded.
                        GetWindowRect(hWnd, REC)
                        Dim x As Integer = Control.MousePosition.X
                        Dim y As Integer = Control.MousePosition.Y
                        If x < REC.Left OrElse x > REC.Right OrElse y < REC.Top OrElse y > REC.Bottom Then IsRbuttonHold = False
                    Case WM_TIMER
                        ' Timer messages are consumed while drawing a gesture.
                        Return IntPtr.Zero
                End Select

                Return CallWindowProc(OldWndProc(hWnd), hWnd, msg, wParam, lParam)
            Else ' 按下右键但有没有开始画手势,
                Select Case msg
                    Case WM_MOUSEMOVE   ' 按下右键后移动鼠标,判断长度,达到一定长度就开始做手势 
                        ' Every mouse move during a hold kills timer 38 on this window. Timer 5 is
                        ' killed only once the drag turns into a gesture.
                        Api.KillTimer(hWnd, 38)


                        Try
                            ' Drawing starts once Com.Point2Point between the current cursor and
                            ' the press point (MousePosList(0)) exceeds 20. Until then every move
                            ' is consumed without recording a point.
                            If Com.Point2Point(Control.MousePosition, MousePosList(0)) > 20 Then
                                Api.KillTimer(hWnd, 5)

                                IsGesturing = True
                            End If
                        Catch ex As Exception
                        End Try

                        Return IntPtr.Zero
                    Case WM_MOUSELEAVE, WM_CONTEXTMENU, WM_ENTERIDLE ' 按下右键后鼠标移出时, 不做手势
                        ' The hold is dropped and the message is still forwarded, so the original
                        ' procedure handles it normally.
                        IsRbuttonHold = False

                    ' The press was swallowed when SHORTCUTMENU is 0, so it is replayed before the
                    ' release is forwarded, which gives a plain right-click. IsRbuttonHold is
                    ' still set, so the replayed press is forwarded rather than starting a new
                    ' gesture; the release then ends the hold.
                    Case WM_RBUTTONUP   ' 按下右键没有移动鼠标,同时快速弹起右键,发送按下右键事件
                        If Application.GetSystemVariable("SHORTCUTMENU") = 0 Then
                            SendMessage(hWnd, WM_RBUTTONDOWN, wParam, lParam)

                        End If
                        IsRbuttonHold = False

                End Select
                Return CallWindowProc(OldWndProc(hWnd), hWnd, msg, wParam, lParam)
            End If
        Else ' 没有按下右键
            Select Case msg
                Case WM_RBUTTONDOWN
                    ' Setting the hold also resets IsGesturing through the property setter. The
                    ' list is restarted with the press position as the only point.
                    IsRbuttonHold = True
                    MousePosList.Clear()
                    MousePosList.Add(Control.MousePosition)
                    ' When SHORTCUTMENU is not 0 the press is forwarded, so the window gets the
                    ' right-click itself while the hold is still tracked.
                    If Application.GetSystemVariable("SHORTCUTMENU") = 0 Then  ' 只有在没有设置右键菜单的时候才可以用手势
                        Return IntPtr.Zero
                    End If
            End Select
            Return CallWindowProc(OldWndProc(hWnd), hWnd, msg, wParam, lParam)
        End If


    End Function
    ''' <summary>
    ''' Returns the GestureStyle for a point list and carries out the matching action itself. hWnd
    ''' is accepted but not used here.
    ''' </summary>
    Public Shared Function MatchGesture(ByVal PosList As List(Of Point), ByVal hWnd As IntPtr) As GestureStyle

        Dim Igesture As New List(Of Vector)

        '计算向量
        For nowIndex As Integer = 1 To PosList.Count - 1

            ' Each pair of consecutive points becomes one Vector. Points whose vector has
            ' direction None neither start a new stroke nor end the current one.
            Dim NewV As New Vector(PosList(nowIndex - 1), PosList(nowIndex))

            Try
                ' On the first usable pair Igesture is empty, so this index throws and the Catch
                ' adds the first vector. Later vectors either extend the last stroke's Count or
                ' start a new stroke when the direction changes.
                Dim LastV As Vector = Igesture(Igesture.Count - 1)

                If LastV.Direction = NewV.Direction Then

                    LastV.Count += 1
                Else
                    If NewV.Direction <> VectorDirection.None Then Igesture.Add(NewV)
                End If
            Catch ex As Exception
                If NewV.Direction <> VectorDirection.None Then Igesture.Add(NewV)
            End Try
        Next

        '匹配向量
        Dim Mgesture As New List(Of Vector)
        For Each vector As Vector In Igesture
            ' Only vectors whose Count reached 2 or more count as strokes, so single short jitters
            ' in another direction are dropped.
            If vector.Count >= 2 Then Mgesture.Add(vector)
        Next

        '匹配手势
        Select Case Mgesture.Count
            Case 1
                Select Case Mgesture(0).Direction
                    Case VectorDirection.Left


                        Dim i As Integer
                        ' If no item is marked ActiveDoc, the loop ends with i equal to
                        ' Items.Count.
                        For i = 0 To Com.TP.DocsPanels.Items.Count - 1

                            If CType(Com.TP.DocsPanels.Items(i), ToolstripButtonWithCloseButton).ActiveDoc Then Exit For
                        Next
                        ' Index 0 has no item to its left, so that case returns DUMP. Example:
                        ' with three items and the active one at index 2, the document tagged on
                        ' item 1 is activated.
                        If i <> 0 Then
                            Try

                                Application.DocumentManager.MdiActiveDocument = Com.TP.DocsPanels.Items(i - 1).Tag.doc
                            Catch ex As Exception
                            End Try
                            Return GestureStyle.OK
                        Else
                            Return GestureStyle.DUMP
                        End If
                    Case VectorDirection.Right

                        Dim i As Integer
                        For i = 0 To Com.TP.DocsPanels.Items.Count - 1

                            If CType(Com.TP.DocsPanels.Items(i), ToolstripButtonWithCloseButton).ActiveDoc Then Exit For
                        Next

                        If i <> Com.TP.DocsPanels.Items.Count - 1 Then
                            Try
                                Application.DocumentManager.MdiActiveDocument = Com.TP.DocsPanels.Items(i + 1).Tag.doc
                            Catch ex As Exception
                            End Try
                            Return GestureStyle.OK
                        Else
                            Return GestureStyle.DUMP
                        End If

                    Case VectorDirection.Up
                        Try
                            ' A single Up stroke opens a new drawing from the template file named
                            ' here. A failure is swallowed and still reports OK.
                            Application.DocumentManager.Add("acadiso.dwt")
                        Catch ex As Exception
                        End Try
                        Return GestureStyle.OK

                    Case VectorDirection.Down

                        ' A single Down stroke does nothing here and makes CallWndProc send
                        ' Escape.
                        Return GestureStyle.CANCEL

                End Select
            Case 2


                Select Case Mgesture(0).Direction
                    Case VectorDirection.Up
                        Select Case Mgesture(1).Direction
                            Case VectorDirection.Down
                                ' Up then Down sets the application window's WindowState. This
                                ' branch has no Try, so errors propagate to CallWndProc.
                                Application.AcadApplication.WindowState = 2
                                Return GestureStyle.OK

                        End Select
                    Case VectorDirection.Down
                        Select Case Mgesture(1).Direction
                            Case VectorDirection.Up
                                ' The trailing line feed ends the command as Enter would. The
                                ' flags activate the document, do not wrap up an inactive
                                ' document, and echo the command.
                                Application.DocumentManager.MdiActiveDocument.SendStringToExecute("new" + vbLf, True, False, True)

                                Return GestureStyle.OK
                            Case VectorDirection.Right
                                ' Down then Right closes the active document's window.
                                Application.DocumentManager.MdiActiveDocument.Window.Close()
                                Return GestureStyle.OK

                            Case VectorDirection.Left
                                Dim myLayoutMan As Autodesk.AutoCAD.DatabaseServices.LayoutManager = Autodesk.AutoCAD.DatabaseServices.LayoutManager.Current
                                ' Changing the current layout from a window message, rather than
                                ' from inside a command, is done under a document lock.
                                Using docLock As DocumentLock = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.LockDocument
                                    myLayoutMan.CurrentLayout = "model"
                                End Using

                                Return GestureStyle.OK
                        End Select

                    Case VectorDirection.Left

                        Select Case Mgesture(1).Direction
                            Case VectorDirection.Down
                                Try

                                    Dim swSkip As Boolean = False

                                    Dim doc As Document = Application.DocumentManager.MdiActiveDocument

                                    Dim acadDoc As Object = Application.DocumentManager.MdiActiveDocument.AcadDocument
                                    Dim layouts As Object = acadDoc.layouts
                                    Dim myLayoutMan As Autodesk.AutoCAD.DatabaseServices.LayoutManager = Autodesk.AutoCAD.DatabaseServices.LayoutManager.Current
                                    ' The tab order of the active layout decides the target, using
                                    ' late-bound COM access. Tab order 0 is the first tab and has
                                    ' no previous one. Example: active tab order 2 selects the
                                    ' layout whose TabOrder is 1.
                                    Dim layoutIndex As Integer = acadDoc.ActiveLayout.TabOrder
                                    Using docLock As DocumentLock = doc.LockDocument
                                        If layoutIndex = 0 Then
                                            GoTo exitSwithPrev
                                        End If
                                        layoutIndex = (layoutIndex - 1)
                                        For Each layout As Object In layouts
                                            If (layout.TabOrder = layoutIndex) Then
                                                myLayoutMan.CurrentLayout = layout.name
                                                GoTo exitSwithPrev
                                            End If
                                        Next
' The label sits inside the Using block, so jumping to it still passes End Using and releases the
' lock.
exitSwithPrev:
                                    End Using
                                Catch ex As Exception
                                End Try
                                Return GestureStyle.OK
                        End Select

                    Case VectorDirection.Right
                        Select Case Mgesture(1).Direction
                            Case VectorDirection.Left
                                ' The list is scanned from its end, so the last entry in
                                ' ClosedFile is tried first. Paths that no longer exist are
                                ' skipped but stay in the list. The first existing file is opened
                                ' and removed, and if none exists the result is DUMP.
                                For i As Integer = Com.TP.ClosedFile.Count - 1 To 0 Step -1
                                    If IO.File.Exists(Com.TP.ClosedFile(i)) Then
                                        Try
                                            Application.DocumentManager.Open(Com.TP.ClosedFile(i), False)
                                            Com.TP.ClosedFile.RemoveAt(i)
                                        Catch ex As Exception
                                        End Try
                                        Return GestureStyle.OK
                                    End If
                                Next
                                Return GestureStyle.DUMP
                            Case VectorDirection.Down
                                Try
                                    Dim swSkip As Boolean = False
                                    Dim doc As Document = Application.DocumentManager.MdiActiveDocument
                                    Dim acadDoc As Object = Application.DocumentManager.MdiActiveDocument.AcadDocument
                                    Dim layouts As Object = acadDoc.layouts
                                    Dim myLayoutMan As Autodesk.AutoCAD.DatabaseServices.LayoutManager = Autodesk.AutoCAD.DatabaseServices.LayoutManager.Current
                                    Dim layoutIndex As Integer = acadDoc.ActiveLayout.TabOrder
                                    Using docLock As DocumentLock = doc.LockDocument

                                        ' LayoutCount - 1 is the highest tab order. Example: with
                                        ' three layouts, tab orders run 0 to 2, and at 2 nothing
                                        ' changes, although OK is still returned.
                                        If layoutIndex <> myLayoutMan.LayoutCount - 1 Then
                                            layoutIndex = layoutIndex + 1
                                            For Each layout As Object In layouts
                                                If (layout.TabOrder = layoutIndex) Then
                                                    myLayoutMan.CurrentLayout = layout.name
                                                    GoTo exitSwithNext
                                                End If
                                            Next
exitSwithNext:
                                        End If
                                    End Using
                                Catch ex As Exception
                                End Try
                                Return GestureStyle.OK
                            Case VectorDirection.Up
                                ' Right then Up runs the open command the same way Down then Up
                                ' runs new.
                                Application.DocumentManager.MdiActiveDocument.SendStringToExecute("open" + vbLf, True, False, True)
                                Return GestureStyle.OK

                        End Select
                End Select

            Case 3

                Select Case Mgesture(0).Direction

                    Case VectorDirection.Left
                        Select Case Mgesture(1).Direction
                            ' Left, then Right or Down, then Left runs qsave. These are the only
                            ' three-stroke gestures.
                            Case VectorDirection.Right, VectorDirection.Down
                                Select Case Mgesture(2).Direction
                                    Case VectorDirection.Left
                                        Application.DocumentManager.MdiActiveDocument.SendStringToExecute("qsave" + vbLf, True, False, True)

                                        Return GestureStyle.OK
                                End Select

                        End Select

                End Select

        End Select


        ' Reached for zero strokes, four or more strokes, and any stroke combination not handled
        ' above.
        Return GestureStyle.NONE
    End Function


End Class
