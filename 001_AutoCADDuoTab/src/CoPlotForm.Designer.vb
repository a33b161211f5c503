<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CoPlotForm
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DocList = New AutoCAD_DuoTab.CeListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DocImages = New System.Windows.Forms.ImageList(Me.components)
        Me.SelectFrame = New AutoCAD_DuoTab.RecButton()
        Me.AddFrame = New AutoCAD_DuoTab.RecButton()
        Me.RemoveFrame = New AutoCAD_DuoTab.RecButton()
        Me.OneFrame = New AutoCAD_DuoTab.RecButton()
        Me.SortGroup = New AutoCAD_DuoTab.CeGroupBox()
        Me.Sort0 = New AutoCAD_DuoTab.CeCheckButton()
        Me.Sort1 = New AutoCAD_DuoTab.CeCheckButton()
        Me.Sort2 = New AutoCAD_DuoTab.CeCheckButton()
        Me.Sort3 = New AutoCAD_DuoTab.CeCheckButton()
        Me.Sort4 = New AutoCAD_DuoTab.CeCheckButton()
        Me.Sort5 = New AutoCAD_DuoTab.CeCheckButton()
        Me.Sort6 = New AutoCAD_DuoTab.CeCheckButton()
        Me.Sort7 = New AutoCAD_DuoTab.CeCheckButton()
        Me.PaperGroup = New AutoCAD_DuoTab.CeGroupBox()
        Me.Paper1 = New AutoCAD_DuoTab.CeCheckButton()
        Me.Paper2 = New AutoCAD_DuoTab.CeCheckButton()
        Me.Paper3 = New AutoCAD_DuoTab.CeCheckButton()
        Me.Paper4 = New AutoCAD_DuoTab.CeCheckButton()
        Me.PlotButton = New AutoCAD_DuoTab.CeButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SortGroup.SuspendLayout()
        Me.PaperGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "勾选要打印的图形："
        '
        'DocList
        '
        Me.DocList.BackColor = System.Drawing.Color.White
        Me.DocList.CheckBoxes = True
        Me.DocList.CheckRunlist = Nothing
        Me.DocList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.DocList.ForeColor = System.Drawing.Color.Black
        Me.DocList.FullRowSelect = True
        Me.DocList.hasFileIcon = False
        Me.DocList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.DocList.HideSelection = False
        Me.DocList.Location = New System.Drawing.Point(8, 28)
        Me.DocList.MultiSelect = False
        Me.DocList.Name = "DocList"
        Me.DocList.Size = New System.Drawing.Size(236, 196)
        Me.DocList.SmallImageList = Me.DocImages
        Me.DocList.TabIndex = 1
        Me.DocList.UseCompatibleStateImageBehavior = False
        Me.DocList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "图形"
        Me.ColumnHeader1.Width = 140
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "所选对象"
        Me.ColumnHeader2.Width = 80
        '
        'DocImages
        '
        Me.DocImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.DocImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.DocImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'SelectFrame
        '
        Me.SelectFrame.BackgroundImage = My.Resources.Resources._Select
        Me.SelectFrame.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SelectFrame.ImgDown = My.Resources.Resources.SelectDown
        Me.SelectFrame.ImgNomal = My.Resources.Resources._Select
        Me.SelectFrame.Location = New System.Drawing.Point(8, 230)
        Me.SelectFrame.Name = "SelectFrame"
        Me.SelectFrame.Size = New System.Drawing.Size(24, 24)
        Me.SelectFrame.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.SelectFrame, "选择图框")
        '
        'AddFrame
        '
        Me.AddFrame.BackgroundImage = My.Resources.Resources.AddSel
        Me.AddFrame.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.AddFrame.ImgDown = My.Resources.Resources.AddSelDown
        Me.AddFrame.ImgNomal = My.Resources.Resources.AddSel
        Me.AddFrame.Location = New System.Drawing.Point(34, 230)
        Me.AddFrame.Name = "AddFrame"
        Me.AddFrame.Size = New System.Drawing.Size(24, 24)
        Me.AddFrame.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.AddFrame, "添加图框")
        '
        'RemoveFrame
        '
        Me.RemoveFrame.BackgroundImage = My.Resources.Resources.RemoveSel
        Me.RemoveFrame.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RemoveFrame.ImgDown = My.Resources.Resources.RemoveSel_Down
        Me.RemoveFrame.ImgNomal = My.Resources.Resources.RemoveSel
        Me.RemoveFrame.Location = New System.Drawing.Point(60, 230)
        Me.RemoveFrame.Name = "RemoveFrame"
        Me.RemoveFrame.Size = New System.Drawing.Size(24, 24)
        Me.RemoveFrame.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.RemoveFrame, "移除图框")
        '
        'OneFrame
        '
        Me.OneFrame.BackgroundImage = My.Resources.Resources.OneSel
        Me.OneFrame.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.OneFrame.ImgDown = My.Resources.Resources.OneSelDown
        Me.OneFrame.ImgNomal = My.Resources.Resources.OneSel
        Me.OneFrame.Location = New System.Drawing.Point(86, 230)
        Me.OneFrame.Name = "OneFrame"
        Me.OneFrame.Size = New System.Drawing.Size(24, 24)
        Me.OneFrame.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.OneFrame, "所选对象作为一个图框")
        '
        'SortGroup
        '
        Me.SortGroup.Controls.Add(Me.Sort0)
        Me.SortGroup.Controls.Add(Me.Sort1)
        Me.SortGroup.Controls.Add(Me.Sort2)
        Me.SortGroup.Controls.Add(Me.Sort3)
        Me.SortGroup.Controls.Add(Me.Sort4)
        Me.SortGroup.Controls.Add(Me.Sort5)
        Me.SortGroup.Controls.Add(Me.Sort6)
        Me.SortGroup.Controls.Add(Me.Sort7)
        Me.SortGroup.Location = New System.Drawing.Point(252, 8)
        Me.SortGroup.Name = "SortGroup"
        Me.SortGroup.Size = New System.Drawing.Size(200, 116)
        Me.SortGroup.TabIndex = 6
        Me.SortGroup.TabStop = False
        Me.SortGroup.Text = "打印顺序"
        '
        'Sort0
        '
        Me.Sort0.Checked = False
        Me.Sort0.Image = My.Resources.Resources.sort0
        Me.Sort0.Location = New System.Drawing.Point(10, 24)
        Me.Sort0.Name = "Sort0"
        Me.Sort0.Size = New System.Drawing.Size(40, 40)
        Me.Sort0.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.Sort0, "从上到下，行内从左到右")
        Me.Sort0.UseVisualStyleBackColor = True
        '
        'Sort1
        '
        Me.Sort1.Checked = False
        Me.Sort1.Image = My.Resources.Resources.sort1
        Me.Sort1.Location = New System.Drawing.Point(56, 24)
        Me.Sort1.Name = "Sort1"
        Me.Sort1.Size = New System.Drawing.Size(40, 40)
        Me.Sort1.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.Sort1, "从上到下，行内从右到左")
        Me.Sort1.UseVisualStyleBackColor = True
        '
        'Sort2
        '
        Me.Sort2.Checked = False
        Me.Sort2.Image = My.Resources.Resources.sort2
        Me.Sort2.Location = New System.Drawing.Point(102, 24)
        Me.Sort2.Name = "Sort2"
        Me.Sort2.Size = New System.Drawing.Size(40, 40)
        Me.Sort2.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.Sort2, "从下到上，行内从左到右")
        Me.Sort2.UseVisualStyleBackColor = True
        '
        'Sort3
        '
        Me.Sort3.Checked = False
        Me.Sort3.Image = My.Resources.Resources.sort3
        Me.Sort3.Location = New System.Drawing.Point(148, 24)
        Me.Sort3.Name = "Sort3"
        Me.Sort3.Size = New System.Drawing.Size(40, 40)
        Me.Sort3.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.Sort3, "从下到上，行内从右到左")
        Me.Sort3.UseVisualStyleBackColor = True
        '
        'Sort4
        '
        Me.Sort4.Checked = False
        Me.Sort4.Image = My.Resources.Resources.sort4
        Me.Sort4.Location = New System.Drawing.Point(10, 68)
        Me.Sort4.Name = "Sort4"
        Me.Sort4.Size = New System.Drawing.Size(40, 40)
        Me.Sort4.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.Sort4, "从左到右，列内从上到下")
        Me.Sort4.UseVisualStyleBackColor = True
        '
        'Sort5
        '
        Me.Sort5.Checked = False
        Me.Sort5.Image = My.Resources.Resources.sort5
        Me.Sort5.Location = New System.Drawing.Point(56, 68)
        Me.Sort5.Name = "Sort5"
        Me.Sort5.Size = New System.Drawing.Size(40, 40)
        Me.Sort5.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.Sort5, "从左到右，列内从下到上")
        Me.Sort5.UseVisualStyleBackColor = True
        '
        'Sort6
        '
        Me.Sort6.Checked = False
        Me.Sort6.Image = My.Resources.Resources.sort6
        Me.Sort6.Location = New System.Drawing.Point(102, 68)
        Me.Sort6.Name = "Sort6"
        Me.Sort6.Size = New System.Drawing.Size(40, 40)
        Me.Sort6.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.Sort6, "从右到左，列内从上到下")
        Me.Sort6.UseVisualStyleBackColor = True
        '
        'Sort7
        '
        Me.Sort7.Checked = False
        Me.Sort7.Image = My.Resources.Resources.sort7
        Me.Sort7.Location = New System.Drawing.Point(148, 68)
        Me.Sort7.Name = "Sort7"
        Me.Sort7.Size = New System.Drawing.Size(40, 40)
        Me.Sort7.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.Sort7, "从右到左，列内从下到上")
        Me.Sort7.UseVisualStyleBackColor = True
        '
        'PaperGroup
        '
        Me.PaperGroup.Controls.Add(Me.Paper1)
        Me.PaperGroup.Controls.Add(Me.Paper2)
        Me.PaperGroup.Controls.Add(Me.Paper3)
        Me.PaperGroup.Controls.Add(Me.Paper4)
        Me.PaperGroup.Location = New System.Drawing.Point(252, 130)
        Me.PaperGroup.Name = "PaperGroup"
        Me.PaperGroup.Size = New System.Drawing.Size(200, 72)
        Me.PaperGroup.TabIndex = 7
        Me.PaperGroup.TabStop = False
        Me.PaperGroup.Text = "图纸尺寸"
        '
        'Paper1
        '
        Me.Paper1.Checked = False
        Me.Paper1.Image = My.Resources.Resources.paper1
        Me.Paper1.Location = New System.Drawing.Point(10, 24)
        Me.Paper1.Name = "Paper1"
        Me.Paper1.Size = New System.Drawing.Size(40, 40)
        Me.Paper1.TabIndex = 0
        Me.Paper1.Text = "A4"
        Me.Paper1.UseVisualStyleBackColor = True
        '
        'Paper2
        '
        Me.Paper2.Checked = False
        Me.Paper2.Image = My.Resources.Resources.paper2
        Me.Paper2.Location = New System.Drawing.Point(56, 24)
        Me.Paper2.Name = "Paper2"
        Me.Paper2.Size = New System.Drawing.Size(40, 40)
        Me.Paper2.TabIndex = 1
        Me.Paper2.Text = "A3"
        Me.Paper2.UseVisualStyleBackColor = True
        '
        'Paper3
        '
        Me.Paper3.Checked = False
        Me.Paper3.Image = My.Resources.Resources.paper3
        Me.Paper3.Location = New System.Drawing.Point(102, 24)
        Me.Paper3.Name = "Paper3"
        Me.Paper3.Size = New System.Drawing.Size(40, 40)
        Me.Paper3.TabIndex = 2
        Me.Paper3.Text = "A2"
        Me.Paper3.UseVisualStyleBackColor = True
        '
        'Paper4
        '
        Me.Paper4.Checked = False
        Me.Paper4.Image = My.Resources.Resources.paper4
        Me.Paper4.Location = New System.Drawing.Point(148, 24)
        Me.Paper4.Name = "Paper4"
        Me.Paper4.Size = New System.Drawing.Size(40, 40)
        Me.Paper4.TabIndex = 3
        Me.Paper4.Text = "A1"
        Me.Paper4.UseVisualStyleBackColor = True
        '
        'PlotButton
        '
        Me.PlotButton.Location = New System.Drawing.Point(377, 229)
        Me.PlotButton.Name = "PlotButton"
        Me.PlotButton.Size = New System.Drawing.Size(75, 26)
        Me.PlotButton.TabIndex = 8
        Me.PlotButton.Text = "打印"
        Me.PlotButton.UseVisualStyleBackColor = True
        '
        'CoPlotForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(460, 262)
        Me.Controls.Add(Me.SelectFrame)
        Me.Controls.Add(Me.AddFrame)
        Me.Controls.Add(Me.RemoveFrame)
        Me.Controls.Add(Me.OneFrame)
        Me.Controls.Add(Me.PlotButton)
        Me.Controls.Add(Me.PaperGroup)
        Me.Controls.Add(Me.SortGroup)
        Me.Controls.Add(Me.DocList)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.Name = "CoPlotForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "多图打印"
        Me.SortGroup.ResumeLayout(False)
        Me.PaperGroup.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DocList As AutoCAD_DuoTab.CeListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents DocImages As System.Windows.Forms.ImageList
    Friend WithEvents SelectFrame As AutoCAD_DuoTab.RecButton
    Friend WithEvents AddFrame As AutoCAD_DuoTab.RecButton
    Friend WithEvents RemoveFrame As AutoCAD_DuoTab.RecButton
    Friend WithEvents OneFrame As AutoCAD_DuoTab.RecButton
    Friend WithEvents SortGroup As AutoCAD_DuoTab.CeGroupBox
    Friend WithEvents Sort0 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Sort1 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Sort2 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Sort3 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Sort4 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Sort5 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Sort6 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Sort7 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents PaperGroup As AutoCAD_DuoTab.CeGroupBox
    Friend WithEvents Paper1 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Paper2 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Paper3 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents Paper4 As AutoCAD_DuoTab.CeCheckButton
    Friend WithEvents PlotButton As AutoCAD_DuoTab.CeButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
