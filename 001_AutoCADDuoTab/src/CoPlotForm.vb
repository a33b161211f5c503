Class CoPlotForm
    Inherits Form
End Class
