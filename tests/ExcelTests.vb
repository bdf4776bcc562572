Imports NPOI.SS.UserModel

''' <summary>Load, save, print and append-to-workbook through the Excel stand-in, on workbooks made here.</summary>
Public Class ExcelTests
    Inherits UiTest

    Private ReadOnly f As frmMain

    Public Sub New()
        f = Open()
    End Sub

    ''' <summary>A workbook with a sheet "Data": Key (TEXT-formatted), Amount; keys K1 to K3.</summary>
    Private Function MakeBook(ByVal ext As String) As String
        ' NPOI writes .xls through HSSF and .xlsx through XSSF; both branches are cast to
        ' IWorkbook so one helper builds either format.
        Dim wb As IWorkbook = If(ext = "xls", CType(New NPOI.HSSF.UserModel.HSSFWorkbook(), IWorkbook), New NPOI.XSSF.UserModel.XSSFWorkbook())
        Dim text = wb.CreateCellStyle()
        ' "@" is the Text number format; the load tests rely on these key cells to bring up the
        ' offer to convert text cells.
        text.DataFormat = wb.CreateDataFormat().GetFormat("@")
        Dim sh = wb.CreateSheet("Data")
        For r = 0 To 3
            Dim row = sh.CreateRow(r)
            ' Row 0 holds the headers; for r = 1 to 3 the key is "K" & r and the amount is r * 10,
            ' so 0-based row 3 holds K3 and 30.
            row.CreateCell(0).SetCellValue(If(r = 0, "Key", "K" & r))
            If r > 0 Then row.Cells(0).CellStyle = text
            If r = 0 Then row.CreateCell(1).SetCellValue("Amount") Else row.CreateCell(1).SetCellValue(r * 10)
        Next
        Dim file = IO.Path.Combine(Work, "book." & ext)
        Using s = IO.File.Create(file)
            wb.Write(s)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Reads the file again from disk, so the asserts check what was saved and not the workbook
    ''' still held in memory.
    ''' </summary>
    Private Shared Function Reopen(ByVal file As String) As IWorkbook
        Using s = IO.File.OpenRead(file)
            Return WorkbookFactory.Create(s)
        End Using
    End Function

    Private Sub Load(ByVal file As String)
        ' Answers the open-file dialog with the path, then answers "No" to the text-conversion
        ' offer, so the cells stay as loaded.
        Run(Sub() f.bLoad1.PerformClick(), Choose(file), Press("No"))
    End Sub

    <Fact>
    Public Sub LoadShowsTheFirstSheetAndOffersTextConversion()
        Load(MakeBook("xls"))
        Assert.Contains("TEXT format", Messages.Single())
        Assert.Equal("Data", f.AxSpreadsheet1.ActiveSheet.Name)
        ' Pane cells are 1-based: Cells(3, 1) is 0-based row 2, which holds K2, and Cells(4, 2) is
        ' row 3, which holds 3 * 10 = 30.
        Assert.Equal("K2", f.AxSpreadsheet1.ActiveSheet.Cells(3, 1).Text)
        Assert.Equal(30.0, f.AxSpreadsheet1.ActiveSheet.Cells(4, 2).Value)
        Assert.Equal("Key,Amount", String.Join(",", f.cbxCol1.Items.Cast(Of Object)))
        ' The count includes the header row: three keys plus the header give 4 of 4.
        Assert.Equal("Rows:  4 of  4", f.lRows1.Text)
        Run(Sub() f.Close())
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Public Sub LoadOfAnUnreadableFileSaysSoAndKeepsThePane()
        Dim bad = IO.Path.Combine(Work, "bad.xls")
        IO.File.WriteAllText(bad, "not a workbook")
        Fill(f.AxSpreadsheet1, "keys1.xml")
        ' Only the error box opens, and it is answered "OK"; the pane must still show the Keys
        ' sheet that was filled before.
        Run(Sub() f.bLoad1.PerformClick(), Choose(bad), Press("OK"))
        Assert.Equal("Error opening file:" & vbCrLf & bad, Messages.Single())
        Assert.Equal("Keys", f.AxSpreadsheet1.ActiveSheet.Name)
    End Sub

    <Theory>
    <InlineData("xls", GetType(NPOI.HSSF.UserModel.HSSFWorkbook))>
    <InlineData("xlsx", GetType(NPOI.XSSF.UserModel.XSSFWorkbook))>
    Public Sub SaveWritesTheEditsBackInTheFilesOwnFormat(ByVal ext As String, ByVal kind As Type)
        Dim file = MakeBook(ext)
        Load(file)
        f.AxSpreadsheet1.ActiveSheet.Cells(2, 2).Select()
        f.AxSpreadsheet1.SetCellText(f.AxSpreadsheet1.ActiveCell, "99")
        Dim ws = f.AxSpreadsheet1.ActiveSheet
        ws.Rows(3).Hidden = True
        ws.Cells(2, 1).HorizontalAlignment = mdlCommon.xlRight
        ws.Cells(2, 1).Interior.Color = RGB(255, 0, 0)
        ws.Columns(2).ColumnWidth = 20
        ' Answering "No" to the save question must leave the file untouched, so the reopened
        ' amount is still 10.
        Run(Sub() f.bSave1.PerformClick(), Press("No"))
        Assert.Equal(10.0, Reopen(file).GetSheetAt(0).GetRow(1).GetCell(1).NumericCellValue)
        Run(Sub() f.bSave1.PerformClick(), Press("Yes"), Press("OK"))
        Assert.Equal("The workbook has been saved", Messages.Last())
        Dim wb = Reopen(file)
        Assert.IsType(kind, wb)
        Dim sh = wb.GetSheetAt(0)
        Assert.Equal(99.0, sh.GetRow(1).GetCell(1).NumericCellValue)
        ' The key cell keeps its text format, and row 3, though hidden in the pane, is expected
        ' not to be hidden in the file.
        Assert.Equal("@", sh.GetRow(2).GetCell(0).CellStyle.GetDataFormatString())
        Assert.False(sh.GetRow(2).ZeroHeight)
        Dim st = sh.GetRow(1).GetCell(0).CellStyle
        Assert.Equal(HorizontalAlignment.Right, st.Alignment)
        ' The colour object differs between HSSF and XSSF, so RGB is read late-bound through
        ' Object.
        Assert.Equal(New Byte() {255, 0, 0}, CType(st.FillForegroundColorColor, Object).RGB)
        ' NPOI column widths are in 1/256 of a character, so a width of 20 reads back as 5120.
        Assert.Equal(20 * 256, sh.GetColumnWidth(1))
        Assert.Equal("Rows:  4 of  4", f.lRows1.Text)
    End Sub

    <Fact>
    Public Sub PrintOutputHoldsOnlyTheVisibleRows()
        Fill(f.AxSpreadsheet1, "keys1.xml")
        f.AxSpreadsheet1.ActiveSheet.Rows(3).Hidden = True
        f.bPrint1.PerformClick()
        ' Printing writes a single file under Printed; row 3 (B2) is hidden, so B2 is missing from
        ' the first tab-separated fields.
        Dim printed = IO.Directory.GetFiles(IO.Path.Combine(Work, "Printed")).Single()
        Assert.Equal({"Key", "A1", "C3", "a1", "D4"}, IO.File.ReadAllLines(printed).Select(Function(l) l.Split(vbTab(0))(0)))
        Assert.True(IO.File.Exists(IO.Path.Combine(Work, "tmp.xml")))
        Run(Sub() f.Close())
        ' The tmp.xml file left by printing must exist until the window closes and be gone
        ' afterwards.
        Assert.False(IO.File.Exists(IO.Path.Combine(Work, "tmp.xml")))
    End Sub

    <Fact>
    Public Sub SaveWorksheetToWorkbookAppendsTheActiveSheet()
        Dim file = MakeBook("xlsx")
        Fill(f.AxSpreadsheet1, "keys1.xml")
        Assert.True(mdlCommon.SaveWorksheetToWorkbook(f.AxSpreadsheet1, file, "Keys"))
        ' A name already in the workbook brings a message box, yet the sheet is still appended
        ' under another name, which gives three sheets.
        Run(Sub() mdlCommon.SaveWorksheetToWorkbook(f.AxSpreadsheet1, file, "Data"), Press("OK"))
        Assert.StartsWith("The worksheet 'Data' already exists", Messages.Single())
        Dim wb = Reopen(file)
        Assert.Equal(3, wb.NumberOfSheets)
        Assert.Equal("Keys", wb.GetSheetAt(1).SheetName)
        Assert.Equal("a1", wb.GetSheetAt(1).GetRow(4).GetCell(0).StringCellValue)
        Assert.NotEqual("Data", wb.GetSheetAt(2).SheetName)
        ' Row 2, column 1 of the renamed copy is B2's amount, 20, from keys1.xml.
        Assert.Equal(20.0, wb.GetSheetAt(2).GetRow(2).GetCell(1).NumericCellValue)
    End Sub
End Class
