Imports System.Runtime.InteropServices

''' <summary>
''' The shell's file dialogs: ShowProperties opens a file's Properties dialog through
''' ShellExecuteEx with the verb "properties".
''' </summary>
Class SHFileCtrl
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure SHELLEXECUTEINFO
        Public cbSize As Integer
        Public fMask As Integer
        Public hwnd As IntPtr
        Public lpVerb As String
        Public lpFile As String
        Public lpParameters As String
        Public lpDirectory As String
        Public nShow As Integer
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        Public lpClass As String
        Public hkeyClass As IntPtr
        Public dwHotKey As Integer
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure

    ' SEE_MASK_INVOKEIDLIST lets the verb reach the file's shell extensions, where "properties"
    ' lives.
    Private Const SEE_MASK_INVOKEIDLIST As Integer = &HC
    Private Const SW_SHOW As Integer = 5

    <DllImport("shell32.dll", CharSet:=CharSet.Auto)> _
    Private Shared Function ShellExecuteEx(ByRef lpExecInfo As SHELLEXECUTEINFO) As Boolean
    End Function

    Public Shared Sub ShowProperties(ByVal hwnd As IntPtr, ByVal path As String)
        Dim info As New SHELLEXECUTEINFO
        info.cbSize = Marshal.SizeOf(info)
        info.fMask = SEE_MASK_INVOKEIDLIST
        info.hwnd = hwnd
        info.lpVerb = "properties"
        info.lpFile = path
        info.nShow = SW_SHOW
        ShellExecuteEx(info)
    End Sub
End Class
