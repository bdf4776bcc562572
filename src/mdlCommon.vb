''' <summary>
''' Shared helpers for an Office Web Components spreadsheet control and a late-bound Excel instance.
''' They filter and hide rows, total a selection, find and replace values, and move sheets between
''' the control and workbook files. Many routines work on the control's ActiveSheet and start data
''' loops at row 2, so row 1 is treated as a header. LoadExcelWorkbook converts a workbook into an
''' XML Spreadsheet file for the control and returns the workbook's file format, which
''' SaveExcelWorkbook later uses to write the control back. Filter routines set AutoFilter criteria
''' and then call HideFiltered. Printing and mailing export through the paths in xlTempFile and
''' xlTempFileXLS, which must be set before those calls.
''' </summary>
Module mdlCommon
    Public Class CGroupRecord
        Public name As String
        Public flag As Integer
        Public tot1, tot2 As Single
        Public clr1, clr2 As Color
        Public multi1, multi2 As Boolean
    End Class
    Public Class CChecked
        Public checked As Boolean
        Public val As String
        Public clr As Color
    End Class

    Public Const xlXMLSpreadsheet As Integer = 46
    Public Const xlWorkbookNormal As Integer = -4143
    Public Const xlCommandDeleteRow As Integer = 10006

    Public Const HSubtr As Integer = 208
    Public Const HInner As Integer = 32
    Public Const Panel1Top As Integer = 84
    Public Const DAx As Integer = 4
    Public Const BtnDiff As Integer = 28

    ''' <summary>
    ''' These are operation codes for CalculateTotal. opNone (5) returns an empty result.
    ''' </summary>
    Public Const opNone As Integer = 5
    Public Const opSum As Integer = 0
    Public Const opAvg As Integer = 1
    Public Const opCount As Integer = 2
    Public Const opMax As Integer = 3
    Public Const opMin As Integer = 4

    ''' <summary>
    ''' CopySheet1 and CopySheet compare each cell's interior colour against this colour, packed
    ''' with RGB. Cells whose colour matches it are not coloured in the copy.
    ''' </summary>
    Public DefaultGroupColor As Color

    Public xlCurSheetName1 As String
    Public xlCurSheetName2 As String
    Public xlCurSheetName3 As String

    Public bFromLoad1 As Boolean
    Public bFromLoad2 As Boolean
    Public bFromLoad3 As Boolean

    ''' <summary>
    ''' PrintSheet and MailSheet export the control to this path as XML and delete any existing file
    ''' there first.
    ''' </summary>
    Public xlTempFile As String
    ''' <summary>
    ''' MailSheet saves the Excel binary workbook here and attaches this file to the mail.
    ''' </summary>
    Public xlTempFileXLS As String

    Public Const xlRight As Integer = -4152
    Public Const xlLeft As Integer = -4131
    Public Const xlUp As Integer = -4162
    Public Const xlDown As Integer = -4121

    Public Const xlPart As Integer = 2
    Public Const xlWhole As Integer = 1

    Public Const xlByRows As Integer = 1
    Public Const xlByColumns As Integer = 2
    Public Const xlNext As Integer = 1
    Public Const xlPrevious As Integer = 2
    Public Const xlFilterCopy As Integer = 2
    Public Const xlPasteColumnWidths As Integer = 8
    Public pbCurrentPB As ProgressBar
    ''' <summary>
    ''' Does nothing when the file is missing, and swallows any error from the delete, so callers
    ''' can use it to clear a temp path without checking first.
    ''' </summary>
    Sub DeleteFileName(ByVal FileName As String)
        'Delete temp file
        If System.IO.File.Exists(FileName) Then
            Try
                System.IO.File.Delete(FileName)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Splits FullPath at the last backslash and then at the last dot. For example,
    ''' "C:\d\book.v1.xls" gives Path "C:\d\", Name "book.v1" and Ext "xls". Path keeps its trailing
    ''' backslash, so Path &amp; Name &amp; ".xml" rebuilds a full path.
    ''' </summary>
    Public Sub ParseFileName(ByVal FullPath As String, ByRef Path As String, ByRef Name As String, ByRef Ext As String)
        Dim i As Integer
        Path = ""
        Name = ""
        Ext = ""
        i = InStrRev(FullPath, "\")
        If i > 0 Then
            Path = Left(FullPath, i)
            Name = Mid(FullPath, i + 1)
        Else
            Name = FullPath
        End If
        i = InStrRev(Name, ".")
        ' The test is i > 1 rather than i > 0, so a name that starts with a dot, such as ".cfg",
        ' stays whole with an empty Ext.
        If i > 1 Then
            Ext = Mid(Name, i + 1)
            Name = Left(Name, i - 1)
        End If
    End Sub

    ''' <summary>
    ''' Releases the COM reference held by the runtime wrapper, then forces a collection in Finally,
    ''' which runs whether or not the release threw.
    ''' </summary>
    Public Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' When bHide is False, only the else branch runs and pb is never touched, so callers may pass
    ''' Nothing in that case.
    ''' </summary>
    Public Sub HideFiltered(ByVal xlo As AxOWC11.AxSpreadsheet, ByVal bHide As Boolean, ByVal pb As ProgressBar)
        Dim ur As OWC11.Range
        ur = xlo.ActiveSheet.UsedRange
        If bHide Then
            Dim cnt As Long
            Dim pnt As Long
            Dim bVis As Boolean
            ' The caller's progress bar settings are saved here and restored after the loop,
            ' because the same bar may already be showing another operation.
            cnt = pb.Maximum
            pnt = pb.Value
            bVis = pb.Visible
            pb.Maximum = ur.Rows.Count
            pb.Value = 0
            pb.Visible = True
            Dim i As Long
            ' Starts at 2 so the header row is never changed. Rows the filter left visible are not
            ' touched, and rows it hid get Hidden set again.
            For i = 2 To ur.Rows.Count
                pb.Value = i
                If ur.Rows(i).Hidden Then
                    ur.Rows(i).Hidden = bHide
                End If
            Next
            pb.Maximum = cnt
            pb.Value = pnt
            pb.Visible = bVis
        Else
            ' Shows every used row at once, including rows hidden by earlier filters.
            ur.Rows.Hidden = False
        End If
        ur = Nothing
    End Sub

    Public Sub SetMultipleFilter(ByVal xlo As AxOWC11.AxSpreadsheet, ByVal list As ComboBox, ByVal FieldNo As Integer, ByVal pb As ProgressBar)
        Dim i As Integer
        Dim bSU As Boolean
        ' A used range of one row holds only a header, so there is nothing to filter.
        If xlo.ActiveSheet.UsedRange.Rows.Count < 2 Then Exit Sub
        bSU = xlo.ScreenUpdating
        xlo.ScreenUpdating = False
        ' AutoFilter is switched on over the used range only when it is off, because calling it
        ' again on a filtered sheet would act on the existing filter.
        If Not xlo.ActiveSheet.AutoFilterMode Then xlo.ActiveSheet.UsedRange.AutoFilter()
        With xlo.ActiveSheet.AutoFilter.Filters(FieldNo)
            ' ShowAll clears earlier criteria on this column first. Every combo box item is then
            ' added as an exclusion, so rows whose value appears in the list are hidden. An empty
            ' list leaves the column unfiltered.
            .Criteria.ShowAll = True
            For i = 1 To list.Items.Count
                ' Combo box items are indexed from 0 while the loop counts from 1, hence i - 1.
                .Criteria.Add(list.Items(i - 1))
                .Criteria.FilterFunction = OWC11.SheetFilterFunction.ssFilterFunctionExclude
            Next
        End With
        xlo.ActiveSheet.AutoFilter.Apply()
        HideFiltered(xlo, True, pb)
        xlo.ScreenUpdating = bSU
    End Sub
    ''' <summary>
    ''' FieldNo is the 1-based column within the AutoFilter range. With bOn each call adds Key to
    ''' the include criteria, so repeated calls widen the set of shown values.
    ''' </summary>
    Public Sub SetFilter(ByVal xlo As AxOWC11.AxSpreadsheet, ByVal Key As String, ByVal FieldNo As Integer, ByVal bOn As Boolean, ByVal pb As ProgressBar)
        Dim i As Integer
        If xlo.ActiveSheet.UsedRange.Rows.Count < 2 Then Exit Sub
        If Not xlo.ActiveSheet.AutoFilterMode Then xlo.ActiveSheet.UsedRange.AutoFilter()
        If bOn Then
            xlo.ActiveSheet.AutoFilter.Filters(FieldNo).Criteria.Add(Key)
            xlo.ActiveSheet.AutoFilter.Filters(FieldNo).Criteria.FilterFunction = OWC11.SheetFilterFunction.ssFilterFunctionInclude
        Else
            ' The reset runs once per existing criterion. HideFiltered(False) then unhides all
            ' rows before Apply recomputes which rows are visible.
            For i = 1 To xlo.ActiveSheet.AutoFilter.Filters(FieldNo).Criteria.Count
                xlo.ActiveSheet.AutoFilter.Filters(FieldNo).Criteria.ShowAll = True
            Next
            HideFiltered(xlo, False, pb)
        End If
        xlo.ActiveSheet.AutoFilter.Apply()
        HideFiltered(xlo, True, pb)
    End Sub

    ''' <summary>
    ''' pb may be Nothing, since HideFiltered is only called here with False.
    ''' </summary>
    Public Sub ActiveSheetFiltersTurnOff(ByVal xlo As AxOWC11.AxSpreadsheet, ByVal pb As ProgressBar)
        Dim i As Integer
        Dim j As Integer
        Dim bSU As Boolean
        If xlo.ActiveSheet.UsedRange.Rows.Count < 2 Then Exit Sub
        bSU = xlo.ScreenUpdating
        xlo.ScreenUpdating = False
        Try
            ' Setting ShowAll on every filter column removes all criteria while leaving AutoFilter
            ' mode on. A failure here is reported to the user, but the apply and unhide below
            ' still run.
            If xlo.ActiveSheet.AutoFilterMode Then
                For i = 1 To xlo.ActiveSheet.AutoFilter.Filters.Count
                    For j = 1 To xlo.ActiveSheet.AutoFilter.Filters(i).Criteria.Count
                        xlo.ActiveSheet.AutoFilter.Filters(i).Criteria.ShowAll = True
                    Next
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Errors from applying or unhiding are ignored so that ScreenUpdating is always restored.
        Try
            xlo.ActiveSheet.AutoFilter.Apply()
            HideFiltered(xlo, False, pb)
        Catch ex As Exception
        End Try
        xlo.ScreenUpdating = bSU
    End Sub

    ''' <summary>
    ''' The filter helpers only act on ActiveSheet, so each worksheet is activated in turn, and the
    ''' sheet that was active at the start is reactivated afterwards.
    ''' </summary>
    Public Sub AllFiltersTurnOff(ByVal xlo As AxOWC11.AxSpreadsheet)
        Dim shnm As Object
        Dim bUpD As Boolean
        Dim i As Integer
        bUpD = xlo.ScreenUpdating
        xlo.ScreenUpdating = False
        shnm = xlo.ActiveSheet
        For i = 1 To xlo.Worksheets.Count
            xlo.Worksheets(i).Activate()
            If xlo.ActiveSheet.AutoFilterMode Then
                ActiveSheetFiltersTurnOff(xlo, Nothing)
            End If
        Next
        shnm.Activate()
        xlo.ScreenUpdating = bUpD
    End Sub


    ''' <summary>
    ''' Returns the 0-based index of the first item equal to Pat, or -1 when none matches. An empty
    ''' list therefore gives -1.
    ''' </summary>
    Public Function FindStringInList(ByVal cbxO As ComboBox, ByVal Pat As String, ByVal IgnoreCase As Boolean) As Integer
        Dim i As Integer
        Dim FoundIt As Boolean

        ' When IgnoreCase is False, the lookup is left entirely to FindStringExact.
        If Not (IgnoreCase) Then
            Return cbxO.FindStringExact(Pat)
        End If

        FoundIt = False
        i = 0

        Dim strTemp As String
        strTemp = UCase(Pat)

        ' Compares upper-cased text, so with Pat "abc" an item "ABC" at index 3 stops the loop
        ' with i = 3.
        Do While i < cbxO.Items.Count And Not FoundIt
            FoundIt = (strTemp = UCase((cbxO.Items(i).ToString())))
            If Not (FoundIt) Then i = i + 1
        Loop

        Return IIf(FoundIt, i, -1)
    End Function

    ''' <summary>
    ''' On success the control shows the workbook, XMLFile holds the path of the XML copy, and
    ''' xlFileFormat holds the workbook's own format for SaveExcelWorkbook. It returns False if
    ''' Excel cannot start, the open or save fails, or the control rejects the XML.
    ''' </summary>
    Public Function LoadExcelWorkbook(ByVal xlCont As Object, ByVal xlFile As String, ByRef XMLFile As String, ByRef xlFileFormat As Integer) As Boolean
        Dim bRv As Boolean
        Dim xlApp As Object
        Dim xlRnd As Object
        Dim Path As String
        Dim Name As String
        Dim Ext As String
        ' xlFileFormat stays -1 when the open below fails, so callers can tell that no format was
        ' read.
        xlFileFormat = -1
        Path = ""
        Name = ""
        Ext = ""
        ParseFileName(xlFile, Path, Name, Ext)
        Try
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            Return False
        End Try
        Try
            xlRnd = xlApp.Workbooks.Open(xlFile)
            ' The source format is captured here so that a later save can write the same file type
            ' back.
            xlFileFormat = xlRnd.FileFormat
        Catch ex As Exception
            xlApp.Quit()
            releaseObject(xlApp)
            Return False
        End Try
        bRv = True
        ' Alerts are turned off so that SaveAs can overwrite an existing .xml file without a
        ' prompt.
        xlApp.DisplayAlerts = False
        ' The XML file sits next to the source with the extension replaced. For example,
        ' "C:\d\book.xls" gives "C:\d\book.xml".
        XMLFile = Path & Name & ".xml"
        Try
            xlRnd.SaveAs(XMLFile, xlXMLSpreadsheet)
        Catch ex As Exception
            bRv = False
        Finally
            ' Excel is quit and both COM objects are released whether SaveAs succeeded or not.
            xlApp.Quit()
            releaseObject(xlRnd)
            releaseObject(xlApp)
        End Try
        If bRv Then
            Try
                ' The control loads the file through a file: URL. If it refuses the file, the XML
                ' copy is deleted so that no half-used file is left behind.
                xlCont.XMLURL = "file:" & XMLFile
            Catch ex As Exception
                DeleteFileName(XMLFile)
                MsgBox("The file seems to contain invalid formatting/styles." & Chr(13) & Chr(10) & _
                    "You may try to save it as CSV, then as XLS again")
                bRv = False
            End Try
        End If
        Return bRv
    End Function

    ''' <summary>
    ''' Appends a new sheet named SheetName to the destination control and copies the column widths,
    ''' alignment, values and cell colours of the source's active sheet.
    ''' </summary>
    Public Sub CopySheet1(ByVal xlSource As AxOWC11.AxSpreadsheet, ByVal xlDest As AxOWC11.AxSpreadsheet, ByVal SheetName As String)
        Dim xlNewSh As Object
        Dim i, j As Integer
        Dim BackColor As Integer
        ' RGB packs the colour as R + G*256 + B*65536, the same numeric form as Interior.Color.
        ' For example, (200, 0, 0) gives 200.
        BackColor = RGB(DefaultGroupColor.R, DefaultGroupColor.G, DefaultGroupColor.B)
        xlNewSh = xlDest.Worksheets.Add
        ' If the name is already taken, the rename throws. The sheet then keeps the default name
        ' given by Add, and the message tells the user which name was used.
        Try
            xlNewSh.Name = SheetName
        Catch ex As Exception
            MsgBox("The worksheet '" & SheetName & "' already exists in the workbook '" & xlDest.Name & "'" & Chr(13) & Chr(10) & _
                "The pivot table is saved on the worksheet '" & xlNewSh.Name & "'")
        End Try
        ' Add may insert the sheet before others, so it is moved after the last sheet unless it is
        ' already last.
        If xlDest.Worksheets(xlDest.Worksheets.Count).Name <> xlNewSh.Name Then
            xlNewSh.Move(, xlDest.Worksheets(xlDest.Worksheets.Count))
        End If
        With xlSource.ActiveSheet
            For j = 1 To .UsedRange.Columns.Count
                xlNewSh.Columns(j).ColumnWidth = .Columns(j).ColumnWidth
                For i = 1 To .UsedRange.Rows.Count
                    xlNewSh.Cells(i, j).HorizontalAlignment = .Cells(i, j).HorizontalAlignment
                    ' Cells coloured with DefaultGroupColor are skipped, so the new sheet keeps
                    ' its own default fill there.
                    If .Cells(i, j).Interior.Color <> BackColor Then xlNewSh.Cells(i, j).Interior.Color = .Cells(i, j).Interior.Color
                    xlNewSh.Cells(i, j).Value = .Cells(i, j).Value
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same copy as CopySheet1, but late-bound on Object, so xlDest can be a workbook opened in
    ''' Excel, as SaveWorksheetToWorkbook passes.
    ''' </summary>
    Public Sub CopySheet(ByRef xlSource As Object, ByRef xlDest As Object, ByVal SheetName As String)
        Dim xlNewSh As Object
        Dim i, j As Integer
        Dim BackColor As Integer
        BackColor = RGB(DefaultGroupColor.R, DefaultGroupColor.G, DefaultGroupColor.B)
        xlNewSh = xlDest.Worksheets.Add
        Try
            xlNewSh.Name = SheetName
        Catch ex As Exception
            MsgBox("The worksheet '" & SheetName & "' already exists in the workbook '" & xlDest.Name & "'" & Chr(13) & Chr(10) & _
                "The pivot table is saved on the worksheet '" & xlNewSh.Name & "'")
        End Try
        If xlDest.Sheets(xlDest.WorkSheets.Count).Name <> xlNewSh.Name Then
            xlNewSh.Move(, xlDest.Worksheets(xlDest.Sheets.Count))
        End If
        With xlSource.ActiveSheet
            For j = 1 To .UsedRange.Columns.Count
                xlNewSh.Columns(j).ColumnWidth = .Columns(j).ColumnWidth
                For i = 1 To .UsedRange.Rows.Count
                    xlNewSh.Cells(i, j).HorizontalAlignment = .Cells(i, j).HorizontalAlignment
                    If .Cells(i, j).Interior.Color <> BackColor Then xlNewSh.Cells(i, j).Interior.Color = .Cells(i, j).Interior.Color
                    xlNewSh.Cells(i, j).Value = .Cells(i, j).Value
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Reverse of LoadExcelWorkbook. The control is exported to XMLFile, Excel opens that XML, and
    ''' it is saved as xlFile in xlFileFormat. Any failure returns False, and the XML file is left
    ''' on disk.
    ''' </summary>
    Public Function SaveExcelWorkbook(ByVal xlCont As AxOWC11.AxSpreadsheet, ByVal XMLFile As String, ByVal xlFile As String, ByVal xlFileFormat As Integer) As Boolean
        Dim bRv As Boolean
        Dim xlApp As Object
        Dim xlRnd As Object
        bRv = True
        Try
            xlCont.Export(XMLFile, OWC11.SheetExportActionEnum.ssExportActionNone, OWC11.SheetExportFormat.ssExportXMLSpreadsheet)
        Catch ex As Exception
            Return False
        End Try
        Try
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            Return False
        End Try
        ' Alerts are off so that SaveAs can replace xlFile and Quit can discard the opened XML
        ' without prompts.
        xlApp.DisplayAlerts = False
        Try
            xlRnd = xlApp.Workbooks.Open(XMLFile)
        Catch ex As Exception
            xlApp.Quit()
            releaseObject(xlApp)
            Return False
        End Try
        Try
            xlRnd.SaveAs(xlFile, xlFileFormat)
        Catch ex As Exception
            bRv = False
        Finally
            xlApp.Quit()
            releaseObject(xlRnd)
            releaseObject(xlApp)
        End Try
        Return bRv
    End Function

    ''' <summary>
    ''' Wraps CopySheet1 and turns any exception into a False result.
    ''' </summary>
    Public Function AddToAxSpreadsheet(ByVal xlCont As AxOWC11.AxSpreadsheet, ByVal xls As AxOWC11.AxSpreadsheet, ByVal sNewSheet As String) As Boolean
        Try
            CopySheet1(xlCont, xls, sNewSheet)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the existing workbook xlFile, appends the control's active sheet under sNewSheet, and
    ''' saves the workbook in place.
    ''' </summary>
    Public Function SaveWorksheetToWorkbook(ByVal xlCont As AxOWC11.AxSpreadsheet, ByVal xlFile As String, ByVal sNewSheet As String) As Boolean
        Dim bRv As Boolean
        Dim xlApp As Object
        Dim xlRnd As Object
        bRv = True
        Try
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            Return False
        End Try
        xlApp.DisplayAlerts = False
        Try
            xlRnd = xlApp.Workbooks.Open(xlFile)
        Catch ex As Exception
            xlApp.Quit()
            releaseObject(xlApp)
            Return False
        End Try
        Try
            CopySheet(xlCont, xlRnd, sNewSheet)
        Catch ex As Exception
            ' If the copy fails, Excel quits without saving, so the file on disk is unchanged.
            ' Alerts are already off, so quitting with unsaved changes does not prompt.
            xlApp.Quit()
            releaseObject(xlApp)
            Return False
        End Try
        Try
            xlRnd.Save()
        Catch ex As Exception
            bRv = False
        Finally
            xlApp.Quit()
            releaseObject(xlRnd)
            releaseObject(xlApp)
        End Try
        Return bRv
    End Function

    ''' <summary>
    ''' Builds a text total for the current selection, restricted to the used range and to data rows
    ''' from row 2. Cells in hidden rows or columns are skipped.
    ''' </summary>
    Public Function CalculateTotal(ByVal xlCont As AxOWC11.AxSpreadsheet, ByVal op As Integer) As String
        Dim MaxVal, MinVal, VSum, VCur As Double
        Dim NoVals As Integer
        VSum = 0.0#
        NoVals = 0
        Dim sR1, sC1, sR2, sC2, iC As Integer
        Dim Result As String
        Result = ""
        If op = opNone Then Return Result
        ' A single cell or an opNone operation gives an empty string.
        If xlCont.Selection.Cells.Count < 2 Then Return Result
        sC1 = xlCont.Selection.Column
        sR1 = xlCont.Selection.Row
        sR2 = xlCont.Selection.Rows.Count + sR1 - 1
        sC2 = xlCont.Selection.Columns.Count + sC1 - 1
        ' The selection is clipped to the used range's row and column counts, so selecting whole
        ' columns does not scan empty rows.
        If sR2 > xlCont.ActiveSheet.UsedRange.Rows.Count Then sR2 = xlCont.ActiveSheet.UsedRange.Rows.Count
        If sC2 > xlCont.ActiveSheet.UsedRange.Columns.Count Then sC2 = xlCont.ActiveSheet.UsedRange.Columns.Count

        ' The header row is excluded. A selection of only row 1 then has sR1 > sR2 and returns "".
        If sR1 < 2 Then sR1 = 2
        If sR1 > sR2 Then Return Result

        Do While sR1 <= sR2

            If Not (xlCont.ActiveSheet.Rows(sR1).Hidden) Then
                iC = sC1
                Do While iC <= sC2
                    If Not (xlCont.ActiveSheet.Columns(iC).Hidden) Then
                        Try
                            ' CDbl throws on non-numeric text, and the Catch drops that cell, so
                            ' it counts toward no operation.
                            VCur = CDbl(xlCont.ActiveSheet.Cells(sR1, iC).Value)
                            VSum = VSum + VCur
                            NoVals = NoVals + 1
                            ' The first counted value sets both MaxVal and MinVal. For example,
                            ' values 3, "x", 5 give sum 8, count 2, average 4, max 5 and min 3.
                            If NoVals = 1 Or VCur > MaxVal Then MaxVal = VCur
                            If NoVals = 1 Or VCur < MinVal Then MinVal = VCur
                        Catch ex As Exception
                        End Try
                    End If
                    iC = iC + 1
                Loop
            End If
            sR1 = sR1 + 1
        Loop
        ' "#0.##" keeps up to two decimals, so 8 becomes "8" and 2.5 becomes "2.5". With no
        ' numeric cells, Max and Min format as "0" and the average becomes "#Div 0". An unknown op
        ' returns "".
        Select Case op
            Case opSum      'sum
                Result = Format(VSum, "#0.##")
            Case opAvg      'average
                Result = IIf(NoVals > 0, Format(VSum / NoVals, "#0.##"), "#Div 0")
            Case opCount    'count
                ' Str puts a leading space before non-negative numbers, so a count of 2 becomes "
                ' 2".
                Result = Str(NoVals)
            Case opMax      'max
                Result = Format(MaxVal, "#0.##")
            Case opMin      'min
                Result = Format(MinVal, "#0.##")
        End Select
        Return Result
    End Function
    ''' <summary>
    ''' Toggles visibility of whole selected columns or whole selected rows. A selection that spans
    ''' neither entire columns nor entire rows changes nothing.
    ''' </summary>
    Public Sub DoHideShow(ByVal xlObj As AxOWC11.AxSpreadsheet)
        Dim iCur, iLast As Long
        Dim bHid As Boolean
        'Handle entire columns/rows
        If xlObj.Selection.Rows.Count = xlObj.Selection.EntireColumn.Rows.Count Then
            ' A selection counts as whole columns when its row count equals the row count of its
            ' entire columns.
            iLast = xlObj.Selection.Column + xlObj.Selection.Columns.Count - 1
            iCur = xlObj.Selection.Column
            ' If any selected column is hidden, all selected columns are shown; otherwise all are
            ' hidden. For example, C:E with D hidden makes all three visible.
            Do While iCur <= iLast And Not bHid
                bHid = xlObj.ActiveSheet.Columns(iCur).Hidden
                iCur = iCur + 1
            Loop
            ' Screen updating is turned off for the loop and then turned back on, not reset to its
            ' earlier value.
            xlObj.ScreenUpdating = False
            For iCur = xlObj.Selection.Column To iLast
                xlObj.ActiveSheet.Columns(iCur).Hidden = Not (bHid)
            Next iCur
            xlObj.ScreenUpdating = True
        ElseIf xlObj.Selection.Columns.Count = xlObj.Selection.EntireRow.Columns.Count Then
            iLast = xlObj.Selection.Row + xlObj.Selection.Rows.Count - 1
            iCur = xlObj.Selection.Row
            Do While iCur <= iLast And Not bHid
                bHid = xlObj.ActiveSheet.Rows(iCur).Hidden
                iCur = iCur + 1
            Loop
            xlObj.ScreenUpdating = False
            For iCur = xlObj.Selection.Row To iLast
                xlObj.ActiveSheet.Rows(iCur).Hidden = Not (bHid)
            Next iCur
            xlObj.ScreenUpdating = True
        End If
    End Sub

    Sub PrintSheet(ByVal xlObj As AxOWC11.AxSpreadsheet)
        'Prints a sheet with hidden rows removed
        Dim XLApp As Object
        Dim Wsht As Object
        Dim I As Long

        ' The old temp file is removed first so that Export writes a fresh file.
        DeleteFileName(xlTempFile)

        'Open the sheet in Excel and print it.
        Try
            ' Any failure to export or to start Excel ends the routine silently, without printing.
            xlObj.Export(xlTempFile, OWC11.SheetExportActionEnum.ssExportActionNone, OWC11.SheetExportFormat.ssExportXMLSpreadsheet)
        Catch ex As Exception
            Exit Sub
        End Try

        Wsht = Nothing
        Try
            XLApp = CreateObject("Excel.Application")
        Catch ex As Exception
            Exit Sub
        End Try
        XLApp.Workbooks.Open(xlTempFile)
        Wsht = XLApp.Worksheets(1)
        ' The exported workbook's first sheet is renamed to the control's sheet name and
        ' activated, so ActiveSheet.PrintOut below prints that sheet.
        Wsht.Name = xlObj.ActiveSheet.Name
        Wsht.Activate()

        ' Rows hidden in the control are hidden again in Excel before printing.
        For I = 1 To xlObj.ActiveSheet.UsedRange.Rows.Count
            If xlObj.Rows(I).Hidden Then
                Wsht.Rows(I).Hidden = True
            End If

        Next

        Try
            XLApp.ActiveSheet.PrintOut()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Alerts are off before Quit, so the unsaved workbook is closed without a save prompt.
        XLApp.DisplayAlerts = False

        XLApp.quit()
        Wsht = Nothing
    End Sub

    ''' <summary>
    ''' Converts the control's active sheet into an Excel binary workbook at xlTempFileXLS and sends
    ''' it as an attachment through the MAPI controls. The recipient, subject and body come from
    ''' frmEMail's text boxes.
    ''' </summary>
    Public Sub MailSheet(ByVal xlObj As AxOWC11.AxSpreadsheet, ByVal AxSession1 As AxMSMAPI.AxMAPISession, ByVal AxMsg1 As AxMSMAPI.AxMAPIMessages)
        Dim XLApp As Object
        Dim Wsht As Object
        Dim xlRC As Boolean
        Dim I As Long

        DeleteFileName(xlTempFile)

        Try
            xlObj.Export(xlTempFile, OWC11.SheetExportActionEnum.ssExportActionNone, OWC11.SheetExportFormat.ssExportXMLSpreadsheet)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        Wsht = Nothing
        Try
            XLApp = CreateObject("Excel.Application")
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        xlRC = True
        Try
            XLApp.Workbooks.Open(xlTempFile)
            ' The previous binary file is deleted so that SaveAs does not meet an existing file.
            DeleteFileName(xlTempFileXLS)
            ' After this SaveAs, the open workbook is the .xls file, so the hidden-row changes
            ' below are written into it by Save.
            XLApp.Workbooks(1).SaveAs(xlTempFileXLS, xlWorkbookNormal)
            Wsht = XLApp.Worksheets(1)
            Wsht.Name = xlObj.ActiveSheet.Name
            Wsht.Activate()
            ' Hidden rows in the control are copied into the saved workbook, so the attachment
            ' matches what the user sees.
            For I = 1 To xlObj.ActiveSheet.UsedRange.Rows.Count
                If xlObj.Rows(I).Hidden Then
                    XLApp.ActiveSheet.Rows(I).Hidden = True
                End If
            Next
            XLApp.Workbooks(1).Save()
        Catch ex As Exception
            MsgBox(ex.Message)
            xlRC = False
        Finally
            ' Excel is quit in all cases, and xlRC decides whether mailing goes ahead.
            XLApp.DisplayAlerts = False
            XLApp.quit()
            Wsht = Nothing
        End Try

        If Not (xlRC) Then Exit Sub
        Try
            AxSession1.SignOn()
            AxMsg1.SessionID = AxSession1.SessionID
            AxMsg1.Compose()
            AxMsg1.RecipAddress = frmEMail.eTo.Text
            Try
                ' Name resolution may show a dialog, and its failure is ignored so that the typed
                ' address is still used.
                AxMsg1.AddressResolveUI = True
                AxMsg1.ResolveName()
            Catch ex As Exception
            End Try
            AxMsg1.MsgSubject = frmEMail.eSubj.Text
            ' An empty body is sent as a single space instead.
            AxMsg1.MsgNoteText = IIf(frmEMail.eBody.Text = "", " ", frmEMail.eBody.Text)
            AxMsg1.AttachmentPathName = xlTempFileXLS
            ' Passing False sends without showing the mail dialog.
            AxMsg1.[Send](False)
            MsgBox("The message was placed in the default mail client 'Outbox' folder")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' The session is signed off whether sending succeeded or not.
            AxSession1.SignOff()
        End Try
    End Sub

    Public Function FindValueEmbedded(ByVal xlObj As AxOWC11.AxSpreadsheet, ByVal What As Object, ByVal IgnoreCase As Boolean, ByVal bPartial As Boolean) As Boolean
        Dim sc As Object
        ' The search starts after the active cell, goes forward by rows, and matches part or all
        ' of the cell. A hit becomes the selection.
        sc = xlObj.ActiveSheet.Cells.Find(What:=What, After:=xlObj.ActiveCell, LookAt:=IIf(bPartial, xlPart, xlWhole), SearchOrder:=xlByRows, SearchDirection:=xlNext, MatchCase:=Not (IgnoreCase))
        ' When Find matches nothing, the current selection is left as it was.
        If sc Is Nothing Then Return False
        sc.Select()
        Return True
    End Function

    ''' <summary>
    ''' Replaces, in column c from row 2 on, every cell whose displayed text equals sWhat, including
    ''' cells in hidden rows. Nothing happens when sWhat is Nothing or empty.
    ''' </summary>
    Public Sub ReplaceValue(ByVal xlObj As AxOWC11.AxSpreadsheet, ByVal c As Integer, ByVal sWhat As Object, ByVal sWith As Object, ByVal IgnoreCase As Boolean)
        Dim i As Integer
        Dim s As String
        If String.IsNullOrEmpty(sWhat) Then Exit Sub
        ' With IgnoreCase, both sides are upper-cased before comparing. For example, sWhat "abc"
        ' becomes "ABC" and matches a cell showing "Abc".
        If IgnoreCase Then
            sWhat = sWhat.ToUpper
        End If
        With xlObj.ActiveSheet
            For i = 2 To .UsedRange.Rows.Count
                s = IIf(IgnoreCase, .Cells(i, c).Text.ToUpper, .Cells(i, c).Text)
                If s = sWhat Then
                    ' Value is replaced, while the comparison above used the cell's formatted
                    ' Text.
                    .Cells(i, c).Value = sWith
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Vals holds nr pairs: Vals(j, 0) is the key and Vals(j, 1) its replacement. Only visible data
    ''' rows in column c are changed.
    ''' </summary>
    Public Sub ReplaceValueList(ByVal xlObj As AxOWC11.AxSpreadsheet, ByVal c As Integer, ByVal nr As Integer, ByRef Vals(,) As String)
        Dim i, j As Integer
        Dim s As String
        With xlObj.ActiveSheet
            For i = 2 To .UsedRange.Rows.Count
                If Not (.Rows(i).Hidden) Then
                    ' Cell text is trimmed and upper-cased, but keys are used as given, so keys
                    ' must already be trimmed and upper-case to match. For example, key "NY"
                    ' matches a cell showing " ny ".
                    s = .Cells(i, c).Text.Trim().ToUpper
                    ' s is not recomputed after a replacement, so if several pairs share a key,
                    ' the last one wins.
                    For j = 0 To nr - 1
                        If s = Vals(j, 0) Then
                            .Cells(i, c).Value = Vals(j, 1)
                        End If
                    Next
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Looks for columns whose row 2 cell has Text number format "@" and, with the user's consent,
    ''' converts each such column to General so its values are parsed again.
    ''' </summary>
    Public Sub CheckCellsFormat(ByVal xlObj As AxOWC11.AxSpreadsheet)
        Dim i, j As Integer
        Dim bSU As Boolean

        Dim bT As Boolean: bT = False
        Dim bCF As Boolean: bCF = False
        Dim bForce As Boolean: bForce = False
        Dim WSheet As OWC11.Worksheet
        WSheet = xlObj.ActiveSheet
        bSU = xlObj.ScreenUpdating
        xlObj.ScreenUpdating = False
        frmMain.ProgressBar1.Value = 0
        frmMain.ProgressBar1.Maximum = WSheet.UsedRange.Columns.Count
        frmMain.ProgressBar1.Visible = True

        For i = 1 To WSheet.UsedRange.Columns.Count
            j = 2
            bT = False
            ' The loop runs once per column, for row 2 only.
            Do While j <= 2 And Not (bT) And Not (bForce) 'check the second cell
                frmMain.ProgressBar1.Value = (j - 1) + (i - 1)
                bT = (WSheet.Cells(j, i).NumberFormat = "@")
                ' The user is asked once. Yes sets bCF, so later text columns are converted
                ' without asking. No sets bForce, which stops checking the remaining columns.
                If bT And Not (bCF) Then
                    If MsgBox("The column contains values in the TEXT format." & Chr(13) & Chr(10) & _
                        "These values should be converted into GENERAL format." & Chr(13) & Chr(10) & _
                        "Do you want to allow the program to convert the values?", _
                        MsgBoxStyle.YesNo, "Format conversion") = MsgBoxResult.Yes Then
                        bCF = True
                    Else
                        bForce = True
                    End If
                End If
                j = j + 1
            Loop
            If bCF And bT Then
                ' An empty NumberFormat sets General. Each cell's displayed text is then stored
                ' back as its value, so the text is entered again under General.
                WSheet.Range(WSheet.Cells(2, i), WSheet.Cells(WSheet.UsedRange.Rows.Count, i)).NumberFormat = ""
                For j = 2 To WSheet.UsedRange.Rows.Count
                    WSheet.Cells(j, i).Value = WSheet.Cells(j, i).Text
                Next
            End If
        Next
        frmMain.ProgressBar1.Visible = False
        xlObj.ScreenUpdating = bSU
        WSheet = Nothing
    End Sub

    ''' <summary>
    ''' Shows only the data rows whose text in column c contains What, ignoring case, and hides all
    ''' other data rows. Row 1 stays visible.
    ''' </summary>
    Public Function FindAllValues(ByVal xlo As AxOWC11.AxSpreadsheet, ByVal c As Integer, ByVal What As String, ByVal pb As ProgressBar) As Integer
        Dim FoundList As Collection
        Dim i As Integer
        Dim WhatUpper As String
        FoundList = New Microsoft.VisualBasic.Collection
        WhatUpper = What.ToUpper
        ' 0 is returned without changing any rows when there are no data rows or c lies outside
        ' the used columns.
        FindAllValues = 0
        Dim ur As OWC11.Range
        ur = xlo.ActiveSheet.UsedRange
        If ur.Rows.Count < 2 Or ur.Columns.Count < 1 Then
            Exit Function
        End If
        If c < 1 Or c > ur.Columns.Count Then
            Exit Function
        End If
        ' pb must not be Nothing here. Its maximum is set for the scan and extended below for the
        ' unhide pass.
        pb.Maximum = ur.Rows.Count
        pb.Visible = True
        For i = 2 To ur.Rows.Count
            pb.Value = i
            ' InStr returns 1 for an empty search string, so an empty What matches and shows every
            ' data row.
            If InStr(ur.Cells(i, c).Text.ToUpper, WhatUpper, CompareMethod.Text) > 0 Then FoundList.Add(i)
        Next
        With pb
            .Maximum = .Maximum + FoundList.Count
            ' Every data row is hidden first, and then only the collected rows are shown again.
            ur.Range(ur.Cells(2, 1), ur.Cells(ur.Rows.Count, 1)).Rows.Hidden = True
            Dim j As Integer
            For j = 1 To FoundList.Count
                .Value = .Value + 1
                ur.Rows(FoundList(j)).Hidden = False
            Next
        End With
        ur = Nothing
        pb.Visible = False
        ' The result is the number of matches plus one, which equals the visible rows including
        ' the header. For example, 3 matches return 4.
        FindAllValues = FoundList.Count + 1
        FoundList = Nothing
    End Function
End Module
