' Stand-in for Excel, which src/ drives through CreateObject("Excel.Application") and cannot be had
' here. It opens and saves workbooks (.xls and .xlsx through NPOI, XML Spreadsheet 2003 through the
' spreadsheet stand-in's reader and writer) as the worksheet model of OWC11.vb, and prints a sheet
' to a text file, as no printer can be had.
Imports System.IO
Imports NPOI.SS.UserModel
Imports OWC11

Namespace Excel

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        ''' <summary>
        ''' A fixed version string is reported, not the version of an installed Excel.
        ''' </summary>
        Public ReadOnly Property Version As String = "11.0"
        ''' <summary>
        ''' DisplayAlerts is stored but never read. No prompt is ever shown, and SaveAs overwrites
        ''' an existing file silently where Excel with alerts on would ask.
        ''' </summary>
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks()

        Public ReadOnly Property Worksheets As Worksheets
            Get
                ' The last opened workbook stands in for Excel's active workbook.
                Return Workbooks(Workbooks.Count).Worksheets
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return Workbooks(Workbooks.Count).Book.Active
            End Get
        End Property

        Public Sub Quit()
            ' Quit only forgets the open workbooks. Nothing is saved and nothing is asked, unlike
            ' Excel, which asks about unsaved changes unless alerts are off.
            Workbooks.Clear()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly items As New List(Of Workbook)

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Workbook
            Get
                Return items(index - 1)
            End Get
        End Property

        ''' <summary>Opens a workbook file; throws when it is missing or cannot be read.</summary>
        Public Function Open(ByVal Filename As String) As Workbook
            Dim wb As New Workbook(Filename)
            items.Add(wb)
            Return wb
        End Function

        Friend Sub Clear()
            items.Clear()
        End Sub
    End Class

    Public Class Workbook
        Public Const xlXMLSpreadsheet As Integer = 46
        Public Const xlWorkbookNormal As Integer = -4143
        Public Const xlOpenXMLWorkbook As Integer = 51
        Public ReadOnly Book As New OWC11.Workbook()
        Private sFile As String
        Public ReadOnly Property FileFormat As Integer

        Public Sub New(ByVal file As String)
            sFile = Path.GetFullPath(file)
            Using s = IO.File.OpenRead(sFile)
                Dim head(7) As Byte
                s.Read(head, 0, head.Length)
                s.Position = 0
                If Text.Encoding.UTF8.GetString(head).TrimStart(ChrW(&HFEFF)).StartsWith("<?xml") Then
                    s.Close()
                    XmlSpreadsheet.Load(Book, sFile)
                    FileFormat = xlXMLSpreadsheet
                Else
                    Dim wb = WorkbookFactory.Create(s)
                    FileFormat = If(TypeOf wb Is NPOI.HSSF.UserModel.HSSFWorkbook, xlWorkbookNormal, xlOpenXMLWorkbook)
                    NpoiBook.Read(wb, Book)
                End If
            End Using
            Book.Name = Path.GetFileName(sFile)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Book.Name
            End Get
        End Property

        Public ReadOnly Property Worksheets As Worksheets
            Get
                Return New Worksheets(Book)
            End Get
        End Property

        Public ReadOnly Property Sheets As Worksheets
            Get
                Return Worksheets
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As String, Optional ByVal FileFormat As Object = Nothing)
            Dim f As Integer = If(FileFormat Is Nothing, Me.FileFormat, CInt(FileFormat))
            Filename = Path.GetFullPath(Filename)
            ' Only XML Spreadsheet and .xlsx are honoured here, and every other format code is
            ' written as .xls, whereas Excel supports many more formats, such as CSV.
            If f = xlXMLSpreadsheet Then
                XmlSpreadsheet.Save(Book, Filename)
            Else
                Dim wb As IWorkbook = If(f = xlOpenXMLWorkbook, New NPOI.XSSF.UserModel.XSSFWorkbook(), CType(New NPOI.HSSF.UserModel.HSSFWorkbook(), IWorkbook))
                NpoiBook.Write(Book, wb)
                Using s = IO.File.Create(Filename)
                    wb.Write(s)
                End Using
            End If
            sFile = Filename
            _FileFormat = f
        End Sub

        Public Sub Save()
            SaveAs(sFile, FileFormat)
        End Sub
    End Class

    ''' <summary>Copies a workbook between NPOI and the worksheet model.</summary>
    Friend Module NpoiBook
        Private ReadOnly Aligns As New Dictionary(Of HorizontalAlignment, Integer) From {
            {HorizontalAlignment.Left, -4131}, {HorizontalAlignment.Right, -4152}, {HorizontalAlignment.Center, -4108}}

        ''' <summary>
        ''' Only values are kept: a formula cell becomes its cached result, so formulas are lost on
        ''' a later save. Besides values, only number formats, left, right and center alignment,
        ''' solid fills, column widths and hidden rows and columns are carried over.
        ''' </summary>
        Public Sub Read(ByVal wb As IWorkbook, ByVal book As OWC11.Workbook)
            For i = 0 To wb.NumberOfSheets - 1
                Dim sh = wb.GetSheetAt(i)
                Dim ws = book.AddSheet(sh.SheetName, book.Sheets.Count)
                For Each row As IRow In sh
                    If row.ZeroHeight Then ws.HiddenRows.Add(row.RowNum + 1)
                    For Each c As ICell In row
                        Dim cl = ws.GetCell(row.RowNum + 1, c.ColumnIndex + 1, True)
                        cl.Value = ReadValue(c, If(c.CellType = CellType.Formula, c.CachedFormulaResultType, c.CellType))
                        cl.NumberFormat = c.CellStyle.GetDataFormatString()
                        If Aligns.ContainsKey(c.CellStyle.Alignment) Then cl.HAlign = Aligns(c.CellStyle.Alignment)
                        If c.CellStyle.FillPattern = FillPattern.SolidForeground Then cl.Color = ReadColor(c.CellStyle.FillForegroundColorColor)
                    Next
                Next
                Dim lr, lc As Integer
                ws.LastCell(lr, lc)
                For c = 0 To lc - 1
                    ws.Widths(c + 1) = Math.Round(sh.GetColumnWidth(c) / 256.0, 2)
                    If sh.IsColumnHidden(c) Then ws.HiddenCols.Add(c + 1)
                Next
            Next
            book.Active = book.Sheets(wb.ActiveSheetIndex)
        End Sub

        Private Function ReadValue(ByVal c As ICell, ByVal t As CellType) As Object
            Select Case t
                Case CellType.Numeric
                    If DateUtil.IsCellDateFormatted(c) Then Return c.DateCellValue
                    Return c.NumericCellValue
                Case CellType.Boolean : Return c.BooleanCellValue
                Case CellType.String
                    Dim s As String = c.StringCellValue
                    Return If(s = "", Nothing, s)
            End Select
            Return Nothing
        End Function

        Private Function ReadColor(ByVal col As IColor) As Integer
            Dim rgb() As Byte = Nothing
            If TypeOf col Is NPOI.XSSF.UserModel.XSSFColor Then
                rgb = CType(col, NPOI.XSSF.UserModel.XSSFColor).RGB
            ElseIf TypeOf col Is NPOI.HSSF.Util.HSSFColor Then
                rgb = CType(col, NPOI.HSSF.Util.HSSFColor).RGB
            End If
            If rgb Is Nothing Then Return OWC11.Workbook.NoFill
            Return Microsoft.VisualBasic.RGB(rgb(0), rgb(1), rgb(2))
        End Function

        Public Sub Write(ByVal book As OWC11.Workbook, ByVal wb As IWorkbook)
            Dim styles As New Dictionary(Of String, ICellStyle)
            Dim nextColor As Short = &H20S
            For Each ws In book.Sheets
                Dim sh = wb.CreateSheet(ws.Name)
                Dim lr, lc As Integer
                ws.LastCell(lr, lc)
                For r = 1 To lr
                    Dim row = sh.CreateRow(r - 1)
                    If ws.HiddenRows.Contains(r) Then row.ZeroHeight = True
                    For c = 1 To lc
                        Dim cl = ws.GetCell(r, c)
                        If cl Is Nothing Then Continue For
                        Dim fmt As String = cl.NumberFormat
                        If TypeOf cl.Value Is Date AndAlso (fmt = "" OrElse fmt = "General") Then fmt = "m/d/yy"
                        Dim key As String = fmt & "|" & cl.Color & "|" & cl.HAlign
                        If Not styles.ContainsKey(key) Then styles(key) = MakeStyle(wb, fmt, cl, nextColor)
                        Dim x = row.CreateCell(c - 1)
                        x.CellStyle = styles(key)
                        If TypeOf cl.Value Is String Then
                            x.SetCellValue(CStr(cl.Value))
                        ElseIf TypeOf cl.Value Is Boolean Then
                            x.SetCellValue(CBool(cl.Value))
                        ElseIf TypeOf cl.Value Is Date Then
                            x.SetCellValue(CDate(cl.Value))
                        ElseIf cl.Value IsNot Nothing Then
                            x.SetCellValue(CDbl(cl.Value))
                        End If
                    Next
                Next
                For c = 1 To lc
                    sh.SetColumnWidth(c - 1, CInt(ws.ColumnWidthOf(c) * 256))
                    If ws.HiddenCols.Contains(c) Then sh.SetColumnHidden(c - 1, True)
                Next
            Next
        End Sub

        Private Function MakeStyle(ByVal wb As IWorkbook, ByVal fmt As String, ByVal cl As Cell, ByRef nextColor As Short) As ICellStyle
            Dim st = wb.CreateCellStyle()
            st.DataFormat = wb.CreateDataFormat().GetFormat(If(fmt = "", "General", fmt))
            Dim al = Aligns.FirstOrDefault(Function(a) a.Value = cl.HAlign)
            If al.Value <> 0 Then st.Alignment = al.Key
            If cl.Color <> OWC11.Workbook.NoFill Then
                Dim r As Byte = CByte(cl.Color And 255), g As Byte = CByte((cl.Color >> 8) And 255), b As Byte = CByte((cl.Color >> 16) And 255)
                If TypeOf wb Is NPOI.XSSF.UserModel.XSSFWorkbook Then
                    CType(st, NPOI.XSSF.UserModel.XSSFCellStyle).SetFillForegroundColor(New NPOI.XSSF.UserModel.XSSFColor(New Byte() {r, g, b}))
                Else
                    Dim pal = CType(wb, NPOI.HSSF.UserModel.HSSFWorkbook).GetCustomPalette()
                    Dim hc = pal.FindColor(r, g, b)
                    If hc Is Nothing Then
                        pal.SetColorAtIndex(nextColor, r, g, b)
                        hc = pal.GetColor(nextColor)
                        nextColor += 1S
                    End If
                    st.FillForegroundColor = hc.Indexed
                End If
                st.FillPattern = FillPattern.SolidForeground
            End If
            Return st
        End Function
    End Module
End Namespace

Namespace OWC11
    ''' <summary>
    ''' Stand-in for the printer, a device that cannot be had here: each print writes the visible
    ''' rows and columns of the sheet, tab-separated, to a new text file in the Printed folder under
    ''' the working folder.
    ''' </summary>
    Public Module Printer
        Public ReadOnly Property Folder As String
            Get
                Return IO.Path.Combine(Environment.CurrentDirectory, "Printed")
            End Get
        End Property

        Public Sub Print(ByVal ws As Worksheet)
            Dim lr, lc As Integer
            ws.LastCell(lr, lc)
            Dim sb As New Text.StringBuilder()
            For r = 1 To lr
                If ws.HiddenRows.Contains(r) Then Continue For
                Dim cells As New List(Of String)
                For c = 1 To lc
                    If Not ws.HiddenCols.Contains(c) Then cells.Add(Range.FormatCell(If(ws.GetCell(r, c), New Cell())))
                Next
                sb.AppendLine(String.Join(vbTab, cells))
            Next
            IO.Directory.CreateDirectory(Folder)
            Dim n As Integer = IO.Directory.GetFiles(Folder, "print-*.txt").Length + 1
            Do While IO.File.Exists(IO.Path.Combine(Folder, "print-" & n & ".txt"))
                n += 1
            Loop
            IO.File.WriteAllText(IO.Path.Combine(Folder, "print-" & n & ".txt"), sb.ToString())
        End Sub
    End Module
End Namespace
