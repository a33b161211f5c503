''' <summary>
''' Keeps a pair of AutoCAD documents, the current one and its partner, and swaps the pair when the
''' other one becomes active. ChangeDoc exchanges the two fields and then calls TP.ReverseOffset.
''' Contains tests whether a document, or a document name, is one of the pair. Clear empties both
''' slots, sets TP.IsSyning to False, and is also where ChangeDoc falls back if the swap throws.
''' </summary>
Public Class SynDocs
    Private CurDoc1 As Autodesk.AutoCAD.ApplicationServices.Document = Nothing
    Private SynDoc1 As Autodesk.AutoCAD.ApplicationServices.Document = Nothing

    Public Property CurDoc() As Autodesk.AutoCAD.ApplicationServices.Document
        Get
            Return Me.CurDoc1
        End Get
        Set(ByVal Doc As Autodesk.AutoCAD.ApplicationServices.Document)
            Me.CurDoc1 = Doc
        End Set
    End Property
    Public Property SynDoc() As Autodesk.AutoCAD.ApplicationServices.Document
        Get
            Return Me.SynDoc1
        End Get
        Set(ByVal Doc As Autodesk.AutoCAD.ApplicationServices.Document)
            Me.SynDoc1 = Doc
        End Set
    End Property

    Public Sub New(ByVal CurDoc As Autodesk.AutoCAD.ApplicationServices.Document, ByVal SynDoc As Autodesk.AutoCAD.ApplicationServices.Document)
        Me.CurDoc = CurDoc
        Me.SynDoc = SynDoc
    End Sub
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns at once while TP.SetSynOffset is True or when Doc is already CurDoc. For any other
    ''' Doc the two slots are swapped, and the swap does not check that Doc equals SynDoc.
    ''' </summary>
    Public Sub ChangeDoc(ByVal Doc As Autodesk.AutoCAD.ApplicationServices.Document)
        If TP.SetSynOffset Then Exit Sub
        Try
            If Object.Equals(Doc, CurDoc) Then Exit Sub
            Dim TmpDoc As Autodesk.AutoCAD.ApplicationServices.Document = CurDoc
            CurDoc = SynDoc
            SynDoc = TmpDoc
            TP.ReverseOffset()
        Catch ex As System.Exception
            Clear()
        End Try
    End Sub
    Public Function Contains(ByVal Doc As Autodesk.AutoCAD.ApplicationServices.Document) As Boolean
        If Object.Equals(CurDoc, Doc) Then Return True
        If Object.Equals(SynDoc, Doc) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' An empty slot throws on .Name and the empty Catch treats that as no match, so a pair with
    ''' only one slot set still answers for the other.
    ''' </summary>
    Public Function Contains(ByVal Doc As String) As Boolean
        Try
            If CurDoc.Name = Doc Then Return True
        Catch ex As Exception
        End Try
        Try
            If SynDoc.Name = Doc Then Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    Public Sub Clear()
        CurDoc = Nothing
        SynDoc = Nothing
        TP.IsSyning = False
    End Sub

End Class
