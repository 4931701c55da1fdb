Public Class ModelTests
    Implements IDisposable

    Private ReadOnly form As model

    Public Sub New()
        UseService()
        Load("日期,销量", "业务日期,件数", "2026-12-01,120")
        form = New model()
        form.Show()
        form.TextBox_sample.Text = "3"
    End Sub

    Private Function Script(ByVal db As String) As String
        form.ComboBox_DB.Text = db
        form.Button_hivesql.PerformClick()
        Return form.TextBox_createsql.Text
    End Function

    <Fact>
    Public Sub Hive_script_from_rows_in_lower_case()
        ' Each column gives a line of the form name string comment 'comment  sample', with the
        ' comment and sample two spaces apart. uploadtime closes the list.
        Assert.Equal("drop table if exists src_manual.xxx_xxx;" & vbCrLf & vbCrLf &
                     "create table src_manual.xxx_xxx(" & vbCrLf &
                     "`日期`  string comment '业务日期  2026-12-01'," & vbCrLf &
                     "`销量`  string comment '件数  120'," & vbCrLf &
                     "uploadtime string" & vbCrLf &
                     ")comment '手工数据:data'" & vbCrLf &
                     "row format delimited fields terminated by ',' ;" & vbCrLf &
                     "--partitioned by (xxxx string) stored as parquet;" & vbCrLf & vbCrLf &
                     "load data inpath '/user/hive/etl/src_manual.xxx_xxx' into table src_manual.xxx_xxx;", Script("HIVE"))
        ' HIVE and MYSQL produce the same text.
        Assert.Equal(Script("HIVE"), Script("MYSQL"))
        ' An empty row box gives a message, not an error.
        form.TextBox_fieldrow.Text = ""
        Assert.Equal(1, Answering(DialogResult.OK, Sub() Script("HIVE")))
    End Sub

    <Fact>
    Public Sub Scripts_from_columns_read_names_comments_and_samples_down_the_columns()
        ' Names now run down column 1, comments down column 2 and samples down column 3, so the
        ' sample box's 3 is read as a column.
        Load("日期,业务日期,2026-12-01", "销量,件数,120")
        form.CheckBox_column.Checked = True
        form.TextBox_fieldrow.Text = "1"
        form.TextBox_commentrow.Text = "2"
        Assert.Contains("`日期`  string comment '业务日期  2026-12-01'," & vbCrLf & "`销量`  string comment '件数  120'," & vbCrLf & "uploadtime string", Script("HIVE"))
        ' Kudu adds a primary key line after uploadtime, and Oracle's column comments carry the
        ' comment without the sample.
        Assert.Contains("`销量`  string comment '件数  120'," & vbCrLf & "uploadtime string," & vbCrLf & "primary key(xx,xx)", Script("Kudu"))
        Assert.Contains("[销量]  nvarchar(255) , --件数  120" & vbCrLf & "uploadtime datetime", Script("MSSQL"))
        Assert.Contains("comment on column manual.xxx_xxx.销量 is '件数';", Script("Oracle"))
    End Sub

    <Fact>
    Public Sub MSSQL_script_in_upper_case_describes_each_column()
        form.CheckBox_upper.Checked = True
        ' Checking upper case unchecks lower, so the two boxes exclude each other.
        Assert.False(form.CheckBox_lower.Checked)
        Dim sql As String = Script("MSSQL")
        Assert.StartsWith("DROP TABLE IF EXISTS [SOURCE].[ZTMP].[XXX_XXX];" & vbCrLf & vbCrLf & "CREATE TABLE [SOURCE].[ZTMP].[XXX_XXX](" & vbCrLf &
                          "[日期] NVARCHAR(255) , --业务日期  2026-12-01" & vbCrLf & "[销量] NVARCHAR(255) , --件数  120" & vbCrLf &
                          "UPLOADTIME DATETIME --上传时间" & vbCrLf & ");" & vbCrLf & vbCrLf & "COMMENT ON TABLE [SOURCE].[ZTMP].[XXX_XXX] IS 'DATA'; ", sql)
        ' MSSQL also gives each column a property statement holding its comment, here 件数 for 销量.
        Assert.Contains("@VALUE=N'件数' , @LEVEL0TYPE=N'SCHEMA',@LEVEL0NAME=N'DBO', @LEVEL1TYPE=N'TABLE',@LEVEL1NAME=N'TABLE_NAME', @LEVEL2TYPE=N'COLUMN',@LEVEL2NAME=N'销量';", sql)
        Assert.EndsWith("BULK  INSERT XXXX.TABLENAME FROM 'C:\XXX\XX.TXT' WITH (FIELDTERMINATOR=',',ROWTERMINATOR='\N');", sql)
    End Sub

    <Fact>
    Public Sub Kudu_and_Oracle_scripts_keep_their_case_when_neither_box_is_checked()
        form.CheckBox_lower.Checked = False
        ' Sample 0 leaves samples out, so each comment ends in the two spaces with nothing after.
        form.TextBox_sample.Text = "0"
        ' With neither case box checked, the template's mixed case stays, as in uploadTime and
        ' PRIMARY KEY.
        Assert.Equal("drop table if exists kudu_manual.xxx_xxx;" & vbCrLf & vbCrLf & "create table kudu_manual.xxx_xxx(" & vbCrLf &
                     "`日期`  string comment '业务日期  '," & vbCrLf & "`销量`  string comment '件数  '," & vbCrLf &
                     "uploadTime string," & vbCrLf & "PRIMARY KEY(xx,xx)" & vbCrLf & ")PARTITION BY HASH (id) PARTITIONS 3" & vbCrLf &
                     "STORED AS KUDU;" & vbCrLf & vbCrLf, Script("Kudu"))
        Assert.Equal("drop table if exists manual.xxx_xxx;" & vbCrLf & vbCrLf & "create table manual.xxx_xxx(" & vbCrLf &
                     "日期 varchar2(255) , --业务日期  " & vbCrLf & "销量 varchar2(255) , --件数  " & vbCrLf &
                     "uploadTime varchar2(20) );" & vbCrLf & "comment on table manual.xxx_xxx is 'data'; " & vbCrLf &
                     "comment on column manual.xxx_xxx.日期 is '业务日期';" & vbCrLf & "comment on column manual.xxx_xxx.销量 is '件数';" & vbCrLf, Script("Oracle"))
    End Sub

    <Fact>
    Public Sub Field_names_turn_into_pinyin_initials()
        form.RadioButton_py.Checked = True
        ' getpy returns capitals; rq and xl come out lower because lower case is on.
        Assert.Contains("`rq`  string comment '业务日期  2026-12-01'," & vbCrLf & "`xl`  string", Script("HIVE"))
        ' Level 1 runs from 啊 to 座, each letter from its first character; anything else stays.
        Assert.Equal("AABYZZ", form.getpy("啊埃芭压匝座"))
        Assert.Equal("a1-亍", form.getpy("a1-亍"))
    End Sub

    <Fact>
    Public Sub Field_names_are_translated_by_the_service()
        form.RadioButton_en.Checked = True
        Assert.Contains("`日期`  string comment '业务日期  2026-12-01'," & vbCrLf & "`sales_volume`  string", Script("HIVE"))
        UseService(False)
        ' With no service answering, geten returns the name unchanged.
        Assert.Equal("销量", form.geten("销量"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub
End Class
