' Drives Excel through Office Interop from a Windows form. It copies cell values between workbooks
' and checks the last character of 18-character entries in a column. Button3 reads one row of a
' source workbook (TextBox1) at a time, copies the cells listed in ListView5 into a template
' workbook (TextBox2), and saves a copy named from that row. Button7 writes values from successive
' source rows into the workbooks listed in ListView1, using the column-to-cell pairs in ListView2.
' Button10 marks each row of every workbook in ListView3. The file-picking buttons fill ListView1,
' ListView3 and ListView4 and keep running counts in TextBox5, TextBox6 and TextBox7, and the
' processing loops use these counts as their bounds. Each processing handler starts its own Excel
' instance and quits it before returning.
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    '多工作簿拷贝

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        '单个工作簿，多个数据内容转为多个工作簿
        '第二功能
        '一个工作簿，拷贝一个工作表内容，拷贝次数大于等于2，
        '修改A列内容，
        '保存拷贝的工作簿
        ToolStripProgressBar1.Value = 0

        ' For each source row, the source is reopened and ColumnCount cells are read into Values,
        ' using the column letters in the first column of ListView5. The template is then opened,
        ' the values go to the cell addresses in the second column of ListView5, and the template
        ' is saved under the name held in that row's ComboBox1 cell.
        Dim MyApp As Excel.Application
        Dim MyBook As Excel.Workbook
        Dim Mysheet As Excel.Worksheet
        Dim StartIndex As Integer
        Dim ColumnCount As Integer
        Dim OutFileName As String
        Dim ii As Integer
        Dim ii2 As Integer
        Dim ii3 As Integer
        Dim Values As Object()
        Dim index As Integer
        Dim jj_infile As Integer
        Dim jj_inColumn As Integer
        Dim jj_Columns As Integer
        Dim iPercent As Double

        Dim StartReadRow As Integer
        Dim EndReadRow As Integer
        Dim OutFileRow As Integer

        ' A single Excel instance serves the whole click. Visibility follows CheckBox1 and is set
        ' again after each Open.
        MyApp = New Excel.Application
        If CheckBox1.Checked Then
            MyApp.Visible = True
        Else
            MyApp.Visible = False
        End If
        '-----------------------------------------------------------------------
        '准备保存的新工作簿的文件名
        '-----------------------------------------------------------------------

        MyBook = MyApp.Workbooks.Open(TextBox1.Text)
        Mysheet = MyBook.Worksheets(ComboBox3.Text)
        Mysheet.Activate()

        StartIndex = 2   '文件名所在行数
        StartReadRow = 1
        ' EndReadRow comes from TextBox3 by implicit conversion, so text that is not a number
        ' throws before any row is processed. With TextBox3 = 3 the outer loop runs three times
        ' and reads rows 2, 3 and 4, because StartIndex starts at 2.
        EndReadRow = TextBox3.Text
        For ii = StartReadRow To EndReadRow
            ' This inner loop always runs exactly once per row.
            For ii2 = 1 To 1

                ' The source is opened again each row because the read step closes it at the end
                ' of the row.
                MyBook = MyApp.Workbooks.Open(TextBox1.Text)
                If CheckBox1.Checked Then
                    MyApp.Visible = True
                Else
                    MyApp.Visible = False
                End If
                Mysheet = MyBook.Worksheets(ComboBox3.Text)
                Mysheet.Activate()

                ' The name cell is built from a column letter and the row number, for example "A"
                ' and 2 give "A2". No extension is added, so the cell text decides the saved file
                ' name.
                OutFileName = Mysheet.Range(ComboBox1.Text & StartIndex).Value

                '-----------------------------------------------------------------------
                '一个工作簿，所有工作表生成数组，
                '-----------------------------------------------------------------------
                ColumnCount = TextBox14.Text

                ' This gives ColumnCount + 1 slots, and only 0 to ColumnCount - 1 are filled.
                ' TextBox14 must not exceed the number of items in ListView5.
                ReDim Values(ColumnCount)
                index = 0
                jj_infile = 0
                For jj_inColumn = 1 To ColumnCount
                    ' The first sub-item is a column letter with the current row appended, for
                    ' example "C" & 2 = "C2". index and jj_infile both equal jj_inColumn - 1, so
                    ' they address the same ListView5 entry and Values slot.
                    Values(index) = Mysheet.Range(ListView5.Items(jj_infile).SubItems(0).Text & StartIndex).Value
                    index = index + 1
                    jj_infile = jj_infile + 1
                Next

                ' The source is saved and closed before the template opens, so only one of the two
                ' workbooks is open during the write step.
                MyBook.Save()
                MyBook.Close()


                '-----------------------------------------------------------------------
                '生成新的工作簿，将数组 拷贝到A 与 B  列
                '-----------------------------------------------------------------------

                MyBook = MyApp.Workbooks.Open(TextBox2.Text)
                ' The status text shows the template path, and the counter shows the row number
                ' out of TextBox3.
                ToolStripStatusLabel1.Text = "正在处理：" & TextBox2.Text
                ToolStripStatusLabel2.Text = ii & "/" & TextBox3.Text

                ' The percentage grows with the row. With TextBox3 = 4, rows 1 to 4 give 25, 50,
                ' 75 and 100.
                iPercent = 100 / Val(TextBox3.Text) * ii

                ToolStripProgressBar1.Value = iPercent
                If CheckBox1.Checked Then
                    MyApp.Visible = True
                Else
                    MyApp.Visible = False
                End If
                ''-----------------------------------------------------------------------
                '读取单元格中的名字作为工作簿名
                '-----------------------------------------------------------------------
                Mysheet = MyBook.Worksheets(ComboBox11.Text)

                index = 0
                jj_infile = 0

                For jj_inColumn = 1 To ColumnCount
                    ' The second sub-item is used as a full address with no row appended. Every
                    ' output file therefore receives each value in the same cell.
                    Mysheet.Range(ListView5.Items(jj_infile).SubItems(1).Text).Value = Values(index)
                    index = index + 1
                    jj_infile = jj_infile + 1
                Next

                ' SaveAs writes the filled template into the TextBox4 folder. Because the workbook
                ' now points at the new file, the Close below leaves the template on disk
                ' unchanged.
                MyBook.SaveAs(TextBox4.Text & "\" & OutFileName)

                MyBook.Close()

            Next
            ' StartIndex advances once per outer iteration and stays in step with ii, as ii + 1.
            StartIndex = StartIndex + 1   '文件名所在行数
        Next
        ' Excel is quit only after all rows, and the reference is then dropped.
        MyApp.Quit()

        ToolStripStatusLabel1.Text = "处理完成"
        MyApp = Nothing
    End Sub
    '选择文件

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ToolStripProgressBar1.Value = 0
        Dim file As String
        Dim FileReName As String
        Dim TotalFileNum As Long

        ' The count continues from TextBox5, so repeated selections add up. Button7 uses TextBox5
        ' as the number of ListView1 files, and Button6 clears both together.
        TotalFileNum = TextBox5.Text
        Dim NewLi As New ListViewItem

        Dim OFD As New OpenFileDialog()
        ' Any exception from the dialog or from adding items is swallowed, and the count reached
        ' before the failure is not written back.
        Try
            OFD.Multiselect = True         '多选文件 

            OFD.Title = "请选择文件"
            If OFD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                For Each file In OFD.FileNames
                    ' Each path is added with image index 2 of the list's image list.
                    ListView1.Items.Add(file, 2)
                    TotalFileNum = TotalFileNum + 1
                Next
                TextBox5.Text = TotalFileNum
            Else

            End If

        Catch ex As Exception
        End Try

        ToolStripStatusLabel1.Text = TotalFileNum
    End Sub
    ''清空清单

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Clearing the list and zeroing TextBox5 together keeps Button7's file count equal to the
        ' ListView1 entries.
        ListView1.Items.Clear()
        TextBox5.Text = 0
    End Sub
    ''添加清单

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim NewLi As New ListViewItem
        Dim ii As Integer
        ii = TextBox5.Text

        Dim ii2 As Integer

        ii2 = 2

        ' Adds one mapping to ListView2. The item text (ComboBox7) is a source column letter, and
        ' the sub-item (ComboBox8) is the target cell address that Button7 writes to.
        NewLi.Text = ComboBox7.Text
        NewLi.SubItems.Add(ComboBox8.Text)
        ListView2.Items.Add(NewLi)

    End Sub
    ''生成任务工作簿
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ToolStripProgressBar1.Value = 0

        ' For file ii, each ListView2 mapping reads column SubItems(0), row ii + 1, of the
        ' ComboBox10 sheet in the TextBox1 workbook. The value is written to address SubItems(1)
        ' on the ComboBox9 sheet of ListView1 file ii - 1, which is then saved and closed. For
        ' example, file 1 receives row 2 and file 2 receives row 3.
        Dim MyApp As Excel.Application
        Dim MyBook As Excel.Workbook
        Dim Mysheet As Excel.Worksheet
        Dim StartIndex As Integer
        Dim StartXingMing As String
        Dim I_FileNum As Integer
        Dim ii As Integer
        Dim ii2 As Integer
        Dim jj_infile As Integer
        Dim jj_inColumn As Integer
        Dim iPercent As Double
        Dim MaxListView2Items As Integer
        Dim MaxListView1Items As Integer

        MyApp = New Excel.Application
        If CheckBox2.Checked Then
            MyApp.Visible = True
        Else
            MyApp.Visible = False
        End If
        '-----------------------------------------------------------------------
        '准备保存的新工作簿的文件名
        '-----------------------------------------------------------------------

        MyBook = MyApp.Workbooks.Open(TextBox1.Text)
        Mysheet = MyBook.Worksheets(ComboBox10.Text)
        Mysheet.Activate()

        StartIndex = 2   '文件名所在行数
        ' The file count comes from TextBox5. It must not exceed the ListView1 entries, because
        ' ListView1.Items(ii - 1) is indexed with it.
        I_FileNum = TextBox5.Text '文件名所在行数
        MaxListView2Items = ListView2.Items.Count

        '-----------------------------------------------------------------------
        '根据选择进行输出
        '-----------------------------------------------------------------------
        For ii = 1 To I_FileNum
            ' Resetting to 0 for each file makes jj_inColumn equal ii2 - 1, walking the ListView2
            ' mappings in order.
            jj_inColumn = 0
            For ii2 = 1 To MaxListView2Items

                MyBook = MyApp.Workbooks.Open(TextBox1.Text)

                If CheckBox2.Checked Then
                    MyApp.Visible = True
                Else
                    MyApp.Visible = False
                End If

                Mysheet = MyBook.Worksheets(ComboBox10.Text)
                Mysheet.Activate()
                '-----------------------------------------------------------------------
                '读取单元格中的文件名，做为工作簿名 用来查找
                '-----------------------------------------------------------------------
                StartXingMing = Mysheet.Range(ListView2.Items(jj_inColumn).SubItems(0).Text & StartIndex).Value  '正常从0开始

                ' MyBook now refers to the target file. The Save and Close below act on this file.
                MyBook = MyApp.Workbooks.Open(ListView1.Items(ii - 1).Text)
                Mysheet = MyBook.Worksheets(ComboBox9.Text)


                If CheckBox2.Checked Then
                    MyApp.Visible = True
                Else
                    MyApp.Visible = False
                End If
                ToolStripStatusLabel1.Text = "正在处理：" & ListView1.Items(ii - 1).Text
                ToolStripStatusLabel2.Text = ii & "/" & TextBox5.Text
                ' The percentage depends only on the file index, so it repeats for every mapping
                ' of the same file.
                iPercent = 100 / Val(TextBox5.Text) * ii
                ToolStripProgressBar1.Value = iPercent
                '-----------------------------------------------------------------------
                '读取单元格中的名字作为内容放到清单中的指定名字
                '-----------------------------------------------------------------------
                Mysheet.Range(ListView2.Items(jj_inColumn).SubItems(1).Text).Value = StartXingMing
                ' Each mapping's target file is saved and closed before the next mapping reopens
                ' both the source and that same file.
                jj_inColumn = jj_inColumn + 1
                MyBook.Save()
                MyBook.Close()
            Next
            ' The next file reads the next source row.
            StartIndex = StartIndex + 1   '文件名所在行数
        Next
        MyApp.Quit()

        ToolStripStatusLabel1.Text = "处理完成"
        MyApp = Nothing

    End Sub
    ''清单清空

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Clears only the mappings; the file list and its count stay as they are.
        ListView2.Items.Clear()

    End Sub
    ''校验身份证号码的校验位
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ToolStripProgressBar1.Value = 0  '设置第一个状态栏标签值
        Dim MyApp As Excel.Application

        ' For every ListView3 workbook, NumericUpDown1 rows are read from row 2 down in the
        ' ComboBox13 column of sheet ComboBox12. A verdict is written into the ComboBox14 column
        ' of the same row, and the workbook is saved.
        MyApp = New Excel.Application


        Dim i As Integer
        i = 0



        Dim iii, sfzh, sfzh2, index, clear, filename As String
        Dim areaA, areaB, areaC, areaD, areaE, areaF, areaG, areaH, areaI, areaJ As Object
        Dim areaK, areaL, areaM, areaN, areaO, areaP, areaQ, areaR, areaS, areaT As Object

        Dim iii2 As Integer
        Dim cmp(,), jj As String
        Dim NewName
        Dim Mybook As Excel.Workbook
        Dim Mysheet As Excel.Worksheet
        Dim remainder As Object
        Dim f As Object
        Dim expected As Object
        Dim weightedSum As Object
        Dim iPercent As Double
        Dim FileNum As Long

        ' TextBox6 also counts the files of ListView6 and ListView7, so it is set here to the number
        ' of entries in ListView3.
        TextBox6.Text = ListView3.Items.Count
        ' FileNum bounds the outer loop and also divides the progress percentage.
        FileNum = TextBox6.Text


        For ii3 As Long = 1 To FileNum  '修改第二个

            ' iii2 is the sheet row, and it restarts at 2 for each workbook.
            iii2 = 2

            ' i indexes ListView3 and rises by one at the end of each file, so it equals ii3 - 1.
            Mybook = MyApp.Workbooks.Open(ListView3.Items(i).Text)
            ToolStripStatusLabel1.Text = "正在处理：" & ListView3.Items(i).Text
            ToolStripStatusLabel2.Text = ii3 & "/" & TextBox6.Text

            If CheckBox3.Checked Then
                MyApp.Visible = True
            Else
                MyApp.Visible = False
            End If

            Mysheet = Mybook.Worksheets(ComboBox12.Text)
            Mysheet.Activate()

            '定义2X11的数组
            ReDim cmp(1, 10)
            ' Row 0 of cmp holds the possible remainders 0 to 10, and row 1 holds the character
            ' expected for each remainder. The table is rebuilt for every file with the same
            ' contents.
            cmp(0, 0) = 0
            cmp(0, 1) = 1
            cmp(0, 2) = 2
            cmp(0, 3) = 3
            cmp(0, 4) = 4
            cmp(0, 5) = 5
            cmp(0, 6) = 6
            cmp(0, 7) = 7
            cmp(0, 8) = 8
            cmp(0, 9) = 9
            cmp(0, 10) = 10
            cmp(1, 0) = "1"
            cmp(1, 1) = "0"
            cmp(1, 2) = "X"
            cmp(1, 3) = "9"

            cmp(1, 4) = "8"
            cmp(1, 5) = "7"
            cmp(1, 6) = "6"
            cmp(1, 7) = "5"
            cmp(1, 8) = "4"
            cmp(1, 9) = "3"
            cmp(1, 10) = "2"

            ' With NumericUpDown1 = 5, rows 2 to 6 are checked.
            For rrr = 1 To NumericUpDown1.Value  '读入第一列
                ' An empty cell yields a zero-length value and goes to the Else branch, where
                ' nothing is written.
                sfzh = Mysheet.Range(ComboBox13.Text & iii2).Value

                If Len(sfzh) = 18 Then   '只要长度等于18 的
                    ' The characters are taken right to left, so areaA is the last character and
                    ' areaR the first.
                    areaA = sfzh.Substring(17, 1)
                    areaB = sfzh.Substring(16, 1)
                    areaC = sfzh.Substring(15, 1)
                    areaD = sfzh.Substring(14, 1)
                    areaE = sfzh.Substring(13, 1)
                    areaF = sfzh.Substring(12, 1)
                    areaG = sfzh.Substring(11, 1)
                    areaH = sfzh.Substring(10, 1)
                    areaI = sfzh.Substring(9, 1)
                    areaJ = sfzh.Substring(8, 1)
                    areaK = sfzh.Substring(7, 1)
                    areaL = sfzh.Substring(6, 1)
                    areaM = sfzh.Substring(5, 1)
                    areaN = sfzh.Substring(4, 1)
                    areaO = sfzh.Substring(3, 1)
                    areaP = sfzh.Substring(2, 1)
                    areaQ = sfzh.Substring(1, 1)
                    areaR = sfzh.Substring(0, 1)

                    ' A lowercase x is raised to upper case so that it can match the "X" entry in
                    ' cmp.
                    If areaA = "x" Then
                        areaA = "X"
                    End If

                    ' Each of the first 17 one-character strings is converted to a number by late
                    ' binding and multiplied by its weight, starting with 7 for the first
                    ' character. A non-digit among them throws here.
                    weightedSum = areaR * 7 + areaQ * 9 + areaP * 10 + areaO * 5 + areaN * 8 + areaM * 4 + areaL * 2 + areaK * 1 + areaJ * 6 + areaI * 3 + areaH * 7 + areaG * 9 + areaF * 10 + areaE * 5 + areaD * 8 + areaC * 4 + areaB * 2  ''计算第18位

                    ' weightedSum Mod 11 is always 0 to 10, so the loop below always finds a match in row 0
                    ' and always sets expected.
                    remainder = weightedSum Mod 11
                    f = 1
                    ' The loop finds the row-0 entry equal to the remainder and takes the
                    ' character beneath it. For example, a weightedSum of 57 gives 57 Mod 11 = 2,
                    ' and cmp(1, 2) = "X".
                    For j = 0 To 10  ''正确算法，对应数组
                        If cmp(0, j) = remainder Then
                            expected = cmp(1, j)
                            Exit For
                        Else
                            f = 0
                        End If

                    Next
                    ' A match writes "正确" (correct) into the verdict cell. A mismatch writes "错误"
                    ' (wrong) and recolours the fonts of both the number cell and the verdict
                    ' cell.
                    If expected = areaA Then
                        Mysheet.Range(ComboBox14.Text & iii2).Value = "正确"
                    Else
                        Mysheet.Range(ComboBox14.Text & iii2).Value = "错误"
                        Mysheet.Range(ComboBox13.Text & iii2).Font.Color = &HFF0000FF
                        Mysheet.Range(ComboBox14.Text & iii2).Font.Color = &HFF0000FF
                    End If

                Else

                    ' Lengths from 2 to 17, and over 18, are marked "非18位" (not 18 characters) and
                    ' both cells get fill colour index 17. A length of 0 or 1 is left untouched.
                    If Len(sfzh) > 1 Then
                        Mysheet.Range(ComboBox14.Text & iii2).Value = "非18位"
                        Mysheet.Range(ComboBox14.Text & iii2).Interior.ColorIndex = 17
                        Mysheet.Range(ComboBox13.Text & iii2).Interior.ColorIndex = 17

                    Else

                    End If

                End If

                ' Progress is based on the file index, not the row, so it holds steady while a
                ' file's rows are processed.
                iPercent = 100 / Val(TextBox6.Text) * ii3
                ToolStripProgressBar1.Value = iPercent  '第一个状态栏图标变化

                iii2 = iii2 + 1

            Next

            i = i + 1  '第一个循环
            ' The workbook is saved after all of its rows but not closed. It stays open in this
            ' Excel instance until the Quit below.
            Mybook.Save()

        Next
        MyApp.Quit()
        ToolStripStatusLabel1.Text = "处理完成"

        MyApp = Nothing

    End Sub
    '选择文件

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ToolStripProgressBar1.Value = 0
        Dim file As String
        Dim FileReName As String
        Dim TotalFileNum As Long

        ' The count continues from TextBox6, which the ListView6 and ListView7 loaders add to as
        ' well. Button10 sets it to the number of ListView3 entries before it reads them.
        TotalFileNum = TextBox6.Text
        Dim NewLi As New ListViewItem

        ' As in Button5, exceptions are swallowed. ListView3 entries are later opened by Button10
        ' in list order.
        Dim OFD As New OpenFileDialog()
        Try
            OFD.Multiselect = True         '多选文件 

            OFD.Title = "请选择文件"
            If OFD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                For Each file In OFD.FileNames
                    ListView3.Items.Add(file, 2)
                    TotalFileNum = TotalFileNum + 1
                Next
                TextBox6.Text = TotalFileNum
            Else

            End If

        Catch ex As Exception
        End Try

    End Sub
    ''清单清空

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' The count is cleared together with the list, so Button11 counts again from 0. Button10
        ' sets the count to the number of ListView3 entries itself before it reads them.
        TextBox6.Text = 0
        ListView3.Items.Clear()
    End Sub
    ''选择文件

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click

        ToolStripProgressBar1.Value = 0
        Dim file As String
        Dim FileReName As String
        Dim TotalFileNum As Long

        ' The count continues from TextBox7 and is increased once per selected file. Button14
        ' clears the list and this count together.
        TotalFileNum = TextBox7.Text
        Dim NewLi As New ListViewItem

        Dim OFD As New OpenFileDialog()
        Try
            OFD.Multiselect = True         '多选文件 

            OFD.Title = "请选择文件"
            If OFD.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                For Each file In OFD.FileNames
                    ListView4.Items.Add(file, 2)
                    TotalFileNum = TotalFileNum + 1
                Next
                TextBox7.Text = TotalFileNum
            Else

            End If

        Catch ex As Exception
        End Try

        ' The status bar shows the running total rather than a message.
        ToolStripStatusLabel1.Text = TotalFileNum

    End Sub
    ''删除列表

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' ListView4 and its count in TextBox7 are reset together so that they stay equal.
        ListView4.Items.Clear()
        TextBox7.Text = 0
    End Sub


End Class
