' Edits the hover tooltip settings for each entity type and saves them in the current user's
' registry under the product root key. On load, the form fills its option controls and EntityList
' from the BuffTips key and its subkeys. While the form is open, the user picks drawing objects to
' add types, double-clicks .NET or COM property names into FlowLayoutPanel1, and previews the
' result. PrevTWP tracks the item whose settings the panel shows, and closing and export first
' copy the panel back into it. On closing, the whole key is rewritten from the list; export and
' import carry the same data through a hex-encoded text file, one type per line.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

''' <summary>
''' Settings dialog for hover tooltips. Each EntityList item holds one entity type's title and shown
''' properties. Edits in the right-hand panel are written back to that item only when the selection
''' changes, the settings are exported or the form closes.
''' </summary>
Class BuffTipsForm
    ''' <summary>
    ''' The list item is otherwise updated only on a selection change, so the open panel is copied
    ''' into PrevTWP here; with no selection PrevTWP is Nothing and the Catch skips the copy.
    ''' </summary>
    Private Sub BuffTipsForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            PrevTWP.Title = TitleText.Text
            Dim nplist As New List(Of ShowPros)
            For Each tap As TitleAndPro In FlowLayoutPanel1.Controls
                nplist.Add(New ShowPros(tap.Title, tap.Prop, ProType.NetType))
            Next
            PrevTWP.ShowProperties = nplist
        Catch ex As Exception

        End Try

        ' Load either finds or creates this key, so it exists once the form has loaded.
        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\BuffTips", True)
        regKey.SetValue("show", UseBuffTipsCheck.Checked)
        regKey.SetValue("show3", Show3Check.Checked)
        regKey.SetValue("show3_2", ZdyNoShow3Check.Checked)
        regKey.SetValue("TimeOut", TimeOut.Value)
        regKey.SetValue("sens", Sens.Value)

        ' Every entity subkey is deleted before the rewrite, so types removed from the list do not
        ' remain in the registry.
        For Each ty As String In regKey.GetSubKeyNames()
            regKey.DeleteSubKeyTree(ty)
        Next

        For Each twp As TypeWithPropeties In EntityList.Items
            Dim reG As Microsoft.Win32.RegistryKey = regKey.CreateSubKey(twp.EntityName)
            ' The subkey's unnamed default value holds the title, and each shown property becomes
            ' a named value in the form "Title|Pro".
            reG.SetValue("", twp.Title)
            For i As Integer = 0 To twp.ShowProperties.Count - 1
                Dim sh As ShowPros = twp.ShowProperties(i)
                ' Value names are zero-padded indexes: index 3 gives "TP003" and index 12 gives
                ' "TP012".
                reG.SetValue(Format(i, "TP000"), sh.Title & "|" & sh.Pro)
            Next
        Next
        regKey.Close()
        ' LoadBuffTips runs after the key is closed, so it runs once every value above has been
        ' written.
        BuffTipsF = Nothing
        LoadBuffTips()
    End Sub

    Private Sub BuffTipsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.acad_exe
        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\BuffTips", True)
        ' On first run the key is created with default values, the controls keep their designer
        ' values and the list stays empty.
        If regKey Is Nothing Then
            regKey = My.Computer.Registry.CurrentUser.OpenSubKey(Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll", True).CreateSubKey("BuffTips")
            regKey.SetValue("show", False)
            regKey.SetValue("show3", True)
            regKey.SetValue("show3_2", False)
            regKey.SetValue("TimeOut", 500)
            regKey.SetValue("sens", 20)
        Else
            Try
                ' GetValue supplies the defaults for missing values; if an assignment fails, the
                ' Catch leaves the remaining controls unchanged.
                UseBuffTipsCheck.Checked = regKey.GetValue("show", False)
                Show3Check.Checked = regKey.GetValue("show3", True)
                ZdyNoShow3Check.Checked = regKey.GetValue("show3_2", False)
                TimeOut.Value = regKey.GetValue("TimeOut", 500)
                Sens.Value = regKey.GetValue("sens", 20)
            Catch ex As Exception

            End Try

            For Each ty As String In regKey.GetSubKeyNames()
                Try
                    ' The subkey name replaces "{0}" in AssemblyQualifiedName; with throwOnError
                    ' True an unknown name throws, and the outer Catch skips the whole subkey.
                    Dim new_twp As New TypeWithPropeties(Type.GetType(AssemblyQualifiedName.Replace("{0}", ty), True, True))
                    Dim reG As Microsoft.Win32.RegistryKey = regKey.OpenSubKey(ty)
                    new_twp.Title = reG.GetValue("", new_twp.Title)
                    ' The unnamed title value is listed here too; TitleText strips "|", so a title
                    ' saved from the form splits into one part, s(1) throws, and only "Title|Pro"
                    ' pairs get added.
                    For Each ts As String In reG.GetValueNames()
                        Try
                            Dim s() As String = reG.GetValue(ts).ToString().Split("|")
                            new_twp.ShowProperties.Add(New ShowPros(s(0), s(1), ProType.NetType))
                        Catch ex As Exception

                        End Try
                    Next
                    EntityList.Items.Add(new_twp)
                Catch ex As Exception

                End Try
            Next
        End If
        regKey.Close()
    End Sub

    Private Sub UseBuffTipsCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseBuffTipsCheck.CheckedChanged
        ' The options group is usable only while tips are switched on.
        CeGroupBox1.Enabled = UseBuffTipsCheck.Checked
    End Sub

    Private Sub AddEntity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddEntity.Click
        If TP.DocsPanels.Items.Count = 0 Then Exit Sub
        ' The dialog is minimized and the AutoCAD main window brought forward so the user can pick
        ' in the drawing; both exit paths restore the dialog.
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized

        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        SetForegroundWindow(Autodesk.AutoCAD.ApplicationServices.Application.MainWindow.Handle)

        Dim db As Database = doc.Database

        Using transaction As Transaction = db.TransactionManager.StartTransaction()
            Dim en As PromptEntityResult = doc.Editor.GetEntity(vbLf & "选择一个CAD对象")
            ' On cancel or a failed pick nothing has been opened, so the transaction is committed
            ' and the dialog restored.
            If en.Status <> PromptStatus.OK Then
                transaction.Commit()
                Me.Focus()
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                Exit Sub
            End If
            Dim oid As ObjectId = en.ObjectId
            ' Only the runtime type of the picked object is kept; the object is opened read-only.
            Dim te As Type = transaction.GetObject(oid, OpenMode.ForRead).GetType
            Dim found As Boolean = False
            For Each twp As TypeWithPropeties In EntityList.Items
                ' Matching uses the short type name, so a type already in the list is selected
                ' instead of being added twice.
                If te.Name = twp.EntityName Then
                    EntityList.SelectedItem = twp
                    found = True
                    Exit For
                End If
            Next
            If Not found Then
                Dim new_twp As New TypeWithPropeties(te)
                EntityList.Items.Add(new_twp)
                EntityList.SelectedItem = new_twp
            End If

            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
            Me.Focus()
        End Using
    End Sub

    Private Sub RemoveEntity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveEntity.Click
        Dim ind As Integer = EntityList.SelectedIndex
        If ind = -1 Then Exit Sub
        If ind >= 0 Then
            ' After removal the next item moves into ind; if ind is past the end, setting it
            ' throws and ind - 1 is tried. Example: with three items, removing index 2 selects
            ' index 1; removing the only item clears the selection.
            EntityList.Items.RemoveAt(ind)
            Try
                EntityList.SelectedIndex = ind
            Catch ex As Exception
                Try
                    EntityList.SelectedIndex = ind - 1
                Catch ex2 As Exception
                    Try
                        EntityList.SelectedIndex = ind + 1
                    Catch ex3 As Exception
                        EntityList.SelectedItem = Nothing
                    End Try
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Holds the item whose settings the panel currently shows; every flush of the panel writes
    ''' into it.
    ''' </summary>
    Private PrevTWP As TypeWithPropeties = Nothing
    Private Sub EntityList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntityList.SelectedIndexChanged
        Try
            Dim t As TypeWithPropeties = EntityList.SelectedItem
            If t Is Nothing Then
                ChooseCom.Enabled = False
            Else
                ChooseCom.Enabled = True
            End If
            ' Reselecting the same item exits before the panel is rebuilt, so unsaved edits stay
            ' in place.
            If Object.Equals(t, PrevTWP) Then Exit Sub
        Catch ex As Exception

        End Try

        ' The previous item is flushed before the panel is cleared; on the first selection PrevTWP
        ' is Nothing and the Catch skips this.
        Try
            PrevTWP.Title = TitleText.Text
            Dim nplist As New List(Of ShowPros)
            For Each tap As TitleAndPro In FlowLayoutPanel1.Controls
                nplist.Add(New ShowPros(tap.Title, tap.Prop, ProType.NetType))
            Next
            PrevTWP.ShowProperties = nplist
        Catch ex As Exception

        End Try

        ProList.Items.Clear()
        ComProList.Items.Clear()
        FlowLayoutPanel1.Controls.Clear()
        TitleText.Clear()

        Try
            Dim t As TypeWithPropeties = EntityList.SelectedItem
            ' PrevTWP is set before t is used, so a cleared selection makes it Nothing,
            ' t.Properties throws into the Catch, and the panel stays empty.
            PrevTWP = t
            Dim ia() As String = t.Properties
            For Each i As String In ia
                ProList.Items.Add(i)
            Next
            ' COM names from an earlier ChooseCom pick on this item are restored here.
            ComProList.Items.AddRange(t.ComProperties)
            TitleText.Text = t.Title
            Dim b() As ShowPros = t.ShowProperties.ToArray
            For Each ty As ShowPros In b
                Dim p As New TitleAndPro(ty, True)
                FlowLayoutPanel1.Controls.Add(p)
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ProList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProList.DoubleClick
        Try
            Dim t As String = ProList.SelectedItem
            For Each i As TitleAndPro In FlowLayoutPanel1.Controls
                ' Exit Try leaves without adding when the property is already in the panel.
                If i.Prop = t Then Exit Try
            Next
            Dim t2 As String = t
            ' The default title is the first ten characters, so "ConstantWidth" becomes
            ' "ConstantWi".
            If t2.Length > 10 Then t2 = t2.Substring(0, 10)
            Dim tap As New TitleAndPro(New ShowPros(t2, t, ProType.NetType), True)
            FlowLayoutPanel1.Controls.Add(tap)
        Catch ex As Exception

        Finally
        End Try
    End Sub

    Private Sub YLbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YLbutton.Click

    End Sub

    Private Sub YLbutton_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles YLbutton.MouseEnter
        Me.ToolTip1.ToolTipTitle = TitleText.Text
        Dim nr As New List(Of String)
        ' The three fixed lines come first only when show3 is on and show3_2 is off.
        If Show3Check.Checked AndAlso Not ZdyNoShow3Check.Checked Then
            nr.Add("颜色|{ColorIndex}")
            nr.Add("图层|{Layer}")
            nr.Add("线形|{Linetype}")
        End If
        For Each tap As TitleAndPro In FlowLayoutPanel1.Controls
            ' Each preview line has the form "title|{property}".
            nr.Add(tap.Title & "|{" & tap.Prop & "}")
        Next
        ShowText = String.Join(vbLf, nr.ToArray)
        ' The tooltip is placed just below the button, at a y offset of its height plus one.
        Me.ToolTip1.Show(ShowText, sender, 0, sender.height + 1)
    End Sub

    Private Sub YLbutton_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles YLbutton.MouseLeave
        Me.ToolTip1.RemoveAll()
    End Sub

    Private Sub Show3Check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Show3Check.CheckedChanged
        ' The second option only applies when show3 is on, so it is disabled otherwise.
        ZdyNoShow3Check.Enabled = Show3Check.Checked
    End Sub

    Private Sub TitleText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitleText.TextChanged
        ' "|" separates fields in the registry and in export files, so it is removed from titles
        ' as they are typed.
        TitleText.Text = TitleText.Text.Replace("|", "")
    End Sub

    Private Sub ChooseCom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChooseCom.Click
        ' ChooseCom is enabled only while an item is selected, so SelectedItem is not Nothing
        ' below.
        If TP.DocsPanels.Items.Count = 0 Then Exit Sub
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized

        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        SetForegroundWindow(Autodesk.AutoCAD.ApplicationServices.Application.MainWindow.Handle)

        Dim db As Database = doc.Database
        Using transaction As Transaction = db.TransactionManager.StartTransaction()
            Dim typeS As String = CType(EntityList.SelectedItem, TypeWithPropeties).EntityName
            Dim enp As New PromptEntityOptions(vbLf & "选择一个 " & typeS & " 对象")
            enp.SetRejectMessage(vbLf & "选择一个 " & typeS & " 对象")
            ' exactMatch is False, so objects of classes derived from DType are accepted as well.
            enp.AddAllowedClass(CType(EntityList.SelectedItem, TypeWithPropeties).DType, False)
            Dim en As PromptEntityResult = doc.Editor.GetEntity(enp)
            If en.Status <> PromptStatus.OK Then
                transaction.Commit()
                Me.Focus()
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                Exit Sub
            End If
            Dim oid As ObjectId = en.ObjectId
            Dim ent As Entity = transaction.GetObject(oid, OpenMode.ForRead)
            ComProList.Items.Clear()
            ' The COM names found on the picked object replace the list and are stored on the
            ' item, so they come back when it is reselected.
            Dim coms As String() = CheckAcadCom.GetComFuncs(ent.AcadObject)
            ComProList.Items.AddRange(coms)
            CType(EntityList.SelectedItem, TypeWithPropeties).ComProperties = coms
            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
            Me.Focus()
        End Using
    End Sub

    Private Sub ComProList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ComProList.DoubleClick
        Try
            ' COM members are stored with a "COM." prefix, so "Area" becomes "COM.Area", and that
            ' becomes the default title as well, being no longer than ten characters.
            Dim t As String = "COM." & ComProList.SelectedItem
            For Each i As TitleAndPro In FlowLayoutPanel1.Controls
                If i.Prop = t Then Exit Try
            Next
            Dim t2 As String = t
            If t2.Length > 10 Then t2 = t2.Substring(0, 10)
            Dim tap As New TitleAndPro(New ShowPros(t2, t, ProType.NetType), True)
            FlowLayoutPanel1.Controls.Add(tap)
        Catch ex As Exception

        Finally
        End Try
    End Sub

    Private Sub Output_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Output.Click
        If EntityList.Items.Count = 0 Then
            MsgBox("没有可供导出的设置！", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim savep As String = ""
        Dim b As Byte()
        Dim save As New System.Windows.Forms.SaveFileDialog
        save.Title = "选择要保存的位置"
        save.FileName = "导出的设置"
        save.Filter = "BuffTips文件|*.Dtbt"
        Dim f As System.IO.StreamWriter
        If save.ShowDialog() = Windows.Forms.DialogResult.OK Then
            savep = save.FileName
            ' The panel is flushed into PrevTWP first, as on closing, so the selected item's edits
            ' are exported too.
            Try
                PrevTWP.Title = TitleText.Text
                Dim nplist As New List(Of ShowPros)
                For Each tap As TitleAndPro In FlowLayoutPanel1.Controls
                    nplist.Add(New ShowPros(tap.Title, tap.Prop, ProType.NetType))
                Next
                PrevTWP.ShowProperties = nplist
            Catch ex As Exception

            End Try
            f = My.Computer.FileSystem.OpenTextFileWriter(savep, False)
            For i As Integer = 0 To EntityList.Items.Count - 1
                Dim twp As TypeWithPropeties = EntityList.Items(i)
                Dim news As String = twp.EntityName
                news += "|" & twp.Title
                For Each pro As ShowPros In twp.ShowProperties
                    news += "|" & pro.Title
                    news += "|" & pro.Pro
                Next
                b = StringToByte(news)
                Dim s As String = ""
                For p As Integer = 0 To b.Length - 1
                    ' Each byte becomes two uppercase hex digits: 10 gives "A", padded to "0A",
                    ' and 255 gives "FF", so every line has an even length.
                    s += Hex(b(p)).PadLeft(2, "0")
                Next
                f.Write(s)
                f.WriteLine()
            Next
            f.Close()
            MsgBox("导出完成！", MsgBoxStyle.Information, "对象信息显示")
        End If


    End Sub

    Private Sub Input_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Input.Click
        If MsgBox("导入操作将覆盖当前设置。确定继续？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "确认导入") <> MsgBoxResult.Yes Then Exit Sub

        Dim readp As String = ""
        Dim read As New System.Windows.Forms.OpenFileDialog
        read.Title = "选择要导入的文件"
        read.FileName = "导入对象信息显示"
        read.Filter = "BuffTips文件|*.Dtbt"
        If read.ShowDialog() = Windows.Forms.DialogResult.OK Then
            readp = read.FileName
            ' The list is emptied before reading, so a file with no usable lines leaves it empty.
            EntityList.Items.Clear()
            EntityList.Items.Clear()
            ProList.Items.Clear()
            ComProList.Items.Clear()
            FlowLayoutPanel1.Controls.Clear()
            TitleText.Clear()
            Dim imported As Integer = 0
            Dim f As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(readp)
            Dim b As Byte()
            Dim hexPair As String
            Dim s As String
            Do
                s = f.ReadLine
                ' At end of file ReadLine returns Nothing, which compares equal to "", so reading
                ' stops there or at the first blank line.
                If s = "" Then Exit Do
                ' Two hex digits make one byte: an 8-character line gives b(0 To 3).
                ReDim b(s.Length / 2 - 1)
                For i As Integer = 0 To s.Length - 1 Step 2
                    hexPair = s(i) & s(i + 1)
                    ' i is even, so i / 2 is exact: the pair starting at i = 6 fills b(3).
                    b(i / 2) = Integer.Parse(hexPair, System.Globalization.NumberStyles.AllowHexSpecifier)
                Next
                s = ByteToString(b)
                Try
                    Dim nn() As String = s.Split(New String() {"|"}, StringSplitOptions.None)
                    ' Types are resolved the same way as in Load, so an unknown type name throws
                    ' and that line is skipped.
                    Dim twp As New TypeWithPropeties(Type.GetType(AssemblyQualifiedName.Replace("{0}", nn(0)), True, True))
                    twp.Title = nn(1)
                    Dim sps As New List(Of ShowPros)
                    ' Fields after the title are read in pairs: for {Name, Title, t1, p1, t2, p2},
                    ' p takes the values 2 and 4.
                    For p As Integer = 2 To nn.Length - 1 Step 2
                        sps.Add(New ShowPros(nn(p), nn(p + 1), ProType.NetType))
                    Next
                    twp.ShowProperties = sps
                    EntityList.Items.Add(twp)
                    imported += 1
                Catch ex As Exception

                End Try
            Loop
            f.Close()
            ' imported counts only lines that parsed and resolved to a type.
            MsgBox("成功导入 " & imported & " 个设置！", MsgBoxStyle.Information, "对象信息显示")
        End If
    End Sub
End Class
