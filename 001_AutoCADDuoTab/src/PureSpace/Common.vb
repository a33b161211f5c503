' Hooks the window procedures of AcadApp.MainWindow and of the window held in acClientHwnd, so
' that the form Com.PureN stays pinned to that window's top or bottom edge as Com.IsBaseLoc
' selects. AddPureN installs both hooks and then shows and reparents the form. After that,
' main-window moves and client-window sizes reposition the form, and the client's nonclient sizing
' reserves a strip for it. Once Com.Uninstalled is set, both hooks skip all of this but still
' forward every message to the saved old procedure.
Imports System.Runtime.InteropServices
Imports AcadApp = Autodesk.AutoCAD.ApplicationServices.Application

Namespace PureSpace
Friend Class Common
    ''' <summary>
    ''' Same signature as a window procedure, so a delegate of this type can be installed with
    ''' SetWindowLong.
    ''' </summary>
    Delegate Function CallProc(ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    ''' <summary>
    ''' AddPureN hooks whatever window this holds, so it must be set before that call.
    ''' </summary>
    Public Shared acClientHwnd As IntPtr
    Public Shared AcadHwnd As IntPtr

    <DllImport("user32.dll")> _
    Public Shared Function CallWindowProc(ByVal lpPrevWndFunc As IntPtr, ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function ClientToScreen(ByVal hwnd As IntPtr, ByRef lpPoint As Point) As Boolean
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function GetClientRect(ByVal hwnd As IntPtr, ByRef lpRect As stucts.RECT) As Boolean
    End Function

    <DllImport("user32.dll", SetLastError:=True)> _
    Public Shared Function GetParent( _
            ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function GetWindowLong(ByVal hwnd As IntPtr, ByVal nIndex As Integer) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function GetWindowLongPtr(ByVal hwnd As IntPtr, ByVal nIndex As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' A window's procedure, read with the call that fits the process: the pointer-sized one in a
    ''' 64-bit process.
    ''' </summary>
    Public Shared Function GetWindowProc(ByVal hwnd As IntPtr) As IntPtr
        Return If(IntPtr.Size = 8, GetWindowLongPtr(hwnd, GestureClass.GWL_WNDPROC), GetWindowLong(hwnd, GestureClass.GWL_WNDPROC))
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function GetWindowRect(ByVal hwnd As IntPtr, ByRef lpRect As stucts.RECT) As Boolean
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function SetWindowLong(ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As CallProc) As Integer
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function SetWindowLongPtr(ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As CallProc) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function SetWindowPos(ByVal hwnd As IntPtr, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Boolean
    End Function


    <DllImport("user32.dll ")> _
    Public Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal msg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll ")> _
    Public Shared Function UpdateWindow(ByVal hwnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll ")> _
    Public Shared Function InvalidateRect(ByVal hwnd As IntPtr, ByVal IpRect As stucts.RECT, ByVal bErase As Boolean) As Boolean
    End Function

    ''' <summary>
    ''' Shared fields keep the delegates referenced so the garbage collector does not free them
    ''' while the native window still calls through them; the IntPtrs hold the procedures they
    ''' replaced.
    ''' </summary>
    Private Shared acCallWProc As CallProc
    Private Shared acOldWPro As IntPtr = IntPtr.Zero
    Private Shared ctCallWProc As CallProc
    Private Shared ctOldWPro As IntPtr = IntPtr.Zero

    Private Shared Function acCallWndProc(ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

        ' 3 is WM_MOVE: when the main window moves, the bar moves with it.
        If msg = 3 Then
            If Not Com.Uninstalled Then
                If Com.IsBaseLoc = RibbonBaseLoc.tool_top Then
                    ' cPoint becomes the screen position of the main window's client origin.
                    ' Subtracting it from the client window's screen rectangle gives coordinates
                    ' inside the main window. Example: origin 100,50 and a client window at left
                    ' 110, top 180 place the bar at 10,130.
                    Dim cPoint As Point, cPointRect As New stucts.RECT
                    GetClientRect(hWnd, cPointRect)
                    cPoint = New Point(cPointRect.Left, cPointRect.Top)
                    ClientToScreen(hWnd, cPoint)

                    Dim acRect As New stucts.RECT
                    GetWindowRect(Common.acClientHwnd, acRect)
                    ' &H41 is SWP_NOSIZE plus SWP_SHOWWINDOW, so the bar moves and shows but keeps
                    ' its size.
                    SetWindowPos(Com.PureN.Handle, 0, _
                                acRect.Left - cPoint.X, acRect.Top - cPoint.Y, 0, 0, &H41)
                Else
                    Dim cPoint As Point, cPointRect As New stucts.RECT
                    GetClientRect(hWnd, cPointRect)
                    cPoint = New Point(cPointRect.Left, cPointRect.Top)
                    ClientToScreen(hWnd, cPoint)

                    Dim acRect As New stucts.RECT
                    GetWindowRect(Common.acClientHwnd, acRect)
                    ' At the bottom the bar's own height is taken off: client bottom 700, origin y
                    ' 50 and height 30 give y 620.
                    SetWindowPos(Com.PureN.Handle, 0, _
                                acRect.Left - cPoint.X, _
                                acRect.Bottom - cPoint.Y - Com.PureN.Height, 0, 0, &H41)
                End If
            End If
        End If
        Return CallWindowProc(acOldWPro, hWnd, msg, wParam, lParam)
    End Function

    Public Shared Sub AddPureN()
        ' -4 is GWL_WNDPROC. The old procedure is read before it is replaced so that messages can
        ' be forwarded. A 64-bit process needs the pointer-sized calls.
        acOldWPro = GetWindowProc(AcadApp.MainWindow.Handle)
        acCallWProc = AddressOf acCallWndProc
        ' The main window's hook goes in before the client window's hook and before the frame
        ' change below.
        If IntPtr.Size = 8 Then SetWindowLongPtr(AcadApp.MainWindow.Handle, GestureClass.GWL_WNDPROC, acCallWProc) Else SetWindowLong(AcadApp.MainWindow.Handle, GestureClass.GWL_WNDPROC, acCallWProc)

        ctOldWPro = GetWindowProc(acClientHwnd)
        ctCallWProc = AddressOf ctCallWndProc
        If IntPtr.Size = 8 Then SetWindowLongPtr(acClientHwnd, GestureClass.GWL_WNDPROC, ctCallWProc) Else SetWindowLong(acClientHwnd, GestureClass.GWL_WNDPROC, ctCallWProc)

        ' &H23 is SWP_NOSIZE, SWP_NOMOVE and SWP_FRAMECHANGED; it only makes the client window
        ' recalculate its frame, so the new WM_NCCALCSIZE handling reserves the strip at once.
        SetWindowPos(acClientHwnd, 0, 0, 0, 0, 0, &H23)

        AcadApp.ShowModelessDialog(Com.PureN)

        Com.PureN.Owner = Control.FromHandle(AcadApp.MainWindow.Handle)
        ' As a child of the main window, the bar takes SetWindowPos coordinates relative to that
        ' window's client area, which is how both hooks compute them.
        SetParent(Com.PureN.Handle, AcadApp.MainWindow.Handle)
    End Sub

    Private Shared Function ctCallWndProc(ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        Dim ctRect As New stucts.RECT
        If Not Com.Uninstalled Then
            Select Case msg
                ' 5 is WM_SIZE: the bar takes the client window's full outer width and is placed
                ' on its top or bottom edge, using the same coordinate conversion as on a move.
                Case 5
                    If Com.IsBaseLoc = RibbonBaseLoc.tool_top Then
                        Dim acRect As New stucts.RECT
                        GetClientRect(AcadApp.MainWindow.Handle, acRect)
                        Dim acPoint As New Point(acRect.Left, acRect.Top)
                        ClientToScreen(AcadApp.MainWindow.Handle, acPoint)

                        GetWindowRect(hWnd, ctRect)
                        Com.PureN.Width = ctRect.Right - ctRect.Left
                        SetWindowPos(Com.PureN.Handle, 0, _
                                    ctRect.Left - acPoint.X, ctRect.Top - acPoint.Y, 0, 0, &H41)
                    Else
                        Dim acRect As New stucts.RECT
                        GetClientRect(AcadApp.MainWindow.Handle, acRect)
                        Dim acPoint As New Point(acRect.Left, acRect.Top)
                        ClientToScreen(AcadApp.MainWindow.Handle, acPoint)

                        GetWindowRect(hWnd, ctRect)
                        Com.PureN.Width = ctRect.Right - ctRect.Left
                        SetWindowPos(Com.PureN.Handle, 0, _
                                     ctRect.Left - acPoint.X, _
                                     ctRect.Bottom - acPoint.Y - Com.PureN.Height, 0, 0, &H41)
                    End If
                ' &H83 is WM_NCCALCSIZE; with a nonzero wParam, lParam points to
                ' NCCALCSIZE_PARAMS, and the old procedure turns its first rectangle into the
                ' client area, so shrinking that rectangle first makes the strip part of the
                ' nonclient area.
                Case &H83
                    If Not wParam = IntPtr.Zero Then
                        If Com.IsBaseLoc = RibbonBaseLoc.tool_top Then
                            Dim plgSize As stucts.NCCALCSIZE_PARAMS
                            plgSize = Marshal.PtrToStructure(lParam, GetType(stucts.NCCALCSIZE_PARAMS))
                            ' The reserved strip is two pixels shorter than the bar: a 30-pixel
                            ' bar reserves 28.
                            plgSize.rgrc(0).Top = plgSize.rgrc(0).Top + Com.PureN.Height - 2
                            Marshal.StructureToPtr(plgSize, lParam, True)
                        Else
                            Dim plgSize As stucts.NCCALCSIZE_PARAMS
                            plgSize = Marshal.PtrToStructure(lParam, GetType(stucts.NCCALCSIZE_PARAMS))
                            plgSize.rgrc(0).Bottom = plgSize.rgrc(0).Bottom - Com.PureN.Height + 2
                            Marshal.StructureToPtr(plgSize, lParam, True)
                        End If
                    End If
            End Select
        End If
        ' Runs for every message and after any change to lParam, so the old procedure sees the
        ' shrunken rectangle.
        Return CallWindowProc(ctOldWPro, hWnd, msg, wParam, lParam)
    End Function

End Class
''' <summary>
''' The bar's location as Com.IsBaseLoc holds it: 0 on the drawing area's top edge, the bottom
''' otherwise.
''' </summary>
Friend Enum RibbonBaseLoc
    tool_top = 0
End Enum
End Namespace
