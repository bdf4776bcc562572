''' <summary>The jobs of the main window, run on three panes loaded with the tests' data.</summary>
Public Class JobTests
    Inherits UiTest

    Private ReadOnly f As frmMain

    Public Sub New()
        f = Open()
        Fill(f.AxSpreadsheet1, "keys1.xml")
        Fill(f.AxSpreadsheet2, "keys2.xml")
        Fill(f.AxSpreadsheet3, "keys3.xml")
    End Sub

    ''' <summary>
    ''' Takes the first-column text of every unhidden row from row 2 up to the used range's row
    ''' count, so the header is never listed and a pane with every row hidden gives "".
    ''' </summary>
    Private Shared Function Visible(ByVal pane As AxOWC11.AxSpreadsheet) As String
        Dim keys As New List(Of String)
        For r = 2 To pane.ActiveSheet.UsedRange.Rows.Count
            If Not pane.ActiveSheet.Rows(r).Hidden Then keys.Add(pane.ActiveSheet.Cells(r, 1).Text)
        Next
        Return String.Join(",", keys)
    End Function

    Private Function Items(ByVal cb As ComboBox) As String
        Return String.Join(",", cb.Items.Cast(Of Object))
    End Function

    <Fact>
    Public Sub MatchListsSheet1KeysFoundInSheet2Or3()
        Assert.Equal("Key,Amount", Items(f.cbxCol1))
        ' The count includes the header: keys1.xml holds five keys plus the header row.
        Assert.Equal("Rows:  6 of  6", f.lRows1.Text)
        f.bMatch.PerformClick()
        ' Sheet 1 keys found in sheet 2 or 3 are each listed once; C3 is in neither, a1 gets no
        ' entry of its own, and the first entry becomes the chosen key.
        Assert.Equal("A1,B2,D4", Items(f.cbxValues))
        Assert.Equal("A1", f.cbxValues.Text)
    End Sub

    <Fact>
    Public Sub MatchedShowsOnlyTheChosenKeyInAllSheets()
        f.bMatch.PerformClick()
        f.rbMatched.Checked = True
        ' With A1 chosen, sheet 1 keeps both A1 and a1, so the match ignores case; sheet 3 has no
        ' A1 and shows no rows at all.
        Assert.Equal("A1,a1", Visible(f.AxSpreadsheet1))
        Assert.Equal("A1", Visible(f.AxSpreadsheet2))
        Assert.Equal("", Visible(f.AxSpreadsheet3))
        ' Each count is the header plus the visible rows, so sheet 1 shows 1 + 2 = 3 of 6.
        Assert.Equal({"Rows:  3 of  6", "Rows:  2 of  4", "Rows:  1 of  3"}, {f.lRows1.Text, f.lRows2.Text, f.lRows3.Text})
        ' Index 2 of "A1,B2,D4" picks D4, and all three sheets are filtered again at once.
        f.cbxValues.SelectedIndex = 2
        Assert.Equal("D4", Visible(f.AxSpreadsheet1))
        Assert.Equal("", Visible(f.AxSpreadsheet2))
        Assert.Equal("D4", Visible(f.AxSpreadsheet3))
    End Sub

    <Fact>
    Public Sub UnmatchedHidesTheRowsOfEveryMatchedKey()
        f.bMatch.PerformClick()
        f.rbUnmatched.Checked = True
        ' Every listed key is hidden in every sheet, which leaves only the keys found nowhere
        ' else: C3, X9 and Z0.
        Assert.Equal("C3", Visible(f.AxSpreadsheet1))
        Assert.Equal("X9", Visible(f.AxSpreadsheet2))
        Assert.Equal("Z0", Visible(f.AxSpreadsheet3))
        Assert.Equal("Rows:  2 of  6", f.lRows1.Text)
    End Sub

    <Fact>
    Public Sub ViewAllAndClearShowEveryRowAgain()
        f.bMatch.PerformClick()
        f.rbMatched.Checked = True
        f.rbViewAll.Checked = True
        Assert.Equal("A1,B2,C3,a1,D4", Visible(f.AxSpreadsheet1))
        Assert.Equal("Rows:  6 of  6", f.lRows1.Text)
        f.tSearch.Text = "x"
        f.bSearch.PerformClick()
        ' Clear empties the search box and unhides every row in the other panes too, as sheet 2
        ' shows.
        f.bClear.PerformClick()
        Assert.Equal("", f.tSearch.Text)
        Assert.Equal("b2,A1,X9", Visible(f.AxSpreadsheet2))
        Assert.Equal("Rows:  4 of  4", f.lRows2.Text)
    End Sub

    <Fact>
    Public Sub SearchKeepsRowsWhoseKeyHoldsTheText()
        ' Rows are kept when the key contains the text anywhere: "1" keeps A1 and a1 but not B2.
        f.tSearch.Text = "1"
        f.bSearch.PerformClick()
        Assert.Equal("A1,a1", Visible(f.AxSpreadsheet1))
        Assert.Equal("A1", Visible(f.AxSpreadsheet2))
        Assert.Equal("", Visible(f.AxSpreadsheet3))
        Assert.Equal({"Rows:  3 of  6", "Rows:  2 of  4", "Rows:  1 of  3"}, {f.lRows1.Text, f.lRows2.Text, f.lRows3.Text})
    End Sub

    <Fact>
    Public Sub TotalsCoverTheVisibleNumbersOfTheSelection()
        Dim ws = f.AxSpreadsheet1.ActiveSheet
        ws.Rows(3).Hidden = True
        ' Selects B1:B4 while row 3 is hidden; the header text and the hidden cell are skipped,
        ' which leaves 10 and 5.
        ws.Range(ws.Cells(1, 2), ws.Cells(4, 2)).Select()
        Dim got As New List(Of String)
        For i = 0 To 5
            f.cbxTotal1.SelectedIndex = i
            got.Add(f.lResult1.Text)
        Next
        ' The six choices give sum 15, average 7.5, count 2, max 10, min 5, and an empty result
        ' for the last one.
        Assert.Equal({"15", "7.5", " 2", "10", "5", ""}, got)
        ' A hidden first cell has no say in the max or the min.
        ws.Range(ws.Cells(3, 2), ws.Cells(4, 2)).Select()
        f.cbxTotal1.SelectedIndex = 3
        Assert.Equal("5", f.lResult1.Text)
        f.cbxTotal1.SelectedIndex = 4
        Assert.Equal("5", f.lResult1.Text)
        f.cbxTotal1.SelectedIndex = 0
        ws.Cells(2, 2).Select()
        ' A single selected cell shows no total.
        Assert.Equal("", f.lResult1.Text)
    End Sub

    <Fact>
    Public Sub HideShowTogglesWholeColumnsAndRows()
        Dim ws = f.AxSpreadsheet1.ActiveSheet
        ws.Columns(2).Select()
        ' With a whole column selected the button hides it and a second press shows it again; with
        ' rows selected it hides those rows.
        f.bHideShow1.PerformClick()
        Assert.True(ws.Columns(2).Hidden)
        f.bHideShow1.PerformClick()
        Assert.False(ws.Columns(2).Hidden)
        ws.Range(ws.Rows(3), ws.Rows(4)).Select()
        f.bHideShow1.PerformClick()
        Assert.True(ws.Rows(3).Hidden And ws.Rows(4).Hidden)
    End Sub

    <Fact>
    Public Sub DeleteRemovesOnlyVisibleSelectedRows()
        Dim ws = f.AxSpreadsheet1.ActiveSheet
        ws.Rows(3).Hidden = True
        ws.Range(ws.Rows(2), ws.Rows(4)).Select()
        ' The Delete key goes through the pane's key handlers; A1 and C3 are deleted, while B2 in
        ' hidden row 3 is kept.
        Key(f.AxSpreadsheet1, Keys.Delete)
        Assert.Equal("B2,a1,D4", String.Join(",", {2, 3, 4}.Select(Function(r) ws.Cells(r, 1).Text)))
        Assert.Equal("Rows:  4 of  4", f.lRows1.Text)
        ws.Rows(1).Select()
        Key(f.AxSpreadsheet1, Keys.Delete)
        ' Once the header row is deleted, the next row acts as the header, so the column list
        ' becomes B2's cells: "B2,20".
        Assert.Equal("B2,20", Items(f.cbxCol1))
    End Sub

    <Fact>
    Public Sub HeaderEditRenamesTheColumnAndMarksTheSheetUnsaved()
        f.AxSpreadsheet2.ActiveSheet.Cells(1, 2).Select()
        ' Typing in row 1 renames the matching entry of cbxCol2.
        f.AxSpreadsheet2.SetCellText(f.AxSpreadsheet2.ActiveCell, "Count")
        Assert.Equal("Id,Count", Items(f.cbxCol2))
        ' A header typed past the listed columns leaves the list as it is.
        f.AxSpreadsheet2.ActiveSheet.Cells(1, 3).Select()
        f.AxSpreadsheet2.SetCellText(f.AxSpreadsheet2.ActiveCell, "Extra")
        Assert.Equal("Id,Count", Items(f.cbxCol2))
        ' The header edit marks pane 2 unsaved, so closing asks first, and "No" keeps the window
        ' open.
        Run(Sub() f.Close(), Press("No"))
        Assert.StartsWith("Worksheet No  2 is not saved.", Messages.Single())
        Assert.True(f.Visible)
    End Sub

    <Theory>
    <InlineData("Yes", "12|General|Double")>
    <InlineData("No", "12|@|String")>
    Public Sub SheetSwitchRefreshesAndOffersTextConversion(ByVal answer As String, ByVal expected As String)
        f.bMatch.PerformClick()
        ' Activating another sheet of pane 2 brings up the text-conversion question, which is
        ' answered with the theory's answer.
        Run(Sub() f.AxSpreadsheet2.Worksheets(2).Activate(), Press(answer))
        Assert.Contains("TEXT format", Messages.Single())
        Assert.Equal("Code,Note", Items(f.cbxCol2))
        Assert.Equal("Rows:  3 of  3", f.lRows2.Text)
        ' Changing the sheet empties the matched keys and switches back to View all.
        Assert.Empty(f.cbxValues.Items)
        Assert.True(f.rbViewAll.Checked)
        Dim c = f.AxSpreadsheet2.ActiveSheet.Cells(2, 1)
        ' "Yes" turns the text "12" into a Double with the General format; "No" leaves it a String
        ' in "@". An empty NumberFormat is shown as General.
        Assert.Equal(expected, c.Text & "|" & If(c.NumberFormat = "", "General", c.NumberFormat) & "|" & c.Value.GetType().Name)
    End Sub

    <Fact>
    Public Sub CtrlFOpensFindWhichSelectsTheNextMatch()
        f.AxSpreadsheet1.ActiveSheet.Cells(2, 1).Select()
        ' Ctrl+F opens frmFind filled with the active cell's text, A1; Find Next then moves to row
        ' 5, which holds a1, so the search ignores case.
        Key(f.AxSpreadsheet1, Keys.F Or Keys.Control)
        Dim fd = Global.Reconciliation.My.MyProject.Forms.frmFind
        Assert.True(fd.Visible)
        Assert.Equal("A1", fd.tWhat.Text)
        fd.bFindNext.PerformClick()
        Assert.Equal(5, f.AxSpreadsheet1.ActiveCell.Row)
        fd.tWhat.Text = "zz"
        Run(Sub() fd.bFindNext.PerformClick(), Press("OK"))
        Assert.Equal("'zz' was not found", Messages.Single())
    End Sub
End Class
