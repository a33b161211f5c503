' Declares an empty class with no base type and no members.
Imports System.Drawing.Drawing2D

Public Class CeContextMenuStrip

End Class
