<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DllManeger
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CanCel = New AutoCAD_DuoTab.CeButton()
        Me.DelDll = New AutoCAD_DuoTab.CeButton()
        Me.AddDll = New AutoCAD_DuoTab.CeButton()
        Me.Dlllist = New AutoCAD_DuoTab.CeListView()
        Me.Names = New System.Windows.Forms.ColumnHeader()
        Me.Locals = New System.Windows.Forms.ColumnHeader()
        Me.Dess = New System.Windows.Forms.ColumnHeader()
        Me.Loadctrl = New System.Windows.Forms.ColumnHeader()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Dlllist)
        Me.Panel1.Location = New System.Drawing.Point(12, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel1.Size = New System.Drawing.Size(506, 280)
        Me.Panel1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "已安装插件"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(412, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 17)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "双击说明可以修改"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CanCel
        '
        Me.CanCel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CanCel.Location = New System.Drawing.Point(443, 315)
        Me.CanCel.Name = "CanCel"
        Me.CanCel.Size = New System.Drawing.Size(75, 23)
        Me.CanCel.TabIndex = 10
        Me.CanCel.Text = "关闭"
        Me.CanCel.UseVisualStyleBackColor = True
        '
        'DelDll
        '
        Me.DelDll.Location = New System.Drawing.Point(284, 315)
        Me.DelDll.Name = "DelDll"
        Me.DelDll.Size = New System.Drawing.Size(75, 23)
        Me.DelDll.TabIndex = 10
        Me.DelDll.Text = "删除插件"
        Me.DelDll.UseVisualStyleBackColor = True
        '
        'AddDll
        '
        Me.AddDll.Location = New System.Drawing.Point(203, 315)
        Me.AddDll.Name = "AddDll"
        Me.AddDll.Size = New System.Drawing.Size(75, 23)
        Me.AddDll.TabIndex = 10
        Me.AddDll.Text = "添加新插件"
        Me.AddDll.UseVisualStyleBackColor = True
        '
        'Dlllist
        '
        Me.Dlllist.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.Dlllist.BackColor = System.Drawing.Color.White
        Me.Dlllist.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Dlllist.CheckRunlist = Nothing
        Me.Dlllist.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Names, Me.Locals, Me.Dess, Me.Loadctrl})
        Me.Dlllist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dlllist.ForeColor = System.Drawing.Color.Black
        Me.Dlllist.FullRowSelect = True
        Me.Dlllist.GridLines = True
        Me.Dlllist.hasFileIcon = False
        Me.Dlllist.HideSelection = False
        Me.Dlllist.Location = New System.Drawing.Point(2, 2)
        Me.Dlllist.Name = "Dlllist"
        Me.Dlllist.OwnerDraw = True
        Me.Dlllist.ShowItemToolTips = True
        Me.Dlllist.Size = New System.Drawing.Size(502, 276)
        Me.Dlllist.TabIndex = 14
        Me.Dlllist.UseCompatibleStateImageBehavior = False
        Me.Dlllist.View = System.Windows.Forms.View.Details
        '
        'Names
        '
        Me.Names.Text = "名称"
        Me.Names.Width = 130
        '
        'Locals
        '
        Me.Locals.Text = "位置"
        Me.Locals.Width = 200
        '
        'Dess
        '
        Me.Dess.Text = "说明"
        Me.Dess.Width = 200
        '
        'Loadctrl
        '
        Me.Loadctrl.Text = "加载方式"
        '
        'DllManeger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(530, 344)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CanCel)
        Me.Controls.Add(Me.DelDll)
        Me.Controls.Add(Me.AddDll)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DllManeger"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ".Net扩展插件管理"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents AddDll As AutoCAD_DuoTab.CeButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CanCel As AutoCAD_DuoTab.CeButton
    Friend WithEvents Dlllist As AutoCAD_DuoTab.CeListView
    Friend WithEvents Names As System.Windows.Forms.ColumnHeader
    Friend WithEvents Locals As System.Windows.Forms.ColumnHeader
    Friend WithEvents Dess As System.Windows.Forms.ColumnHeader
    Friend WithEvents Loadctrl As System.Windows.Forms.ColumnHeader
    Friend WithEvents DelDll As AutoCAD_DuoTab.CeButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
