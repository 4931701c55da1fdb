Public Class KeyTests
    Inherits ExporterTests

    Private Sub Key(ByVal name As String, ParamArray lines() As String)
        File.WriteAllLines(Path.Combine(ServiceData, "keys", name), lines)
    End Sub

    <Fact>
    Public Sub Upload_info_is_the_key_lines_or_empty_after_a_message()
        Key("K1", "x|/s/|", "日报|城市,")
        ' The lines come back joined by CRLF. An unknown key gives a message and an empty string.
        Assert.Equal("x|/s/|" & vbCrLf & "日报|城市,", upload.get_uploadInfo("K1"))
        Dim info As String = Nothing
        Assert.Equal(1, Answering(DialogResult.OK, Sub() info = upload.get_uploadInfo("NOKEY")))
        Assert.Equal("", info)
    End Sub

    <Fact>
    Public Sub Setting_a_key_stores_it_and_its_settings_and_an_L5_key_locks_them()
        Key("L5K", "x|/s/|3=0=True=ANSI=;=True=1=1=2=False=True=False=True=True=True=False=False")
        Key("K2", "x|/s/|")
        Load("城市,销量", "上海,120")
        Dim form As advanceexp = Open()
        Assert.Equal(1, Answering(DialogResult.OK, Sub() form.Button_setkey.PerformClick(), "L5K"))
        Assert.Equal("L5K", File.ReadAllText(Path.Combine(location, "uploadkey")))
        Assert.Equal({";", "ANSI", "3"}, {form.TextBox_split.Text, form.ComboBox_code.Text, form.TextBox_startrow.Text})
        Assert.True(form.RadioButton_share.Checked)
        Assert.False(form.TextBox_split.Enabled)
        Dim again As advanceexp = Open()
        Assert.Equal(";", again.TextBox_split.Text)
        Assert.False(again.TextBox_split.Enabled)
        ' A key without settings keeps them, and unlocks.
        Answering(DialogResult.OK, Sub() again.Button_setkey.PerformClick(), "K2")
        Assert.Equal("K2", File.ReadAllText(Path.Combine(location, "uploadkey")))
        Assert.Equal(";", again.TextBox_split.Text)
        Assert.True(again.TextBox_split.Enabled)
    End Sub

    <Fact>
    Public Sub Export_to_share_names_the_file_after_the_setup_that_matches_the_titles()
        Dim share As String = Folder() & "/"
        ' Of the two setups, only 销量日报 lists exactly the workbook's titles 城市,销量. So the file is
        ' named 销量日报, then the UserName variable, then the day's stamp.
        Key("K3", "x|" & share & "|", "其他|城市,", "销量日报|城市,销量,")
        File.WriteAllText(Path.Combine(location, "uploadkey"), "K3")
        Environment.SetEnvironmentVariable("UserName", "tester")
        Load("城市,销量", "上海,120")
        Dim form As advanceexp = Open()
        form.RadioButton_share.Checked = True
        Assert.Equal(1, Answering(DialogResult.Yes, Sub() form.Button_savecsv.PerformClick()))
        Assert.Equal({"城市,销量", "上海,120"}, File.ReadAllLines(share & "销量日报tester" & today & ".csv"))
        Assert.Equal("共上传1行2列记录", form.TextBox_result_label.Text)
        ' Titles that no setup has: a message, and no file.
        Load("城市,件数", "上海,120")
        Assert.Equal(1, Answering(DialogResult.OK, Sub() form.Button_savecsv.PerformClick()))
        Assert.Single(Directory.GetFiles(share))
    End Sub
End Class
