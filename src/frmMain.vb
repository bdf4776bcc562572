''' <summary>
''' Hosts three spreadsheet controls, each with its own load, save, print, mail, hide/show and
''' totals buttons, and ties them together around one key column chosen per panel. The Match button
''' collects the key texts of sheet 1 that also appear in sheet 2 or sheet 3 into the shared
''' cbxValues list. The Matched and Unmatched radio buttons then filter all three sheets from that
''' list, while View All, Search and Clear turn the filters off or apply a text search. Per-panel
''' state lives in numbered fields: the file paths, the column count and the xlChanged flags. The
''' SheetChange handlers set those flags, a load or save clears them, and ReturnToEdit reads them
''' before a new load or before the form closes. Because any sheet activation empties cbxValues and
''' switches back to View All, Match has to be run again after a sheet change before the filters
''' have any values to use.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Per-panel format code handed to mdlCommon.LoadExcelWorkbook when a file is loaded and again
    ''' to SaveExcelWorkbook for the same panel, so whatever the load leaves here is what the save
    ''' receives.
    ''' </summary>
    Dim xlFileFormat1, xlFileFormat2, xlFileFormat3 As Integer
    ''' <summary>
    ''' Path picked in the open dialog for each panel; it is shown in the save prompt and error
    ''' messages and passed to the save call.
    ''' </summary>
    Dim xlFileName1, xlFileName2, xlFileName3 As String
    ''' <summary>
    ''' Per-panel companion file passed to load and save; the previous one is deleted before each
    ''' new load, and all three are deleted when the form closes.
    ''' </summary>
    Dim XMLFileName1, XMLFileName2, XMLFileName3 As String
    ''' <summary>
    ''' Set from the used range's column count on load or sheet activation; FillColList uses it to
    ''' rebuild the key-column list, including after a delete that removes header row 1.
    ''' </summary>
    Dim ColCount1, ColCount2, ColCount3 As Integer              'Number of columns in spreadsheet
    ''' <summary>
    ''' Unsaved-edit flags: the matching SheetChange handler sets them to True, and a successful
    ''' load or save sets them back to False. ReturnToEdit reads them before a load replaces a sheet
    ''' and before the form closes.
    ''' </summary>
    Dim xlChanged1, xlChanged2, xlChanged3 As Boolean

    ''' <summary>
    ''' The label pairs the count the caller passes with the used range's row count, and both
    ''' include the header row. Str puts a leading space before non-negative numbers, so 12 of 40
    ''' shows as "Rows:  12 of  40". Callers pass either the visible count after a filter or the
    ''' full used-range count.
    ''' </summary>
    Public Sub SetRowCnt(ByVal xlObj As AxOWC11.AxSpreadsheet, ByVal l As Label, ByVal cnt As Integer)
        l.Text = "Rows: " & Str(cnt) & " of " & _
            Str(xlObj.ActiveSheet.UsedRange.Rows.Count)
    End Sub

    ''' <summary>
    ''' Returns True only when panel SheetNo has unsaved changes and the user answers No to
    ''' discarding them; callers then abort the load or cancel the close. Any SheetNo other than 1
    ''' or 2 reads sheet 3's flag.
    ''' </summary>
    Private Function ReturnToEdit(SheetNo As Integer) As Boolean
        Dim n As String

        ReturnToEdit = False
        n = "Worksheet No " & Str(SheetNo)

        ' An unchanged sheet takes the empty first branch and a Yes answer takes the second, so
        ' both leave the result False; only the Else branch, a No answer, sets it to True.
        If Not IIf(SheetNo = 1, xlChanged1, IIf(SheetNo = 2, xlChanged2, xlChanged3)) Then
        ElseIf MsgBox(n + " is not saved." + vbCrLf + "Continue without saving it?", MsgBoxStyle.YesNo) = vbYes Then
        Else
            ReturnToEdit = True
        End If

    End Function

    ''' <summary>
    ''' Scans column Col downward from StartRow and returns the first matching row number, or 0 when
    ''' nothing matches. In text mode it compares each cell's displayed Text, uppercased on both
    ''' sides when IgnoreCase is set; otherwise it compares Value. Example: StartRow 2 with the
    ''' match in row 5 returns 5. When StartRow is already past the last row, the loop never runs
    ''' and the result is 0.
    ''' </summary>
    Private Function FindValue(ByVal xlObj As AxOWC11.AxSpreadsheet, ByVal What As Object, ByVal Col As Integer,
                               ByVal StartRow As Integer, ByVal Text As Boolean, ByVal IgnoreCase As Boolean) As Integer
        Dim OKToGo As Boolean
        Dim WhatText As String
        Dim Cell As Object
        Dim LastRow, CurRow As Integer

        ' The used range's row count is what is taken as the last row to test.
        LastRow = xlObj.ActiveSheet.UsedRange.Rows.Count
        CurRow = StartRow
        OKToGo = False

        ' The search text is prepared once, outside the loop. In value mode it is never read, so
        ' it is left empty there.
        WhatText = IIf(Text, IIf(IgnoreCase, UCase(What), What), "")

        Do While Not OKToGo And CurRow <= LastRow
            Cell = xlObj.ActiveSheet.Cells(CurRow, Col)
            If Not Text Then
                Try
                    ' The Try exists because comparing a cell value with What can raise an
                    ' exception for values that cannot be compared; such a cell counts as no match
                    ' and the scan goes on.
                    OKToGo = (Cell.Value = What)
                Catch ex As Exception
                    OKToGo = False
                End Try
            ElseIf IgnoreCase Then
                OKToGo = (UCase(Cell.Text) = WhatText)
            Else
                OKToGo = (Cell.Text = WhatText)
            End If

            ' The row only advances on a miss, so when the loop stops on a match CurRow still
            ' holds the matching row.
            If Not OKToGo Then CurRow = CurRow + 1
        Loop

        FindValue = IIf(OKToGo, CurRow, 0)
    End Function

    ''' <summary>
    ''' Rebuilds the combo box from the header texts in row 1, columns 1 to ColCount, so list index
    ''' i stands for sheet column i + 1, the same +1 used by DoMatch, the filters and the search.
    ''' The first entry is then selected. With ColCount below 1 the list stays empty, and setting
    ''' SelectedIndex to 0 raises an exception.
    ''' </summary>
    Private Sub FillColList(ByVal xlObj As AxOWC11.AxSpreadsheet, ByVal cbxObj As ComboBox, ByVal ColCount As Integer)
        Dim i As Integer

        cbxObj.Items.Clear()
        For i = 1 To ColCount
            cbxObj.Items.Add(xlObj.ActiveSheet.Cells(1, i).Text)
        Next ' i
        cbxObj.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The panels are checked in order 1, 2, 3, and the first one whose user keeps it for editing
    ''' cancels the close, so later panels are not asked. Only when no panel asks to return to
    ''' editing are the three companion files and the two temp files from frmMain_Load deleted.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ReturnToEdit(1) Then
            e.Cancel = True
        ElseIf ReturnToEdit(2) Then
            e.Cancel = True
        ElseIf ReturnToEdit(3) Then
            e.Cancel = True
        Else
            mdlCommon.DeleteFileName(XMLFileName1)
            mdlCommon.DeleteFileName(XMLFileName2)
            mdlCommon.DeleteFileName(XMLFileName3)
            mdlCommon.DeleteFileName(xlTempFile)
            mdlCommon.DeleteFileName(xlTempFileXLS)
        End If
    End Sub

    ''' <summary>
    ''' Resets the labels, flags and combo boxes, then starts Excel through COM only to read its
    ''' major version, and finally builds the temp file paths in the current directory.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim xl As Object = Nothing
        Dim v, i As Integer        'Version and decimal point location
        Dim f As Boolean = True

        ' Set controls to initial value
        Me.lRows1.Text = ""
        Me.lRows2.Text = ""
        Me.lRows3.Text = ""
        xlChanged1 = False
        xlChanged2 = False
        xlChanged3 = False
        cbxTotal1.SelectedIndex = 0
        lResult1.Text = ""
        cbxTotal2.SelectedIndex = 0
        lResult2.Text = ""
        cbxTotal3.SelectedIndex = 0
        lResult3.Text = ""
        ' Text mode is the default, and rbText_CheckedChanged keeps the IgnoreCase box enabled to
        ' match.
        rbText.Checked = True
        flIgnoreCase.Checked = True

        Try
            ' CreateObject fails when Excel is not registered. f then stays False and v stays 0,
            ' so the version check below rejects the machine.
            xl = CreateObject("Excel.Application")
        Catch ex As Exception
            f = False
        End Try

        v = 0
        If f Then
            ' For a version string of "11.0", InStr finds the dot at 3, which is greater than 2,
            ' so Mid takes "11" and Val gives 11. A one-digit major such as "9.0" puts the dot at
            ' 2, so v stays 0 and the check fails.
            i = InStr(xl.Version.ToString, ".")
            If i > 2 Then
                v = Val(Mid(xl.Version.ToString, 1, i - 1))
            End If
            ' The probe instance is quit and released right away; it is used only for the version.
            xl.Quit()
            mdlCommon.releaseObject(xl)
        End If

        ' There is no Exit Sub after Me.Close, so execution still continues into the temp path
        ' setup below.
        If v < 11 Then
            MsgBox("The software requires MS Excel 2003 or higher to be installed")
            Me.Close()
        End If

        ' A backslash is added only when the directory lacks one: "C:\Work" gives
        ' "C:\Work\tmp.xml", while the root "C:\" gives "C:\tmp.xml". The XLS path is built the
        ' same way with "Spreadsheet.xls".
        xlTempFile = System.Environment.CurrentDirectory
        xlTempFileXLS = xlTempFile
        xlTempFile += IIf(Microsoft.VisualBasic.Right(xlTempFile, 1) = "\", "", "\") + "tmp.xml"
        xlTempFileXLS += IIf(Microsoft.VisualBasic.Right(xlTempFileXLS, 1) = "\", "", "\") + "Spreadsheet.xls"
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Place elements on form according to form's size
        Panel1.Top = Panel1Top
        ' The three panels share the form height minus HSubtr (208) equally. A form height of 538
        ' gives (538 - 208) / 3 = 110 per panel.
        Panel1.Height = (Me.Height - HSubtr) / 3

        ' The height above is a Double quotient rounded to Integer, so a form height of 539 gives
        ' (539 - 208) / 3 = 110.33, which becomes 110. The spreadsheet control inside each panel
        ' is DAx shorter than its panel.
        AxSpreadsheet1.Height = Panel1.Height - DAx

        ' Each panel's buttons sit BtnDiff (28) above it. The totals box is 4 below its bottom and
        ' the next panel HInner (32) below.
        bLoad1.Top = Panel1.Top - BtnDiff
        bSave1.Top = Panel1.Top - BtnDiff
        bHideShow1.Top = Panel1.Top - BtnDiff
        bPrint1.Top = Panel1.Top - BtnDiff
        bMail1.Top = Panel1.Top - BtnDiff
        ' The row-count label sits 13 below the top of the panel's button row.
        lRows1.Top = bLoad1.Top + 13

        cbxTotal1.Top = Panel1.Top + Panel1.Height + 4
        ' The total result label sits 3 lower than its totals combo so the two line up.
        lResult1.Top = Panel1.Top + Panel1.Height + 7

        ' The panels are chained, each starting HInner below the bottom of the one above, so
        ' Panel1Top and the shared height fix the whole layout.
        Panel2.Top = Panel1.Top + Panel1.Height + HInner
        Panel2.Height = Panel1.Height
        AxSpreadsheet2.Height = AxSpreadsheet1.Height

        bLoad2.Top = Panel2.Top - BtnDiff
        bSave2.Top = Panel2.Top - BtnDiff
        bHideShow2.Top = Panel2.Top - BtnDiff
        bPrint2.Top = Panel2.Top - BtnDiff
        bMail2.Top = Panel2.Top - BtnDiff
        lRows2.Top = bLoad2.Top + 13

        cbxTotal2.Top = Panel2.Top + Panel2.Height + 4
        lResult2.Top = Panel2.Top + Panel2.Height + 7

        ' Panel1.Height equals Panel2.Height here because the two were set equal above.
        Panel3.Top = Panel2.Top + Panel1.Height + HInner
        Panel3.Height = Panel1.Height
        AxSpreadsheet3.Height = AxSpreadsheet1.Height

        bLoad3.Top = Panel3.Top - BtnDiff
        bSave3.Top = Panel3.Top - BtnDiff
        bHideShow3.Top = Panel3.Top - BtnDiff
        bPrint3.Top = Panel3.Top - BtnDiff
        bMail3.Top = Panel3.Top - BtnDiff
        lRows3.Top = bLoad3.Top + 13

        cbxTotal3.Top = Panel3.Top + Panel3.Height + 4
        lResult3.Top = Panel3.Top + Panel3.Height + 7
    End Sub

    ''' <summary>
    ''' bFromLoad1 is set before loading and cleared before Worksheets(1).Activate. Any activation
    ''' event raised by that call therefore runs the full reset in AxSpreadsheet1_SheetActivate,
    ''' while the lines after it fill the column list and row count directly as well.
    ''' </summary>
    Private Sub bLoad1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bLoad1.Click
        If ReturnToEdit(1) Then Exit Sub

        If dlgOpenXLS.ShowDialog = Windows.Forms.DialogResult.OK Then
            mdlCommon.DeleteFileName(XMLFileName1)
            xlFileName1 = dlgOpenXLS.FileName

            ' While this is True, AxSpreadsheet1_SheetActivate skips its column-list, match-list
            ' and View All reset for sheets that activate during the load.
            bFromLoad1 = True
            If mdlCommon.LoadExcelWorkbook(AxSpreadsheet1, xlFileName1, XMLFileName1, xlFileFormat1) Then
                bFromLoad1 = False
                AxSpreadsheet1.Worksheets(1).Activate()

                ColCount1 = AxSpreadsheet1.ActiveSheet.UsedRange.Columns.Count
                xlCurSheetName1 = AxSpreadsheet1.ActiveSheet.Name

                FillColList(AxSpreadsheet1, cbxCol1, ColCount1)
                SetRowCnt(AxSpreadsheet1, lRows1, AxSpreadsheet1.ActiveSheet.UsedRange.Rows.Count)

                ' Cleared last, after every step of the load, so the freshly loaded workbook
                ' starts out as unchanged.
                xlChanged1 = False
            Else
                MsgBox("Error opening file:" + vbCrLf + xlFileName1)
                lRows1.Text = ""
            End If
            ' Cleared on both the success and the failure path, so a failed load does not leave
            ' later activations suppressed.
            bFromLoad1 = False
        End If
    End Sub

    ''' <summary>
    ''' Same steps as bLoad1_Click, applied to panel 2 with its own fields and bFromLoad2.
    ''' </summary>
    Private Sub bLoad2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bLoad2.Click
        If ReturnToEdit(2) Then Exit Sub

        If dlgOpenXLS.ShowDialog = Windows.Forms.DialogResult.OK Then
            mdlCommon.DeleteFileName(XMLFileName2)
            xlFileName2 = dlgOpenXLS.FileName

            bFromLoad2 = True
            If mdlCommon.LoadExcelWorkbook(AxSpreadsheet2, xlFileName2, XMLFileName2, xlFileFormat2) Then
                bFromLoad2 = False
                AxSpreadsheet2.Worksheets(1).Activate()

                ColCount2 = AxSpreadsheet2.ActiveSheet.UsedRange.Columns.Count
                xlCurSheetName2 = AxSpreadsheet2.ActiveSheet.Name

                FillColList(AxSpreadsheet2, cbxCol2, ColCount2)
                SetRowCnt(AxSpreadsheet2, lRows2, AxSpreadsheet2.ActiveSheet.UsedRange.Rows.Count)

                xlChanged2 = False
            Else
                MsgBox("Error opening file:" + vbCrLf + xlFileName2)
                lRows2.Text = ""
            End If
            bFromLoad2 = False

        End If
    End Sub

    ''' <summary>
    ''' Same steps as bLoad1_Click, applied to panel 3 with its own fields and bFromLoad3.
    ''' </summary>
    Private Sub bLoad3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bLoad3.Click
        If ReturnToEdit(3) Then Exit Sub

        If dlgOpenXLS.ShowDialog = Windows.Forms.DialogResult.OK Then
            mdlCommon.DeleteFileName(XMLFileName3)
            xlFileName3 = dlgOpenXLS.FileName

            bFromLoad3 = True
            If mdlCommon.LoadExcelWorkbook(AxSpreadsheet3, xlFileName3, XMLFileName3, xlFileFormat3) Then
                bFromLoad3 = False
                AxSpreadsheet3.Worksheets(1).Activate()

                ColCount3 = AxSpreadsheet3.ActiveSheet.UsedRange.Columns.Count
                xlCurSheetName3 = AxSpreadsheet3.ActiveSheet.Name

                FillColList(AxSpreadsheet3, cbxCol3, ColCount3)
                SetRowCnt(AxSpreadsheet3, lRows3, AxSpreadsheet3.ActiveSheet.UsedRange.Rows.Count)

                xlChanged3 = False
            Else
                MsgBox("Error opening file:" + vbCrLf + xlFileName3)
                lRows3.Text = ""
            End If
            bFromLoad3 = False
        End If
    End Sub

    ''' <summary>
    ''' After a Yes answer, hidden rows are shown on the active sheets of all three panels, not only
    ''' panel 1, and all three row labels go back to full counts before panel 1 is saved. xlChanged1
    ''' is cleared only when the save reports success.
    ''' </summary>
    Private Sub bSave1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSave1.Click
        Dim s As Boolean

        s = MsgBox("Save changes to " + xlFileName1 + "?" + vbCrLf + vbCrLf +
                   "All filters will be turned off!", MsgBoxStyle.YesNo, "Save Workbook") = vbYes
        If s Then
            ' Unhiding every row is how the "All filters will be turned off" warning in the prompt
            ' is carried out.
            AxSpreadsheet1.ActiveSheet.Rows.Hidden = False
            AxSpreadsheet2.ActiveSheet.Rows.Hidden = False
            AxSpreadsheet3.ActiveSheet.Rows.Hidden = False

            SetRowCnt(AxSpreadsheet1, lRows1, AxSpreadsheet1.ActiveSheet.UsedRange.Rows.Count)
            SetRowCnt(AxSpreadsheet2, lRows2, AxSpreadsheet2.ActiveSheet.UsedRange.Rows.Count)
            SetRowCnt(AxSpreadsheet3, lRows3, AxSpreadsheet3.ActiveSheet.UsedRange.Rows.Count)

            s = mdlCommon.SaveExcelWorkbook(AxSpreadsheet1, XMLFileName1, xlFileName1, xlFileFormat1)
            If s Then
                xlChanged1 = False
                MsgBox("The workbook has been saved")
            Else
                MsgBox("Error saving file" & vbCrLf & xlFileName1)
            End If
        Else
        End If

    End Sub

    ''' <summary>
    ''' Same as bSave1_Click except that panel 2 is saved; rows on all three panels are still
    ''' unhidden first.
    ''' </summary>
    Private Sub bSave2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSave2.Click
        Dim s As Boolean

        s = MsgBox("Save changes to " + xlFileName2 + "?" + vbCrLf + vbCrLf +
                   "All filters will be turned off!", MsgBoxStyle.YesNo, "Save Workbook") = vbYes
        If s Then
            AxSpreadsheet1.ActiveSheet.Rows.Hidden = False
            AxSpreadsheet2.ActiveSheet.Rows.Hidden = False
            AxSpreadsheet3.ActiveSheet.Rows.Hidden = False

            SetRowCnt(AxSpreadsheet1, lRows1, AxSpreadsheet1.ActiveSheet.UsedRange.Rows.Count)
            SetRowCnt(AxSpreadsheet2, lRows2, AxSpreadsheet2.ActiveSheet.UsedRange.Rows.Count)
            SetRowCnt(AxSpreadsheet3, lRows3, AxSpreadsheet3.ActiveSheet.UsedRange.Rows.Count)

            s = mdlCommon.SaveExcelWorkbook(AxSpreadsheet2, XMLFileName2, xlFileName2, xlFileFormat2)
            If s Then
                xlChanged2 = False
                MsgBox("The workbook has been saved")
            Else
                MsgBox("Error saving file" & vbCrLf & xlFileName2)
            End If
        Else
        End If

    End Sub

    ''' <summary>
    ''' Same as bSave1_Click except that panel 3 is saved; rows on all three panels are still
    ''' unhidden first.
    ''' </summary>
    Private Sub bSave3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSave3.Click
        Dim s As Boolean

        s = MsgBox("Save changes to " + xlFileName3 + "?" + vbCrLf + vbCrLf +
                   "All filters will be turned off!", MsgBoxStyle.YesNo, "Save Workbook") = vbYes
        If s Then
            AxSpreadsheet1.ActiveSheet.Rows.Hidden = False
            AxSpreadsheet2.ActiveSheet.Rows.Hidden = False
            AxSpreadsheet3.ActiveSheet.Rows.Hidden = False

            SetRowCnt(AxSpreadsheet1, lRows1, AxSpreadsheet1.ActiveSheet.UsedRange.Rows.Count)
            SetRowCnt(AxSpreadsheet2, lRows2, AxSpreadsheet2.ActiveSheet.UsedRange.Rows.Count)
            SetRowCnt(AxSpreadsheet3, lRows3, AxSpreadsheet3.ActiveSheet.UsedRange.Rows.Count)

            s = mdlCommon.SaveExcelWorkbook(AxSpreadsheet3, XMLFileName3, xlFileName3, xlFileFormat3)
            If s Then
                xlChanged3 = False
                MsgBox("The workbook has been saved")
            Else
                MsgBox("Error saving file" & vbCrLf & xlFileName3)
            End If
        Else
        End If

    End Sub

    ''' <summary>
    ''' Case-insensitive matching only applies in text mode. Both radio handlers read
    ''' rbText.Checked, so the box follows whichever option is now selected.
    ''' </summary>
    Private Sub rbText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbText.CheckedChanged
        flIgnoreCase.Enabled = rbText.Checked
    End Sub

    Private Sub rbValues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbValues.CheckedChanged
        flIgnoreCase.Enabled = rbText.Checked
    End Sub

    ''' <summary>
    ''' Fills cbxValues with each distinct trimmed text from sheet 1's key column, rows 2 to k1,
    ''' that occurs as a whole-cell match in sheet 2's or sheet 3's key column. Header row 1 is
    ''' skipped on all three sheets. Checking rbViewAll first runs rbViewAll_CheckedChanged if it
    ''' was not already checked, which removes the filters on all three sheets before the scan
    ''' starts.
    ''' </summary>
    Public Sub DoMatch(ByVal pb As ProgressBar)
        Dim j1, j2, jj1, j3, k1, k2, k3 As Integer
        Dim Key As String
        Dim FoundCell, KeyRange2, KeyRange3 As Object

        rbViewAll.Checked = True

        ' Fill the combo box with values for basic filter
        cbxValues.Items.Clear()
        cbxValues.Text = ""

        Dim bSS1, bSS2, bSS3 As Boolean

        ' Take index of the column to be matched
        j1 = cbxCol1.SelectedIndex + 1
        j2 = cbxCol2.SelectedIndex + 1
        j3 = cbxCol3.SelectedIndex + 1
        ' Take the number of rows in each sheet
        k1 = AxSpreadsheet1.ActiveSheet.UsedRange.Rows.Count
        k2 = AxSpreadsheet2.ActiveSheet.UsedRange.Rows.Count
        k3 = AxSpreadsheet3.ActiveSheet.UsedRange.Rows.Count

        ' A SelectedIndex of -1 would give column 0, so it is raised to column 1. Row counts are
        ' raised to 1 so the progress bar maximum stays valid; with k1 = 1 the loop body never
        ' runs and the list stays empty.
        If j1 < 1 Then j1 = 1
        If j2 < 1 Then j2 = 1
        If j3 < 1 Then j3 = 1
        If k1 < 1 Then k1 = 1
        If k2 < 1 Then k2 = 1
        If k3 < 1 Then k3 = 1

        pb.Maximum = k1
        pb.Visible = True

        ' Turn off screen updating
        bSS1 = AxSpreadsheet1.ScreenUpdating
        bSS2 = AxSpreadsheet2.ScreenUpdating
        bSS3 = AxSpreadsheet3.ScreenUpdating
        AxSpreadsheet1.ScreenUpdating = False
        AxSpreadsheet2.ScreenUpdating = False
        AxSpreadsheet3.ScreenUpdating = False

        ' The key ranges start at row 2, so the header cells of sheets 2 and 3 can never count as
        ' a match.
        KeyRange2 = AxSpreadsheet2.ActiveSheet.Range(AxSpreadsheet2.ActiveSheet.Cells(2, j2), _
                                                     AxSpreadsheet2.ActiveSheet.Cells(k2, j2))
        KeyRange3 = AxSpreadsheet3.ActiveSheet.Range(AxSpreadsheet3.ActiveSheet.Cells(2, j3), _
                                                     AxSpreadsheet3.ActiveSheet.Cells(k3, j3))

        ' Loop by rows the first spreadsheet
        For jj1 = 2 To k1
            pb.Value = jj1
            ' Take the value to be found
            Key = AxSpreadsheet1.ActiveSheet.Cells(jj1, j1).Text.Trim
            ' This guard makes sure Key is never Nothing before it reaches FindStringExact and
            ' Find.
            If String.IsNullOrEmpty(Key) Then Key = ""
            ' -1 means the key is not in the list yet, so each distinct key is looked up and added
            ' only once. FindStringExact ignores case, so "abc" and "ABC" count as one entry and
            ' the first spelling met is kept.
            If cbxValues.FindStringExact(Key) = -1 Then
                ' Find this value in the second and the third sheets
                FoundCell = KeyRange2.Find(Key, AxSpreadsheet2.ActiveSheet.Cells(2, j2), , xlWhole, xlByRows, OWC11.XlSearchDirection.xlNext, False)

                If Not FoundCell Is Nothing Then
                    ' Add value to a combo box
                    cbxValues.Items.Add(Key)
                Else
                    FoundCell = KeyRange3.Find(Key, AxSpreadsheet3.ActiveSheet.Cells(2, j3), , xlWhole, xlByRows, OWC11.XlSearchDirection.xlNext, False)

                    If Not FoundCell Is Nothing Then
                        ' Add value to a combo box
                        cbxValues.Items.Add(Key)
                    End If
                End If
            Else
            End If

        Next ' jj1
        pb.Visible = False

        ' Selecting the first entry raises cbxValues_SelectedIndexChanged, but View All was
        ' checked at the start, so no filter runs here.
        If cbxValues.Items.Count > 0 Then cbxValues.SelectedIndex = 0

        AxSpreadsheet1.ScreenUpdating = bSS1
        AxSpreadsheet2.ScreenUpdating = bSS2
        AxSpreadsheet3.ScreenUpdating = bSS3

    End Sub

    Private Sub bMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bMatch.Click
        DoMatch(ProgressBar1)
    End Sub

    ''' <summary>
    ''' Needs a selected match value. It turns the filters off on all three sheets, then filters
    ''' each sheet's key column on that value through mdlCommon.SetFilter and counts the visible
    ''' rows. The count starts at 1 for the header and adds each unhidden row from row 2 onward: if
    ''' rows 2, 5 and 9 of 20 remain visible, the label shows 4 of 20.
    ''' </summary>
    Private Sub Filter_Basic()
        Dim j1, j2, j3, k, k1, k2, k3 As Integer
        Dim TmpStr As String

        If cbxValues.SelectedIndex < 0 Then Exit Sub
        AxSpreadsheet1.ScreenUpdating = False
        AxSpreadsheet2.ScreenUpdating = False
        AxSpreadsheet3.ScreenUpdating = False

        ' Turn off all filters
        mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet1, Nothing)
        mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet2, Nothing)
        mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet3, Nothing)

        ' The value is uppercased only when both IgnoreCase and text mode are on; otherwise the
        ' selected item is passed as it is.
        TmpStr = IIf(flIgnoreCase.Checked And rbText.Checked, UCase(cbxValues.SelectedItem), cbxValues.SelectedItem)
        k1 = AxSpreadsheet1.ActiveSheet.UsedRange.Rows.Count
        k2 = AxSpreadsheet2.ActiveSheet.UsedRange.Rows.Count
        k3 = AxSpreadsheet3.ActiveSheet.UsedRange.Rows.Count
        ' Combo index + 1 gives the sheet column, following the mapping FillColList sets up.
        j1 = cbxCol1.SelectedIndex + 1
        j2 = cbxCol2.SelectedIndex + 1
        j3 = cbxCol3.SelectedIndex + 1

        ' Now filter data in the active sheet
        k = 1
        ' pbCurrentPB is filled in by the radio and value handlers before they call this method.
        mdlCommon.SetFilter(AxSpreadsheet1, TmpStr, j1, True, pbCurrentPB)

        ' j1 is reused as the row counter here; it has already been passed to SetFilter, and j2
        ' and j3 keep their own columns.
        For j1 = 2 To k1
            If Not AxSpreadsheet1.ActiveSheet.Rows(j1).Hidden Then k = k + 1
        Next ' j1

        SetRowCnt(AxSpreadsheet1, lRows1, k)

        k = 1
        mdlCommon.SetFilter(AxSpreadsheet2, TmpStr, j2, True, pbCurrentPB)

        For j1 = 2 To k2
            If Not AxSpreadsheet2.ActiveSheet.Rows(j1).Hidden Then k = k + 1
        Next ' j1

        SetRowCnt(AxSpreadsheet2, lRows2, k)

        k = 1
        mdlCommon.SetFilter(AxSpreadsheet3, TmpStr, j3, True, pbCurrentPB)

        For j1 = 2 To k3
            If Not AxSpreadsheet3.ActiveSheet.Rows(j1).Hidden Then k = k + 1
        Next
        SetRowCnt(AxSpreadsheet3, lRows3, k)

        ' Screen updating is forced back to True at the end rather than restored to an earlier
        ' value.
        AxSpreadsheet1.ScreenUpdating = True
        AxSpreadsheet2.ScreenUpdating = True
        AxSpreadsheet3.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' Built like Filter_Basic, but each sheet is given the whole cbxValues list through
    ''' mdlCommon.SetMultipleFilter instead of one selected value. It is the action behind the
    ''' Unmatched option.
    ''' </summary>
    Private Sub Filter_Inverse()
        Dim j1, j2, j3, k, k1, k2, k3 As Integer

        ' An empty match list has no selection, so nothing is filtered and the row labels stay as
        ' they were.
        If cbxValues.SelectedIndex < 0 Then Exit Sub

        k1 = AxSpreadsheet1.ActiveSheet.UsedRange.Rows.Count
        k2 = AxSpreadsheet2.ActiveSheet.UsedRange.Rows.Count
        k3 = AxSpreadsheet3.ActiveSheet.UsedRange.Rows.Count
        j1 = cbxCol1.SelectedIndex + 1
        j2 = cbxCol2.SelectedIndex + 1
        j3 = cbxCol3.SelectedIndex + 1

        AxSpreadsheet1.ScreenUpdating = False
        AxSpreadsheet2.ScreenUpdating = False
        AxSpreadsheet3.ScreenUpdating = False

        ' Turn off all filters
        mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet1, Nothing)
        mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet2, Nothing)
        mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet3, Nothing)

        ' Now filter data in the active sheet
        k = 1
        mdlCommon.SetMultipleFilter(AxSpreadsheet1, cbxValues, j1, pbCurrentPB)

        For j1 = 2 To k1
            If Not AxSpreadsheet1.ActiveSheet.Rows(j1).Hidden Then k = k + 1
        Next
        SetRowCnt(AxSpreadsheet1, lRows1, k)

        k = 1
        mdlCommon.SetMultipleFilter(AxSpreadsheet2, cbxValues, j2, pbCurrentPB)

        For j1 = 2 To k2
            If Not AxSpreadsheet2.ActiveSheet.Rows(j1).Hidden Then k = k + 1
        Next
        SetRowCnt(AxSpreadsheet2, lRows2, k)

        k = 1
        mdlCommon.SetMultipleFilter(AxSpreadsheet3, cbxValues, j3, pbCurrentPB)

        For j1 = 2 To k3
            If Not AxSpreadsheet3.ActiveSheet.Rows(j1).Hidden Then k = k + 1
        Next
        SetRowCnt(AxSpreadsheet3, lRows3, k)

        AxSpreadsheet1.ScreenUpdating = True
        AxSpreadsheet2.ScreenUpdating = True
        AxSpreadsheet3.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Intercepts only command xlCommandDeleteRow. The built-in action is cancelled and the selected
    ''' rows are deleted here instead, but only rows that are not hidden, so rows hidden by a filter
    ''' survive the delete.
    ''' </summary>
    Private Sub AxSpreadsheet1_CommandBeforeExecute(ByVal sender As Object, ByVal e As AxOWC11.ISpreadsheetEventSink_CommandBeforeExecuteEvent) Handles AxSpreadsheet1.CommandBeforeExecute
        Dim bSS As Boolean
        Dim i As Long
        Dim hActive As Boolean = False

        ' Process delete event messing up with filters
        If e.command <> xlCommandDeleteRow Then Exit Sub
        ' The built-in delete is cancelled first; the loop below then deletes only the rows that
        ' are not hidden.
        e.cancel.Value = True
        bSS = AxSpreadsheet1.ScreenUpdating
        AxSpreadsheet1.ScreenUpdating = False

        With AxSpreadsheet1.Selection
            ' Going bottom-up keeps the indices of rows still to visit from shifting. With rows 3
            ' to 5 selected and row 4 hidden, i = 3 deletes row 5, i = 2 is skipped, and i = 1
            ' deletes row 3.
            For i = .Rows.Count To 1 Step -1
                If Not .Rows(i).Hidden Then
                    ' Deleting header row 1 moves a new row into the header position, so the
                    ' column list is rebuilt afterwards. The rebuild uses the stored ColCount1,
                    ' not a fresh count.
                    If .Rows(i).Row = 1 Then hActive = True

                    .Rows(i).Delete()
                End If
            Next
        End With

        If hActive Then FillColList(AxSpreadsheet1, cbxCol1, ColCount1)

        AxSpreadsheet1.ScreenUpdating = bSS
        ' After the deletion the label shows the full used-range count, not a count of visible
        ' rows.
        SetRowCnt(AxSpreadsheet1, lRows1, AxSpreadsheet1.ActiveSheet.UsedRange.Rows.Count)

    End Sub

    ''' <summary>
    ''' Hands this spreadsheet, the form and the active cell's value to frmFind through its fields
    ''' and then shows it. The fields are set before Show so the find form has them from the start.
    ''' </summary>
    Private Sub AxSpreadsheet1_KeyUpEvent(ByVal sender As Object, ByVal e As AxOWC11.ISpreadsheetEventSink_KeyUpEvent) Handles AxSpreadsheet1.KeyUpEvent
        ' Reacts only to shift state 2 (Ctrl) with the F key. Other modifier states with the same
        ' key are ignored.
        If e.shift = 2 And e.keyCode = Keys.F Then
            frmFind.xlo = AxSpreadsheet1
            frmFind.oSource = Me
            frmFind.What = AxSpreadsheet1.ActiveCell.Value
            frmFind.Show()
        End If
    End Sub

    ''' <summary>
    ''' The total label is recomputed as the selection changes, using the aggregate chosen in
    ''' cbxTotal1.
    ''' </summary>
    Private Sub AxSpreadsheet1_SelectionChanging(ByVal sender As System.Object, ByVal e As AxOWC11.ISpreadsheetEventSink_SelectionChangingEvent) Handles AxSpreadsheet1.SelectionChanging
        lResult1.Text = mdlCommon.CalculateTotal(AxSpreadsheet1, cbxTotal1.SelectedIndex)
    End Sub

    ''' <summary>
    ''' On every activation the first row's format is checked and AutoFilter is made sure of.
    ''' Without AutoFilter the used range gets one; if it has fewer filters than the sheet has
    ''' columns, it is removed and applied again; otherwise the filters are left as they are. Unless
    ''' a load is in progress, the new sheet also refreshes the column list, empties the shared
    ''' match list and switches to View All.
    ''' </summary>
    Private Sub AxSpreadsheet1_SheetActivate(ByVal sender As System.Object, ByVal e As AxOWC11.ISpreadsheetEventSink_SheetActivateEvent) Handles AxSpreadsheet1.SheetActivate
        'Turn off screen updating on activate
        AxSpreadsheet1.ScreenUpdating = False

        mdlCommon.CheckCellsFormat(AxSpreadsheet1)       'Make first row format same as other rows
        If Not AxSpreadsheet1.ActiveSheet.AutoFilterMode Then
            AxSpreadsheet1.ActiveSheet.UsedRange.AutoFilter()
        ElseIf AxSpreadsheet1.ActiveSheet.AutoFilter.Filters.Count < AxSpreadsheet1.ActiveSheet.Columns.Count Then
            AxSpreadsheet1.ActiveSheet.AutoFilterMode = False
            AxSpreadsheet1.ActiveSheet.UsedRange.AutoFilter()
        Else
            ' Filters remain the same when sheet activates
        End If

        ' When the user switches sheets, the old key column and match list no longer fit.
        ' cbxValues is shared by all three panels, so activating any sheet clears it and Match has
        ' to be run again.
        If Not bFromLoad1 Then
            ColCount1 = AxSpreadsheet1.ActiveSheet.UsedRange.Columns.Count
            xlCurSheetName1 = AxSpreadsheet1.ActiveSheet.Name

            FillColList(AxSpreadsheet1, cbxCol1, ColCount1)

            ' Fill the combo box with values for basic filter
            cbxValues.Items.Clear()
            cbxValues.Text = ""
            ' Select View All option
            If Not rbViewAll.Checked Then rbViewAll.Checked = True
            SetRowCnt(AxSpreadsheet1, lRows1, AxSpreadsheet1.ActiveSheet.UsedRange.Rows.Count)
        End If

        ' Screen updating is forced to True at the end, whatever it was before the event.
        AxSpreadsheet1.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Any cell change marks panel 1 as unsaved until its next successful save or load.
    ''' </summary>
    Private Sub AxSpreadsheet1_SheetChange(ByVal sender As Object, ByVal e As AxOWC11.ISpreadsheetEventSink_SheetChangeEvent) Handles AxSpreadsheet1.SheetChange
        xlChanged1 = True
    End Sub

    ''' <summary>
    ''' Same as the sheet 1 handler: command xlCommandDeleteRow is cancelled and only the visible
    ''' selected rows are deleted, bottom-up.
    ''' </summary>
    Private Sub AxSpreadsheet2_CommandBeforeExecute(ByVal sender As Object, ByVal e As AxOWC11.ISpreadsheetEventSink_CommandBeforeExecuteEvent) Handles AxSpreadsheet2.CommandBeforeExecute
        Dim bSS As Boolean
        Dim i As Long
        Dim hActive As Boolean = False

        ' Process delete event messing up with filters
        If e.command <> xlCommandDeleteRow Then Exit Sub

        e.cancel.Value = True
        bSS = AxSpreadsheet2.ScreenUpdating
        AxSpreadsheet2.ScreenUpdating = False

        With AxSpreadsheet2.Selection
            For i = .Rows.Count To 1 Step -1
                If Not .Rows(i).Hidden Then
                    If .Rows(i).Row = 1 Then hActive = True
                    .Rows(i).Delete()
                End If
            Next
        End With

        If hActive Then FillColList(AxSpreadsheet2, cbxCol2, ColCount2)

        AxSpreadsheet2.ScreenUpdating = bSS
        SetRowCnt(AxSpreadsheet2, lRows2, AxSpreadsheet2.ActiveSheet.UsedRange.Rows.Count)
    End Sub

    ''' <summary>
    ''' Same Ctrl+F handling as panel 1, but with AxSpreadsheet2 passed to frmFind.
    ''' </summary>
    Private Sub AxSpreadsheet2_KeyUpEvent(ByVal sender As Object, ByVal e As AxOWC11.ISpreadsheetEventSink_KeyUpEvent) Handles AxSpreadsheet2.KeyUpEvent
        If e.shift = 2 And e.keyCode = Keys.F Then
            frmFind.xlo = AxSpreadsheet2
            frmFind.oSource = Me
            frmFind.What = AxSpreadsheet2.ActiveCell.Value
            frmFind.Show()
        End If
    End Sub

    ''' <summary>
    ''' Same total recalculation as panel 1, using cbxTotal2.
    ''' </summary>
    Private Sub AxSpreadsheet2_SelectionChanging(ByVal sender As System.Object, ByVal e As AxOWC11.ISpreadsheetEventSink_SelectionChangingEvent) Handles AxSpreadsheet2.SelectionChanging
        lResult2.Text = mdlCommon.CalculateTotal(AxSpreadsheet2, cbxTotal2.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Same activation handling as AxSpreadsheet1_SheetActivate, using bFromLoad2, ColCount2 and
    ''' cbxCol2; it also clears the shared match list.
    ''' </summary>
    Private Sub AxSpreadsheet2_SheetActivate(ByVal sender As System.Object, ByVal e As AxOWC11.ISpreadsheetEventSink_SheetActivateEvent) Handles AxSpreadsheet2.SheetActivate
        'Turn off screen updating on activate
        AxSpreadsheet2.ScreenUpdating = False

        mdlCommon.CheckCellsFormat(AxSpreadsheet2)       'Make first row format same as other rows
        If Not AxSpreadsheet2.ActiveSheet.AutoFilterMode Then
            AxSpreadsheet2.ActiveSheet.UsedRange.AutoFilter()
        ElseIf AxSpreadsheet2.ActiveSheet.AutoFilter.Filters.Count < AxSpreadsheet2.ActiveSheet.Columns.Count Then
            AxSpreadsheet2.ActiveSheet.AutoFilterMode = False
            AxSpreadsheet2.ActiveSheet.UsedRange.AutoFilter()
        Else
            ' Filters remain the same when sheet activates
        End If

        If Not bFromLoad2 Then
            ColCount2 = AxSpreadsheet2.ActiveSheet.UsedRange.Columns.Count
            xlCurSheetName2 = AxSpreadsheet2.ActiveSheet.Name

            FillColList(AxSpreadsheet2, cbxCol2, ColCount2)

            ' Fill the combo box with values for basic filter
            cbxValues.Items.Clear()
            cbxValues.Text = ""
            ' Select View All option
            If Not rbViewAll.Checked Then rbViewAll.Checked = True
            SetRowCnt(AxSpreadsheet2, lRows2, AxSpreadsheet2.ActiveSheet.UsedRange.Rows.Count)
        End If

        AxSpreadsheet2.ScreenUpdating = True
    End Sub

    Private Sub AxSpreadsheet2_SheetChange(ByVal sender As Object, ByVal e As AxOWC11.ISpreadsheetEventSink_SheetChangeEvent) Handles AxSpreadsheet2.SheetChange
        xlChanged2 = True
    End Sub

    ''' <summary>
    ''' Choosing another aggregate recomputes the total at once, without waiting for the selection
    ''' to change.
    ''' </summary>
    Private Sub cbxTotal1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxTotal1.SelectedIndexChanged
        lResult1.Text = mdlCommon.CalculateTotal(AxSpreadsheet1, cbxTotal1.SelectedIndex)
    End Sub

    Private Sub cbxTotal2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxTotal2.SelectedIndexChanged
        lResult2.Text = mdlCommon.CalculateTotal(AxSpreadsheet2, cbxTotal2.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Any failure to start calc.exe is shown to the user in a message box.
    ''' </summary>
    Private Sub bCalc1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCalc1.Click
        Try
            System.Diagnostics.Process.Start("calc.exe")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when the option is cleared, so work is done only when it becomes
    ''' checked. After filtering, each sheet's selection moves to A2; any error from selecting a
    ''' cell is ignored.
    ''' </summary>
    Private Sub rbMatched_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbMatched.CheckedChanged
        If rbMatched.Checked Then
            If pbCurrentPB Is Nothing Then pbCurrentPB = ProgressBar1
            Filter_Basic()
            Try
                AxSpreadsheet1.Cells(2, 1).Select()
                AxSpreadsheet2.Cells(2, 1).Select()
                AxSpreadsheet3.Cells(2, 1).Select()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as rbMatched_CheckedChanged, but runs Filter_Inverse.
    ''' </summary>
    Private Sub rbUnmatched_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUnmatched.CheckedChanged
        If rbUnmatched.Checked Then
            If pbCurrentPB Is Nothing Then pbCurrentPB = ProgressBar1
            Filter_Inverse()
            Try
                AxSpreadsheet1.Cells(2, 1).Select()
                AxSpreadsheet2.Cells(2, 1).Select()
                AxSpreadsheet3.Cells(2, 1).Select()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' When View All becomes checked, the filters on all three sheets are turned off, the labels go
    ''' back to full row counts and the selection moves to A2. Any exception in these steps is
    ''' swallowed, and the rest of the steps are skipped.
    ''' </summary>
    Private Sub rbViewAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbViewAll.CheckedChanged
        Try
            If rbViewAll.Checked Then
                ' Turn off screen updating
                AxSpreadsheet1.ScreenUpdating = False
                AxSpreadsheet2.ScreenUpdating = False
                AxSpreadsheet3.ScreenUpdating = False

                ' Turn off all filters for View All option
                mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet1, Nothing)
                mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet2, Nothing)
                mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet3, Nothing)

                ' Show the number of rows
                SetRowCnt(AxSpreadsheet1, lRows1, AxSpreadsheet1.ActiveSheet.UsedRange.Rows.Count)
                SetRowCnt(AxSpreadsheet2, lRows2, AxSpreadsheet2.ActiveSheet.UsedRange.Rows.Count)
                SetRowCnt(AxSpreadsheet3, lRows3, AxSpreadsheet3.ActiveSheet.UsedRange.Rows.Count)

                AxSpreadsheet1.Cells(2, 1).Select()
                AxSpreadsheet2.Cells(2, 1).Select()
                AxSpreadsheet3.Cells(2, 1).Select()

                ' Turn on screen updating
                AxSpreadsheet1.ScreenUpdating = True
                AxSpreadsheet2.ScreenUpdating = True
                AxSpreadsheet3.ScreenUpdating = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A new value only re-filters in Matched mode. Unmatched uses the whole list, and View All
    ''' ignores the value.
    ''' </summary>
    Private Sub cbxValues_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxValues.SelectedIndexChanged
        If rbMatched.Checked Then
            If pbCurrentPB Is Nothing Then pbCurrentPB = ProgressBar1
            Filter_Basic()
        End If
    End Sub

    ''' <summary>
    ''' The hide/show work is done by mdlCommon.DoHideShow for this panel's spreadsheet.
    ''' </summary>
    Private Sub bHideShow1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bHideShow1.Click
        mdlCommon.DoHideShow(AxSpreadsheet1)
    End Sub

    Private Sub bHideShow2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bHideShow2.Click
        mdlCommon.DoHideShow(AxSpreadsheet2)
    End Sub

    Private Sub bPrint1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bPrint1.Click
        mdlCommon.PrintSheet(AxSpreadsheet1)
    End Sub

    Private Sub bPrint2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bPrint2.Click
        mdlCommon.PrintSheet(AxSpreadsheet2)
    End Sub

    ''' <summary>
    ''' The caption is set before the modal dialog opens, and the sheet is mailed only when the
    ''' dialog returns OK. All three panels use the same AxSession1 and AxMsg1 controls.
    ''' </summary>
    Private Sub bMail1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bMail1.Click
        frmEMail.Text = "Send Spreadsheet1 via E-mail"
        If frmEMail.ShowDialog = Windows.Forms.DialogResult.OK Then
            mdlCommon.MailSheet(AxSpreadsheet1, AxSession1, AxMsg1)
        End If
    End Sub

    Private Sub bMail2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bMail2.Click
        frmEMail.Text = "Send Spreadsheet2 via E-mail"
        If frmEMail.ShowDialog = Windows.Forms.DialogResult.OK Then
            mdlCommon.MailSheet(AxSpreadsheet2, AxSession1, AxMsg1)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Editing a header cell updates the matching list entry (column - 1) in place, so the
    ''' key-column list keeps up without a full rebuild. A column past the end of the list is left
    ''' alone.
    ''' </summary>
    Private Sub AxSpreadsheet1_EndEdit(ByVal sender As System.Object, ByVal e As AxOWC11.ISpreadsheetEventSink_EndEditEvent) Handles AxSpreadsheet1.EndEdit
        With AxSpreadsheet1
            ' If header has been changed than update header
            If .ActiveCell.Row = 1 And .ActiveCell.Column <= cbxCol1.Items.Count Then cbxCol1.Items(.ActiveCell.Column - 1) = e.finalValue.Value.ToString
        End With
    End Sub

    Private Sub AxSpreadsheet2_EndEdit(ByVal sender As System.Object, ByVal e As AxOWC11.ISpreadsheetEventSink_EndEditEvent) Handles AxSpreadsheet2.EndEdit
        With AxSpreadsheet2
            ' If header has been changed than update header
            If .ActiveCell.Row = 1 And .ActiveCell.Column <= cbxCol2.Items.Count Then cbxCol2.Items(.ActiveCell.Column - 1) = e.finalValue.Value.ToString
        End With
    End Sub

    ''' <summary>
    ''' Same as the sheet 1 handler: command xlCommandDeleteRow is cancelled and only the visible
    ''' selected rows are deleted, bottom-up.
    ''' </summary>
    Private Sub AxSpreadsheet3_CommandBeforeExecute(ByVal sender As Object, ByVal e As AxOWC11.ISpreadsheetEventSink_CommandBeforeExecuteEvent) Handles AxSpreadsheet3.CommandBeforeExecute
        Dim bSS As Boolean
        Dim i As Long
        Dim hActive As Boolean = False

        ' Process delete event messing up with filters
        If e.command <> xlCommandDeleteRow Then Exit Sub

        e.cancel.Value = True
        bSS = AxSpreadsheet3.ScreenUpdating
        AxSpreadsheet3.ScreenUpdating = False

        With AxSpreadsheet3.Selection
            For i = .Rows.Count To 1 Step -1
                If Not .Rows(i).Hidden Then
                    If .Rows(i).Row = 1 Then hActive = True
                    .Rows(i).Delete()
                End If
            Next
        End With

        If hActive Then FillColList(AxSpreadsheet3, cbxCol3, ColCount3)

        AxSpreadsheet3.ScreenUpdating = bSS
        SetRowCnt(AxSpreadsheet3, lRows3, AxSpreadsheet3.ActiveSheet.UsedRange.Rows.Count)
    End Sub

    Private Sub AxSpreadsheet3_EndEdit(ByVal sender As Object, ByVal e As AxOWC11.ISpreadsheetEventSink_EndEditEvent) Handles AxSpreadsheet3.EndEdit
        With AxSpreadsheet3
            ' If header has been changed than update header
            If .ActiveCell.Row = 1 And .ActiveCell.Column <= cbxCol3.Items.Count Then cbxCol3.Items(.ActiveCell.Column - 1) = e.finalValue.Value.ToString
        End With
    End Sub

    Private Sub AxSpreadsheet3_KeyUpEvent(ByVal sender As Object, ByVal e As AxOWC11.ISpreadsheetEventSink_KeyUpEvent) Handles AxSpreadsheet3.KeyUpEvent
        If e.shift = 2 And e.keyCode = Keys.F Then
            frmFind.xlo = AxSpreadsheet3
            frmFind.oSource = Me
            frmFind.What = AxSpreadsheet3.ActiveCell.Value
            frmFind.Show()
        End If
    End Sub

    Private Sub AxSpreadsheet3_SelectionChanging(ByVal sender As System.Object, ByVal e As AxOWC11.ISpreadsheetEventSink_SelectionChangingEvent) Handles AxSpreadsheet3.SelectionChanging
        lResult3.Text = mdlCommon.CalculateTotal(AxSpreadsheet3, cbxTotal3.SelectedIndex)
    End Sub

    Private Sub AxSpreadsheet3_SheetActivate(ByVal sender As System.Object, ByVal e As AxOWC11.ISpreadsheetEventSink_SheetActivateEvent) Handles AxSpreadsheet3.SheetActivate
        'Turn off screen updating on activate
        AxSpreadsheet3.ScreenUpdating = False

        mdlCommon.CheckCellsFormat(AxSpreadsheet3)       'Make first row format same as other rows
        If Not AxSpreadsheet3.ActiveSheet.AutoFilterMode Then
            AxSpreadsheet3.ActiveSheet.UsedRange.AutoFilter()
        ElseIf AxSpreadsheet3.ActiveSheet.AutoFilter.Filters.Count < AxSpreadsheet3.ActiveSheet.Columns.Count Then
            AxSpreadsheet3.ActiveSheet.AutoFilterMode = False
            AxSpreadsheet3.ActiveSheet.UsedRange.AutoFilter()
        Else
            ' Filters remain the same when sheet activates
        End If

        If Not bFromLoad3 Then
            ColCount3 = AxSpreadsheet3.ActiveSheet.UsedRange.Columns.Count
            xlCurSheetName3 = AxSpreadsheet3.ActiveSheet.Name

            FillColList(AxSpreadsheet3, cbxCol3, ColCount3)

            ' Fill the combo box with values for basic filter
            cbxValues.Items.Clear()
            cbxValues.Text = ""
            ' Select View All option
            If Not rbViewAll.Checked Then rbViewAll.Checked = True
            SetRowCnt(AxSpreadsheet3, lRows3, AxSpreadsheet3.ActiveSheet.UsedRange.Rows.Count)
        End If

        AxSpreadsheet3.ScreenUpdating = True
    End Sub

    Private Sub AxSpreadsheet3_SheetChange(ByVal sender As Object, ByVal e As AxOWC11.ISpreadsheetEventSink_SheetChangeEvent) Handles AxSpreadsheet3.SheetChange
        xlChanged3 = True
    End Sub

    Private Sub cbxTotal3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxTotal3.SelectedIndexChanged
        lResult3.Text = mdlCommon.CalculateTotal(AxSpreadsheet3, cbxTotal3.SelectedIndex)
    End Sub

    Private Sub bHideShow3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bHideShow3.Click
        mdlCommon.DoHideShow(AxSpreadsheet3)
    End Sub

    Private Sub bPrint3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bPrint3.Click
        mdlCommon.PrintSheet(AxSpreadsheet3)
    End Sub

    Private Sub bMail3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bMail3.Click
        frmEMail.Text = "Send Spreadsheet3 via E-mail"
        If frmEMail.ShowDialog = Windows.Forms.DialogResult.OK Then
            mdlCommon.MailSheet(AxSpreadsheet3, AxSession1, AxMsg1)
        End If
    End Sub

    ''' <summary>
    ''' Turns the filters off on all three sheets, then runs mdlCommon.FindAllValues on each panel's
    ''' key column with the tSearch text, all three sharing ProgressBar1. A row label changes only
    ''' when the result is above 0, so a result of 0 leaves the earlier count showing. An exception
    ''' skips the remaining steps without any message.
    ''' </summary>
    Private Sub bSearch_Click(sender As System.Object, e As System.EventArgs) Handles bSearch.Click
        Dim j As Integer
        Try
            ' Turn off screen updating
            AxSpreadsheet1.ScreenUpdating = False
            AxSpreadsheet2.ScreenUpdating = False
            AxSpreadsheet3.ScreenUpdating = False

            ' Turn off all filters
            mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet1, Nothing)
            mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet2, Nothing)
            mdlCommon.ActiveSheetFiltersTurnOff(AxSpreadsheet3, Nothing)

            ' Combo index + 1 gives the sheet column, following the mapping FillColList sets up.
            j = mdlCommon.FindAllValues(AxSpreadsheet1, cbxCol1.SelectedIndex + 1, tSearch.Text, ProgressBar1)
            If j > 0 Then SetRowCnt(AxSpreadsheet1, lRows1, j)

            j = mdlCommon.FindAllValues(AxSpreadsheet2, cbxCol2.SelectedIndex + 1, tSearch.Text, ProgressBar1)
            If j > 0 Then SetRowCnt(AxSpreadsheet2, lRows2, j)

            j = mdlCommon.FindAllValues(AxSpreadsheet3, cbxCol3.SelectedIndex + 1, tSearch.Text, ProgressBar1)
            If j > 0 Then SetRowCnt(AxSpreadsheet3, lRows3, j)

            AxSpreadsheet1.Cells(2, 1).Select()
            AxSpreadsheet2.Cells(2, 1).Select()
            AxSpreadsheet3.Cells(2, 1).Select()

            ' Turn on screen updating
            AxSpreadsheet1.ScreenUpdating = True
            AxSpreadsheet2.ScreenUpdating = True
            AxSpreadsheet3.ScreenUpdating = True

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' When View All is already checked, setting Checked again raises no CheckedChanged event, so
    ''' the handler is called directly to turn the filters off. Otherwise, checking the option
    ''' raises the handler itself.
    ''' </summary>
    Private Sub bClear_Click(sender As System.Object, e As System.EventArgs) Handles bClear.Click
        tSearch.Text = ""
        If rbViewAll.Checked Then
            rbViewAll_CheckedChanged(sender, e)
        Else
            rbViewAll.Checked = True
        End If
    End Sub
End Class
