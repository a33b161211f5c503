' Lets the user choose which AutoCAD profiles are ticked, and stores the unticked ones in the
' registry under the plugin's application key. Load reads the stored names into NotLoad, then
' GetProFiles adds one checkbox per profile subkey, ticked unless its name is in NotLoad. The
' first button rewrites the stored list from the unticked boxes and closes the form; the other two
' tick every box or invert every box.
Imports Autodesk.AutoCAD.Customization
Imports Autodesk.AutoCAD.ApplicationServices
Public Class ProFileSet
    ''' <summary>
    ''' Holds the profile names read from the ProFiles registry values; Load fills it before
    ''' GetProFiles reads it through CheckChecked.
    ''' </summary>
    Private NotLoad() As String

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        e.Graphics.DrawRectangle(New Pen(Color.FromArgb(196, 196, 196)), 0, 0, Me.Panel1.Width - 1, Me.Panel1.Height - 1)
    End Sub

    Private Sub ProFileSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text & " - " & Autodesk.AutoCAD.ApplicationServices.Application.GetSystemVariable("CPROFILE")
        Me.Icon = My.Resources.acad_exe
        Dim appkey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll", True)
        ' CreateSubKey opens ProFiles, or creates it empty when absent, so the values read below
        ' exist even on first use.
        Dim regkey As Microsoft.Win32.RegistryKey = appkey.CreateSubKey("ProFiles")
        appkey.Close()
        NotLoad = regkey.GetValueNames
        For i As Integer = 0 To NotLoad.Length - 1
            ' Replaces each value name with its stored data, which is the profile name itself.
            NotLoad(i) = regkey.GetValue(NotLoad(i))
        Next
        regkey.Close()
        GetProFiles()
    End Sub

    Private Sub GetProFiles()
        Dim regkey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Profiles", False)
        Dim ProFiles() As String = regkey.GetSubKeyNames
        regkey.Close()
        Dim LocationX As Integer = 2
        Dim LocationY As Integer = 2

        For i As Integer = 0 To ProFiles.Length - 1
            Dim CeChkBox As New CeCheckBox()
            CeChkBox.AutoSize = True
            CeChkBox.Text = ProFiles(i)
            CeChkBox.BackColor = Color.White
            CeChkBox.Checked = CheckChecked(ProFiles(i))
            CeChkBox.Location = New Point(LocationX, LocationY)
            Panel1.Controls.Add(CeChkBox)
            ' Stacks the boxes 24 pixels apart: the first at (2, 2), the second at (2, 26).
            LocationY += 24
        Next

    End Sub

    Private Function CheckChecked(ByVal S As String) As Boolean
        ' An empty list leaves every profile ticked.
        If Me.NotLoad.Length < 1 Then Return True
        Return If(Array.IndexOf(Of String)(Me.NotLoad, S) >= 0, False, True)
    End Function

    Private Sub CeButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton1.Click
        Dim regkey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD DuoTab.dll", True)
        Try
            ' Dropping the whole subkey removes entries for profiles that are now ticked; the
            ' exception raised when the subkey is missing is ignored.
            regkey.DeleteSubKeyTree("ProFiles")
        Catch ex As Exception

        End Try
        regkey = regkey.CreateSubKey("ProFiles", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
        Dim NumKey As Integer = 0

        For Each CeChkBox As CeCheckBox In Panel1.Controls
            If Not CeChkBox.Checked Then
                ' Unticked names are numbered in panel order, e.g. ProFile000, ProFile001.
                regkey.SetValue("ProFile" & Format(NumKey, "000"), CeChkBox.Text)
                NumKey += 1
            End If
        Next
        regkey.Close()
        Me.Close()

    End Sub

    Private Sub CeButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton2.Click
        For Each CeChkBox As CeCheckBox In Panel1.Controls
            CeChkBox.Checked = True
        Next
    End Sub

    Private Sub CeButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CeButton3.Click
        For Each CeChkBox As CeCheckBox In Panel1.Controls
            CeChkBox.Checked = Not CeChkBox.Checked
        Next
    End Sub
End Class
