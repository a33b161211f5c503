Class SHFileCtrl
    Public Shared Sub ShowPropertie(ByVal hwnd As IntPtr, ByVal path As String)
    End Sub
End Class
