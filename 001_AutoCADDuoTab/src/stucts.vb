Imports System.Runtime.InteropServices
''' <summary>
''' Win32 structures the window calls take.
''' </summary>
Public Class stucts
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure
    ''' <summary>
    ''' WM_NCCALCSIZE's lParam when wParam is nonzero: rgrc(0) is the proposed window rectangle and
    ''' becomes the client rectangle.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure NCCALCSIZE_PARAMS
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> _
        Public rgrc() As RECT
        Public lppos As IntPtr
    End Structure
End Class
