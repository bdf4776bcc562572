' Stand-in for the ActiveX wrapper of the Office Web Components 11 spreadsheet control (AxOWC11),
' which cannot be had here. It holds a workbook (OWC11.vb), shows its active sheet in a grid with a
' tab for each sheet, lets the user select, edit and delete rows, and raises the control's events.
Imports OWC11

Namespace AxOWC11

    Public Class ISpreadsheetEventSink_CommandBeforeExecuteEvent
        Public command As Object
        Public cancel As [ByRef]
        Public Sub New(ByVal cmd As Object, ByVal c As [ByRef])
            command = cmd
            cancel = c
        End Sub
    End Class

    Public Class ISpreadsheetEventSink_KeyUpEvent
        Public keyCode As Integer
        Public shift As Integer
        Public Sub New(ByVal k As Integer, ByVal s As Integer)
            keyCode = k
            shift = s
        End Sub
    End Class

    ''' <summary>
    ''' These event arguments carry nothing here. The control's SelectionChanging passes the new
    ''' range, SheetActivate passes the sheet, and SheetChange passes the sheet and the changed
    ''' range. Handlers of this stub must read Selection or ActiveSheet instead.
    ''' </summary>
    Public Class ISpreadsheetEventSink_SelectionChangingEvent
    End Class

    Public Class ISpreadsheetEventSink_SheetActivateEvent
    End Class

    Public Class ISpreadsheetEventSink_SheetChangeEvent
    End Class

    ''' <summary>
    ''' Only the final value is passed. The control's EndEdit also passes accept, cancel and
    ''' error-description arguments, so a handler here can change the value but cannot reject the
    ''' edit.
    ''' </summary>
    Public Class ISpreadsheetEventSink_EndEditEvent
        Public finalValue As [ByRef]
        Public Sub New(ByVal v As [ByRef])
            finalValue = v
        End Sub
    End Class

    Public Delegate Sub CommandBeforeExecuteEventHandler(ByVal sender As Object, ByVal e As ISpreadsheetEventSink_CommandBeforeExecuteEvent)
    Public Delegate Sub KeyUpEventHandler(ByVal sender As Object, ByVal e As ISpreadsheetEventSink_KeyUpEvent)
    Public Delegate Sub SelectionChangingEventHandler(ByVal sender As Object, ByVal e As ISpreadsheetEventSink_SelectionChangingEvent)
    Public Delegate Sub SheetActivateEventHandler(ByVal sender As Object, ByVal e As ISpreadsheetEventSink_SheetActivateEvent)
    Public Delegate Sub SheetChangeEventHandler(ByVal sender As Object, ByVal e As ISpreadsheetEventSink_SheetChangeEvent)
    Public Delegate Sub EndEditEventHandler(ByVal sender As Object, ByVal e As ISpreadsheetEventSink_EndEditEvent)

    Public Class AxSpreadsheet
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        ''' <summary>The command code of "delete the selected rows".</summary>
        Public Const DeleteRowsCommand As Integer = 10006
        Private Const HeadW As Integer = 40
        Private Const RowH As Integer = 20
        Private Const TabH As Integer = 22

        Private WithEvents Book As New Workbook()
        Private oSelection As Range
        Private oActive As Range
        Private selAnchor As Range
        Private topRow As Integer = 1
        Private leftCol As Integer = 1
        Private bUpdating As Boolean = True
        Private WithEvents editor As TextBox

        Public Event CommandBeforeExecute As CommandBeforeExecuteEventHandler
        Public Event KeyUpEvent As KeyUpEventHandler
        Public Event SelectionChanging As SelectionChangingEventHandler
        Public Event SheetActivate As SheetActivateEventHandler
        Public Event SheetChange As SheetChangeEventHandler
        Public Event EndEdit As EndEditEventHandler

        Public Sub New()
            DoubleBuffered = True
            BackColor = Color.White
            SetStyle(ControlStyles.Selectable, True)
            Book.AddSheet("Sheet1", 0)
            SetSelection(ActiveSheet.Cells(1, 1), False)
        End Sub

        Public Property OcxState As AxHost.State
        ''' <summary>
        ''' DataSource is only stored and nothing reads it, whereas the control binds to the data
        ''' source set here.
        ''' </summary>
        Public Property DataSource As Object

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return Book.Active
            End Get
        End Property

        Public ReadOnly Property Worksheets As Worksheets
            Get
                Return New Worksheets(Book)
            End Get
        End Property

        Public ReadOnly Property Selection As Range
            Get
                Return oSelection
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                Return oActive
            End Get
        End Property

        Public ReadOnly Property Cells(Optional ByVal Row As Object = Nothing, Optional ByVal Column As Object = Nothing) As Range
            Get
                Return ActiveSheet.Cells(Row, Column)
            End Get
        End Property

        Public ReadOnly Property Rows(Optional ByVal Index As Object = Nothing) As Range
            Get
                Return ActiveSheet.Rows(Index)
            End Get
        End Property

        ''' <summary>Drawing waits while this is False; setting it True redraws.</summary>
        Public Property ScreenUpdating As Boolean
            Get
                Return bUpdating
            End Get
            Set(ByVal value As Boolean)
                bUpdating = value
                If value Then Invalidate()
            End Set
        End Property

        ''' <summary>Setting "file:" and a path loads that XML Spreadsheet file as the workbook.</summary>
        Public WriteOnly Property XMLURL As String
            Set(ByVal value As String)
                ' Only local files are read. A leading "file:" is cut and any other value is taken
                ' as a file path, whereas the control's XMLURL also loads from web addresses and
                ' can be read back.
                Dim f As String = If(value.StartsWith("file:", StringComparison.OrdinalIgnoreCase), value.Substring(5), value)
                Dim nb As New Workbook()
                XmlSpreadsheet.Load(nb, f)
                Book = nb
                topRow = 1
                leftCol = 1
                SetSelection(ActiveSheet.Cells(1, 1), False)
                Invalidate()
                RaiseEvent SheetActivate(Me, New ISpreadsheetEventSink_SheetActivateEvent())
            End Set
        End Property

        ''' <summary>Writes the whole workbook to a file as XML Spreadsheet.</summary>
        Public Sub Export(Optional ByVal Filename As String = "", Optional ByVal Action As SheetExportActionEnum = SheetExportActionEnum.ssExportActionNone,
                          Optional ByVal Format As SheetExportFormat = SheetExportFormat.ssExportXMLSpreadsheet)
            ' Action and Format are ignored, and the whole workbook is always saved as XML
            ' Spreadsheet to Filename. The control can also export HTML and open the result in
            ' Excel.
            XmlSpreadsheet.Save(Book, Filename)
        End Sub

        Private Sub Book_Activated(ByVal sh As Worksheet) Handles Book.Activated
            topRow = 1
            leftCol = 1
            SetSelection(sh.Cells(1, 1), False)
            Invalidate()
            RaiseEvent SheetActivate(Me, New ISpreadsheetEventSink_SheetActivateEvent())
        End Sub

        Private Sub Book_Selected(ByVal r As Range) Handles Book.Selected
            SetSelection(r, True)
        End Sub

        Private Sub Book_Changed() Handles Book.Changed
            If bUpdating Then Invalidate()
        End Sub

        Private Sub SetSelection(ByVal r As Range, ByVal raise As Boolean)
            oSelection = r
            oActive = r.Cells(1, 1)
            selAnchor = oActive
            If bUpdating Then Invalidate()
            If raise Then RaiseEvent SelectionChanging(Me, New ISpreadsheetEventSink_SelectionChangingEvent())
        End Sub

        ' ---- Screen ----

        Private Function ColW(ByVal c As Integer) As Integer
            If ActiveSheet.HiddenCols.Contains(c) Then Return 0
            Return CInt(ActiveSheet.ColumnWidthOf(c) * 7 + 5)
        End Function

        Private Function RowHt(ByVal r As Integer) As Integer
            Return If(ActiveSheet.HiddenRows.Contains(r), 0, RowH)
        End Function

        Private Shared Function ColName(ByVal c As Integer) As String
            Dim s As String = ""
            Do While c > 0
                s = Chr(65 + (c - 1) Mod 26) & s
                c = (c - 1) \ 26
            Loop
            Return s
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Not bUpdating Then Exit Sub
            Dim g = e.Graphics
            Dim ws = ActiveSheet
            Dim gridBottom As Integer = Height - TabH
            Dim sel = oSelection
            Using grid As New Pen(Color.LightGray), head As New SolidBrush(Color.Gainsboro), selB As New SolidBrush(Color.FromArgb(200, 220, 255))
                g.FillRectangle(head, 0, 0, Width, RowH)
                g.FillRectangle(head, 0, 0, HeadW, gridBottom)
                Dim x As Integer = HeadW
                Dim c As Integer = leftCol
                Do While x < Width AndAlso c <= Worksheet.MaxCols
                    Dim w As Integer = ColW(c)
                    If w > 0 Then
                        TextRenderer.DrawText(g, ColName(c), Font, New Rectangle(x, 0, w, RowH), Color.Black)
                        g.DrawLine(grid, x + w - 1, 0, x + w - 1, gridBottom)
                        Dim y As Integer = RowH
                        Dim r As Integer = topRow
                        Do While y < gridBottom AndAlso r <= Worksheet.MaxRows
                            Dim h As Integer = RowHt(r)
                            If h > 0 Then
                                Dim rc As New Rectangle(x, y, w - 1, h - 1)
                                Dim cl = ws.GetCell(r, c)
                                If r >= sel.Row AndAlso r <= sel.Row2 AndAlso c >= sel.Column AndAlso c <= sel.Col2 Then
                                    g.FillRectangle(selB, rc)
                                ElseIf cl IsNot Nothing AndAlso cl.Color <> Workbook.NoFill Then
                                    Using b As New SolidBrush(ColorTranslator.FromOle(cl.Color))
                                        g.FillRectangle(b, rc)
                                    End Using
                                End If
                                If cl IsNot Nothing Then
                                    Dim fl As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
                                    If cl.HAlign = -4152 OrElse (cl.HAlign = 1 AndAlso TypeOf cl.Value Is Double) Then fl = fl Or TextFormatFlags.Right
                                    If cl.HAlign = -4108 Then fl = fl Or TextFormatFlags.HorizontalCenter
                                    TextRenderer.DrawText(g, Range.FormatCell(cl), Font, rc, Color.Black, fl)
                                End If
                                If r = oActive.Row AndAlso c = oActive.Column Then g.DrawRectangle(Pens.Black, rc)
                                g.DrawLine(grid, x, y + h - 1, x + w - 1, y + h - 1)
                            End If
                            y += h
                            r += 1
                        Loop
                    End If
                    x += w
                    c += 1
                Loop
                Dim yy As Integer = RowH
                Dim rr As Integer = topRow
                Do While yy < gridBottom AndAlso rr <= Worksheet.MaxRows
                    If RowHt(rr) > 0 Then
                        TextRenderer.DrawText(g, rr.ToString(), Font, New Rectangle(0, yy, HeadW, RowH), Color.Black)
                        yy += RowH
                    End If
                    rr += 1
                Loop
                ' The sheet tabs along the bottom.
                g.FillRectangle(head, 0, gridBottom, Width, TabH)
                Dim tx As Integer = 4
                For Each sh In Book.Sheets
                    Dim tw As Integer = TextRenderer.MeasureText(sh.Name, Font).Width + 12
                    Dim tr As New Rectangle(tx, gridBottom + 1, tw, TabH - 3)
                    g.FillRectangle(If(sh Is ws, Brushes.White, Brushes.LightGray), tr)
                    g.DrawRectangle(Pens.Gray, tr)
                    TextRenderer.DrawText(g, sh.Name, Font, tr, Color.Black)
                    tx += tw + 2
                Next
            End Using
        End Sub

        ''' <summary>The cell under a point: row 0 or column 0 on a header, -1 and -1 on the tabs.</summary>
        Private Sub HitTest(ByVal p As Point, ByRef r As Integer, ByRef c As Integer)
            r = -1
            c = -1
            If p.Y >= Height - TabH Then Exit Sub
            r = 0
            Dim y As Integer = RowH
            If p.Y >= RowH Then
                r = topRow
                Do
                    y += RowHt(r)
                    If y > p.Y OrElse r >= Worksheet.MaxRows Then Exit Do
                    r += 1
                Loop
            End If
            c = 0
            Dim x As Integer = HeadW
            If p.X >= HeadW Then
                c = leftCol
                Do
                    x += ColW(c)
                    If x > p.X OrElse c >= Worksheet.MaxCols Then Exit Do
                    c += 1
                Loop
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            CommitEdit()
            Dim r, c As Integer
            HitTest(e.Location, r, c)
            If r < 0 Then
                Dim tx As Integer = 4
                For Each sh In Book.Sheets.ToList()
                    Dim tw As Integer = TextRenderer.MeasureText(sh.Name, Font).Width + 12
                    If e.X >= tx AndAlso e.X < tx + tw Then sh.Activate()
                    tx += tw + 2
                Next
                Exit Sub
            End If
            Dim ws = ActiveSheet
            Dim target As Range
            If r = 0 AndAlso c = 0 Then
                target = New Range(ws, 1, 1, Worksheet.MaxRows, Worksheet.MaxCols)
            ElseIf r = 0 Then
                target = ws.Columns(c)
            ElseIf c = 0 Then
                target = ws.Rows(r)
            Else
                target = ws.Cells(r, c)
            End If
            If (ModifierKeys And Keys.Shift) <> 0 Then
                ExtendTo(target)
            Else
                SetSelection(target, True)
            End If
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            StartEdit(Nothing)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            topRow = Math.Max(1, topRow - Math.Sign(e.Delta) * 3)
            Invalidate()
        End Sub

        ''' <summary>Selects from the anchor cell to the target, keeping the anchor.</summary>
        Private Sub ExtendTo(ByVal target As Range)
            Dim a = selAnchor
            Dim r As New Range(ActiveSheet, Math.Min(a.Row, target.Row), Math.Min(a.Column, target.Column), Math.Max(a.Row2, target.Row2), Math.Max(a.Col2, target.Col2))
            oSelection = r
            Invalidate()
            RaiseEvent SelectionChanging(Me, New ISpreadsheetEventSink_SelectionChangingEvent())
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.Tab
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim dr, dc As Integer
            Select Case e.KeyCode
                Case Keys.Up : dr = -1
                Case Keys.Down, Keys.Enter : dr = 1
                Case Keys.Left : dc = -1
                Case Keys.Right, Keys.Tab : dc = 1
                Case Keys.F2 : StartEdit(Nothing)
                Case Keys.Delete : DeleteSelectedRows()
            End Select
            If dr = 0 AndAlso dc = 0 Then Exit Sub
            ' With Shift the corner opposite the selAnchor moves; otherwise the active cell does.
            Dim r As Integer = If(Not e.Shift, oActive.Row, If(oSelection.Row = selAnchor.Row, oSelection.Row2, oSelection.Row))
            Dim c As Integer = If(Not e.Shift, oActive.Column, If(oSelection.Column = selAnchor.Column, oSelection.Col2, oSelection.Column))
            r = Math.Max(1, Math.Min(Worksheet.MaxRows, r + dr))
            c = Math.Max(1, Math.Min(Worksheet.MaxCols, c + dc))
            Do While ActiveSheet.HiddenRows.Contains(r) AndAlso r > 1 AndAlso r < Worksheet.MaxRows
                r += If(dr = 0, 1, dr)
            Loop
            If e.Shift Then ExtendTo(ActiveSheet.Cells(r, c)) Else SetSelection(ActiveSheet.Cells(r, c), True)
            If r < topRow Then topRow = r
            If r >= topRow + (Height - TabH - RowH) \ RowH Then topRow = r - (Height - TabH - RowH) \ RowH + 1
            If c < leftCol Then leftCol = c
            Invalidate()
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not Char.IsControl(e.KeyChar) Then StartEdit(e.KeyChar.ToString())
        End Sub

        Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
            MyBase.OnKeyUp(e)
            RaiseEvent KeyUpEvent(Me, New ISpreadsheetEventSink_KeyUpEvent(e.KeyCode, ShiftState(e.Modifiers)))
        End Sub

        Friend Shared Function ShiftState(ByVal m As Keys) As Integer
            Return If((m And Keys.Shift) <> 0, 1, 0) Or If((m And Keys.Control) <> 0, 2, 0) Or If((m And Keys.Alt) <> 0, 4, 0)
        End Function

        ''' <summary>
        ''' Delete on whole selected rows raises CommandBeforeExecute with the delete-rows command and
        ''' deletes them unless a handler cancels it.
        ''' </summary>
        Private Sub DeleteSelectedRows()
            If oSelection.Col2 < Worksheet.MaxCols OrElse oSelection.Column > 1 Then Exit Sub
            Dim cancel As New [ByRef](False)
            RaiseEvent CommandBeforeExecute(Me, New ISpreadsheetEventSink_CommandBeforeExecuteEvent(DeleteRowsCommand, cancel))
            If Not CBool(cancel.Value) Then oSelection.Delete()
            Invalidate()
        End Sub

        ' ---- Editing ----

        Private Sub StartEdit(ByVal first As String)
            If editor IsNot Nothing Then Exit Sub
            Dim x As Integer = HeadW
            For c = leftCol To oActive.Column - 1
                x += ColW(c)
            Next
            Dim y As Integer = RowH
            For r = topRow To oActive.Row - 1
                y += RowHt(r)
            Next
            editor = New TextBox With {.Bounds = New Rectangle(x, y, Math.Max(ColW(oActive.Column), 60), RowH), .BorderStyle = BorderStyle.FixedSingle}
            editor.Text = If(first, oActive.Text)
            Controls.Add(editor)
            editor.Focus()
            editor.SelectionStart = editor.Text.Length
        End Sub

        Private Sub editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles editor.KeyDown
            If e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                CommitEdit()
                Focus()
            ElseIf e.KeyCode = Keys.Escape Then
                e.SuppressKeyPress = True
                CloseEditor()
                Focus()
            End If
        End Sub

        Private Sub CloseEditor()
            If editor Is Nothing Then Exit Sub
            Dim t = editor
            editor = Nothing
            Controls.Remove(t)
            t.Dispose()
        End Sub

        ''' <summary>Ends an edit in progress with the editor's text as the final value.</summary>
        Private Sub CommitEdit()
            If editor Is Nothing Then Exit Sub
            Dim s As String = editor.Text
            CloseEditor()
            SetCellText(oActive, s)
        End Sub

        ''' <summary>
        ''' Ends an edit of the cell with the text typed: EndEdit is raised with the final value, the
        ''' cell takes it; SheetChange follows when the value changed.
        ''' </summary>
        Public Sub SetCellText(ByVal cell As Range, ByVal s As String)
            ' SetCellText is not a member of the control. Here it is the path by which the grid's
            ' editor puts typed text into a cell, so EndEdit and SheetChange fire for edits made
            ' through it but not when code sets a cell's Value directly.
            Dim final As New [ByRef](s)
            RaiseEvent EndEdit(Me, New ISpreadsheetEventSink_EndEditEvent(final))
            Dim before As Object = cell.Value
            cell.Value = final.Value
            If Object.Equals(before, cell.Value) Then Exit Sub
            RaiseEvent SheetChange(Me, New ISpreadsheetEventSink_SheetChangeEvent())
        End Sub
    End Class
End Namespace
