<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClipBoardContent
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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
        Me.components = New System.ComponentModel.Container
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.MoreClip = New AutoCAD_DuoTab.RecButton
        Me.OnEye = New AutoCAD_DuoTab.RecButton
        Me.ClipMode = New AutoCAD_DuoTab.RecButton
        Me.ClearAllClip = New AutoCAD_DuoTab.RecButton
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TitleLabel1 = New AutoCAD_DuoTab.TitleLabel
        Me.Tips = New System.Windows.Forms.ToolTip(Me.components)
        Me.AniT = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 47)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(252, 378)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.MoreClip)
        Me.Panel1.Controls.Add(Me.OnEye)
        Me.Panel1.Controls.Add(Me.ClipMode)
        Me.Panel1.Controls.Add(Me.ClearAllClip)
        Me.Panel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(252, 26)
        Me.Panel1.TabIndex = 0
        '
        'MoreClip
        '
        Me.MoreClip.BackgroundImage = My.Resources.Resources.OnlyCAD
        Me.MoreClip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.MoreClip.ImgDown = My.Resources.Resources.OnlyCADDown
        Me.MoreClip.ImgNomal = My.Resources.Resources.OnlyCAD
        Me.MoreClip.Location = New System.Drawing.Point(69, 0)
        Me.MoreClip.Name = "MoreClip"
        Me.MoreClip.Size = New System.Drawing.Size(24, 24)
        Me.MoreClip.TabIndex = 4
        '
        'OnEye
        '
        Me.OnEye.BackgroundImage = My.Resources.Resources.OneEye
        Me.OnEye.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.OnEye.ImgDown = My.Resources.Resources.OneEyeDown
        Me.OnEye.ImgNomal = My.Resources.Resources.OneEye
        Me.OnEye.Location = New System.Drawing.Point(46, 0)
        Me.OnEye.Name = "OnEye"
        Me.OnEye.Size = New System.Drawing.Size(24, 24)
        Me.OnEye.TabIndex = 3
        '
        'ClipMode
        '
        Me.ClipMode.BackgroundImage = My.Resources.Resources.Paste
        Me.ClipMode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClipMode.ImgDown = My.Resources.Resources.PasteDown
        Me.ClipMode.ImgNomal = My.Resources.Resources.Paste
        Me.ClipMode.Location = New System.Drawing.Point(23, 0)
        Me.ClipMode.Name = "ClipMode"
        Me.ClipMode.Size = New System.Drawing.Size(24, 24)
        Me.ClipMode.TabIndex = 1
        '
        'ClearAllClip
        '
        Me.ClearAllClip.BackgroundImage = My.Resources.Resources.ClearAll
        Me.ClearAllClip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClearAllClip.ImgDown = My.Resources.Resources.ClearAllDown
        Me.ClearAllClip.ImgNomal = My.Resources.Resources.ClearAll
        Me.ClearAllClip.Location = New System.Drawing.Point(0, 0)
        Me.ClearAllClip.Name = "ClearAllClip"
        Me.ClearAllClip.Size = New System.Drawing.Size(24, 24)
        Me.ClearAllClip.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TitleLabel1, 0, 1)
        Me.TableLayoutPanel1.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(252, 425)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'TitleLabel1
        '
        Me.TitleLabel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TitleLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TitleLabel1.Location = New System.Drawing.Point(0, 26)
        Me.TitleLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TitleLabel1.MyText = "双击要粘贴的项"
        Me.TitleLabel1.Name = "TitleLabel1"
        Me.TitleLabel1.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TitleLabel1.Size = New System.Drawing.Size(252, 21)
        Me.TitleLabel1.TabIndex = 1
        Me.TitleLabel1.Text = "双击要粘贴的项"
        '
        'AniT
        '
        Me.AniT.Interval = 10
        '
        'ClipBoardContent
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "ClipBoardContent"
        Me.Padding = New System.Windows.Forms.Padding(6)
        Me.Size = New System.Drawing.Size(264, 437)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ClipMode As AutoCAD_DuoTab.RecButton
    Friend WithEvents ClearAllClip As AutoCAD_DuoTab.RecButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TitleLabel1 As AutoCAD_DuoTab.TitleLabel
    Friend WithEvents Tips As System.Windows.Forms.ToolTip
    Friend WithEvents OnEye As AutoCAD_DuoTab.RecButton
    Friend WithEvents MoreClip As AutoCAD_DuoTab.RecButton
    Friend WithEvents AniT As System.Windows.Forms.Timer

End Class
