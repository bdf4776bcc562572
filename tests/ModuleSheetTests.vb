''' <summary>The module calls that no form calls, run on the spreadsheet panes, and the empty-sheet paths.</summary>
Public Class ModuleSheetTests
    Inherits UiTest

    Private ReadOnly f As frmMain

    Public Sub New()
        f = Open()
    End Sub

    <Fact>
    Public Sub AllFiltersTurnOffUnfiltersEverySheetAndKeepsTheActiveOne()
        Fill(f.AxSpreadsheet2, "keys2.xml")
        Dim pane = f.AxSpreadsheet2
        ' Sheet 2 is filtered first and sheet 1 last, so sheet 1 is active before the turn-off;
        ' each activation answers "No" to text conversion, and filtering column 1 on "zz" hides
        ' every data row.
        For Each i In {2, 1}
            Run(Sub() pane.Worksheets(i).Activate(), Press("No"))
            mdlCommon.SetFilter(pane, "zz", 1, True, f.ProgressBar1)
        Next
        Assert.True(pane.Worksheets(2).Rows(2).Hidden)
        Run(Sub() mdlCommon.AllFiltersTurnOff(pane))
        Assert.Same(pane.Worksheets(1), pane.ActiveSheet)
        For Each i In {1, 2}
            Assert.False(pane.Worksheets(i).Rows(2).Hidden)
            ' Every sheet has its row shown again and no criteria left on its column-1 filter, and
            ' sheet 1 is still active.
            Assert.Equal(0, pane.Worksheets(i).AutoFilter.Filters(1).Criteria.Count)
        Next
    End Sub

    <Fact>
    Public Sub ReplaceValueReplacesWholeTextFromRow2()
        Fill(f.AxSpreadsheet1, "keys1.xml")
        Dim ws = f.AxSpreadsheet1.ActiveSheet
        ' True makes the match ignore case, so "a1" replaces both A1 and a1; only whole cell text
        ' is replaced.
        mdlCommon.ReplaceValue(f.AxSpreadsheet1, 1, "a1", "Z", True)
        Assert.Equal("Key,Z,B2,C3,Z,D4", String.Join(",", Enumerable.Range(1, 6).Select(Function(r) ws.Cells(r, 1).Text)))
        ' "key" appears only in the header, which stays, and "B" is only part of "B2", so neither
        ' call changes anything.
        mdlCommon.ReplaceValue(f.AxSpreadsheet1, 1, "key", "X", False)
        mdlCommon.ReplaceValue(f.AxSpreadsheet1, 1, "B", "X", False)
        Assert.Equal("Key,Z,B2", String.Join(",", Enumerable.Range(1, 3).Select(Function(r) ws.Cells(r, 1).Text)))
    End Sub

    <Fact>
    Public Sub ReplaceValueListChangesVisibleRowsOnly()
        Fill(f.AxSpreadsheet1, "keys1.xml")
        Dim ws = f.AxSpreadsheet1.ActiveSheet
        ws.Cells(4, 1).Value = " c3 "
        ws.Rows(2).Hidden = True
        Dim vals(,) As String = {{"A1", "one"}, {"C3", "three"}}
        ' Keys match after trimming and ignoring case, so " c3 " becomes three and a1 becomes one,
        ' while A1 in hidden row 2 stays as it is.
        mdlCommon.ReplaceValueList(f.AxSpreadsheet1, 1, 2, vals)
        Assert.Equal("A1,B2,three,one,D4", String.Join(",", Enumerable.Range(2, 5).Select(Function(r) ws.Cells(r, 1).Text)))
    End Sub

    <Fact>
    Public Sub AddToAxSpreadsheetCopiesTheActiveSheetToTheEnd()
        Fill(f.AxSpreadsheet1, "keys1.xml")
        Fill(f.AxSpreadsheet2, "keys2.xml")
        Dim src = f.AxSpreadsheet1.ActiveSheet
        src.Cells(2, 1).HorizontalAlignment = mdlCommon.xlRight
        src.Cells(2, 1).Interior.Color = RGB(255, 0, 0)
        src.Cells(3, 1).Interior.Color = RGB(0, 0, 0)
        src.Columns(2).ColumnWidth = 20
        ' Pane 2 already holds two sheets, so the copy becomes the third.
        Assert.True(mdlCommon.AddToAxSpreadsheet(f.AxSpreadsheet1, f.AxSpreadsheet2, "Copy"))
        Dim ws = f.AxSpreadsheet2.Worksheets(3)
        Assert.Equal("Copy", ws.Name)
        Assert.Equal("a1", ws.Cells(5, 1).Text)
        Assert.Equal(mdlCommon.xlRight, ws.Cells(2, 1).HorizontalAlignment)
        Assert.Equal(RGB(255, 0, 0), ws.Cells(2, 1).Interior.Color)
        ' A black fill is expected to come back as white, &HFFFFFF.
        Assert.Equal(&HFFFFFF, ws.Cells(3, 1).Interior.Color)
        Assert.Equal(20.0, ws.Columns(2).ColumnWidth)
        ' A name that is already used brings a message, yet a fourth sheet is still added under
        ' another name.
        Run(Sub() mdlCommon.AddToAxSpreadsheet(f.AxSpreadsheet1, f.AxSpreadsheet2, "Ids"), Press("OK"))
        Assert.StartsWith("The worksheet 'Ids' already exists", Messages.Single())
        Assert.Equal(4, f.AxSpreadsheet2.Worksheets.Count)
        Assert.NotEqual("Ids", f.AxSpreadsheet2.Worksheets(4).Name)
    End Sub

    <Fact>
    Public Sub EmptySheetsLeaveFiltersAloneAndMatchNothing()
        ' With no data loaded, Match lists nothing, and neither filter call turns AutoFilter on.
        f.bMatch.PerformClick()
        Assert.Empty(f.cbxValues.Items)
        mdlCommon.SetFilter(f.AxSpreadsheet1, "A1", 1, True, f.ProgressBar1)
        mdlCommon.SetMultipleFilter(f.AxSpreadsheet1, f.cbxValues, 1, f.ProgressBar1)
        Assert.False(f.AxSpreadsheet1.ActiveSheet.AutoFilterMode)
    End Sub
End Class
