' Builds Hive and Kudu table scripts from the active Excel sheet, with one string column per entry
' in a chosen sheet column or row. Both functions read the field name, comment and optional sample
' for each entry, pass names through getpy or geten when trans_flag asks, and escape quotes in
' comment text. Each then appends its own table trailer and applies the case option chosen by
' checkboxes. CheckBox_column decides whether entries run down a column or across a row.
Imports Microsoft.Office.Interop

Partial Public Class model

    ''' <summary>
    ''' cNo, commentNo and sampleNo are column numbers when CheckBox_column is checked and row
    ''' numbers otherwise. trans_flag 1 uses getpy, 2 uses geten, and any other value keeps names as
    ''' typed.
    ''' </summary>
    Public Function create_Hive_SQL_from_exl(db_Name As String, cNo As Integer, commentNo As Integer, trans_flag As Integer, sampleNo As Integer)
        Dim exl_workbook As Excel.Workbook
        Dim exl_worksheet As Object
        exl_workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        exl_worksheet = exl_workbook.ActiveSheet
        Dim script, field, sample, sheet_name As String
        Dim i, j As Long
        Dim k As Long
        Dim result As String
        sample = ""
        sheet_name = exl_worksheet.Name
        script = "drop table if exists " + db_Name + ";" + vbCrLf + vbCrLf + "create table " + db_Name + "(" + vbCrLf

        '-----------列布局--------------
        If CheckBox_column.Checked Then

            ' The search runs upward from row 250, so rows below 250 are never read. Names in rows
            ' 1 to 12 give i = 12, and every row from 1 is emitted, including blank ones in
            ' between.
            i = exl_worksheet.Cells(250, cNo).End(Excel.XlDirection.xlUp).Row
            For k = 1 To i
                field = exl_worksheet.Cells(k, cNo).value
                If trans_flag = 1 Then
                    field = getpy(field)
                ElseIf trans_flag = 2 Then
                    field = geten(field)
                End If
                If sampleNo > 0 Then
                    ' Appending "" turns an empty cell into an empty string. With sampleNo 0,
                    ' sample stays "" and only the comment is written.
                    sample = exl_worksheet.Cells(k, sampleNo).value & ""
                End If

                ' Single quotes become \' so they cannot end the comment literal. For example,
                ' comment it's with sample 7 gives comment 'it\'s  7'. Field names are only
                ' wrapped in backticks and are not escaped.
                script = script & "`" & field & "`  string comment '" & Replace(exl_worksheet.Cells(k, commentNo).value & "  " & sample, "'", "\'") & "'," & vbCrLf
            Next
        Else
            ' This is the row layout. It scans left from column 250 in row cNo, so columns past
            ' 250 are ignored.
            j = exl_worksheet.Cells(cNo, 250).End(Excel.XlDirection.xlToLeft).Column
            For k = 1 To j
                field = exl_worksheet.Cells(cNo, k).value
                If trans_flag = 1 Then
                    field = getpy(field)
                ElseIf trans_flag = 2 Then
                    field = geten(field)
                End If
                If sampleNo > 0 Then
                    sample = exl_worksheet.Cells(sampleNo, k).value & ""
                End If
                script = script & "`" & field & "`  string comment '" & Replace(exl_worksheet.Cells(commentNo, k).value & "  " & sample, "'", "\'") & "'," & vbCrLf
            Next

        End If
        ' Every generated line ends with a comma, so uploadTime closes the column list without
        ' one.
        script = script + "uploadTime string" + vbCrLf
        script = script + ")" + "comment '手工数据:" + sheet_name + "'" + vbCrLf
        script = script + "row format delimited fields terminated by ',' ;" & vbCrLf
        ' This line starts with --, so it lands in the script as a comment.
        script = script + "--partitioned by (xxxx string) stored as parquet;" + vbCrLf + vbCrLf
        ' The load path is the fixed prefix followed by db_Name.
        script = script + "load data inpath '/user/hive/etl/" + db_Name + "' into table " + db_Name + ";"

        ' Case conversion applies to the whole script, including comments and the sheet name. If
        ' both boxes are checked, lower wins.
        If CheckBox_lower.Checked = True Then
            result = script.ToLower
        ElseIf CheckBox_upper.Checked = True Then
            result = script.ToUpper
        Else
            result = script
        End If

        ' With no As clause, the function returns Object holding the script string.
        create_Hive_SQL_from_exl = result
    End Function
    ''' <summary>
    ''' Reads the sheet exactly as create_Hive_SQL_from_exl does. Only the text after the column
    ''' list differs.
    ''' </summary>
    Public Function create_Kudu_SQL_from_exl(db_Name As String, cNo As Integer, commentNo As Integer, trans_flag As Integer, sampleNo As Integer)
        Dim exl_workbook As Excel.Workbook
        Dim exl_worksheet As Object
        exl_workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        exl_worksheet = exl_workbook.ActiveSheet
        Dim script, field, sample, sheet_name As String
        Dim i, j As Long
        Dim k As Long
        Dim result As String
        sample = ""
        sheet_name = exl_worksheet.Name
        script = "drop table if exists " + db_Name + ";" + vbCrLf + vbCrLf + "create table " + db_Name + "(" + vbCrLf

        '-----------列布局--------------
        If CheckBox_column.Checked Then

            i = exl_worksheet.Cells(250, cNo).End(Excel.XlDirection.xlUp).Row
            For k = 1 To i
                field = exl_worksheet.Cells(k, cNo).value
                If trans_flag = 1 Then
                    field = getpy(field)
                ElseIf trans_flag = 2 Then
                    field = geten(field)
                End If
                If sampleNo > 0 Then
                    sample = exl_worksheet.Cells(k, sampleNo).value & ""
                End If

                script = script & "`" & field & "`  string comment '" & Replace(exl_worksheet.Cells(k, commentNo).value & "  " & sample, "'", "\'") & "'," & vbCrLf

            Next
        Else
            j = exl_worksheet.Cells(cNo, 250).End(Excel.XlDirection.xlToLeft).Column
            For k = 1 To j
                field = exl_worksheet.Cells(cNo, k).value
                If trans_flag = 1 Then
                    field = getpy(field)
                ElseIf trans_flag = 2 Then
                    field = geten(field)
                End If
                If sampleNo > 0 Then
                    sample = exl_worksheet.Cells(sampleNo, k).value & ""
                End If
                script = script & "`" & field & "`  string comment '" & Replace(exl_worksheet.Cells(commentNo, k).value & "  " & sample, "'", "\'") & "'," & vbCrLf
            Next
        End If
        ' Here uploadTime keeps a trailing comma because the PRIMARY KEY clause follows it.
        script = script + "uploadTime string," + vbCrLf
        script = script + "PRIMARY KEY(xx,xx)" + vbCrLf
        script = script + ")PARTITION BY HASH (id) PARTITIONS 3" + vbCrLf
        script = script + "STORED AS KUDU;" + vbCrLf + vbCrLf

        ' Same case rule as the Hive version: lower wins over upper.
        If CheckBox_lower.Checked = True Then
            result = script.ToLower
        ElseIf CheckBox_upper.Checked = True Then
            result = script.ToUpper
        Else
            result = script
        End If

        create_Kudu_SQL_from_exl = result
    End Function

End Class
