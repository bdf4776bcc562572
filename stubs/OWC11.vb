' Stand-in for the object model of the Office Web Components 11 spreadsheet (OWC11), which cannot
' be had here. It holds only the members that src/ calls: a workbook of worksheets, each a grid of
' cells, with ranges, autofilters and search. The Excel stand-in (Excel.vb) uses the same model.
Namespace OWC11

    Public Enum SheetFilterFunction
        ssFilterFunctionInclude = 1
        ssFilterFunctionExclude = 2
    End Enum

    Public Enum SheetExportActionEnum
        ssExportActionNone = 0
    End Enum

    Public Enum SheetExportFormat
        ssExportXMLSpreadsheet = 1
    End Enum

    Public Enum XlSearchDirection
        xlNext = 1
    End Enum

    ''' <summary>A value passed by reference to an event handler, as the control's events do.</summary>
    Public Class [ByRef]
        Public Property Value As Object
        Public Sub New(ByVal v As Object)
            Value = v
        End Sub
    End Class

    Public Class Cell
        Public Value As Object
        Public NumberFormat As String = "General"
        Public Color As Integer = Workbook.NoFill
        Public HAlign As Integer = Workbook.AlignGeneral
    End Class

    ''' <summary>The worksheets of one workbook, in order, and which one is active.</summary>
    Public Class Workbook
        Public Const NoFill As Integer = &HFFFFFF
        Public Const AlignGeneral As Integer = 1
        Public ReadOnly Sheets As New List(Of Worksheet)
        Public Active As Worksheet
        Public Name As String = "Book1"
        ''' <summary>Raised when a sheet becomes active, a range is selected or data changes.</summary>
        Public Event Activated(ByVal sh As Worksheet)
        Public Event Selected(ByVal r As Range)
        Public Event Changed()

        Public Function AddSheet(ByVal name As String, ByVal index As Integer) As Worksheet
            Dim ws As New Worksheet(Me, name)
            Sheets.Insert(index, ws)
            If Active Is Nothing Then Active = ws
            Return ws
        End Function

        Public Function NewSheetName() As String
            Dim i As Integer = Sheets.Count + 1
            Do While Sheets.Exists(Function(s) String.Equals(s.Name, "Sheet" & i, StringComparison.OrdinalIgnoreCase))
                i += 1
            Loop
            Return "Sheet" & i
        End Function

        Public Sub Activate(ByVal ws As Worksheet)
            If ws Is Active Then Exit Sub
            Active = ws
            RaiseEvent Activated(ws)
        End Sub

        Friend Sub SelectRange(ByVal r As Range)
            Activate(r.Sheet)
            RaiseEvent Selected(r)
        End Sub

        Friend Sub Touch()
            RaiseEvent Changed()
        End Sub
    End Class

    Public Class Worksheets
        Private ReadOnly book As Workbook
        Public Sub New(ByVal wb As Workbook)
            book = wb
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return book.Sheets.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As Worksheet
            Get
                Return book.Sheets(index - 1)
            End Get
        End Property
        ''' <summary>Adds a new sheet before the active sheet, as the spreadsheet does.</summary>
        Public Function Add() As Worksheet
            Dim i As Integer = If(book.Active Is Nothing, 0, book.Sheets.IndexOf(book.Active))
            Dim ws = book.AddSheet(book.NewSheetName(), i)
            book.Touch()
            Return ws
        End Function
    End Class

    Public Class Worksheet
        Public Const MaxRows As Integer = 65536
        Public Const MaxCols As Integer = 256
        Public Const DefaultWidth As Double = 8.43
        Public ReadOnly Book As Workbook
        Private sName As String
        Friend ReadOnly Data As New Dictionary(Of Long, Cell)
        Friend ReadOnly Widths As New Dictionary(Of Integer, Double)
        Friend ReadOnly HiddenRows As New HashSet(Of Integer)
        Friend ReadOnly HiddenCols As New HashSet(Of Integer)
        Private oFilter As AutoFilter

        Public Sub New(ByVal wb As Workbook, ByVal n As String)
            Book = wb
            sName = n
        End Sub

        Public Property Name As String
            Get
                Return sName
            End Get
            Set(ByVal value As String)
                If Book.Sheets.Exists(Function(s) s IsNot Me AndAlso String.Equals(s.Name, value, StringComparison.OrdinalIgnoreCase)) Then
                    Throw New ArgumentException("A worksheet named '" & value & "' already exists")
                End If
                sName = value
                Book.Touch()
            End Set
        End Property

        Friend Shared Function Key(ByVal r As Integer, ByVal c As Integer) As Long
            Return CLng(r) * 65536L + c
        End Function

        Public Function GetCell(ByVal r As Integer, ByVal c As Integer, Optional ByVal create As Boolean = False) As Cell
            Dim cl As Cell = Nothing
            If Not Data.TryGetValue(Key(r, c), cl) AndAlso create Then
                cl = New Cell()
                Data(Key(r, c)) = cl
            End If
            Return cl
        End Function

        ''' <summary>The last row and column that hold a value; 1 and 1 on an empty sheet.</summary>
        Public Sub LastCell(ByRef r As Integer, ByRef c As Integer)
            r = 1
            c = 1
            For Each kv In Data
                If kv.Value.Value Is Nothing OrElse kv.Value.Value.ToString() = "" Then Continue For
                r = Math.Max(r, CInt(kv.Key \ 65536L))
                c = Math.Max(c, CInt(kv.Key Mod 65536L))
            Next
        End Sub

        Public Function ColumnWidthOf(ByVal c As Integer) As Double
            Dim w As Double
            If Widths.TryGetValue(c, w) Then Return w
            Return DefaultWidth
        End Function

        Public Sub Activate()
            Book.Activate(Me)
        End Sub

        Public Sub Move(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
            Book.Sheets.Remove(Me)
            If Before IsNot Nothing Then
                Book.Sheets.Insert(Book.Sheets.IndexOf(CType(Before, Worksheet)), Me)
            ElseIf After IsNot Nothing Then
                Book.Sheets.Insert(Book.Sheets.IndexOf(CType(After, Worksheet)) + 1, Me)
            Else
                ' With neither Before nor After, the sheet goes to the end of this workbook. Excel
                ' instead moves it into a new workbook.
                Book.Sheets.Add(Me)
            End If
            Book.Touch()
        End Sub

        Public ReadOnly Property Cells(Optional ByVal Row As Object = Nothing, Optional ByVal Column As Object = Nothing) As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols, RangeKind.Cells).Pick(Row, Column)
            End Get
        End Property

        Public ReadOnly Property Rows(Optional ByVal Index As Object = Nothing) As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols, RangeKind.Rows).Pick(Index)
            End Get
        End Property

        Public ReadOnly Property Columns(Optional ByVal Index As Object = Nothing) As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols, RangeKind.Columns).Pick(Index)
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Return Cells.Range(Cell1, Cell2)
            End Get
        End Property

        Public ReadOnly Property UsedRange As Range
            Get
                Dim r, c As Integer
                LastCell(r, c)
                Return New Range(Me, 1, 1, r, c, RangeKind.Cells)
            End Get
        End Property

        Public Property AutoFilterMode As Boolean
            Get
                Return oFilter IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If Not value Then oFilter = Nothing
            End Set
        End Property

        Public ReadOnly Property AutoFilter As AutoFilter
            Get
                Return oFilter
            End Get
        End Property

        Friend Sub SetAutoFilter(ByVal r As Range)
            oFilter = New AutoFilter(Me, r.Row, r.Column, r.Column + r.ColCount - 1)
        End Sub

        ''' <summary>Removes rows r1 to r2 and moves the rows below them up.</summary>
        Friend Sub DeleteRows(ByVal r1 As Integer, ByVal r2 As Integer)
            Dim n As Integer = r2 - r1 + 1
            Dim moved As New Dictionary(Of Long, Cell)
            For Each kv In Data
                Dim r As Integer = CInt(kv.Key \ 65536L)
                Dim c As Integer = CInt(kv.Key Mod 65536L)
                If r < r1 Then
                    moved(kv.Key) = kv.Value
                ElseIf r > r2 Then
                    moved(Key(r - n, c)) = kv.Value
                End If
            Next
            Data.Clear()
            For Each kv In moved
                Data(kv.Key) = kv.Value
            Next
            Dim hid = HiddenRows.Where(Function(r) r < r1 OrElse r > r2).Select(Function(r) If(r > r2, r - n, r)).ToList()
            HiddenRows.Clear()
            HiddenRows.UnionWith(hid)
            Book.Touch()
        End Sub

        ''' <summary>Prints the visible rows of the sheet through the printer stand-in (Excel.vb).</summary>
        Public Sub PrintOut()
            Printer.Print(Me)
        End Sub
    End Class

    Public Enum RangeKind
        Cells
        Rows
        Columns
    End Enum

    ''' <summary>A rectangle of cells on one sheet, from (Row, Column) to (Row2, Col2).</summary>
    Public Class Range
        Public ReadOnly Sheet As Worksheet
        Public ReadOnly Row As Integer
        Public ReadOnly Column As Integer
        Public ReadOnly Row2 As Integer
        Public ReadOnly Col2 As Integer
        Public ReadOnly Kind As RangeKind

        Public Sub New(ByVal ws As Worksheet, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, Optional ByVal k As RangeKind = RangeKind.Cells)
            Sheet = ws
            Row = Math.Min(r1, r2)
            Row2 = Math.Max(r1, r2)
            Column = Math.Min(c1, c2)
            Col2 = Math.Max(c1, c2)
            Kind = k
        End Sub

        Public ReadOnly Property RowCount As Integer
            Get
                Return Row2 - Row + 1
            End Get
        End Property

        Public ReadOnly Property ColCount As Integer
            Get
                Return Col2 - Column + 1
            End Get
        End Property

        ''' <summary>Rows of a Rows range, columns of a Columns range, cells otherwise.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Select Case Kind
                    Case RangeKind.Rows : Return RowCount
                    Case RangeKind.Columns : Return ColCount
                    Case Else : Return RowCount * ColCount
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Item(r, c) is the cell r, c counted from the range's top-left. Item(i) is row i of a Rows
        ''' range, column i of a Columns range and cell i, by rows, otherwise. Item() is the range.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                Return Pick(RowIndex, ColumnIndex)
            End Get
        End Property

        Friend Function Pick(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Range
            If RowIndex Is Nothing Then Return Me
            Dim i As Integer = CInt(RowIndex)
            If ColumnIndex IsNot Nothing Then
                Dim r As Integer = Row + i - 1
                Dim c As Integer = Column + CInt(ColumnIndex) - 1
                Return New Range(Sheet, r, c, r, c)
            End If
            Select Case Kind
                Case RangeKind.Rows : Return New Range(Sheet, Row + i - 1, Column, Row + i - 1, Col2, RangeKind.Rows)
                Case RangeKind.Columns : Return New Range(Sheet, Row, Column + i - 1, Row2, Column + i - 1, RangeKind.Columns)
                Case Else
                    Dim r As Integer = Row + (i - 1) \ ColCount
                    Dim c As Integer = Column + (i - 1) Mod ColCount
                    Return New Range(Sheet, r, c, r, c)
            End Select
        End Function

        Public ReadOnly Property Cells(Optional ByVal RowIndex As Object = Nothing, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                Return New Range(Sheet, Row, Column, Row2, Col2, RangeKind.Cells).Pick(RowIndex, ColumnIndex)
            End Get
        End Property

        Public ReadOnly Property Rows(Optional ByVal Index As Object = Nothing) As Range
            Get
                Return New Range(Sheet, Row, Column, Row2, Col2, RangeKind.Rows).Pick(Index)
            End Get
        End Property

        Public ReadOnly Property Columns(Optional ByVal Index As Object = Nothing) As Range
            Get
                Return New Range(Sheet, Row, Column, Row2, Col2, RangeKind.Columns).Pick(Index)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, Row, 1, Row2, Worksheet.MaxCols, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, Column, Worksheet.MaxRows, Col2, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                ' Both arguments must already be Range objects. An address string such as "A1",
                ' which Excel accepts, fails this cast.
                Dim a As Range = CType(Cell1, Range)
                Dim b As Range = If(Cell2 Is Nothing, a, CType(Cell2, Range))
                Return New Range(Sheet, Math.Min(a.Row, b.Row), Math.Min(a.Column, b.Column), Math.Max(a.Row2, b.Row2), Math.Max(a.Col2, b.Col2))
            End Get
        End Property

        Private ReadOnly Property IsColumns As Boolean
            Get
                Return Kind = RangeKind.Columns OrElse (Kind = RangeKind.Cells AndAlso Row = 1 AndAlso Row2 = Worksheet.MaxRows)
            End Get
        End Property

        ''' <summary>True when every row (or, for whole columns, every column) it spans is hidden.</summary>
        Public Property Hidden As Boolean
            Get
                If IsColumns Then
                    For c = Column To Col2
                        If Not Sheet.HiddenCols.Contains(c) Then Return False
                    Next
                Else
                    For r = Row To Row2
                        If Not Sheet.HiddenRows.Contains(r) Then Return False
                    Next
                End If
                Return True
            End Get
            Set(ByVal value As Boolean)
                Dim hs As HashSet(Of Integer) = If(IsColumns, Sheet.HiddenCols, Sheet.HiddenRows)
                Dim a As Integer = If(IsColumns, Column, Row)
                Dim b As Integer = If(IsColumns, Col2, Row2)
                If Not value AndAlso a = 1 AndAlso b >= If(IsColumns, Worksheet.MaxCols, Worksheet.MaxRows) Then
                    hs.Clear()
                Else
                    For i = a To b
                        If value Then hs.Add(i) Else hs.Remove(i)
                    Next
                End If
                Sheet.Book.Touch()
            End Set
        End Property

        Private Iterator Function AllCells(ByVal create As Boolean) As IEnumerable(Of Cell)
            Dim r2 As Integer = Row2
            Dim c2 As Integer = Col2
            If Not create Then
                ' Only cells that exist can change, so a whole-sheet range stops at the last cell.
                Dim lr, lc As Integer
                Sheet.LastCell(lr, lc)
                r2 = Math.Min(r2, lr)
                c2 = Math.Min(c2, lc)
            End If
            For r = Row To r2
                For c = Column To c2
                    Dim cl = Sheet.GetCell(r, c, create)
                    If cl IsNot Nothing Then Yield cl
                Next
            Next
        End Function

        Private ReadOnly Property First As Cell
            Get
                Return If(Sheet.GetCell(Row, Column), New Cell())
            End Get
        End Property

        Public Property Value As Object
            Get
                ' Gives only the top-left cell's value, even for a multi-cell range. For such a
                ' range, Excel returns a two-dimensional array of all the values.
                Return First.Value
            End Get
            Set(ByVal v As Object)
                ' As in the spreadsheet, text that reads as a number is stored as a number unless
                ' the cell is TEXT-formatted.
                Dim d As Double
                For Each cl In AllCells(True)
                    If TypeOf v Is String AndAlso v = "" Then
                        cl.Value = Nothing
                    ElseIf TypeOf v Is String AndAlso cl.NumberFormat <> "@" AndAlso Double.TryParse(v, d) Then
                        cl.Value = d
                    Else
                        ' Any other object, an array included, is stored whole in each cell. Excel
                        ' instead spreads an array's elements over the cells of the range.
                        cl.Value = v
                    End If
                Next
                Sheet.Book.Touch()
            End Set
        End Property

        ''' <summary>The top-left cell's value as shown: numbers and dates in its number format.</summary>
        Public ReadOnly Property Text As String
            Get
                Return FormatCell(First)
            End Get
        End Property

        Public Shared Function FormatCell(ByVal cl As Cell) As String
            Dim v As Object = cl.Value
            If v Is Nothing Then Return ""
            Dim f As String = cl.NumberFormat
            Dim general As Boolean = f = "" OrElse f = "@" OrElse f.Equals("General", StringComparison.OrdinalIgnoreCase)
            If TypeOf v Is Date Then
                Return If(general, CDate(v).ToShortDateString(), Format(v, f))
            ElseIf TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Decimal Then
                Return If(general, CDbl(v).ToString(), Format(v, f))
            ElseIf TypeOf v Is Boolean Then
                Return If(CBool(v), "TRUE", "FALSE")
            End If
            Return v.ToString()
        End Function

        Public Property NumberFormat As String
            Get
                Return First.NumberFormat
            End Get
            Set(ByVal v As String)
                For Each cl In AllCells(True)
                    cl.NumberFormat = v
                Next
            End Set
        End Property

        Public Property HorizontalAlignment As Integer
            Get
                Return First.HAlign
            End Get
            Set(ByVal v As Integer)
                For Each cl In AllCells(True)
                    cl.HAlign = v
                Next
                Sheet.Book.Touch()
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Friend Property FillColor As Integer
            Get
                Return First.Color
            End Get
            Set(ByVal v As Integer)
                For Each cl In AllCells(True)
                    cl.Color = v
                Next
                Sheet.Book.Touch()
            End Set
        End Property

        Public Property ColumnWidth As Double
            Get
                Return Sheet.ColumnWidthOf(Column)
            End Get
            Set(ByVal v As Double)
                For c = Column To Col2
                    Sheet.Widths(c) = v
                Next
                Sheet.Book.Touch()
            End Set
        End Property

        Public Sub [Select]()
            Sheet.Book.SelectRange(Me)
        End Sub

        ''' <summary>Deletes the rows the range spans; the rows below move up.</summary>
        Public Sub Delete()
            ' Always removes the whole rows that the range spans, whatever columns it covers.
            ' Excel's Delete on only part of a row shifts just those cells up or left.
            Sheet.DeleteRows(Row, Row2)
        End Sub

        Public Sub AutoFilter()
            ' Always puts a new autofilter on this range. Excel's AutoFilter with no arguments
            ' toggles the filter and removes one that is already shown.
            Sheet.SetAutoFilter(Me)
        End Sub

        ''' <summary>
        ''' The first cell after After, going by rows and wrapping round, whose text is What (LookAt
        ''' 1) or holds it (LookAt 2, the default); Nothing when no cell matches.
        ''' </summary>
        Public Function Find(ByVal What As Object, Optional ByVal After As Object = Nothing, Optional ByVal LookIn As Object = Nothing,
                             Optional ByVal LookAt As Object = Nothing, Optional ByVal SearchOrder As Object = Nothing,
                             Optional ByVal SearchDirection As Object = Nothing, Optional ByVal MatchCase As Object = Nothing) As Range
            ' LookIn, SearchOrder and SearchDirection are ignored, so the search always runs
            ' forward by rows over each cell's shown text. Excel can also search by columns or
            ' backwards.
            Dim s As String = If(What Is Nothing, "", What.ToString())
            Dim whole As Boolean = LookAt IsNot Nothing AndAlso CInt(LookAt) = 1
            Dim cmp As StringComparison = If(MatchCase IsNot Nothing AndAlso CBool(MatchCase), StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim lr, lc As Integer
            Sheet.LastCell(lr, lc)
            Dim r2 As Integer = Math.Min(Row2, lr)
            Dim c2 As Integer = Math.Min(Col2, lc)
            If r2 < Row OrElse c2 < Column Then Return Nothing
            Dim w As Integer = c2 - Column + 1
            Dim n As Integer = (r2 - Row + 1) * w
            Dim start As Integer = 0
            Dim a As Range = TryCast(After, Range)
            If a IsNot Nothing AndAlso a.Row >= Row AndAlso a.Row <= r2 AndAlso a.Column >= Column AndAlso a.Column <= c2 Then
                start = (a.Row - Row) * w + (a.Column - Column)
            End If
            For k = 1 To n
                Dim i As Integer = (start + k) Mod n
                Dim r As Integer = Row + i \ w
                Dim c As Integer = Column + i Mod w
                Dim t As String = FormatCell(If(Sheet.GetCell(r, c), New Cell()))
                If If(whole, String.Equals(t, s, cmp), t.IndexOf(s, cmp) >= 0) Then Return New Range(Sheet, r, c, r, c)
            Next
            Return Nothing
        End Function
    End Class

    Public Class Interior
        Private ReadOnly rg As Range
        Public Sub New(ByVal r As Range)
            rg = r
        End Sub
        ''' <summary>The fill as an RGB() value; white when the cell has none.</summary>
        Public Property Color As Object
            Get
                Return rg.FillColor
            End Get
            Set(ByVal v As Object)
                rg.FillColor = CInt(v)
            End Set
        End Property
    End Class

    ''' <summary>An autofilter over the columns C1 to C2 of its header row.</summary>
    Public Class AutoFilter
        Private ReadOnly ws As Worksheet
        Public ReadOnly HeaderRow As Integer
        Public ReadOnly C1 As Integer
        Public ReadOnly Filters As Filters

        Public Sub New(ByVal sh As Worksheet, ByVal r As Integer, ByVal c1 As Integer, ByVal c2 As Integer)
            ws = sh
            HeaderRow = r
            Me.C1 = c1
            Filters = New Filters(c2 - c1 + 1)
        End Sub

        ''' <summary>Hides each data row that a filter does not let through and shows the others.</summary>
        Public Sub Apply()
            Dim lr, lc As Integer
            ws.LastCell(lr, lc)
            For r = HeaderRow + 1 To lr
                Dim pass As Boolean = True
                For i = 1 To Filters.Count
                    If Not Filters(i).Criteria.Passes(Range.FormatCell(If(ws.GetCell(r, C1 + i - 1), New Cell()))) Then
                        pass = False
                        Exit For
                    End If
                Next
                If pass Then ws.HiddenRows.Remove(r) Else ws.HiddenRows.Add(r)
            Next
            ws.Book.Touch()
        End Sub
    End Class

    Public Class Filters
        Private ReadOnly items As New List(Of Filter)
        Public Sub New(ByVal n As Integer)
            For i = 1 To n
                items.Add(New Filter())
            Next
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal i As Integer) As Filter
            Get
                Return items(i - 1)
            End Get
        End Property
    End Class

    Public Class Filter
        Public ReadOnly Criteria As New Criteria()
    End Class

    Public Class Criteria
        Private ReadOnly values As New List(Of String)
        Public Property FilterFunction As SheetFilterFunction = SheetFilterFunction.ssFilterFunctionInclude

        Public Sub Add(ByVal v As Object)
            values.Add(If(v Is Nothing, "", v.ToString()))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return values.Count
            End Get
        End Property

        ''' <summary>Setting True clears the criteria, so the filter lets every row through.</summary>
        Public Property ShowAll As Boolean
            Get
                Return values.Count = 0
            End Get
            Set(ByVal v As Boolean)
                If v Then values.Clear()
            End Set
        End Property

        Friend Function Passes(ByVal text As String) As Boolean
            If values.Count = 0 Then Return True
            Dim found As Boolean = values.Exists(Function(s) String.Equals(s, text, StringComparison.OrdinalIgnoreCase))
            Return If(FilterFunction = SheetFilterFunction.ssFilterFunctionExclude, Not found, found)
        End Function
    End Class
End Namespace
