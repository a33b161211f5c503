<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PluginForm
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
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Reload = New System.Windows.Forms.ToolStripMenuItem()
        Me.CeTabControl1 = New AutoCAD_DuoTab.CeTabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.StoreWeb = New System.Windows.Forms.WebBrowser()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PluginList = New AutoCAD_DuoTab.CeListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ContextMenuStrip1.SuspendLayout()
        Me.CeTabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Reload})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(125, 26)
        '
        'Reload
        '
        Me.Reload.Name = "Reload"
        Me.Reload.Size = New System.Drawing.Size(124, 22)
        Me.Reload.Text = "重新加载"
        '
        'CeTabControl1
        '
        Me.CeTabControl1.Controls.Add(Me.TabPage1)
        Me.CeTabControl1.Controls.Add(Me.TabPage2)
        Me.CeTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CeTabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.CeTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.CeTabControl1.Name = "CeTabControl1"
        Me.CeTabControl1.SelectedIndex = 0
        Me.CeTabControl1.Size = New System.Drawing.Size(594, 496)
        Me.CeTabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.StoreWeb)
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(586, 466)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "在线商店"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'StoreWeb
        '
        Me.StoreWeb.AllowWebBrowserDrop = False
        Me.StoreWeb.ContextMenuStrip = Me.ContextMenuStrip1
        Me.StoreWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StoreWeb.IsWebBrowserContextMenuEnabled = False
        Me.StoreWeb.Location = New System.Drawing.Point(3, 3)
        Me.StoreWeb.Margin = New System.Windows.Forms.Padding(0)
        Me.StoreWeb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.StoreWeb.Name = "StoreWeb"
        Me.StoreWeb.ScrollBarsEnabled = False
        Me.StoreWeb.Size = New System.Drawing.Size(580, 460)
        Me.StoreWeb.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.PluginList)
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(586, 342)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "插件管理"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'PluginList
        '
        Me.PluginList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PluginList.CheckRunlist = Nothing
        Me.PluginList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.PluginList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PluginList.FullRowSelect = True
        Me.PluginList.GridLines = True
        Me.PluginList.hasFileIcon = False
        Me.PluginList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.PluginList.Location = New System.Drawing.Point(3, 3)
        Me.PluginList.Name = "PluginList"
        Me.PluginList.OwnerDraw = True
        Me.PluginList.ShowItemToolTips = True
        Me.PluginList.Size = New System.Drawing.Size(580, 336)
        Me.PluginList.TabIndex = 0
        Me.PluginList.UseCompatibleStateImageBehavior = False
        Me.PluginList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "序号"
        Me.ColumnHeader1.Width = 40
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "插件名称"
        Me.ColumnHeader2.Width = 100
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "插件主文件"
        Me.ColumnHeader3.Width = 140
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "提供者"
        Me.ColumnHeader4.Width = 80
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "版本"
        Me.ColumnHeader5.Width = 80
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "说明"
        Me.ColumnHeader6.Width = 140
        '
        'PluginForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(594, 496)
        Me.Controls.Add(Me.CeTabControl1)
        Me.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "PluginForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "插件商店"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.CeTabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StoreWeb As System.Windows.Forms.WebBrowser
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Reload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CeTabControl1 As AutoCAD_DuoTab.CeTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents PluginList As AutoCAD_DuoTab.CeListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
End Class
