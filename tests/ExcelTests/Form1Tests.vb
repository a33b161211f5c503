' Each test fills Form1's controls as a user would, clicks the job's button and reads the
' workbooks it wrote. The file lists are filled as their "选择文件" buttons fill them.
Imports Excel文件处理

Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so every test gets its own random
    ''' temporary folder and its own Form1.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly F As New Form1

    Public Sub New()
        Directory.CreateDirectory(Folder)
        F.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        F.Dispose()
        ' The recursive delete removes the workbooks and any output folders a test made.
        Directory.Delete(Folder, True)
    End Sub

    ' A workbook in the test folder with one sheet holding the rows from A1 on.
    Private Function Book(ByVal name As String, ByVal sheet As String, ByVal ParamArray rows As Object()()) As String
        ' Row r of the jagged array goes to sheet row r + 1, and item c goes to column c + 1. For
        ' example, {"姓名", ""} writes A1 and an empty B1.
        Dim file As String = Path.Combine(Folder, name)
        Using wb As New XLWorkbook()
            Dim ws = wb.AddWorksheet(sheet)
            For r = 0 To rows.Length - 1
                For c = 0 To rows(r).Length - 1
                    ' SetValue keeps digit strings such as ID numbers as text.
                    ws.Cell(r + 1, c + 1).SetValue(rows(r)(c))
                Next
            Next
            wb.SaveAs(file)
        End Using
        Return file
    End Function

    ' The text of the cells of a workbook's first sheet.
    Private Function Cells(ByVal file As String, ByVal ParamArray addresses As String()) As String()
        Using wb As New XLWorkbook(file)
            ' GetString returns "" for an empty cell, which is how the tests assert that nothing
            ' was written.
            Return addresses.Select(Function(a) wb.Worksheet(1).Cell(a).GetString()).ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Each path is added with image index 2. Val reads an empty box as 0, so adding two files to
    ''' an empty count gives "2", and lists that share one count box add up.
    ''' </summary>
    Private Sub AddFiles(ByVal list As ListView, ByVal count As TextBox, ByVal ParamArray files As String())
        For Each file In files
            list.Items.Add(file, 2)
        Next
        count.Text = Val(count.Text) + files.Length
    End Sub

    ' A button clicks only when its tab page is showing.
    Private Sub Page(ByVal shown As TabPage)
        F.TabControl1.SelectedTab = shown
    End Sub

    <Fact>
    Public Sub E1_SplitsMasterRowsIntoWorkbooksNamedFromTheChosenColumn()
        Page(F.TabPage1)
        ' Rows 2 to 4 of the 数据 sheet are the master rows, and each one becomes a workbook named
        ' from column A.
        F.TextBox1.Text = Book("名单.xlsx", "数据", {"姓名", "年龄", "城市"}, {"张三", 30, "北京"}, {"李四", 40, "上海"}, {"王五", 50, "广州"})
        F.TextBox2.Text = Book("模板.xlsx", "表", {"姓名", ""}, {"城市", ""})
        F.TextBox4.Text = Directory.CreateDirectory(Path.Combine(Folder, "out")).FullName
        F.ComboBox3.Text = "数据" : F.ComboBox1.Text = "A" : F.TextBox3.Text = "3" : F.ComboBox11.Text = "表"
        ' A wrong pair cleared with Button18 must leave no count behind.
        F.ComboBox2.Text = "B" : F.ComboBox4.Text = "B9" : F.Button17.PerformClick()
        F.Button18.PerformClick()
        F.ComboBox2.Text = "A" : F.ComboBox4.Text = "B1" : F.Button17.PerformClick()
        F.ComboBox2.Text = "C" : F.ComboBox4.Text = "B2" : F.Button17.PerformClick()
        F.Button3.PerformClick()

        ' Ordinal order compares UTF-16 code units: 张 U+5F20 < 李 U+674E < 王 U+738B. This gives a
        ' fixed order whatever the culture or the directory listing order.
        Assert.Equal({"张三.xlsx", "李四.xlsx", "王五.xlsx"}, Directory.GetFiles(F.TextBox4.Text).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n, StringComparer.Ordinal))
        Assert.Equal({"李四", "上海", ""}, Cells(Path.Combine(F.TextBox4.Text, "李四.xlsx"), "B1", "B2", "B9"))
        Assert.Equal({"王五", "广州"}, Cells(Path.Combine(F.TextBox4.Text, "王五.xlsx"), "B1", "B2"))
    End Sub

    <Fact>
    Public Sub E2_FillsEachTaskWorkbookFromItsMasterRow()
        Page(F.TabPage2)
        F.TextBox1.Text = Book("名单.xlsx", "数据", {"姓名", "组"}, {"张三", "一组"}, {"李四", "二组"})
        ' Task workbooks take master rows in list order, so a.xlsx gets 张三's row and b.xlsx gets
        ' 李四's. A1 keeps its own text.
        AddFiles(F.ListView1, F.TextBox5, Book("a.xlsx", "任务", {"任务"}), Book("b.xlsx", "任务", {"任务"}))
        F.ComboBox10.Text = "数据" : F.ComboBox9.Text = "任务"
        F.ComboBox7.Text = "A" : F.ComboBox8.Text = "C1" : F.Button8.PerformClick()
        F.ComboBox7.Text = "B" : F.ComboBox8.Text = "C2" : F.Button8.PerformClick()
        F.Button7.PerformClick()

        Assert.Equal({"任务", "张三", "一组"}, Cells(Path.Combine(Folder, "a.xlsx"), "A1", "C1", "C2"))
        Assert.Equal({"李四", "二组"}, Cells(Path.Combine(Folder, "b.xlsx"), "C1", "C2"))
    End Sub

    ' Once the task workbooks are filled, the master is free for a job that writes it.
    <Fact>
    Public Sub E2_LeavesTheMasterFreeForTheNextJob()
        Page(F.TabPage2)
        F.TextBox1.Text = Book("名单.xlsx", "数据", {"姓名"}, {"张三"})
        AddFiles(F.ListView1, F.TextBox5, Book("a.xlsx", "任务", {"任务"}))
        F.ComboBox10.Text = "数据" : F.ComboBox9.Text = "任务"
        F.ComboBox7.Text = "A" : F.ComboBox8.Text = "C1" : F.Button8.PerformClick()
        F.Button7.PerformClick()
        Page(F.TabPage7)
        F.TextBox12.Text = Directory.CreateDirectory(Path.Combine(Folder, "listed")).FullName
        File.WriteAllText(Path.Combine(F.TextBox12.Text, "a.txt"), "")
        ' Button26 writes the listing into the workbook at TextBox1, the same file the E2 job has
        ' just read.
        F.Button26.PerformClick()

        ' Listed entries are full paths joined with a backslash.
        Assert.Equal({F.TextBox12.Text & "\a.txt"}, Cells(F.TextBox1.Text, "A1"))
    End Sub

    <Fact>
    Public Sub E3_MarksIdNumbersByTheirCheckCharacterInEveryFile()
        Page(F.TabPage3)
        Dim first = Book("a.xlsx", "身份证", {"身份证号"}, {"11010519491231002X"}, {"11010519491231002x"}, {"440301199001011234"},
                         {"440301199001011235"}, {"12345"}, {"A"})
        Dim second = Book("b.xlsx", "身份证", {"身份证号"}, {"440301199001011235"})
        AddFiles(F.ListView3, F.TextBox6, first, second)
        F.ComboBox12.Text = "身份证" : F.ComboBox13.Text = "A" : F.ComboBox14.Text = "B" : F.NumericUpDown1.Value = 6
        F.Button10.PerformClick()

        ' Both "X" and "x" check characters are accepted. The row that differs from the accepted
        ' one only in its last character is rejected, "12345" is reported by length, and "A"
        ' leaves B7 empty.
        Assert.Equal({"正确", "正确", "正确", "错误", "非18位", ""}, Cells(first, "B2", "B3", "B4", "B5", "B6", "B7"))
        Assert.Equal({"错误"}, Cells(second, "B2"))
        Using wb As New XLWorkbook(second)
            ' A rejected number in the second file is also marked in red font in its own cell.
            Assert.Equal(System.Drawing.Color.Red.ToArgb(), wb.Worksheet(1).Cell("A2").Style.Font.FontColor.Color.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub E4_WritesOneSummaryRowPerSource()
        Page(F.TabPage4)
        F.TextBox1.Text = Book("汇总.xlsx", "汇总", {"姓名", "金额"})
        ' Each source holds a name in B1 and an amount in C2. The pairs copy B1 to column A and C2
        ' to column B, adding one row per source below the header, so A4 stays empty.
        AddFiles(F.ListView4, F.TextBox7, Book("s1.xlsx", "表", {"", "张三"}, {"", "", 100}), Book("s2.xlsx", "表", {"", "李四"}, {"", "", 250}))
        F.ComboBox20.Text = "表" : F.ComboBox15.Text = "汇总"
        F.ComboBox19.Text = "B1" : F.ComboBox18.Text = "A" : F.Button30.PerformClick()
        F.ComboBox19.Text = "C2" : F.ComboBox18.Text = "B" : F.Button30.PerformClick()
        F.Button13.PerformClick()

        Assert.Equal({"姓名", "张三", "100", "李四", "250", ""}, Cells(F.TextBox1.Text, "A1", "A2", "B2", "A3", "B3", "A4"))
    End Sub

    <Fact>
    Public Sub E5_WritesTheCellInEveryFile()
        Page(F.TabPage5)
        AddFiles(F.ListView6, F.TextBox6, Book("a.xlsx", "Sheet1", {"a"}), Book("b.xlsx", "Sheet1", {"b"}))
        ' D4 is written in every file of ListView6, and the files' existing A1 text is kept.
        F.TextBox8.Text = "D4" : F.TextBox9.Text = "已审核"
        F.Button20.PerformClick()

        Assert.Equal({"a", "已审核"}, Cells(Path.Combine(Folder, "a.xlsx"), "A1", "D4"))
        Assert.Equal({"已审核"}, Cells(Path.Combine(Folder, "b.xlsx"), "D4"))
    End Sub

    <Fact>
    Public Sub E6_ReplacesInEveryFile()
        Page(F.TabPage6)
        ' A file left in ListView3 adds to the same count TextBox6.
        AddFiles(F.ListView3, F.TextBox6, Book("id.xlsx", "身份证", {"身份证号"}))
        ' Replacing works on substrings, so "属于旧公司" becomes "属于新公司" while "其他" is left unchanged.
        AddFiles(F.ListView7, F.TextBox6, Book("a.xlsx", "数据", {"旧公司", "旧公司北京分部"}), Book("b.xlsx", "数据", {"其他", "属于旧公司"}))
        F.TextBox11.Text = "旧公司" : F.TextBox10.Text = "新公司"
        F.Button23.PerformClick()

        Assert.Equal({"新公司", "新公司北京分部"}, Cells(Path.Combine(Folder, "a.xlsx"), "A1", "B1"))
        Assert.Equal({"其他", "属于新公司"}, Cells(Path.Combine(Folder, "b.xlsx"), "A1", "B1"))
    End Sub

    <Fact>
    Public Sub E7_ListsEveryFileOfTheFolder()
        Page(F.TabPage7)
        Dim listed = Directory.CreateDirectory(Path.Combine(Folder, "listed")).FullName
        For Each name In {"a.txt", "b.xlsx", "c.csv"}
            File.WriteAllText(Path.Combine(listed, name), "")
        Next
        F.TextBox1.Text = Book("清单.xlsx", "清单", {"旧内容"})
        F.TextBox12.Text = listed
        F.Button26.PerformClick()

        Dim rows = Cells(F.TextBox1.Text, "A1", "A2", "A3", "A4")
        ' The listing order is not fixed, so the first three rows are sorted before comparing. An
        ' empty A4 shows that no fourth row was written, and the old A1 text was overwritten.
        Assert.Equal({listed & "\a.txt", listed & "\b.xlsx", listed & "\c.csv", ""}, rows.Take(3).OrderBy(Function(r) r, StringComparer.Ordinal).Concat({rows(3)}))
        ' Listing again after a file is added saves the workbook once more.
        File.WriteAllText(Path.Combine(listed, "d.txt"), "")
        ' The second listing must save the workbook again and include the newly added d.txt.
        F.Button26.PerformClick()
        Assert.Contains(listed & "\d.txt", Cells(F.TextBox1.Text, "A1", "A2", "A3", "A4"))
    End Sub

    <Fact>
    Public Sub E8_CloseEndsTheForm()
        F.Button16.PerformClick()

        ' Closing a form shown without ShowDialog disposes it.
        Assert.True(F.IsDisposed)
    End Sub

    ' TextBox6 counts the files of ListView3, ListView6 and ListView7 together, and the jobs share
    ' one progress bar: Button20 must write only its own list, and Button10 run after it must
    ' still show its percentages.
    <Fact>
    Public Sub E3E5_ListsSharingTheFileCountRunOneAfterTheOther()
        Dim id = Book("id.xlsx", "身份证", {"身份证号"}, {"11010519491231002X"})
        AddFiles(F.ListView3, F.TextBox6, id)
        AddFiles(F.ListView6, F.TextBox6, Book("a.xlsx", "Sheet1", {"a"}), Book("b.xlsx", "Sheet1", {"b"}))
        ' The id file's A2 already holds a number. If Button20 wrote to ListView3's file as well,
        ' that A2 would become "x" and B2 could not read 正确.
        F.TextBox8.Text = "A2" : F.TextBox9.Text = "x"
        Page(F.TabPage5)
        F.Button20.PerformClick()
        Page(F.TabPage3)
        F.ComboBox12.Text = "身份证" : F.ComboBox13.Text = "A" : F.ComboBox14.Text = "B" : F.NumericUpDown1.Value = 1
        F.Button10.PerformClick()

        Assert.Equal({"x"}, Cells(Path.Combine(Folder, "b.xlsx"), "A2"))
        Assert.Equal({"正确"}, Cells(id, "B2"))
    End Sub

End Class
