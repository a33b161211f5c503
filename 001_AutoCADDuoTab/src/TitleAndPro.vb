' A row control built from a ShowPros item, showing an editable title and the item's key in
' braces, with buttons that delete the row or move it one place within its parent FlowLayoutPanel.
Imports AutoCAD_DuoTab.BuffTipsClass

Public Class TitleAndPro
    Public Property Title() As String
        Get
            ' With an empty title and the key label "{Layer}", Title returns "Layer".
            If TitleLabel.Text = "" Then
                Return Prop
            Else
                Return TitleLabel.Text
            End If
        End Get
        Set(ByVal value As String)
            TitleLabel.Text = value
        End Set
    End Property
    Public Property Prop() As String
        Get
            ' Drops the first and last characters, so it relies on the text having been set
            ' through the setter; "{Color}" gives "Color".
            Return ProLabel.Text.Substring(1, ProLabel.Text.Length - 2)
        End Get
        Set(ByVal value As String)
            ProLabel.Text = "{" & value & "}"
        End Set
    End Property
    Private CanEdit1 As Boolean = True
    Public Property CanEdit As Boolean
        Get
            Return CanEdit1
        End Get
        Set(ByVal value As Boolean)
            CanEdit1 = value
            TitleLabel.ReadOnly = Not value
        End Set
    End Property
    Public Sub New(ByVal Sp As ShowPros, Optional ByVal CanEdit As Boolean = True)
        InitializeComponent()
        Title = Sp.Title
        Prop = Sp.Pro
        ' A row whose key is "属性" keeps its title read-only, as does one made with CanEdit False.
        If Prop = "属性" OrElse Not CanEdit Then Me.CanEdit = False
    End Sub
    Private Sub CeButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton1.Click
        ' Disposing also removes the row from its parent's controls.
        Dispose()
    End Sub

    Private Sub CeButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton3.Click
        Dim p As FlowLayoutPanel = Parent
        ' Child index equals display order in the flow panel, so index 0 is already the top row.
        If (p.Controls.GetChildIndex(Me) = 0) Then Exit Sub

        Try
            p.Controls.SetChildIndex(Me, p.Controls.GetChildIndex(Me) - 1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CeButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton2.Click
        Dim p As FlowLayoutPanel = Parent
        Try
            p.Controls.SetChildIndex(Me, p.Controls.GetChildIndex(Me) + 1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TitleAndPro_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        e.Graphics.DrawLine(New Pen(Color.FromArgb(196, 196, 196)), 0, Height - 1, Width - 1, Height - 1)
    End Sub

    Private Sub TitleLabel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitleLabel.TextChanged
        ' The cleaned text holds no "|", so the change this assignment raises passes through
        ' unchanged and the handler does not loop.
        TitleLabel.Text = TitleLabel.Text.Replace("|", "")
    End Sub
End Class
