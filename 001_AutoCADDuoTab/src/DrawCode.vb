Module DrawCode
    Private Const WM_MOUSEMOVE = &H200
    Private Const WM_KILLFOCUS = &H8
    Public Code_Client As IntPtr
    Private Const WM_SIZE = 5
    Private Const WM_PAINT = 15
    Private Const WM_ERASEBKGND = &H14
    Public Code_CallWProc As PureSpace.Common.CallProc
    Private Const WM_SETCURSOR = &H20
    Private Const WM_SETFOCUS = 7
    Private Const WM_WINDOWPOSCHANGED = 71
    Private Const WM_WINDOWPOSCHAGING = 70
    Private Const WM_MDIGETACTIVE = &H229
    Public Code_OldP As IntPtr

    <Runtime.InteropServices.DllImportAttribute("user32.dll")> _
Public Function GetDC(ByVal Wnd As IntPtr) As IntPtr
    End Function

    <Runtime.InteropServices.DllImportAttribute("user32.dll")> _
Public Function ReleaseDC(ByVal Wnd As IntPtr, ByVal DCHwnd As IntPtr) As Integer
    End Function
    Public AlipayG As Graphics
    ''' <summary>
    ''' Window procedure for the subclassed client window. Once Com.Uninstalled is set, every message
    ''' goes straight to Code_OldP.
    ''' </summary>
    Public Function AlipayWndProc(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        If Com.Uninstalled = False Then
            ' With no tabs open, the image is drawn on KILLFOCUS, SIZE, SETCURSOR, PAINT and
            ' SETFOCUS. All other messages pass through unchanged.
            If Com.TP.DocsPanels.Items.Count = 0 Then
                Select Case msg
                    Case WM_KILLFOCUS
                    Case WM_SIZE
                    Case WM_SETCURSOR
                    Case WM_PAINT
                    Case WM_SETFOCUS
                    Case Else
                        Return PureSpace.Common.CallWindowProc(Code_OldP, hWnd, msg, wParam, lParam)
                End Select
                ' The image is drawn at (10,10) with a size of 198×217 through AlipayG, after the
                ' original procedure has run, so its painting does not cover the image.
                Dim Result As IntPtr = PureSpace.Common.CallWindowProc(Code_OldP, hWnd, msg, wParam, lParam)
                Dim Alipay As Bitmap = My.Resources.AlipayB
                AlipayG.DrawImage(Alipay, 10, 10, 198, 217)
                Alipay.Dispose()
                Return Result
            End If
        End If
        Return PureSpace.Common.CallWindowProc(Code_OldP, hWnd, msg, wParam, lParam)
    End Function
End Module
