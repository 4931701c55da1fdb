' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel). Excel is not to be had
' here, so workbooks and their cells live in memory, with only the members the add-in calls.

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlDirection
        xlToLeft = -4159
        xlUp = -4162
    End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property ActiveWorkbook As Workbook
        Public Property ActiveCell As Range
        Public Property ScreenUpdating As Boolean = True

        ' Runs "book!macro". Excel fails when that workbook is not open; there is no VBA here,
        ' so an open book's macro is only named.
        Public Sub Run(ByVal Macro As String)
            Dim book As String = Macro.Split("!"c)(0)
            If Not Workbooks.Exists(Function(w) w.Name = book) Then
                Throw New System.Runtime.InteropServices.COMException("Cannot run the macro '" & Macro & "'.")
            End If
            Console.WriteLine("macro " & Macro)
        End Sub

        Public Sub [Goto](ByVal Reference As Range, Optional ByVal Scroll As Boolean = False)
            Reference.Sheet.Activate()
            ActiveCell = Reference
        End Sub
    End Class

    Public Class Workbooks
        Inherits List(Of Workbook)
        Private ReadOnly app As Application

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        ' Opens a comma-separated text file as Excel opens a .csv: one sheet named after the
        ' file, numeric text read as a Double. The book becomes the active one.
        Public Function Open(ByVal Filename As String) As Workbook
            Dim path As String = IO.Path.GetFullPath(Filename)
            Dim book As New Workbook(app, IO.Path.GetFileName(path), IO.Path.GetDirectoryName(path))
            Dim sheet As Worksheet = book.Sheets.Add()
            sheet.Name = IO.Path.GetFileNameWithoutExtension(path)
            Dim lines() As String = IO.File.ReadAllLines(path)
            For r As Integer = 1 To lines.Length
                Dim fields() As String = lines(r - 1).Split(","c)
                For c As Integer = 1 To fields.Length
                    Dim number As Double
                    If Double.TryParse(fields(c - 1), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
                        sheet.Cells(r, c) = number
                    Else
                        sheet.Cells(r, c) = fields(c - 1)
                    End If
                Next
            Next
            Add(book)
            app.ActiveWorkbook = book
            Return book
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Application As Application
        Public ReadOnly Property Name As String
        Public ReadOnly Property Path As String
        Public ReadOnly Property Sheets As New Sheets(Me)
        Public Property ActiveSheet As Object

        Public Sub New(ByVal application As Application, ByVal name As String, ByVal path As String)
            Me.Application = application
            Me.Name = name
            Me.Path = path
        End Sub
    End Class

    Public Class Sheets
        Inherits List(Of Worksheet)
        Private ReadOnly book As Workbook
        Private added As Integer

        Friend Sub New(ByVal book As Workbook)
            Me.book = book
        End Sub

        ' As in Excel, the new sheet goes before the active one and becomes active.
        Public Overloads Function Add() As Worksheet
            added += 1
            Dim sheet As New Worksheet(book, "Sheet" & added)
            Insert(Math.Max(IndexOf(book.ActiveSheet), 0), sheet)
            sheet.Activate()
            Return sheet
        End Function
    End Class

    Public Class Worksheet
        Friend Const RowCount As Integer = 1048576, ColumnCount As Integer = 16384
        Public Property Name As String
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Values As New SortedDictionary(Of Tuple(Of Integer, Integer), Object)
        Friend ReadOnly HiddenRows As New HashSet(Of Integer), HiddenColumns As New HashSet(Of Integer)
        Friend ReadOnly Merged As New List(Of Range)

        Friend Sub New(ByVal book As Workbook, ByVal name As String)
            Me.Book = book
            Me.Name = name
        End Sub

        ' Read as a Range; a value written to it goes into the cell.
        Public Property Cells(ByVal Row As Long, ByVal Column As Long) As Object
            Get
                Return New Range(Me, Row, Column, Row, Column)
            End Get
            Set(ByVal value As Object)
                CType(Cells(Row, Column), Range).Value = value
            End Set
        End Property

        Public Function Rows(Optional ByVal Row As Long = 0) As Range
            If Row = 0 Then Return New Range(Me, 1, 1, RowCount, ColumnCount)
            Return New Range(Me, Row, 1, Row, ColumnCount)
        End Function

        Public Function Columns(Optional ByVal Column As Long = 0) As Range
            If Column = 0 Then Return New Range(Me, 1, 1, RowCount, ColumnCount)
            Return New Range(Me, 1, Column, RowCount, Column)
        End Function

        Public Function Range(ByVal Cell1 As Range, ByVal Cell2 As Range) As Range
            Return New Range(Me, Cell1.Row, Cell1.Column, Cell2.Row, Cell2.Column)
        End Function

        Public Sub Activate()
            Book.ActiveSheet = Me
        End Sub
    End Class

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Private ReadOnly lastRow, lastColumn As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal column As Integer, ByVal lastRow As Integer, ByVal lastColumn As Integer)
            Me.Sheet = sheet
            Me.Row = row
            Me.Column = column
            Me.lastRow = lastRow
            Me.lastColumn = lastColumn
        End Sub

        Private Shared Function Key(ByVal row As Integer, ByVal column As Integer) As Tuple(Of Integer, Integer)
            Return Tuple.Create(row, column)
        End Function

        Private Function Filled(ByVal row As Integer, ByVal column As Integer) As Boolean
            Return Sheet.Values.ContainsKey(Key(row, column))
        End Function

        ' The value of the first cell; Nothing where it is empty.
        Public Property Value As Object
            Get
                Dim v As Object = Nothing
                Sheet.Values.TryGetValue(Key(Row, Column), v)
                Return v
            End Get
            Set(ByVal v As Object)
                If v Is Nothing OrElse v.ToString() = "" Then
                    Sheet.Values.Remove(Key(Row, Column))
                Else
                    Sheet.Values(Key(Row, Column)) = v
                End If
            End Set
        End Property

        ' What the cell shows in the General format of a standard column: at most ten
        ' significant digits of a number.
        Public ReadOnly Property Text As String
            Get
                If TypeOf Value Is Double Then Return CDbl(Value).ToString("G10", CultureInfo.InvariantCulture)
                Return If(Value, "").ToString()
            End Get
        End Property

        Private ReadOnly Property WholeRows As Boolean
            Get
                Return Column = 1 AndAlso lastColumn = Worksheet.ColumnCount
            End Get
        End Property

        ' The number of rows of a range of whole rows, else of cells.
        Public ReadOnly Property Count As Integer
            Get
                If WholeRows Then Return lastRow - Row + 1
                Return (lastRow - Row + 1) * (lastColumn - Column + 1)
            End Get
        End Property

        Public ReadOnly Property Cells(ByVal Row As Long, ByVal Column As Long) As Range
            Get
                Return New Range(Sheet, Me.Row + Row - 1, Me.Column + Column - 1, Me.Row + Row - 1, Me.Column + Column - 1)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, Row, 1, lastRow, Worksheet.ColumnCount)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, Column, Worksheet.RowCount, lastColumn)
            End Get
        End Property

        ' Hidden applies to the rows of a range of whole rows, else to its columns.
        Public Property Hidden As Boolean
            Get
                If WholeRows Then Return Sheet.HiddenRows.Contains(Row)
                Return Sheet.HiddenColumns.Contains(Column)
            End Get
            Set(ByVal value As Boolean)
                Dim hiddenSet As HashSet(Of Integer) = If(WholeRows, Sheet.HiddenRows, Sheet.HiddenColumns)
                For i As Integer = If(WholeRows, Row, Column) To If(WholeRows, lastRow, lastColumn)
                    If value Then hiddenSet.Add(i) Else hiddenSet.Remove(i)
                Next
            End Set
        End Property

        ' Merging keeps the value of the top-left cell only, as Excel does.
        Public Sub Merge()
            For r As Integer = Row To lastRow
                For c As Integer = Column To lastColumn
                    If r <> Row OrElse c <> Column Then Sheet.Values.Remove(Key(r, c))
                Next
            Next
            Sheet.Merged.Add(Me)
        End Sub

        Public ReadOnly Property MergeArea As Range
            Get
                For Each area As Range In Sheet.Merged
                    If Row >= area.Row AndAlso Row <= area.lastRow AndAlso Column >= area.Column AndAlso Column <= area.lastColumn Then Return area
                Next
                Return Me
            End Get
        End Property

        Public ReadOnly Property MergeCells As Boolean
            Get
                Return MergeArea IsNot Me
            End Get
        End Property

        ' Excel's rule: from a filled cell whose neighbour is filled, the last filled cell of
        ' that run; otherwise the next filled cell, or the edge of the sheet.
        Public Function [End](ByVal Direction As XlDirection) As Range
            Dim dr As Integer = If(Direction = XlDirection.xlUp, -1, 0)
            Dim dc As Integer = If(Direction = XlDirection.xlToLeft, -1, 0)
            Dim r As Integer = Row, c As Integer = Column
            If Filled(r, c) AndAlso r + dr >= 1 AndAlso c + dc >= 1 AndAlso Filled(r + dr, c + dc) Then
                Do While r + dr >= 1 AndAlso c + dc >= 1 AndAlso Filled(r + dr, c + dc)
                    r += dr
                    c += dc
                Loop
            Else
                Do While r + dr >= 1 AndAlso c + dc >= 1
                    r += dr
                    c += dc
                    If Filled(r, c) Then Exit Do
                Loop
            End If
            Return New Range(Sheet, r, c, r, c)
        End Function
    End Class
End Namespace
