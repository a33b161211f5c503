<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BakManagerForm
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FileList = New AutoCAD_DuoTab.CeListBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BakList = New AutoCAD_DuoTab.CeListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BakLoc = New AutoCAD_DuoTab.CeTextbox()
        Me.BakName = New AutoCAD_DuoTab.CeTextbox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.FindBak = New AutoCAD_DuoTab.CeButton()
        Me.DelBak = New AutoCAD_DuoTab.CeButton()
        Me.OpenBak = New AutoCAD_DuoTab.CeButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 2, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(628, 364)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(163, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(402, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "备份文件"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "当前文件"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(163, 284)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(402, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "备份信息"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.FileList)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 20)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.SetRowSpan(Me.Panel1, 3)
        Me.Panel1.Size = New System.Drawing.Size(158, 344)
        Me.Panel1.TabIndex = 3
        '
        'FileList
        '
        Me.FileList.BackColor = System.Drawing.Color.White
        Me.FileList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.FileList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FileList.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.FileList.Force = False
        Me.FileList.ForeColor = System.Drawing.Color.Black
        Me.FileList.FormattingEnabled = True
        Me.FileList.HorizontalScrollbar = True
        Me.FileList.ItemHeight = 20
        Me.FileList.Location = New System.Drawing.Point(2, 2)
        Me.FileList.Name = "FileList"
        Me.FileList.Size = New System.Drawing.Size(154, 340)
        Me.FileList.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.BakList)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(164, 20)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel2.Size = New System.Drawing.Size(404, 264)
        Me.Panel2.TabIndex = 4
        '
        'BakList
        '
        Me.BakList.BackColor = System.Drawing.Color.White
        Me.BakList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.BakList.CheckRunlist = Nothing
        Me.BakList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.BakList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BakList.ForeColor = System.Drawing.Color.Black
        Me.BakList.FullRowSelect = True
        Me.BakList.GridLines = True
        Me.BakList.hasFileIcon = False
        Me.BakList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.BakList.LabelWrap = False
        Me.BakList.Location = New System.Drawing.Point(2, 2)
        Me.BakList.Name = "BakList"
        Me.BakList.OwnerDraw = True
        Me.BakList.Size = New System.Drawing.Size(400, 260)
        Me.BakList.Sorting = System.Windows.Forms.SortOrder.Descending
        Me.BakList.TabIndex = 0
        Me.BakList.UseCompatibleStateImageBehavior = False
        Me.BakList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "备份时间"
        Me.ColumnHeader1.Width = 150
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "数据最后修改时间"
        Me.ColumnHeader2.Width = 150
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "备份大小"
        Me.ColumnHeader3.Width = 100
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel3, 2)
        Me.Panel3.Controls.Add(Me.BakLoc)
        Me.Panel3.Controls.Add(Me.BakName)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(164, 304)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel3.Size = New System.Drawing.Size(464, 60)
        Me.Panel3.TabIndex = 5
        '
        'BakLoc
        '
        Me.BakLoc.BackColor = System.Drawing.Color.White
        Me.BakLoc.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.BakLoc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BakLoc.ForeColor = System.Drawing.Color.Black
        Me.BakLoc.Location = New System.Drawing.Point(78, 31)
        Me.BakLoc.Name = "BakLoc"
        Me.BakLoc.ReadOnly = True
        Me.BakLoc.Size = New System.Drawing.Size(380, 23)
        Me.BakLoc.TabIndex = 1
        '
        'BakName
        '
        Me.BakName.BackColor = System.Drawing.Color.White
        Me.BakName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.BakName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BakName.ForeColor = System.Drawing.Color.Black
        Me.BakName.Location = New System.Drawing.Point(78, 5)
        Me.BakName.Name = "BakName"
        Me.BakName.ReadOnly = True
        Me.BakName.Size = New System.Drawing.Size(380, 23)
        Me.BakName.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 17)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "备份位置："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "备份名称："
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.FindBak)
        Me.Panel4.Controls.Add(Me.DelBak)
        Me.Panel4.Controls.Add(Me.OpenBak)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(572, 20)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4, 0, 0, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(56, 261)
        Me.Panel4.TabIndex = 6
        '
        'FindBak
        '
        Me.FindBak.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FindBak.Enabled = False
        Me.FindBak.Location = New System.Drawing.Point(0, 48)
        Me.FindBak.Name = "FindBak"
        Me.FindBak.Size = New System.Drawing.Size(56, 23)
        Me.FindBak.TabIndex = 0
        Me.FindBak.Text = "定位"
        Me.FindBak.UseVisualStyleBackColor = True
        '
        'DelBak
        '
        Me.DelBak.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DelBak.Enabled = False
        Me.DelBak.Location = New System.Drawing.Point(0, 24)
        Me.DelBak.Name = "DelBak"
        Me.DelBak.Size = New System.Drawing.Size(56, 23)
        Me.DelBak.TabIndex = 0
        Me.DelBak.Text = "删除"
        Me.DelBak.UseVisualStyleBackColor = True
        '
        'OpenBak
        '
        Me.OpenBak.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OpenBak.Enabled = False
        Me.OpenBak.Location = New System.Drawing.Point(0, 0)
        Me.OpenBak.Name = "OpenBak"
        Me.OpenBak.Size = New System.Drawing.Size(56, 23)
        Me.OpenBak.TabIndex = 0
        Me.OpenBak.Text = "打开"
        Me.OpenBak.UseVisualStyleBackColor = True
        '
        'BakManagerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(640, 372)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "BakManagerForm"
        Me.Padding = New System.Windows.Forms.Padding(8, 0, 4, 8)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "备份管理器"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BakList As AutoCAD_DuoTab.CeListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BakLoc As AutoCAD_DuoTab.CeTextbox
    Friend WithEvents BakName As AutoCAD_DuoTab.CeTextbox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents FindBak As AutoCAD_DuoTab.CeButton
    Friend WithEvents DelBak As AutoCAD_DuoTab.CeButton
    Friend WithEvents OpenBak As AutoCAD_DuoTab.CeButton
    Friend WithEvents FileList As AutoCAD_DuoTab.CeListBox

End Class
