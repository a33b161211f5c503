Class AboutTab
    Inherits Form
    Friend AboutTabControl As New TabControl
End Class
