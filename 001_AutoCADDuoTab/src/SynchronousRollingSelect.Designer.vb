<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SynchronousRollingSelect
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SynInternal = New AutoCAD_DuoTab.CeNumericUpDown
        Me.CePanel1 = New AutoCAD_DuoTab.CePanel
        Me.CLV = New AutoCAD_DuoTab.CeListView
        Me.CC = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LOK = New AutoCAD_DuoTab.CeButton
        CType(Me.SynInternal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CePanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(183, 209)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 17)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "毫秒"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(12, 233)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(248, 17)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "数值越小，同步精度越高，但对性能影响越大"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 209)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 17)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "同步计时器精度"
        '
        'SynInternal
        '
        Me.SynInternal.Location = New System.Drawing.Point(110, 207)
        Me.SynInternal.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.SynInternal.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SynInternal.Name = "SynInternal"
        Me.SynInternal.Size = New System.Drawing.Size(67, 23)
        Me.SynInternal.TabIndex = 9
        Me.SynInternal.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'CePanel1
        '
        Me.CePanel1.Controls.Add(Me.CLV)
        Me.CePanel1.Location = New System.Drawing.Point(12, 12)
        Me.CePanel1.Name = "CePanel1"
        Me.CePanel1.OutColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CePanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.CePanel1.Size = New System.Drawing.Size(390, 190)
        Me.CePanel1.TabIndex = 3
        '
        'CLV
        '
        Me.CLV.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.CLV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CLV.CheckRunlist = Nothing
        Me.CLV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CC})
        Me.CLV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CLV.ForeColor = System.Drawing.Color.Black
        Me.CLV.FullRowSelect = True
        Me.CLV.GridLines = True
        Me.CLV.hasFileIcon = False
        Me.CLV.LabelWrap = False
        Me.CLV.Location = New System.Drawing.Point(1, 1)
        Me.CLV.MultiSelect = False
        Me.CLV.Name = "CLV"
        Me.CLV.OwnerDraw = True
        Me.CLV.Size = New System.Drawing.Size(388, 188)
        Me.CLV.TabIndex = 0
        Me.CLV.UseCompatibleStateImageBehavior = False
        Me.CLV.View = System.Windows.Forms.View.Details
        '
        'CC
        '
        Me.CC.Text = "选择要和当前文件同步滚动的文件"
        Me.CC.Width = 383
        '
        'LOK
        '
        Me.LOK.Enabled = False
        Me.LOK.Location = New System.Drawing.Point(327, 227)
        Me.LOK.Name = "LOK"
        Me.LOK.Size = New System.Drawing.Size(75, 23)
        Me.LOK.TabIndex = 2
        Me.LOK.Text = "确定"
        Me.LOK.UseVisualStyleBackColor = True
        '
        'SynchronousRollingSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 255)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SynInternal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CePanel1)
        Me.Controls.Add(Me.LOK)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SynchronousRollingSelect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "同步滚动"
        CType(Me.SynInternal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CePanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LOK As AutoCAD_DuoTab.CeButton
    Friend WithEvents CePanel1 As AutoCAD_DuoTab.CePanel
    Friend WithEvents CLV As AutoCAD_DuoTab.CeListView
    Friend WithEvents CC As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SynInternal As AutoCAD_DuoTab.CeNumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
