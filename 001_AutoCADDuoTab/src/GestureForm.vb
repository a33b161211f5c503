Class GestureForm
    Inherits Form
End Class
