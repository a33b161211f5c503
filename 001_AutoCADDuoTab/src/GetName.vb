''' <summary>
''' Dialog that asks for a name, starting from the one passed in. It refuses any name already in
''' CheckName and any name that is empty or only spaces. On success it sets DialogResult to OK and
''' exposes the text through SName.
''' </summary>
Public Class GetName
    Dim CheckName As List(Of String)
    Sub New(ByVal Name As String, ByVal CheckName As List(Of String))
        InitializeComponent()
        SelName.Text = Name
        Me.CheckName = CheckName
        ' DialogResult stays None unless OK succeeds, so Escape or closing the form counts as
        ' cancelled.
        Me.DialogResult = DialogResult.None
    End Sub
    Private _SName As String
    Property SName() As String
        Get
            Return _SName
        End Get
        Set(ByVal Value As String)
            _SName = Value
        End Set
    End Property

    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        If CheckName.Contains(SelName.Text) Then
            MsgBox("名称已经存在！请选择其他名称。", MsgBoxStyle.Information, "已经存在的名称")
        Else
            If SelName.Text.Replace(" ", "") = "" Then
                MsgBox("不支持的名称形式！请选择其他名称。", MsgBoxStyle.Information, "不支持的名称")
                Exit Sub
            End If
            Me.Close()
            DialogResult = Windows.Forms.DialogResult.OK
            SName = SelName.Text
        End If

    End Sub

    Private Sub GetName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' Enter runs the same checks as the OK button.
        If e.KeyCode = Keys.Enter Then
            OK_Click(OK, New System.EventArgs())
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
