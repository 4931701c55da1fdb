''' <summary>
''' Windows Forms dialog in an Excel add-in that exports the active sheet to a delimited text file
''' or to a new worksheet. It writes either one line per row or, when a value column is set, one
''' line per non-empty value cell, prefixed by that row's key columns and the header levels above
''' the cell. The form's boxes hold the settings. saveTextFile_exl gets most of them as parameters
''' and reads the rest straight from controls, and saveConfig and setConfig store them as one
''' "="-joined string in the upload_setup file in the add-in folder. On load the saved settings are
''' restored, and the key stored in the uploadkey file can lock the settings controls.
''' Button_setkey_Click replaces the key and the settings from the reply of upload.get_uploadInfo.
''' </summary>
Public Class advanceexp
    Private Sub advanceexp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Settings are restored before the key check, so a locking key disables controls that
        ' already show the saved values.
        Me.loadUploadConfig("upload_setup")
        Try

            Dim location As String = System.AppDomain.CurrentDomain.BaseDirectory
            Dim myfile As String = System.IO.Path.Combine(location, "uploadkey")
            Dim objreader As System.IO.StreamReader
            objreader = New System.IO.StreamReader(myfile, System.Text.Encoding.ASCII)
            Dim uploadkey = objreader.ReadToEnd
            objreader.Close()
            ' Only the key's prefix matters here. If reading fails, for example because uploadkey
            ' does not exist, the exception is swallowed and the controls keep whatever state
            ' setConfig and its TextChanged handlers gave them.
            If uploadkey.StartsWith("L5") Then
                Me.setItemStatus(False)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TextBox_titlerow_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox_titlerow.MouseDoubleClick
        ' The Long row number is converted to text on assignment.
        Me.TextBox_titlerow.Text = Globals.ThisAddIn.Application.ActiveCell.Row
    End Sub

    Private Sub TextBox_mlevel_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox_mlevel.MouseDoubleClick
        Me.mlevel_change()
    End Sub
    ''' <summary>
    ''' Counts header levels. It walks up the value column from the row above the title row and
    ''' counts consecutive non-empty cells, stopping at the first blank one. Example: title row 4
    ''' and value column 5, with E3 and E2 filled and E1 empty, give 3. The result never exceeds the
    ''' title row, so the header walk in saveTextFile_exl cannot reach row 0. If either box is not a
    ''' number, Int throws and the level box keeps its old text.
    ''' </summary>
    Private Sub mlevel_change()
        Try
            Dim i, j, setlevel, titlerow As Long
            setlevel = 1
            titlerow = Int(Me.TextBox_titlerow.Text)
            j = Int(Me.TextBox_valuecolumn.Text)
            For i = titlerow - 1 To 1 Step -1
                Dim mcell = Globals.ThisAddIn.Application.ActiveWorkbook.ActiveSheet.Cells(i, j)
                ' Appending "" turns an empty cell's Nothing value into an empty string, so blank
                ' cells compare equal to "".
                If mcell.value & "" <> "" Then
                    setlevel = setlevel + 1
                Else
                    Exit For
                End If
            Next
            Me.TextBox_mlevel.Text = setlevel
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs the connect_sql macro of the plugs.xh workbook. If Run throws, that workbook is opened
    ''' from the add-in folder and the macro is run once more. A second failure is not caught here
    ''' and leaves the form open.
    ''' </summary>
    Private Sub Button_DB_Click(sender As Object, e As EventArgs) Handles Button_DB.Click
        Dim location As String = System.AppDomain.CurrentDomain.BaseDirectory
        Dim myfile As String = System.IO.Path.Combine(location, "plugs.xh")
        Try
            Globals.ThisAddIn.Application.Run("plugs.xh!connect_sql")
        Catch ex As Exception

            Globals.ThisAddIn.Application.Workbooks.Open(myfile)
            Globals.ThisAddIn.Application.Run("plugs.xh!connect_sql")
        End Try

        Me.Close()
    End Sub

    ''' <summary>
    ''' Same open-and-retry pattern as Button_DB_Click, but for the split_sheet macro.
    ''' </summary>
    Private Sub Button_split_Click(sender As Object, e As EventArgs) Handles Button_split.Click
        Dim location As String = System.AppDomain.CurrentDomain.BaseDirectory
        Dim myfile As String = System.IO.Path.Combine(location, "plugs.xh")
        Try
            Globals.ThisAddIn.Application.Run("plugs.xh!split_sheet")
        Catch ex As Exception
            Globals.ThisAddIn.Application.Workbooks.Open(myfile)
            Globals.ThisAddIn.Application.Run("plugs.xh!split_sheet")
        End Try

        Me.Close()
    End Sub

    ''' <summary>
    ''' Unchecking sets the value column to 0. Its TextChanged handler then disables the level and
    ''' zero boxes, so the export falls back to one line per row.
    ''' </summary>
    Private Sub CheckBox_transform_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_transform.CheckedChanged
        If Me.CheckBox_transform.Checked = True Then
            Me.TextBox_valuecolumn.Enabled = True
            Exit Sub
        End If
        Me.TextBox_valuecolumn.Enabled = False
        Me.TextBox_valuecolumn.Text = 0
    End Sub

    Private Sub TextBox_endrow_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox_endrow.MouseDoubleClick
        Me.TextBox_endrow.Text = Globals.ThisAddIn.Application.ActiveCell.Row
    End Sub

    Private Sub Button_savecsv_Click(sender As Object, e As EventArgs) Handles Button_savecsv.Click
        Try
            ' The text boxes are converted implicitly to the Long and Boolean parameters. The end
            ' row, the sheet and share radio buttons and the format, validate and repeat check
            ' boxes are read inside the method instead.
            saveTextFile_exl(Me.TextBox_startrow.Text, Me.TextBox_valuecolumn.Text, Me.CheckBox_head.Checked, Me.ComboBox_code.Text, Me.TextBox_split.Text, Me.CheckBox_gentime.Checked, Me.TextBox_mlevel.Text, Me.TextBox_startcol.Text, Me.TextBox_titlerow.Text, Me.RadioButton_desktop.Checked, Me.CheckBox_Zero.Checked)
        Catch ex As Exception
            ' A box that does not hold a number cannot be passed on.
            MsgBox("导出错误，请检查原因:" & ex.Message)
        End Try
    End Sub

    Private Sub TextBox_startrow_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox_startrow.MouseDoubleClick
        Me.TextBox_startrow.Text = Globals.ThisAddIn.Application.ActiveCell.Row
    End Sub

    ''' <summary>
    ''' Guesses the title row from the start row. A start row from 3 to 9 puts the title directly
    ''' above it; any other start row gives 1. Example: start row 5 gives title row 4, and start row
    ''' 2 or 12 gives 1. Non-numeric text throws in Int, and the title row is left as it was.
    ''' </summary>
    Private Sub TextBox_startrow_TextChanged(sender As Object, e As EventArgs) Handles TextBox_startrow.TextChanged
        Try
            If Int(Me.TextBox_startrow.Text) > 2 And Int(Me.TextBox_startrow.Text) < 10 Then
                Me.TextBox_titlerow.Text = Int(Me.TextBox_startrow.Text) - 1
            Else
                Me.TextBox_titlerow.Text = 1
            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox_valuecolumn_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox_valuecolumn.MouseDoubleClick
        ' The column number goes into the box, not the column letter.
        Me.TextBox_valuecolumn.Text = Globals.ThisAddIn.Application.ActiveCell.Column

    End Sub

    Private Sub TextBox_startcol_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles TextBox_startcol.MouseDoubleClick
        Me.TextBox_startcol.Text = Globals.ThisAddIn.Application.ActiveCell.Column
    End Sub

    ''' <summary>
    ''' A value column above 0 turns on unpivot settings and recounts header levels. Empty text, 0 or
    ''' text that is not a number disables them.
    ''' </summary>
    Private Sub TextBox_valuecolumn_TextChanged(sender As Object, e As EventArgs) Handles TextBox_valuecolumn.TextChanged
        If Me.TextBox_valuecolumn.Text <> "" Then
            ' Val reads leading digits and yields 0 for text that has none, so this check does not
            ' throw. Text such as "3a" counts as 3 here, but Int in mlevel_change rejects it.
            If Int(Val(Me.TextBox_valuecolumn.Text)) > 0 Then
                Me.TextBox_mlevel.Enabled = True
                Me.CheckBox_Zero.Enabled = True
                ' The level is recounted each time the value column turns positive, replacing any
                ' level typed by hand.
                Me.mlevel_change()
            Else
                Me.TextBox_mlevel.Enabled = False
                Me.CheckBox_Zero.Enabled = False
            End If
        Else
            Me.TextBox_mlevel.Enabled = False
            Me.CheckBox_Zero.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Exports rows start_row to the end row. Key or data columns run from startcol to rightcell,
    ''' the last filled title cell. value_column &gt; 0 selects the unpivoted layout, and 0 selects
    ''' one line per row. de separates fields, and code chooses the encoding. Hidden rows and
    ''' columns, duplicates and type checks are settled by prompts, whose answers are kept in the
    ''' flag variables for the rest of the call. Lines go to a StreamWriter, or to a new sheet
    ''' through writesheetline in sheet mode. Settings are saved only after a full run.
    ''' </summary>
    Public Sub saveTextFile_exl(ByVal start_row As Long, Optional ByVal value_column As Long = 0, Optional ByVal with_head As Boolean = True, Optional ByVal code As String = "utf-8", Optional ByVal de As String = ",", Optional ByVal gentime As Boolean = False, Optional ByVal mlevel As Long = 1, Optional startcol As Long = 1, Optional titlerow As Long = 1, Optional desktop As Boolean = False, Optional zerocheck As Boolean = True)
        Dim myworkbook As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim newsheet, myencoding, currentsheet As Object
        Dim mydefaultrow As New System.Collections.Generic.List(Of String)
        ' Index 0 says whether duplicate prompts are still shown. Index 250 says whether
        ' duplicates are kept (True) or dropped silently (False). The other indices switch the
        ' type check for one column on or off.
        Dim checkarr(250) As Boolean
        Dim kk As Long

        Dim messlog As MsgBoxResult
        ' escheck and topcheck make the hidden-row and hidden-column questions appear at most
        ' once. While gcheck or hcheck is True, hidden rows or columns are skipped.
        Dim escheck, topcheck, hcheck, gcheck As Boolean
        Dim j, m, endrow As Long
        Dim datastr, col_extra_data, datastr3, lastvalue, validdata As String
        currentsheet = myworkbook.ActiveSheet
        escheck = True
        topcheck = True
        gcheck = True
        hcheck = True

        Dim filename As String
        Dim location As String = System.AppDomain.CurrentDomain.BaseDirectory

        Dim leftcell As String
        Dim rightcell As Long
        Dim sheetline As Long = 1

        Try
            For kk = 0 To 250
                checkarr(kk) = True
            Next

            ' Searches left from column 250 along the title row, so columns past 250 are not
            ' exported. Example: titles in A through H give 8.
            rightcell = currentsheet.Cells(titlerow, 250).End(Microsoft.Office.Interop.Excel.XlDirection.xlToLeft).Column
            ' An end row of exactly "0" means the last non-empty cell of the start column is found
            ' by searching upward. Names ending in ".xls" start from the sheet's own row count.
            ' Other formats start at row 1,000,000, so data below that row is not found.
            If Me.TextBox_endrow.Text = "0" Then
                If LCase(Microsoft.VisualBasic.Right(myworkbook.Name, 4)) = ".xls" Then                    '小于1048576行
                    endrow = currentsheet.Cells(currentsheet.Rows.Count, startcol).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
                Else
                    endrow = currentsheet.Cells(1000000, startcol).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
                End If
            Else
                endrow = Int(Me.TextBox_endrow.Text)
            End If

            ' An end row below 2 means the start column holds at most one row. The method stops
            ' before any file or sheet is created.
            If endrow < 2 Then
                MsgBox("请检查你要导出的数据起始列,此列无数据或数据条数超出了100W条")
                Exit Sub
            End If
            ' Four destinations are possible: the desktop, a new sheet, a file named from the
            ' upload setup, or the workbook's folder. Desktop and folder names join the sheet name
            ' and the date as yyyyMMdd, and the writer overwrites, so a second export on the same
            ' day replaces the first.
            If desktop Then
                filename = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop) & "\" & currentsheet.Name & Format(Now, "yyyyMMdd") & ".csv"
            ElseIf Me.RadioButton_sheet.Checked Then
                ' Screen updating is turned off only in sheet mode. It is turned back on after a
                ' finished run, on the stop paths and in the error handler.
                myworkbook.Application.ScreenUpdating = False
                ' In sheet mode tmp.csv is still opened by the writer, but every line goes to the
                ' new sheet, so the file stays empty.
                filename = System.IO.Path.Combine(location, "tmp.csv")
                newsheet = myworkbook.Sheets.Add()
            ElseIf Me.RadioButton_share.Checked Then
                Dim l As Long
                Dim mytitle_i As String = ""
                ' Builds the title signature: each title cell's text followed by a comma, with CR
                ' and LF removed. Example: titles "Id" and "Qty" give "Id,Qty,". The signature
                ' ignores the chosen delimiter and must match the reply text exactly.
                For l = startcol To rightcell
                    mytitle_i = mytitle_i & currentsheet.Cells(titlerow, l).text & ","
                Next
                mytitle_i = Replace(Replace(mytitle_i, Chr(13), ""), Chr(10), "")
                If Replace(mytitle_i, ",", "") = "" Then
                    MsgBox("无法找到标题,请确认标题行是否为空Can't find the title, pls check if the title row is blank")
                    Exit Sub
                End If
                Try
                    filename = System.IO.Path.Combine(location, "uploadkey")
                    Dim objreader As New System.IO.StreamReader(filename, System.Text.Encoding.ASCII)
                    filename = objreader.ReadToEnd
                    objreader.Close()
                Catch ex As Exception
                    MsgBox("你还未设定KEY,Key not setup")
                    Exit Sub
                End Try
                ' The stored key replaces the file name in filename, and the reply then replaces
                ' the key. An empty reply ends the export quietly.
                filename = upload.get_uploadInfo(filename)
                If filename = "" Then
                    Exit Sub
                End If
                Dim upload_arr() As String = Split(filename, vbCrLf)
                For l = 1 To UBound(upload_arr)
                    If Trim(Split(upload_arr(l), "|")(1)) = mytitle_i Then
                        If MsgBox("我猜你想上传I guess you want to upload:" & Trim(Split(upload_arr(l), "|")(0)), vbYesNo) = MsgBoxResult.Yes Then
                            Exit For
                        End If
                    End If
                Next
                ' If the loop runs to the end without Exit For, l is one past the last index,
                ' which means nothing was confirmed.
                If l > UBound(upload_arr) Then
                    MsgBox("对不起, 我找不到与你当前数据匹配的上传设定We can't find any setup for this file")
                    Exit Sub
                End If
                ' The name joins the prefix, the chosen setup name, the Windows user name, the
                ' date and ".csv".
                filename = Trim(Split(upload_arr(0), "|")(1)) & Trim(Split(upload_arr(l), "|")(0)) & Environ("UserName") & Format(Now, "yyyyMMdd") & ".csv"

            Else                                                          '保存在Excel文件同目录位置
                ' An unsaved workbook has an empty Path, so there is no folder to write beside it.
                If myworkbook.Path = "" Then
                    MsgBox("请先保存文件后尝试,你也可以选择导出到桌面或表格")
                    Exit Sub
                End If
                filename = myworkbook.Path & "\" & currentsheet.Name & Format(Now, "yyyyMMdd") & ".csv"
            End If

            If gentime Then
                ' Now is formatted once here, so every line of one export carries the same
                ' timestamp.
                col_extra_data = de & Format(Now, "yyyy-MM-dd HH:mm:ss")
            Else
                col_extra_data = ""
            End If
            ' The end-row check above guarantees endrow ≥ 2, so the starting Value of 2 stays
            ' within Minimum and Maximum.
            Me.ProgressBar1.Visible = True
            With Me.ProgressBar1
                .Minimum = 1
                .Maximum = endrow
                .Value = 2
            End With

            ' "unicode" selects UTF-16 little-endian and "ANSI" selects the GB2312 code page. Any
            ' other text, including an empty box, falls back to UTF-8.
            If code = "unicode" Then
                myencoding = System.Text.Encoding.Unicode
            ElseIf code = "ANSI" Then
                myencoding = System.Text.Encoding.GetEncoding("GB2312")

            Else
                myencoding = System.Text.Encoding.UTF8
            End If
            Using myfile As System.IO.StreamWriter =
                New System.IO.StreamWriter(filename, False, myencoding)
                datastr = ""
                ' Unpivoted layout. Each row gives one line per non-empty value cell from
                ' value_column to rightcell: key fields, then mlevel header levels, then the
                ' value. Example: keys in A and B, value_column 3, mlevel 1, and values in C to E
                ' give up to three lines such as "k1,k2,HeaderC,5".
                If value_column > 0 Then
                    If with_head Then
                        For j = startcol To value_column - 1
                            ' Answering Yes clears hcheck, so every hidden column is exported.
                            ' Answering No leaves hcheck True and topcheck False, so every hidden
                            ' column is then skipped without asking. Without a header row the
                            ' question is never asked, and hidden columns are always skipped.
                            If hcheck Then
                                If currentsheet.columns(j).EntireColumn.Hidden Then
                                    If topcheck Then
                                        topcheck = False
                                        messlog = MsgBox("检测到你有隐藏的列" & Chr(13) & Chr(10) & "是否导出隐藏的数据?" & Chr(13) & Chr(10), vbYesNo, "隐藏确认")
                                        If messlog = MsgBoxResult.Yes Then
                                            hcheck = False
                                        Else
                                            Continue For
                                        End If
                                    Else
                                        Continue For
                                    End If
                                End If
                            End If
                            ' Text gives the cell as displayed, with its number format applied.
                            ' Value gives the stored value converted to String.
                            If Me.CheckBox_format_text.Checked Then
                                datastr3 = currentsheet.Cells(titlerow, j).text
                            Else
                                datastr3 = currentsheet.Cells(titlerow, j).value
                            End If
                            datastr3 = clean_field(Trim(datastr3), de)
                            datastr = datastr & datastr3 & de
                        Next
                        ' The header-level columns are named C1 to Cmlevel. Example: mlevel 2 adds
                        ' "C1,C2,".
                        For j = 1 To mlevel
                            datastr = datastr & "C" & j & de
                        Next
                        If gentime Then
                            datastr = datastr & "Data" & de & "UploadTime"
                        Else
                            datastr = datastr & "Data"
                        End If
                        If Me.RadioButton_sheet.Checked Then
                            writesheetline(newsheet, datastr, de, sheetline)
                            sheetline = sheetline + 1
                        Else
                            myfile.WriteLine(datastr)
                        End If
                    End If
                    ' Same ask-once logic as for columns. Answering No skips every hidden or
                    ' filtered row.
                    For kk = start_row To endrow
                        If gcheck Then
                            If currentsheet.rows(kk).EntireRow.Hidden Then
                                If escheck Then
                                    escheck = False
                                    messlog = MsgBox("检测到你有筛选或隐藏的行" & Chr(13) & Chr(10) & "是否导出筛选或隐藏的数据?" & Chr(13) & Chr(10) & "注意:可见最后行以下的隐藏行不会被导出", vbYesNo, "隐藏确认")

                                    If messlog = MsgBoxResult.Yes Then
                                        gcheck = False
                                    Else
                                        Continue For
                                    End If
                                Else
                                    Continue For
                                End If
                            End If
                        End If
                        datastr = ""
                        For j = startcol To value_column - 1 '取得每行数据
                            If hcheck And currentsheet.columns(j).EntireColumn.Hidden Then
                                Continue For
                            End If
                            If Me.CheckBox_format_text.Checked Then
                                datastr3 = currentsheet.Cells(kk, j).text
                            Else
                                datastr3 = currentsheet.Cells(kk, j).value
                            End If
                            datastr3 = clean_field(Trim(datastr3), de)
                            datastr = datastr & datastr3 & de
                        Next

                        ' The key prefix is kept in datastr3, because datastr is rebuilt for each
                        ' value cell below.
                        datastr3 = datastr
                        ' Duplicates are checked on the key prefix only. While prompts are on, No
                        ' drops the row and switches to silent dropping, Yes keeps the row and
                        ' switches to keeping, and Cancel keeps this row and stops the prompts.
                        ' After that, rows are dropped silently only if the last answer was No;
                        ' otherwise duplicates are no longer tracked.
                        If Me.CheckBox_repeat.Checked Then
                            If checkarr(0) Then
                                If mydefaultrow.Contains(datastr) Then '重复值
                                    Globals.ThisAddIn.Application.Goto(currentsheet.Cells(kk, startcol), True)
                                    messlog = MsgBox("检查到重复数据为:" & datastr & ",所在行:" & kk & vbCrLf & ",你可以选择(是)保留,(否)过滤,(取消)不再校验?", vbYesNoCancel, "重复校验")
                                    Me.TextBox_result_label.Text = "重复数据:" & datastr & ",所在行:" & kk
                                    If messlog = MsgBoxResult.No Then
                                        checkarr(250) = False
                                        Continue For
                                    ElseIf messlog = MsgBoxResult.Cancel Then
                                        checkarr(0) = False
                                    Else
                                        checkarr(250) = True
                                    End If
                                Else
                                    mydefaultrow.Add(datastr)
                                End If
                            Else
                                If Not checkarr(250) Then
                                    If mydefaultrow.Contains(datastr) Then '重复值
                                        Continue For
                                    Else
                                        mydefaultrow.Add(datastr)
                                    End If
                                End If
                            End If
                        End If
                        ' Value columns include rightcell itself. Empty cells are never written.
                        ' When zerocheck is False, cells whose text is "0" are dropped as well.
                        For j = value_column To rightcell
                            If Me.CheckBox_format_text.Checked Then
                                validdata = currentsheet.Cells(kk, j).text
                            Else
                                validdata = currentsheet.Cells(kk, j).value
                            End If
                            If validdata <> "" And (zerocheck Or validdata <> "0") Then
                                ' This numeric check runs whether or not the validate box is
                                ' checked. Cancel turns it off for that column only. No closes the
                                ' file, which keeps the lines already written, and returns without
                                ' saving the settings.
                                If checkarr(j) And Not (IsNumeric(validdata)) Then
                                    Globals.ThisAddIn.Application.Goto(currentsheet.Cells(kk, j), True)
                                    messlog = MsgBox("检查到非数字类型,值为:" & validdata & ",所在行:" & kk & "列:" & j & vbCrLf & "你可以选择(是)继续,(否)停止,(取消)不再校验此列?", vbYesNoCancel, "数字校验")
                                    Me.TextBox_result_label.Text = "检查到非数字类型,值为:" & validdata & ",所在行:" & kk & "列:" & j
                                    If messlog = MsgBoxResult.No Then
                                        myfile.Close()
                                        myworkbook.Application.ScreenUpdating = True
                                        Exit Sub
                                    ElseIf messlog = MsgBoxResult.Cancel Then
                                        checkarr(j) = False
                                    End If
                                End If
                                leftcell = ""
                                ' This walks up mlevel header rows and prepends each one, so the
                                ' topmost level comes first. Example: titlerow 3 and mlevel 2 give
                                ' "row2,row3,". Merged header cells are read from the top-left
                                ' cell of their merge area, the only cell in the range that holds
                                ' the value. As in the other fields, the delimiter, CR and LF are
                                ' removed from the header levels and the value.
                                For m = 0 To mlevel - 1 '回朔过滤
                                    If currentsheet.Cells(titlerow - m, j).MergeCells Then
                                        leftcell = clean_field(currentsheet.Cells(titlerow - m, j).MergeArea.Cells(1, 1).value & "", de) & de & leftcell
                                    Else
                                        leftcell = clean_field(currentsheet.Cells(titlerow - m, j).value & "", de) & de & leftcell
                                    End If

                                Next
                                ' The line is made of the key prefix, the header levels, the
                                ' cleaned value and the optional timestamp.
                                datastr = datastr3 & leftcell & clean_field(validdata, de) & col_extra_data
                                If Me.RadioButton_sheet.Checked Then
                                    writesheetline(newsheet, datastr, de, sheetline)
                                    sheetline = sheetline + 1
                                Else
                                    myfile.WriteLine(datastr)
                                End If
                            End If
                        Next
                        ' Rows skipped by Continue For do not move the progress bar.
                        Me.ProgressBar1.Value = kk
                    Next
                Else

                    ' One line per row. Example: with "," and titles A and B, the header "A,B,"
                    ' loses its trailing delimiter and becomes "A,B", or becomes "A,B,UploadTime"
                    ' when a timestamp is added.
                    If with_head Then

                        For j = startcol To rightcell '取得每行数据
                            If hcheck Then
                                If currentsheet.columns(j).EntireColumn.Hidden Then
                                    If topcheck Then
                                        topcheck = False
                                        messlog = MsgBox("检测到你有隐藏的列" & Chr(13) & Chr(10) & "是否导出隐藏的数据?" & Chr(13) & Chr(10), vbYesNo, "隐藏确认")
                                        If messlog = MsgBoxResult.Yes Then
                                            hcheck = False
                                        Else
                                            Continue For
                                        End If
                                    Else
                                        Continue For
                                    End If
                                End If
                            End If
                            If Me.CheckBox_format_text.Checked Then
                                datastr3 = currentsheet.Cells(titlerow, j).text
                            Else
                                datastr3 = currentsheet.Cells(titlerow, j).value
                            End If
                            datastr3 = clean_field(Trim(datastr3), de)
                            datastr = datastr & datastr3 & de
                        Next
                        If gentime Then
                            datastr = datastr & "UploadTime"
                        Else
                            datastr = Microsoft.VisualBasic.Left(datastr, Len(datastr) - Len(de))
                        End If

                        If Me.RadioButton_sheet.Checked Then
                            writesheetline(newsheet, datastr, de, sheetline)
                            sheetline = sheetline + 1
                        Else
                            myfile.WriteLine(datastr)

                        End If

                    End If

                    For kk = start_row To endrow
                        If gcheck Then
                            If currentsheet.rows(kk).EntireRow.Hidden Then
                                If escheck Then
                                    escheck = False
                                    messlog = MsgBox("检测到你有筛选或隐藏的行" & Chr(13) & Chr(10) & "是否导出筛选或隐藏的数据?" & Chr(13) & Chr(10) & "注意:可见最后行以下的隐藏行不会被导出", vbYesNo, "隐藏确认")

                                    If messlog = MsgBoxResult.Yes Then
                                        gcheck = False
                                    Else
                                        Continue For
                                    End If
                                Else
                                    Continue For
                                End If
                            End If
                        End If
                        datastr = ""
                        ' Stops one column short of rightcell. The last column is read separately
                        ' below, so the line ends without a delimiter. That last column is written
                        ' even when it is hidden.
                        For j = startcol To rightcell - 1 '取得每行数据
                            If hcheck And currentsheet.columns(j).EntireColumn.Hidden Then
                                Continue For
                            End If
                            If Me.CheckBox_format_text.Checked Then
                                datastr3 = currentsheet.Cells(kk, j).text
                            Else
                                datastr3 = currentsheet.Cells(kk, j).value
                            End If
                            ' The type check compares each cell with the cell directly above it,
                            ' even if that row was skipped. The first exported row is not checked.
                            ' string_format_check decides what counts as a mismatch.
                            If Me.CheckBox_validate.Checked = True And checkarr(j) And kk > start_row Then
                                If Me.CheckBox_format_text.Checked Then
                                    lastvalue = currentsheet.Cells(kk - 1, j).text
                                Else
                                    lastvalue = currentsheet.Cells(kk - 1, j).value
                                End If
                                If string_format_check(datastr3, lastvalue) Then
                                    Globals.ThisAddIn.Application.Goto(currentsheet.Cells(kk - 1, j), True)
                                    messlog = MsgBox("检查到类型不一致,上一行值为:" & lastvalue & ",当前行值为:" & datastr3 & ",所在行:" & kk & "列:" & j & vbCrLf & "你可以选择(是)继续,(否)停止,(取消)不再校验此列?", vbYesNoCancel, "数字校验")
                                    Me.TextBox_result_label.Text = "检查到类型不一致,上一行值为:" & lastvalue & ",当前行值为:" & datastr3 & ",所在行:" & kk & "列:" & j
                                    If messlog = MsgBoxResult.No Then
                                        myfile.Close()
                                        myworkbook.Application.ScreenUpdating = True
                                        Exit Sub
                                    ElseIf messlog = MsgBoxResult.Cancel Then
                                        checkarr(j) = False
                                    End If

                                End If
                            End If
                            datastr3 = clean_field(Trim(datastr3), de)
                            datastr = datastr & datastr3 & de
                        Next

                        If Me.CheckBox_format_text.Checked Then
                            validdata = currentsheet.Cells(kk, rightcell).text
                        Else
                            validdata = currentsheet.Cells(kk, rightcell).value
                        End If
                        ' After the loop above, j equals rightcell whenever startcol ≤ rightcell,
                        ' so this compares the last column with its cell one row up.
                        If Me.CheckBox_validate.Checked = True And checkarr(j) And kk > start_row Then
                            If Me.CheckBox_format_text.Checked Then
                                lastvalue = currentsheet.Cells(kk - 1, j).text
                            Else
                                lastvalue = currentsheet.Cells(kk - 1, j).value
                            End If

                            If string_format_check(validdata, lastvalue) Then
                                Globals.ThisAddIn.Application.Goto(currentsheet.Cells(kk - 1, j), True)
                                messlog = MsgBox("检查到类型不一致,上一行值为:" & lastvalue & ",当前行值为:" & validdata & ",所在行:" & kk & "列:" & j & vbCrLf & "你可以选择(是)继续,(否)停止,(取消)不再校验?", vbYesNoCancel, "数字校验")
                                Me.TextBox_result_label.Text = "检查到类型不一致,上一行值为:" & lastvalue & ",当前行值为:" & validdata & ",所在行:" & kk & "列:" & j
                                If messlog = MsgBoxResult.No Then
                                    myfile.Close()
                                    myworkbook.Application.ScreenUpdating = True
                                    Exit Sub
                                ElseIf messlog = MsgBoxResult.Cancel Then
                                    checkarr(j) = False
                                End If

                            End If
                        End If

                        datastr3 = clean_field(Trim(validdata), de)
                        datastr = datastr & datastr3 & col_extra_data
                        ' Works like the unpivoted duplicate check but compares the whole line.
                        ' The timestamp is the same on every line, so it does not hide duplicates.
                        ' Here Cancel also drops the current row if the last answer was No.
                        If Me.CheckBox_repeat.Checked Then
                            If checkarr(0) Then
                                If mydefaultrow.Contains(datastr) Then '重复值
                                    Globals.ThisAddIn.Application.Goto(currentsheet.Cells(kk, startcol), True)
                                    messlog = MsgBox("检查到重复数据为:" & datastr & ",所在行:" & kk & vbCrLf & "你可以选择(是)保留,(否)过滤,(取消)不再校验?", vbYesNoCancel, "重复校验")
                                    Me.TextBox_result_label.Text = "重复数据:" & datastr & ",所在行:" & kk
                                    If messlog = MsgBoxResult.No Then
                                        checkarr(250) = False
                                        Continue For
                                    ElseIf messlog = MsgBoxResult.Cancel Then
                                        checkarr(0) = False
                                        If Not checkarr(250) Then
                                            Continue For
                                        End If
                                    Else
                                        checkarr(250) = True
                                    End If
                                Else
                                    mydefaultrow.Add(datastr)
                                End If
                            Else
                                If Not checkarr(250) Then
                                    If mydefaultrow.Contains(datastr) Then '重复值
                                        Continue For
                                    Else
                                        mydefaultrow.Add(datastr)
                                    End If
                                End If
                            End If
                        End If

                        If Me.RadioButton_sheet.Checked Then
                            writesheetline(newsheet, datastr, de, sheetline)
                            sheetline = sheetline + 1
                        Else
                            myfile.WriteLine(datastr)
                        End If
                        Me.ProgressBar1.Value = kk
                    Next


                End If

                ' Closing before End Using flushes the file. Dispose then has nothing left to do.
                myfile.Close()
            End Using
            If Me.RadioButton_sheet.Checked Then
                newsheet.activate
                ' The counts come from the row and column ranges, not from the lines written.
                ' Skipped hidden rows and dropped duplicates are still counted. Example: start 2
                ' and end 101 report 100 rows.
                Me.TextBox_result_label.Text = "共导出" & (endrow - start_row + 1) & "行" & (rightcell - startcol + 1) & "列记录到当前Sheet"
            ElseIf Me.RadioButton_share.Checked Then
                Me.TextBox_result_label.Text = "共上传" & (endrow - start_row + 1) & "行" & (rightcell - startcol + 1) & "列记录"
            Else
                Me.TextBox_result_label.Text = "共导出" & (endrow - start_row + 1) & "行" & (rightcell - startcol + 1) & "列记录到文件:" & filename
            End If

            myworkbook.Application.ScreenUpdating = True
            ' Settings are saved only after a complete run. Stopping on a prompt or hitting an
            ' error skips this step.
            Me.saveConfig("upload_setup")

        Catch e As Exception
            ' kk shows the last row reached, which locates the row where the failure happened.
            MsgBox("导出错误，请检查原因 行数：" & kk & "或寻求vendor.example检查问题:" & Err.Description)
            Me.TextBox_result_label.Text = "导出错误，请检查原因 行数：" & kk & "或寻求vendor.example检查问题:" & Err.Description
            myworkbook.Application.ScreenUpdating = True
        End Try
    End Sub
    ''' <summary>
    ''' Removes the delimiter, LF and CR from a field.
    ''' </summary>
    Private Function clean_field(ByVal value As String, ByVal de As String) As String
        Return Replace(Replace(Replace(value, de, ""), Chr(10), ""), Chr(13), "")
    End Function
    ''' <summary>
    ''' Returns True only when the two values have different kinds and at least one of them is a
    ''' number or a date. Examples: "12" and "abc" give True; "12" and "7" give False; "abc" and
    ''' "xyz" give False; "12" and "" give False, because an empty value is never flagged.
    ''' </summary>
    Private Function string_format_check(a As String, b As String) As Boolean
        If (IsNumeric(a) Or IsDate(a) Or IsNumeric(b) Or IsDate(b)) = False Or a = "" Or b = "" Then
            Return False
        End If
        If IsNumeric(a) And IsNumeric(b) Then
            Return False
        End If
        If IsDate(a) And IsDate(b) Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Stores 17 values joined by "=" in a fixed order that setConfig reads by position. Booleans
    ''' are written as "True" or "False". Both lists must change together. Write errors are
    ''' swallowed.
    ''' </summary>
    Private Sub saveConfig(ByVal file As String)
        Try
            Dim location As String = System.AppDomain.CurrentDomain.BaseDirectory
            Dim myfile As String = System.IO.Path.Combine(location, file)
            Dim objwriter As New System.IO.StreamWriter(myfile, False, System.Text.Encoding.ASCII)
            ' A value that itself contains "=" is split at that point when read back, which shifts
            ' every later field.
            Dim tmp_arr() As String = {Me.TextBox_startrow.Text, Me.TextBox_valuecolumn.Text, Me.CheckBox_head.Checked, Me.ComboBox_code.Text, Me.TextBox_split.Text, Me.CheckBox_gentime.Checked, Me.TextBox_mlevel.Text, Me.TextBox_startcol.Text, Me.TextBox_titlerow.Text, Me.CheckBox_transform.Checked, Me.CheckBox_Zero.Checked, Me.CheckBox_format_text.Checked, Me.CheckBox_validate.Checked, Me.CheckBox_repeat.Checked, Me.RadioButton_share.Checked, Me.RadioButton_sheet.Checked, Me.RadioButton_desktop.Checked}
            Dim tmp_str As String = Join(tmp_arr, "=")
            objwriter.Write(tmp_str)
            objwriter.Close()

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A missing or unreadable file is ignored, and the form keeps its designer defaults.
    ''' </summary>
    Private Sub loadUploadConfig(ByVal file As String)
        Try
            Dim location As String = System.AppDomain.CurrentDomain.BaseDirectory
            Dim myfile As String = System.IO.Path.Combine(location, file)
            Dim objreader As New System.IO.StreamReader(myfile, System.Text.Encoding.ASCII)
            Dim paratxt As String = objreader.ReadToEnd
            objreader.Close()
            setConfig(paratxt)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Setting the text boxes fires their TextChanged handlers. The start row overwrites the title
    ''' row, and the value column recounts the level. The saved level and title row are assigned
    ''' afterwards, so the saved values win. Fewer than 17 fields throw partway through, leaving the
    ''' earlier fields set.
    ''' </summary>
    Private Sub setConfig(ByVal configtxt As String)
        Dim tmp_arr() As String = Split(configtxt, "=")
        Me.TextBox_startrow.Text = tmp_arr(0)
        Me.TextBox_valuecolumn.Text = tmp_arr(1)
        ' "True" and "False" text converts implicitly to Boolean. Other text throws.
        Me.CheckBox_head.Checked = tmp_arr(2)
        Me.ComboBox_code.Text = tmp_arr(3)
        Me.TextBox_split.Text = tmp_arr(4)
        Me.CheckBox_gentime.Checked = tmp_arr(5)
        Me.TextBox_mlevel.Text = tmp_arr(6)
        Me.TextBox_startcol.Text = tmp_arr(7)
        Me.TextBox_titlerow.Text = tmp_arr(8)
        Me.CheckBox_transform.Checked = tmp_arr(9)
        Me.CheckBox_Zero.Checked = tmp_arr(10)
        Me.CheckBox_format_text.Checked = tmp_arr(11)
        Me.CheckBox_validate.Checked = tmp_arr(12)
        Me.CheckBox_repeat.Checked = tmp_arr(13)
        Me.RadioButton_share.Checked = tmp_arr(14)
        Me.RadioButton_sheet.Checked = tmp_arr(15)
        Me.RadioButton_desktop.Checked = tmp_arr(16)

    End Sub
    ''' <summary>
    ''' The destination radio buttons and the export button are not included, so a locked form can
    ''' still export to any destination.
    ''' </summary>
    Private Sub setItemStatus(ByVal status As Boolean)
        Me.TextBox_startrow.Enabled = status
        Me.TextBox_valuecolumn.Enabled = status
        Me.CheckBox_head.Enabled = status
        Me.ComboBox_code.Enabled = status
        Me.TextBox_split.Enabled = status
        Me.CheckBox_gentime.Enabled = status
        Me.TextBox_mlevel.Enabled = status
        Me.TextBox_startcol.Enabled = status
        Me.TextBox_titlerow.Enabled = status
        Me.CheckBox_transform.Enabled = status
        Me.CheckBox_Zero.Enabled = status
        Me.CheckBox_format_text.Enabled = status
        Me.CheckBox_validate.Enabled = status
        Me.CheckBox_repeat.Enabled = status
        Me.TextBox_endrow.Enabled = status
        Me.Button_reset.Enabled = status
    End Sub
    ''' <summary>
    ''' The Text assignments fire the same TextChanged handlers as typing would. Start row 2 sets
    ''' the title row to 1, and value column 0 disables the level and zero boxes. The radio buttons
    ''' are left as they are.
    ''' </summary>
    Private Sub Button_reset_Click(sender As Object, e As EventArgs) Handles Button_reset.Click
        Me.TextBox_startrow.Text = 2
        Me.TextBox_valuecolumn.Text = 0
        Me.CheckBox_head.Checked = True
        Me.ComboBox_code.Text = "utf-8"
        Me.TextBox_split.Text = ","
        Me.CheckBox_gentime.Checked = False
        Me.TextBox_mlevel.Text = 1
        Me.TextBox_startcol.Text = 1
        Me.TextBox_titlerow.Text = 1
        Me.CheckBox_transform.Checked = False
        Me.CheckBox_Zero.Checked = True
        Me.CheckBox_format_text.Checked = False
        Me.CheckBox_validate.Checked = True
        Me.CheckBox_repeat.Checked = True
        Me.TextBox_endrow.Text = 0
    End Sub
    ''' <summary>
    ''' Splits one finished line on the delimiter and writes each piece to consecutive cells from
    ''' column 1 of row rowi. clean_field removed the delimiter from every field, so each split
    ''' point is a field boundary.
    ''' </summary>
    Private Sub writesheetline(mysheet As Object, myline As String, de As String, rowi As Long)
        Dim strarr As Object, j As Long
        strarr = myline.Split(de)
        With mysheet
            For j = 0 To UBound(strarr)
                .cells(rowi, j + 1) = strarr(j)
            Next
        End With

    End Sub


    ''' <summary>
    ''' The form is hidden while the input box is shown. A reply from upload.get_uploadInfo that is
    ''' empty leaves the key and the settings unchanged.
    ''' </summary>
    Private Sub Button_setkey_Click(sender As Object, e As EventArgs) Handles Button_setkey.Click
        Dim inputKEY As String = ""
        Dim location As String = System.AppDomain.CurrentDomain.BaseDirectory
        Me.Hide()
        inputKEY = InputBox("请输入KEY:", "身份认证")
        Me.Show()
        If inputKEY <> "" Then
            Dim fkey As String
            fkey = upload.get_uploadInfo(inputKEY)
            If fkey <> "" Then
                Try
                    ' The third "|" field of the first line is a saved settings string in
                    ' setConfig's format. A line without it brings no settings.
                    fkey = Trim(Split(Split(fkey, vbCrLf)(0) & "|", "|")(2))    '   取第一行有用数据
                    ' An empty third field skips the settings change but still stores the key.
                    If fkey <> "" Then
                        setConfig(fkey)
                        saveConfig("upload_setup")
                    End If

                    ' The same prefix test as in the Load handler decides whether the settings
                    ' controls are locked or unlocked.
                    If inputKEY.StartsWith("L5") Then
                        Me.setItemStatus(False)
                    Else
                        Me.setItemStatus(True)
                    End If
                    ' The key is written only after the settings are applied. If setConfig throws
                    ' on a malformed settings string, the old key file stays.
                    Dim myfile As String = System.IO.Path.Combine(location, "uploadkey")
                    Dim objwriter As New System.IO.StreamWriter(myfile, False, System.Text.Encoding.ASCII)
                    objwriter.Write(inputKEY)
                    objwriter.Close()

                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
End Class
