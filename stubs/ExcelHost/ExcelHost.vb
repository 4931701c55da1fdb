' Stand-in for Excel as the add-in's host: opens a CSV as Excel would, loads the add-in as the
' VSTO runtime does, presses its 智慧数据 ribbon button and runs the windows until the last one
' closes; then prints each sheet the add-in added.

Module ExcelHost
    Function Main(ByVal args As String()) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: ExcelHost <file.csv> [active cell, e.g. B3]")
            Return 2
        End If
        Dim excelApp As New Excel.Application()
        Dim book As Excel.Workbook = excelApp.Workbooks.Open(args(0))
        excelApp.ActiveCell = book.ActiveSheet.Cells(1, 1)
        If args.Length > 1 Then
            Dim cell As Match = Regex.Match(args(1).ToUpperInvariant(), "^([A-Z]+)([0-9]+)$")
            Dim column As Integer = 0
            For Each letter As Char In cell.Groups(1).Value
                column = column * 26 + Asc(letter) - Asc("A") + 1
            Next
            excelApp.ActiveCell = book.ActiveSheet.Cells(CInt(cell.Groups(2).Value), column)
        End If
        Dim opened As New List(Of Excel.Worksheet)(book.Sheets)

        Dim addIn As New manual_upload.ThisAddIn(New Microsoft.Office.Tools.Excel.ApplicationFactory(), excelApp)
        For Each ribbon As RibbonBase In addIn.CreateRibbonObjects()
            For Each button As RibbonButton In ribbon.Tabs.SelectMany(Function(t) t.Groups).SelectMany(Function(g) g.Items).OfType(Of RibbonButton)()
                If button.Label = "智慧数据" Then button.PerformClick()
            Next
        Next
        ' An error the add-in leaves unhandled is reported, and the host goes on, as Excel does.
        AddHandler Application.ThreadException, Sub(sender, e) Console.Error.WriteLine(e.Exception.Message)
        Do While Application.OpenForms.Count > 0
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop

        For Each sheet As Excel.Worksheet In book.Sheets.Except(opened)
            Console.WriteLine(sheet.Name)
            For Each row In sheet.Values.GroupBy(Function(cell) cell.Key.Item1)
                Dim fields(row.Max(Function(cell) cell.Key.Item2) - 1) As String
                For Each cell In row
                    fields(cell.Key.Item2 - 1) = cell.Value.ToString()
                Next
                Console.WriteLine(String.Join(",", fields))
            Next
        Next
        Return 0
    End Function
End Module
