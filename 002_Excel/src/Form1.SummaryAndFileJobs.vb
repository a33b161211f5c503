' Uses Excel through COM automation to run batch jobs over lists of workbook paths. One job copies
' the cells listed in ListView8 from each workbook in ListView4 into the summary workbook named in
' TextBox1, one row per source file. Two others write one value into a cell, or run a
' find-and-replace, across every workbook in ListView6 or ListView7; those lists are filled from a
' multi-select dialog or from a text file of paths. The text boxes TextBox6, TextBox13 and
' TextBox14 hold counts that the add and clear buttons keep in step with their lists, and the
' batch loops read their counts back from them. A last job writes a folder's file names into
' column A of the summary workbook.
Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ComboBox15 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox18 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox19 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox20 As System.Windows.Forms.ComboBox
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents ListView5 As System.Windows.Forms.ListView
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents ListView6 As System.Windows.Forms.ListView
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents ListView7 As System.Windows.Forms.ListView
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ListView8 As System.Windows.Forms.ListView
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' For each source file, reads the mapped cells into Data, then reopens the summary workbook
    ''' and writes them to row n. The summary is saved and closed once per source file, so each
    ''' file's row is on disk before the next file is opened.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ToolStripProgressBar1.Value = 0
        Dim fileCount As Integer
        Dim objApp As Excel.Application = CreateObject("Excel.Application")
        Dim objWorkbook As Workbook
        Dim objWorksheet As Worksheet
        ' n is the summary row being written: the first source file goes to row 2, the second to
        ' row 3, and so on.
        Dim n As Integer = 2
        ' The count is converted implicitly from TextBox7, so non-numeric text throws. ListView4
        ' must hold at least this many items, or Items(j - 1) fails.
        fileCount = TextBox7.Text
        For j As Integer = 1 To fileCount
            objWorkbook = objApp.Workbooks.Open(ListView4.Items(j - 1).Text)

            ' Visibility is set again for every file; CheckBox4 controls the source workbooks and
            ' CheckBox2 controls the summary workbook.
            If CheckBox4.Checked = True Then
                objApp.Visible = True
            Else
                objApp.Visible = False
            End If
            ' The sheet is looked up by the name in ComboBox20, so every source workbook must have
            ' a sheet with that name.
            objWorksheet = objWorkbook.Worksheets(ComboBox20.Text)
            objWorksheet.Activate() '激活Worksheet,以下所作操作均针对此表

            '浏览Workbook文件,获得数据
            Dim mappingCount As Integer = TextBox13.Text
            ' VB arrays have an upper bound, so this gives mappingCount + 1 slots (0 to mappingCount). Only slots 0 to
            ' mappingCount - 1 are filled below.
            Dim Data(mappingCount) As Object
            Dim row1 As Integer = 0

            For k As Integer = 1 To mappingCount
                ' Column 0 of each ListView8 row holds a source cell address such as "B3". Its
                ' value is read into the slot with the same index as the row.
                Data(row1) = objWorksheet.Range(ListView8.Items(row1).SubItems(0).Text).Value
                row1 = row1 + 1
            Next

            objWorkbook.Save()
            objWorkbook.Close()

            objWorkbook = objApp.Workbooks.Open(TextBox1.Text)
            ToolStripStatusLabel1.Text = "正在处理：" + ListView4.Items(j - 1).Text
            ToolStripStatusLabel2.Text = j & "/" & TextBox7.Text
            ' The result is rounded into the integer progress value; with 3 files it gives 33, 67
            ' and then 100.
            ToolStripProgressBar1.Value = (100.0 / Val(TextBox7.Text)) * j
            If CheckBox2.Checked = True Then
                objApp.Visible = True
            Else
                objApp.Visible = False
            End If
            objWorksheet = objWorkbook.Worksheets(ComboBox15.Text)

            '往Workbook文件写入数据
            Dim row As Integer = 0

            For k As Integer = 1 To mappingCount
                ' The destination is column 1 of the mapping row joined to n. A row mapping "B3"
                ' to "C" writes that value to C2 for the first file and to C3 for the second.
                objWorksheet.Range(ListView8.Items(row).SubItems(1).Text + n.ToString).Value = Data(row)
                row = row + 1
            Next
            ' n moves on once per source file, not once per mapped cell.
            n = n + 1
            objWorkbook.Save()
            objWorkbook.Close()
        Next
        objApp.Quit()
        ToolStripStatusLabel1.Text = "处理完成"

        objApp = Nothing

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Closes the default instance of Form2 before this form closes.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Form2.Close()
        Close()
    End Sub

    ''' <summary>
    ''' Appends a ComboBox2/ComboBox4 pair to ListView5 and adds one to the counter in TextBox14,
    ''' which Button18 resets.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim Count As Integer
        Dim lv As New ListViewItem
        Count = TextBox14.Text
        Count = Count + 1
        TextBox14.Text = Count
        lv.Text = ComboBox2.Text
        lv.SubItems.Add(ComboBox4.Text)
        ListView5.Items.Add(lv)
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        ListView5.Items.Clear()
        TextBox14.Text = 0
    End Sub

    ''' <summary>
    ''' Adds the picked files to ListView6 with image index 2. The count starts from TextBox6, so it
    ''' grows on top of earlier additions to either list.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        ToolStripProgressBar1.Value = 0 '进度条清零
        Dim i As Long
        i = TextBox6.Text
        Dim lv1 As New ListViewItem
        Dim dig As New OpenFileDialog
        Try
            dig.Multiselect = True
            dig.Title = "请选择文件"
            If dig.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim file As String
                For Each file In dig.FileNames
                    ListView6.Items.Add(file, 2)
                    i = i + 1
                Next
                TextBox6.Text = i
            Else
            End If
        Catch ex As Exception
        End Try
        ' The running total is shown even when the dialog is cancelled.
        ToolStripStatusLabel1.Text = i
    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        ToolStripProgressBar1.Value = 0
        TextBox6.Text = ListView6.Items.Count
        Dim i As Integer = 0
        Dim objApp As Excel.Application = CreateObject("Excel.Application")
        Dim objWorkbook As Workbook
        Dim objWorksheet As Worksheet
        ' TextBox6 is one running count that the ListView3, ListView6 and ListView7 loaders add
        ' to, so it is set above to the items of ListView6, which are read by index i.
        For j As Long = 1 To TextBox6.Text
            ' Items are read by index i starting at 0, while j counts from 1 for the status and
            ' progress display.
            objWorkbook = objApp.Workbooks.Open(ListView6.Items(i).Text)
            ToolStripStatusLabel1.Text = "正在处理,请稍后....."
            ToolStripStatusLabel2.Text = j & "/" & TextBox6.Text
            objApp.Visible = False
            ' The sheet name is fixed, so a workbook without a sheet named "Sheet1" throws here.
            objWorksheet = objWorkbook.Worksheets("Sheet1")
            ' TextBox8 holds the target cell address and TextBox9 holds the text written into it.
            objWorksheet.Range(TextBox8.Text).Value = TextBox9.Text
            i = i + 1
            ToolStripProgressBar1.Value = 100 / Val(TextBox6.Text) * j
            objWorkbook.Save()
            objWorkbook.Close()
        Next
        objApp.Quit()
        ToolStripStatusLabel1.Text = "处理完成"
        objApp = Nothing
    End Sub

    ''' <summary>
    ''' Loads a text file with one workbook path per line into ListView6.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Dim listFile As String
        OpenFileDialog1.InitialDirectory = "c:\"
        OpenFileDialog1.Filter = "Excel文件 (*.txt)|*.txt|All files (*.*)|*.*"
        ' Index 2 selects the "All files" filter first.
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            listFile = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If

        Dim i As Long
        i = TextBox6.Text
        Dim SR As New System.IO.StreamReader(listFile)
        Dim FilePath As String = SR.ReadLine

        ' ReadLine returns Nothing at end of file, and VB treats Nothing as equal to "". The loop
        ' therefore stops at end of file or at the first blank line, and any lines after a blank
        ' line are ignored.
        While FilePath <> ""
            ListView6.Items.Add(FilePath, 2)
            FilePath = SR.ReadLine
            i = i + 1
        End While
        TextBox6.Text = i '显示全部文件的个数
        SR.Close()
        ToolStripStatusLabel1.Text = i

    End Sub
    ''' <summary>
    ''' Works like Button19 but adds to ListView7. It still adds to the same TextBox6 counter.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        ToolStripProgressBar1.Value = 0 '进度条清零
        Dim i As Long
        i = TextBox6.Text
        Dim lv1 As New ListViewItem
        Dim dig As New OpenFileDialog
        Try
            dig.Multiselect = True
            dig.Title = "请选择文件"
            If dig.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim file As String
                For Each file In dig.FileNames
                    ListView7.Items.Add(file, 2)
                    i = i + 1
                Next
                TextBox6.Text = i
            Else
            End If
        Catch ex As Exception
        End Try
        ToolStripStatusLabel1.Text = i
    End Sub

    ''' <summary>
    ''' Works like Button21, loading the listed paths into ListView7.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        Dim listFile As String
        OpenFileDialog1.InitialDirectory = "c:\"
        OpenFileDialog1.Filter = "Excel文件 (*.txt)|*.txt|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            listFile = OpenFileDialog1.FileName
        Else
            Exit Sub
        End If

        Dim i As Long
        i = TextBox6.Text
        Dim SR As New System.IO.StreamReader(listFile)
        Dim FilePath As String = SR.ReadLine

        While FilePath <> ""
            ListView7.Items.Add(FilePath, 2)
            FilePath = SR.ReadLine
            i = i + 1
        End While
        TextBox6.Text = i '显示全部文件的个数
        SR.Close()
        ToolStripStatusLabel1.Text = i
    End Sub

    ''' <summary>
    ''' Runs a find-and-replace on the first worksheet of every workbook in ListView7. TextBox6 is
    ''' first recounted from that list.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        ToolStripProgressBar1.Value = 0
        TextBox6.Text = ListView7.Items.Count
        Dim i As Integer = 0
        Dim objApp As Excel.Application = CreateObject("Excel.Application")
        Dim objWorkbook As Workbook
        Dim objWorksheet As Worksheet
        For j As Long = 1 To TextBox6.Text
            objWorkbook = objApp.Workbooks.Open(ListView7.Items(i).Text)
            ToolStripStatusLabel1.Text = "正在处理,请稍后....."
            ToolStripStatusLabel2.Text = j & "/" & TextBox6.Text
            objApp.Visible = False
            ' The worksheet is taken by position, so the first sheet is used whatever its name.
            objWorksheet = objWorkbook.Worksheets(1)
            ' Replaces every occurrence of the TextBox11 text with the TextBox10 text inside the
            ' used range. Options that are left out, such as LookAt, fall back to Excel's current
            ' find-and-replace settings.
            objWorksheet.UsedRange.Replace(TextBox11.Text, TextBox10.Text)
            i = i + 1
            ToolStripProgressBar1.Value = 100 / Val(TextBox6.Text) * j
            objWorkbook.Save()
            objWorkbook.Close()
        Next
        objApp.Quit()
        ToolStripStatusLabel1.Text = "处理完成"
        objApp = Nothing
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim result As DialogResult = FolderBrowserDialog1.ShowDialog()
        If result = DialogResult.OK Then
            TextBox4.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' The chosen folder is stored in TextBox12, which Button26 scans.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        Dim result As DialogResult = FolderBrowserDialog1.ShowDialog()
        If result = DialogResult.OK Then
            TextBox12.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Writes the full path of each file in the TextBox12 folder into column A of the first sheet
    ''' of the TextBox1 workbook.
    ''' </summary>
    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        Dim selpath As String
        Dim fileList As String()
        Dim fil As Object
        Dim fname As Object, path As Object
        Dim r As Integer
        Dim Mobj As Workbook
        Dim Msheet As Worksheet
        Dim objApp As Excel.Application = CreateObject("Excel.Application")
        Mobj = objApp.Workbooks.Open(TextBox1.Text)
        Msheet = Mobj.Worksheets(1)
        path = TextBox12.Text & "\"
        fil = "*.*"
        ' Dir called with a pattern starts a new listing and returns the first matching name.
        ' Directories and hidden files are not included.
        fname = Dir(path & fil)
        ' Len returns 0 once Dir runs out of names, which ends the loop.
        Do While Len(fname)
            r = r + 1
            ' The array grows by one slot each pass. Names are stored from index 1, matching the
            ' row number r.
            ReDim Preserve fileList(r)
            fileList(r) = path & fname
            ' The first name goes to A1, the second to A2, and so on.
            Msheet.Range("A" & r).Value = path & fname
            ' Dir with no arguments continues the listing started above.
            fname = Dir
        Loop
        Mobj.Save()
        objApp.Quit()
    End Sub

    ''' <summary>
    ''' TextBox6 is not reset here; Button20 recounts it from ListView6 before looping.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        ListView6.Items.Clear()
    End Sub

    ''' <summary>
    ''' TextBox6 is not reset here; Button23 recounts it from ListView7 before looping.
    ''' </summary>
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        ListView7.Items.Clear()
    End Sub

    ''' <summary>
    ''' Adds one mapping row: the source cell from ComboBox19 and the destination column from
    ''' ComboBox18. TextBox13 counts these rows, and Button13 reads it as the number of mappings to
    ''' copy.
    ''' </summary>
    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        Dim lv As New ListViewItem
        Dim Count As Long
        lv.Text = ComboBox19.Text
        lv.SubItems.Add(ComboBox18.Text)
        ListView8.Items.Add(lv)
        Count = TextBox13.Text
        Count = Count + 1
        TextBox13.Text = Count
    End Sub

    ''' <summary>
    ''' Clears the mappings and sets the counter back to 0, keeping the two in step for Button13.
    ''' </summary>
    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        ListView8.Items.Clear()
        TextBox13.Text = 0
    End Sub

    Private Sub TabPage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage3.Click

    End Sub
End Class
