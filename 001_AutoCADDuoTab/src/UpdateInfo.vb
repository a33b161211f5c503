Class UpdateInfo
    Inherits Form
End Class
Module UpdateCheck
    Function CheckUpdate() As Boolean
        Return False
    End Function
End Module
