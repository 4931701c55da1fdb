' Builds an Oracle table script from the active Excel sheet. The script drops and creates a table
' named db_Name with one varchar2(255) column per header cell, then adds comment statements for
' the table (the sheet name) and for each column. CheckBox_column decides whether headers run down
' column cNo or across row cNo. Each name can be converted through getpy or geten, depending on
' trans_flag.
Partial Public Class model

#Region "共用function"
    Function create_ORACLE_SQL_from_exl(db_Name As String, cNo As Integer, commentNo As Integer, trans_flag As Integer, sampleNo As Integer)
        Dim wb As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook


        Dim ws = wb.ActiveSheet
        Dim cell_value As String
        Dim sample_cell_value As String = ""

        Dim p, Max_Fields As Long
        Dim sheet_name As String = ws.Name

        Dim sqlstring As String = "drop table if exists " & db_Name & ";" & vbCrLf & vbCrLf & "create table " & db_Name & "(" & vbCrLf
        ' Single quotes are doubled so the sheet name stays a valid SQL string literal.
        Dim commentString As String = "comment on table " & db_Name & " is '" & Replace(sheet_name, "'", "''") & "'; " & vbCrLf

        If CheckBox_column.Checked Then
            ' Searches up from row 250 when the headers run down a column.
            Max_Fields = ws.Cells(250, cNo).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row

            For p = 1 To Max_Fields
                cell_value = ws.Cells(p, cNo).value
                If trans_flag = 1 Then
                    cell_value = getpy(cell_value)
                ElseIf trans_flag = 2 Then
                    cell_value = geten(cell_value)
                End If

                If sampleNo > 0 Then
                    ' Appending "" turns an empty cell into an empty string; when sampleNo is 0,
                    ' the value stays at its initial "".
                    sample_cell_value = ws.Cells(p, sampleNo).value & ""
                End If
                sqlstring = sqlstring & cell_value & " varchar2(255) , --" & ws.Cells(p, commentNo).value & "  " & sample_cell_value & vbCrLf
                commentString = commentString & "comment on column " & db_Name & "." & cell_value & " is '" & Replace(ws.Cells(p, commentNo).value & "", "'", "''") & "';" & vbCrLf
            Next
        Else
            ' Row-wise variant: searches left from column 250 in row cNo, so headers start at
            ' column 1 and must end before column 250.
            Max_Fields = ws.Cells(cNo, 250).End(Microsoft.Office.Interop.Excel.XlDirection.xlToLeft).Column

            For p = 1 To Max_Fields
                cell_value = ws.Cells(cNo, p).value
                If trans_flag = 1 Then
                    cell_value = getpy(cell_value)
                ElseIf trans_flag = 2 Then
                    cell_value = geten(cell_value)
                End If
                If sampleNo > 0 Then
                    sample_cell_value = ws.Cells(sampleNo, p).value & ""
                End If
                sqlstring = sqlstring & cell_value & " varchar2(255) , --" & ws.Cells(commentNo, p).value & "  " & sample_cell_value & vbCrLf

                commentString = commentString & "comment on column " & db_Name & "." & cell_value & " is '" & Replace(ws.Cells(commentNo, p).value & "", "'", "''") & "';" & vbCrLf
            Next
        End If
        ' Every field line ends in a comma, so uploadTime closes the column list as the final
        ' column.
        sqlstring = sqlstring & "uploadTime varchar2(20) );" & vbCrLf & commentString


        ' Lower case wins if both boxes are checked, and the change covers the whole script,
        ' including comment text.
        If CheckBox_lower.Checked Then
            sqlstring = sqlstring.ToLower
        ElseIf CheckBox_upper.Checked Then
            sqlstring = sqlstring.ToUpper
        End If

        create_ORACLE_SQL_from_exl = sqlstring
    End Function
#End Region

End Class
