' Part of the stand-in for the OWC11 spreadsheet: reads and writes a workbook as an XML Spreadsheet
' 2003 file, the format that the spreadsheet control's XMLURL and Export use and that Excel's SaveAs 46
' writes. It keeps values with their types, number formats, fills, horizontal alignment, column
' widths and hidden rows and columns.
Imports System.Globalization

Namespace OWC11

    Public Module XmlSpreadsheet
        Private Const NsSs As String = "urn:schemas-microsoft-com:office:spreadsheet"
        ''' <summary>Points of column width for one character of ColumnWidth.</summary>
        Private Const PointsPerChar As Double = 5.25

        Private ReadOnly Aligns As New Dictionary(Of String, Integer) From {
            {"Left", -4131}, {"Right", -4152}, {"Center", -4108}}

        Public Sub Load(ByVal book As Workbook, ByVal file As String)
            Dim doc As New XmlDocument()
            doc.Load(file)
            Dim ns As New XmlNamespaceManager(doc.NameTable)
            ns.AddNamespace("ss", NsSs)
            Dim styles As New Dictionary(Of String, Cell)
            ' A style's ss:Parent is not followed, and the Default style is not applied to cells
            ' without a StyleID. In the XML Spreadsheet format, both pass their settings on to the
            ' cell.
            For Each st As XmlElement In doc.SelectNodes("/ss:Workbook/ss:Styles/ss:Style", ns)
                Dim c As New Cell()
                Dim e As XmlElement = st.SelectSingleNode("ss:NumberFormat", ns)
                If e IsNot Nothing AndAlso e.HasAttribute("Format", NsSs) Then c.NumberFormat = e.GetAttribute("Format", NsSs)
                e = st.SelectSingleNode("ss:Interior", ns)
                If e IsNot Nothing AndAlso e.HasAttribute("Color", NsSs) Then c.Color = ToRgb(e.GetAttribute("Color", NsSs))
                e = st.SelectSingleNode("ss:Alignment", ns)
                If e IsNot Nothing AndAlso Aligns.ContainsKey(e.GetAttribute("Horizontal", NsSs)) Then c.HAlign = Aligns(e.GetAttribute("Horizontal", NsSs))
                styles(st.GetAttribute("ID", NsSs)) = c
            Next
            Dim sheets = doc.SelectNodes("/ss:Workbook/ss:Worksheet", ns)
            If sheets.Count = 0 Then Throw New FormatException("No worksheet in " & file)
            book.Sheets.Clear()
            book.Active = Nothing
            For Each wsx As XmlElement In sheets
                Dim ws = book.AddSheet(wsx.GetAttribute("Name", NsSs), book.Sheets.Count)
                Dim col As Integer = 0
                For Each cx As XmlElement In wsx.SelectNodes("ss:Table/ss:Column", ns)
                    col = If(cx.HasAttribute("Index", NsSs), CInt(cx.GetAttribute("Index", NsSs)), col + 1)
                    Dim span As Integer = If(cx.HasAttribute("Span", NsSs), CInt(cx.GetAttribute("Span", NsSs)), 0)
                    For c = col To col + span
                        If cx.HasAttribute("Width", NsSs) Then ws.Widths(c) = Math.Round(Num(cx.GetAttribute("Width", NsSs)) / PointsPerChar, 2)
                        If cx.GetAttribute("Hidden", NsSs) = "1" Then ws.HiddenCols.Add(c)
                    Next
                    col += span
                Next
                Dim row As Integer = 0
                For Each rx As XmlElement In wsx.SelectNodes("ss:Table/ss:Row", ns)
                    ' A row's ss:Span is ignored. Rows that follow a spanned Row element without
                    ' an ss:Index therefore get numbers that are too low, whereas Excel counts the
                    ' spanned rows.
                    row = If(rx.HasAttribute("Index", NsSs), CInt(rx.GetAttribute("Index", NsSs)), row + 1)
                    If rx.GetAttribute("Hidden", NsSs) = "1" Then ws.HiddenRows.Add(row)
                    col = 0
                    For Each cx As XmlElement In rx.SelectNodes("ss:Cell", ns)
                        col = If(cx.HasAttribute("Index", NsSs), CInt(cx.GetAttribute("Index", NsSs)), col + 1)
                        Dim cl = ws.GetCell(row, col, True)
                        Dim st As Cell = Nothing
                        If styles.TryGetValue(cx.GetAttribute("StyleID", NsSs), st) Then
                            cl.NumberFormat = st.NumberFormat
                            cl.Color = st.Color
                            cl.HAlign = st.HAlign
                        End If
                        ' Only the stored ss:Data value is kept, and an ss:Formula attribute on
                        ' the cell is dropped. Excel reads that formula and recalculates it.
                        Dim d As XmlElement = cx.SelectSingleNode("ss:Data", ns)
                        If d IsNot Nothing Then cl.Value = ReadValue(d.GetAttribute("Type", NsSs), d.InnerText)
                        If cx.HasAttribute("MergeAcross", NsSs) Then col += CInt(cx.GetAttribute("MergeAcross", NsSs))
                    Next
                Next
            Next
            book.Active = book.Sheets(0)
        End Sub

        Private Function ReadValue(ByVal type As String, ByVal s As String) As Object
            Select Case type
                Case "Number" : Return Num(s)
                Case "Boolean" : Return s = "1"
                Case "DateTime" : Return Date.Parse(s, CultureInfo.InvariantCulture)
                Case Else : Return s
            End Select
        End Function

        Private Function Num(ByVal s As String) As Double
            Return Double.Parse(s, CultureInfo.InvariantCulture)
        End Function

        Private Function ToRgb(ByVal hex As String) As Integer
            Dim v As Integer = Convert.ToInt32(hex.TrimStart("#"c), 16)
            Return RGB((v >> 16) And 255, (v >> 8) And 255, v And 255)
        End Function

        Public Sub Save(ByVal book As Workbook, ByVal file As String)
            Dim styles As New List(Of String)
            Dim body As New Text.StringBuilder()
            Using w = XmlWriter.Create(body, New XmlWriterSettings With {.Indent = True, .OmitXmlDeclaration = True, .ConformanceLevel = ConformanceLevel.Fragment})
                For Each ws In book.Sheets
                    w.WriteStartElement("Worksheet", NsSs)
                    w.WriteAttributeString("ss", "Name", NsSs, ws.Name)
                    w.WriteStartElement("Table", NsSs)
                    Dim lr, lc As Integer
                    ws.LastCell(lr, lc)
                    For c = 1 To Math.Max(lc, If(ws.Widths.Count = 0, 0, ws.Widths.Keys.Max()))
                        w.WriteStartElement("Column", NsSs)
                        w.WriteAttributeString("ss", "Index", NsSs, c.ToString())
                        w.WriteAttributeString("ss", "Width", NsSs, (ws.ColumnWidthOf(c) * PointsPerChar).ToString(CultureInfo.InvariantCulture))
                        If ws.HiddenCols.Contains(c) Then w.WriteAttributeString("ss", "Hidden", NsSs, "1")
                        w.WriteEndElement()
                    Next
                    For r = 1 To lr
                        w.WriteStartElement("Row", NsSs)
                        w.WriteAttributeString("ss", "Index", NsSs, r.ToString())
                        If ws.HiddenRows.Contains(r) Then w.WriteAttributeString("ss", "Hidden", NsSs, "1")
                        For c = 1 To lc
                            Dim cl = ws.GetCell(r, c)
                            If cl Is Nothing Then Continue For
                            w.WriteStartElement("Cell", NsSs)
                            w.WriteAttributeString("ss", "Index", NsSs, c.ToString())
                            Dim key As String = cl.NumberFormat & "|" & cl.Color & "|" & cl.HAlign
                            If Not styles.Contains(key) Then styles.Add(key)
                            w.WriteAttributeString("ss", "StyleID", NsSs, "s" & styles.IndexOf(key))
                            If cl.Value IsNot Nothing Then
                                w.WriteStartElement("Data", NsSs)
                                w.WriteAttributeString("ss", "Type", NsSs, TypeName(cl.Value))
                                w.WriteString(ValueText(cl.Value))
                                w.WriteEndElement()
                            End If
                            w.WriteEndElement()
                        Next
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                    w.WriteEndElement()
                Next
            End Using
            Using w = XmlWriter.Create(file, New XmlWriterSettings With {.Indent = True})
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", NsSs)
                w.WriteAttributeString("xmlns", "ss", Nothing, NsSs)
                w.WriteStartElement("Styles", NsSs)
                For i = 0 To styles.Count - 1
                    Dim p() As String = styles(i).Split("|"c)
                    w.WriteStartElement("Style", NsSs)
                    w.WriteAttributeString("ss", "ID", NsSs, "s" & i)
                    Dim al = Aligns.FirstOrDefault(Function(a) a.Value = CInt(p(2)))
                    If al.Key IsNot Nothing Then
                        w.WriteStartElement("Alignment", NsSs)
                        w.WriteAttributeString("ss", "Horizontal", NsSs, al.Key)
                        w.WriteEndElement()
                    End If
                    If CInt(p(1)) <> Workbook.NoFill Then
                        Dim c As Integer = CInt(p(1))
                        w.WriteStartElement("Interior", NsSs)
                        w.WriteAttributeString("ss", "Color", NsSs, String.Format("#{0:X2}{1:X2}{2:X2}", c And 255, (c >> 8) And 255, (c >> 16) And 255))
                        w.WriteAttributeString("ss", "Pattern", NsSs, "Solid")
                        w.WriteEndElement()
                    End If
                    w.WriteStartElement("NumberFormat", NsSs)
                    w.WriteAttributeString("ss", "Format", NsSs, p(0))
                    w.WriteEndElement()
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteRaw(body.ToString())
                w.WriteEndElement()
            End Using
        End Sub

        Private Function TypeName(ByVal v As Object) As String
            If TypeOf v Is Boolean Then Return "Boolean"
            If TypeOf v Is Date Then Return "DateTime"
            If TypeOf v Is String Then Return "String"
            Return "Number"
        End Function

        Private Function ValueText(ByVal v As Object) As String
            If TypeOf v Is Boolean Then Return If(CBool(v), "1", "0")
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)
            If TypeOf v Is String Then Return v
            Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
        End Function
    End Module
End Namespace
