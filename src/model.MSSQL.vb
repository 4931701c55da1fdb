' Builds a SQL Server script from the active Excel worksheet: drop and create table db_Name with
' one nvarchar(255) column per header cell, then description statements and a bulk insert line.
' CheckBox_column picks whether headers are read down column cNo or across row cNo, with the
' matching comment and sample cells taken from commentNo and sampleNo.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class model

    Public Function create_MSSQL_SQL_from_exl(ByVal db_Name As String, ByVal cNo As Integer, ByVal commentNo As Integer, ByVal trans_flag As Integer, ByVal sampleNo As Integer)
        Dim SQL As String
        Dim i As Long
        Dim cell_val As String
        Dim sample_val As String
        Dim tableName As String
        Dim lastField As Long
        Dim comment As String
        Dim currentWorkbook As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim currentSheet = currentWorkbook.ActiveSheet()

        sample_val = ""

        tableName = currentSheet.Name
        SQL = "drop table if exists " & db_Name & ";" & vbCrLf & vbCrLf & "create table " & db_Name & "(" & vbCrLf

        comment = "comment on table " & db_Name & " is '" & tableName & "'; " + vbCrLf

        If CheckBox_column.Checked = True Then
            ' Scans up from row 250, so only headers in the first 250 rows count; headers in rows
            ' 1–12 give lastField 12.
            lastField = currentSheet.Cells(250, cNo).End(Excel.XlDirection.xlUp).Row
            For i = 1 To lastField

                cell_val = currentSheet.Cells(i, cNo).value

                ' With trans_flag 1 the name goes through getpy and with 2 through geten; any
                ' other value keeps the cell text.
                If trans_flag = 1 Then
                    cell_val = getpy(cell_val)
                ElseIf trans_flag = 2 Then

                    cell_val = geten(cell_val)
                End If

                ' With sampleNo 0, sample_val stays empty, and & "" turns an empty cell into an
                ' empty string.
                If sampleNo > 0 Then

                    sample_val = currentSheet.Cells(i, sampleNo).value & ""

                End If

                ' A trailing comma is allowed here because the uploadTime column is always
                ' appended last.
                SQL = SQL & "[" & cell_val & "]  nvarchar(255) , --" & currentSheet.Cells(i, commentNo).value & "  " & sample_val & vbCrLf

            Next
        Else

            ' Mirrors the vertical case, scanning left from column 250 along row cNo.
            lastField = currentSheet.Cells(cNo, 250).End(Excel.XlDirection.xlToLeft).Column
            For i = 1 To lastField

                cell_val = currentSheet.Cells(cNo, i).value
                If trans_flag = 1 Then
                    cell_val = getpy(cell_val)
                ElseIf trans_flag = 2 Then

                    cell_val = geten(cell_val)
                End If

                If sampleNo > 0 Then

                    sample_val = currentSheet.Cells(sampleNo, i).value & ""

                End If
                SQL = SQL & "[" & cell_val & "] nvarchar(255) , --" & currentSheet.Cells(commentNo, i).value & "  " & sample_val & vbCrLf

                ' Single quotes are doubled so the N'...' literal stays intact; only the
                ' horizontal branch emits these statements.
                comment = comment & "EXEC sys.sp_addextendedproperty @name=N'MS_Description', " &
                    "@value=N'" & Replace(currentSheet.Cells(commentNo, i).value & "", "'", "''") & "' , @level0type=N'SCHEMA',@level0name=N'dbo', @level1type=N'TABLE'," & "@level1name=N'TABLE_NAME', @level2type=N'COLUMN',@level2name=N'" & cell_val & "';" + vbCrLf

            Next
        End If

        SQL = SQL & "uploadTime datetime --上传时间" & vbCrLf & ");" & vbCrLf & vbCrLf & comment & vbCrLf

        SQL = SQL & "Bulk  insert xxxx.tablename From 'C:\xxx\xx.txt' With (fieldterminator=',',rowterminator='\n');"

        ' Applies to the whole script, including comment text and sample values; lower wins if
        ' both boxes are checked.
        If CheckBox_lower.Checked = True Then
            SQL = SQL.ToLower
        ElseIf CheckBox_upper.Checked = True Then
            SQL = SQL.ToUpper
        End If

        Return SQL
    End Function
End Class
