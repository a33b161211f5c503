' Holds global state shared across the add-in: the palette set and content panel, clipboard flags
' and modes, and the AutoCAD clipboard format name built from the running major version.
Imports Autodesk.AutoCAD.Windows
Imports Autodesk.AutoCAD.ApplicationServices
Module CommonUse

    Public ClipBoardWasVisible As Boolean
    Public ClipShows As Boolean = True
    Public OneEyeMode As Integer = 1
    Public DbMode As Integer = 1
    Public ClipBoardPanel As PaletteSet
    Public ClipBoardC As ClipBoardContent
    Public ClipBoardHeight As Integer
    Public AcadClipFormat As String = "AutoCAD.r" & Application.Version.Major
    Public AllClip As Integer = 0
    Public SelSty As Integer = 0

End Module
