' Dialog for choosing another open document tab to synchronize with and for setting the sync
' interval. On load it reads the saved interval from the current user's registry under AutoCAD's
' product root key, lists every tab in TP.DocsPanels whose ActiveDoc is False, and selects the
' first one. OK writes the interval to the registry and to TP.SynTimer, stores the chosen tab in
' DocTbn, and returns DialogResult.OK for the caller to read.
Imports Autodesk.AutoCAD.DatabaseServices

Public Class SynchronousRollingSelect
    Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
    End Sub
    Friend DocTbn As ToolstripButtonWithCloseButton
    Private Sub SynchronousRollingSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim reg As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll")
        Try
            ' GetValue returns 50 when the value is absent; if the conversion fails, the control
            ' keeps its current value.
            SynInternal.Value = CInt(reg.GetValue("SynInternal", 50))
        Catch ex As Exception
        End Try
        reg.Close()

        Me.DialogResult = Windows.Forms.DialogResult.None
        Me.CC.Width = Me.CLV.Width
        Dim LV As ListViewItem = Nothing
        Dim doc As String
        For Each tbn As ToolstripButtonWithCloseButton In TP.DocsPanels.Items
            If tbn.ActiveDoc = False Then
                doc = tbn.Tag.doc.name
                LV = New ListViewItem
                LV.Text = IO.Path.GetFileName(doc)
                LV.ToolTipText = doc
                LV.Tag = tbn
                Me.CLV.Items.Add(LV)
            End If
        Next
        ' Selecting the first item raises ItemSelectionChanged, which enables LOK.
        Me.CLV.Items.Item(0).Selected = True
    End Sub

    Private Sub LOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LOK.Click
        Dim reg As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll", True)
        reg.SetValue("SynInternal", SynInternal.Value)
        reg.Close()
        TP.SynTimer.Interval = SynInternal.Value
        ' Tag holds the tab button stored at load; LOK is enabled only while an item is selected.
        DocTbn = Me.CLV.SelectedItems.Item(0).Tag
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CLV_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles CLV.ItemSelectionChanged
        If Me.CLV.SelectedItems.Count = 0 Then
            Me.LOK.Enabled = False
        Else
            Me.LOK.Enabled = True
        End If
    End Sub

    Private Sub CeButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
