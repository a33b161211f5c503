<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CeVerScroll
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'CeVerScroll
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "CeVerScroll"
        Me.Size = New System.Drawing.Size(2, 475)
        Me.ResumeLayout(False)

    End Sub

End Class
