' Declares the user32 clipboard-notification calls for the format-listener API, which posts
' WM_CLIPBOARDUPDATE, and for the older viewer chain, which posts WM_DRAWCLIPBOARD, plus two
' shared settings.
Imports System.Runtime.InteropServices
Class ClipApi

    'AutoCAD 2013 +
    <DllImport("user32.dll")>
    Public Shared Function AddClipboardFormatListener(ByVal hwnd As IntPtr) As Boolean
    End Function
    <DllImport("user32.dll")>
    Public Shared Function RemoveClipboardFormatListener(ByVal hwnd As IntPtr) As Boolean
    End Function
    Public Const WM_CLIPBOARDUPDATE = &H31D

    <DllImport("user32.dll")>
    Public Shared Function SetClipboardViewer(ByVal hWndNewViewer As Integer) As IntPtr
    End Function
    ''' <summary>
    ''' Takes a window out of the viewer chain, given the next window that SetClipboardViewer
    ''' returned.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function ChangeClipboardChain(hWndRemove As IntPtr, hWndNewNext As IntPtr) As Boolean
    End Function
    Public Const WM_DRAWCLIPBOARD = 776

    Public Shared GetClipBoard As Boolean = True
    Public Shared ClipHeight As Integer = 100
End Class
