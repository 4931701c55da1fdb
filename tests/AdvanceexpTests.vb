' What the advanceexp tests share: the add-in's folder, where the form keeps its key and
' settings, cleared before each test, and the form, opened as the hub opens it.
Public MustInherit Class ExporterTests
    Implements IDisposable

    Protected ReadOnly location As String = AppDomain.CurrentDomain.BaseDirectory
    Protected ReadOnly today As String = Format(Now, "yyyyMMdd")

    Public Sub New()
        UseService()
        File.Delete(Path.Combine(location, "uploadkey"))
        File.Delete(Path.Combine(location, "upload_setup"))
    End Sub

    Protected Function Open() As advanceexp
        ' Calling Show, and not only New, raises Load, so whatever the form does on opening has
        ' run before the test uses it.
        Dim form As New advanceexp()
        form.Show()
        Return form
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub
End Class

Public Class AdvanceexpTests
    Inherits ExporterTests

    ' Exports to the workbook's folder and returns the file's lines.
    Private Function Export(ByVal form As advanceexp, Optional ByVal encoding As Text.Encoding = Nothing) As String()
        ' The file lands next to the loaded workbook, in the temp folder Load made. It is read as
        ' UTF-8 unless the caller names another encoding.
        form.Button_savecsv.PerformClick()
        Dim file As String = Path.Combine(Book().Path, "data" & today & ".csv")
        Return IO.File.ReadAllLines(file, If(encoding, Text.Encoding.UTF8))
    End Function

    <Fact>
    Public Sub Export_to_file_takes_titles_up_to_the_last_title_and_rows_down_to_the_last_filled()
        ' The x in column 6 is dropped because columns stop at the last title. The empty fourth
        ' row is kept because rows run down to 广州, the last filled one.
        Load("城市,产品,销量", "上海,苹果,120", "北京,香蕉,3.5,,,x", ",,", "广州,梨,7")
        Dim form As advanceexp = Open()
        form.TextBox_split.Text = ";"
        form.ComboBox_code.Text = "unicode"
        form.CheckBox_gentime.Checked = True
        ' The time box adds an UploadTime title and a yyyy-MM-dd HH:mm:ss stamp on every data
        ' line, the empty row's too.
        Dim lines() As String = Export(form, Text.Encoding.Unicode)
        Dim time As String = "[0-9]{4}-[0-9]{2}-[0-9]{2} [0-9]{2}:[0-9]{2}:[0-9]{2}$"
        Assert.Equal("城市;产品;销量;UploadTime", lines(0))
        Assert.Matches("^上海;苹果;120;" & time, lines(1))
        Assert.Matches("^北京;香蕉;3.5;" & time, lines(2))
        Assert.Matches("^;;;" & time, lines(3))
        Assert.Matches("^广州;梨;7;" & time, lines(4))
        Assert.Equal(5, lines.Length)
        ' The unicode choice writes UTF-16 little-endian, whose byte order mark is FF FE.
        Assert.Equal({&HFF, &HFE}, IO.File.ReadAllBytes(Path.Combine(Book().Path, "data" & today & ".csv")).Take(2).Select(Function(b) CInt(b)))
        ' The 4 rows include the empty one, and the 3 columns leave out the timestamp.
        Assert.StartsWith("共导出4行3列记录到文件:", form.TextBox_result_label.Text)
        Dim desktop As String = Folder()
        ' A fresh temp folder stands in as the desktop that the export should write to.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", desktop)
        form.RadioButton_desktop.Checked = True
        form.Button_savecsv.PerformClick()
        Assert.True(File.Exists(Path.Combine(desktop, "data" & today & ".csv")))
    End Sub

    <Fact>
    Public Sub Export_to_sheet_writes_a_new_active_sheet()
        Load("城市,销量", "上海,120", "北京,5")
        Dim form As advanceexp = Open()
        form.RadioButton_sheet.Checked = True
        form.Button_savecsv.PerformClick()
        Dim added As Excel.Worksheet = Sheet()
        Assert.Equal(2, Book().Sheets.Count)
        Assert.Equal("Sheet2", added.Name)
        ' The query runs rows outside and columns inside, so cells compare row by row. CStr turns
        ' 120 and 5 back into text.
        Assert.Equal({"城市", "销量", "上海", "120", "北京", "5"}, From r In {1, 2, 3} From c In {1, 2} Select CStr(added.Cells(r, c).Value))
        Assert.Equal("共导出2行2列记录到当前Sheet", form.TextBox_result_label.Text)
        Assert.True(Book().Application.ScreenUpdating)
    End Sub

    <Fact>
    Public Sub Unpivot_gives_a_line_for_each_value_under_its_header_levels()
        Load(",,2026,", "城市,产品,一月,二月", "上海,苹果,120,0", "北京,香蕉,,5")
        ' 2026 is stored in C1 only. The expected 二月 lines also get 2026, so a merged header
        ' reaches every column under it.
        Sheet().Range(Sheet().Cells(1, 3), Sheet().Cells(1, 4)).Merge()
        Dim form As advanceexp = Open()
        form.TextBox_startrow.Text = "3"
        form.CheckBox_transform.Checked = True
        form.TextBox_valuecolumn.Text = "3"
        ' From start row 3 the form has set title row 2 and two header levels, rows 1 and 2.
        Assert.Equal("2", form.TextBox_titlerow.Text)
        Assert.Equal("2", form.TextBox_mlevel.Text)
        ' Columns left of value column 3 stay, each header level becomes a column (C1, C2), and
        ' each value cell becomes a line. 北京's empty 一月 gives no line; 上海's 0 does while the zero
        ' box is checked.
        Assert.Equal({"城市,产品,C1,C2,Data", "上海,苹果,2026,一月,120", "上海,苹果,2026,二月,0", "北京,香蕉,2026,二月,5"}, Export(form))
        form.CheckBox_Zero.Checked = False
        Assert.Equal({"城市,产品,C1,C2,Data", "上海,苹果,2026,一月,120", "北京,香蕉,2026,二月,5"}, Export(form))
        ' A header level keeps its line on one record.
        Sheet().Cells(2, 3) = "一月" & vbLf & "(件,箱)"
        ' The comma inside the header is dropped too, so it cannot split the record's fields.
        Assert.Equal("上海,苹果,2026,一月(件箱),120", Export(form)(1))
        ' A value column that is not a number turns unpivot off, and the export says why it stops.
        form.TextBox_valuecolumn.Text = "a"
        Assert.False(form.TextBox_mlevel.Enabled)
        Assert.Equal(1, Answering(DialogResult.OK, Sub() form.Button_savecsv.PerformClick()))
    End Sub

    <Fact>
    Public Sub Display_values_export_what_the_cells_show()
        Load("名称,值", "pi,3.14159265358979")
        Dim form As advanceexp = Open()
        ' Unchecked, the stored double is exported; checked, the text the cell shows is exported,
        ' here rounded to 3.141592654.
        Assert.Equal("pi,3.14159265358979", Export(form)(1))
        form.CheckBox_format_text.Checked = True
        Assert.Equal("pi,3.141592654", Export(form)(1))
    End Sub

    <Fact>
    Public Sub Hidden_rows_and_columns_are_left_out_when_the_user_says_no()
        Load("城市,产品,销量", "上海,苹果,120", "北京,香蕉,5", "广州,梨,7")
        Sheet().rows(3).EntireRow.Hidden = True
        Sheet().columns(2).EntireColumn.Hidden = True
        Dim form As advanceexp = Open()
        Dim lines() As String = Nothing
        ' Two questions are asked, and answering No leaves out hidden row 3 (北京) and hidden column
        ' 2 (产品).
        Assert.Equal(2, Answering(DialogResult.No, Sub() lines = Export(form)))
        Assert.Equal({"城市,销量", "上海,120", "广州,7"}, lines)
    End Sub

    <Fact>
    Public Sub Checks_ask_and_follow_the_answer()
        Load("城市,销量", "上海,120", "上海,120", "北京,五")
        Dim form As advanceexp = Open()
        Dim lines() As String = Nothing
        ' No to the duplicate drops it.
        form.CheckBox_validate.Checked = False
        Assert.Equal(1, Answering(DialogResult.No, Sub() lines = Export(form)))
        Assert.Equal({"城市,销量", "上海,120", "北京,五"}, lines)
        form.CheckBox_repeat.Checked = False
        form.CheckBox_validate.Checked = True
        ' No to the type check stops the export there.
        Assert.Equal(1, Answering(DialogResult.No, Sub() lines = Export(form)))
        ' Rows before 北京,五 are still written. Both 上海 rows are there, so this is the new file and
        ' not the last export's.
        Assert.Equal({"城市,销量", "上海,120", "上海,120"}, lines)
    End Sub

    <Fact>
    Public Sub Settings_are_saved_by_an_export_read_on_open_and_reset()
        Load("城市,销量", "上海,120")
        Dim first As advanceexp = Open()
        first.TextBox_split.Text = ";"
        first.CheckBox_gentime.Checked = True
        first.CheckBox_format_text.Checked = True
        Export(first)
        ' This value is never exported, so it is not saved and the second form still opens with
        ' the semicolon.
        first.TextBox_split.Text = "|"
        Dim second As advanceexp = Open()
        Assert.Equal(";", second.TextBox_split.Text)
        Assert.True(second.CheckBox_gentime.Checked)
        Assert.True(second.CheckBox_format_text.Checked)
        second.Button_reset.PerformClick()
        Assert.Equal(",", second.TextBox_split.Text)
        Assert.False(second.CheckBox_gentime.Checked)
        Assert.False(second.CheckBox_format_text.Checked)
    End Sub

    <Fact>
    Public Sub An_L5_key_locks_the_settings_on_open()
        Load("城市,销量", "上海,120")
        File.WriteAllText(Path.Combine(location, "upload_setup"), "2=3=True=utf-8=,=False=1=1=1=True=True=False=True=True=False=False=False")
        File.WriteAllText(Path.Combine(location, "uploadkey"), "L5ABC")
        ' Key L5ABC makes the form load those settings and lock them, reset included, while export
        ' stays on. Key ABC leaves them editable.
        Dim locked As advanceexp = Open()
        Assert.True(locked.CheckBox_transform.Checked)
        Assert.False(locked.TextBox_valuecolumn.Enabled)
        Assert.False(locked.Button_reset.Enabled)
        Assert.True(locked.Button_savecsv.Enabled)
        File.WriteAllText(Path.Combine(location, "uploadkey"), "ABC")
        Assert.True(Open().TextBox_valuecolumn.Enabled)
    End Sub

    <Fact>
    Public Sub Double_click_fills_a_box_from_the_active_cell()
        Load("a")
        Book().Application.ActiveCell = Sheet().Cells(5, 3)
        Dim form As advanceexp = Open()
        Dim doubleClick As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' OnMouseDoubleClick is protected, so it is called through reflection.
        For Each box As TextBox In {form.TextBox_startrow, form.TextBox_startcol, form.TextBox_endrow}
            doubleClick.Invoke(box, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
        Next
        ' The active cell is row 5, column 3. So start and end row become 5, start column becomes
        ' 3, and the title row, one above the start row, becomes 4.
        Assert.Equal({"5", "4", "3", "5"}, {form.TextBox_startrow.Text, form.TextBox_titlerow.Text, form.TextBox_startcol.Text, form.TextBox_endrow.Text})
    End Sub

    <Fact>
    Public Sub DB_and_split_open_the_macro_book_and_run_its_macros()
        Load("a")
        Dim shown As TextWriter = Console.Out
        Dim printed As New StringWriter()
        Console.SetOut(printed)
        Try
            Open().Button_DB.PerformClick()
            Open().Button_split.PerformClick()
        Finally
            Console.SetOut(shown)
        End Try
        ' Each button runs one plugs.xh macro, leaves that book active and closes its form.
        Assert.Equal({"macro plugs.xh!connect_sql", "macro plugs.xh!split_sheet"}, printed.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        Assert.Equal("plugs.xh", Book().Name)
        Assert.Empty(Application.OpenForms.OfType(Of advanceexp)())
    End Sub
End Class
