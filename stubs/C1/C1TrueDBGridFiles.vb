' Stand-in for ComponentOne C1TrueDBGrid (C1.Win.C1TrueDBGrid.C1TrueDBGrid): the layout files and exports the
' product calls, written from its calls. Layouts are XML (column order, caption, width, visibility, format,
' aggregate, grouping, view). Exports write the grid's text cells (all data rows of the current view, the shown
' and grouped columns in display order) to real files: .xls as SpreadsheetML, a plain PDF table, an RTF table.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Xml

Namespace C1.Win.C1TrueDBGrid

    Partial Public Class C1TrueDBGrid

#Region "Layout"
        Public Sub SaveLayout(fileName As String)
            Dim doc As New XmlDocument
            Dim root = doc.CreateElement("GridLayout")
            doc.AppendChild(root)
            root.SetAttribute("DataView", mView.ToString())
            For Each d In Splits(0).DisplayColumns
                Dim el = doc.CreateElement("Column"), c = d.DataColumn
                el.SetAttribute("DataField", c.DataField) : el.SetAttribute("Caption", c.Caption)
                el.SetAttribute("Width", d.Width.ToString(CultureInfo.InvariantCulture)) : el.SetAttribute("Visible", d.Visible.ToString())
                el.SetAttribute("NumberFormat", c.NumberFormat) : el.SetAttribute("Aggregate", c.Aggregate.ToString())
                root.AppendChild(el)
            Next
            For Each c In GroupedColumns
                root.AppendChild(doc.CreateElement("Group")).Attributes.Append(doc.CreateAttribute("DataField")).Value = c.DataField
            Next
            doc.Save(fileName)
        End Sub

        Public Sub LoadLayout(fileName As String)
            If Not File.Exists(fileName) Then Throw New FileNotFoundException("Layout file not found", fileName)
            Dim doc As New XmlDocument
            doc.Load(fileName)
            GroupedColumns.Clear()
            Dim pos = 0
            For Each el As XmlElement In doc.DocumentElement.SelectNodes("Column")
                Dim c = FindField(el.GetAttribute("DataField"))
                If c Is Nothing Then Continue For
                c.Caption = el.GetAttribute("Caption") : c.NumberFormat = el.GetAttribute("NumberFormat")
                c.Aggregate = CType([Enum].Parse(GetType(AggregateEnum), el.GetAttribute("Aggregate")), AggregateEnum)
                c.Display.Width = Integer.Parse(el.GetAttribute("Width"), CultureInfo.InvariantCulture)
                c.Display.Visible = Boolean.Parse(el.GetAttribute("Visible"))
                c.Display.GridColumn.DisplayIndex = Math.Min(pos, grid.ColumnCount - 1) : pos += 1
            Next
            For Each el As XmlElement In doc.DocumentElement.SelectNodes("Group")
                Dim c = FindField(el.GetAttribute("DataField"))
                If c IsNot Nothing Then GroupedColumns.Add(c)
            Next
            RefreshGroupPanel()
            DataView = CType([Enum].Parse(GetType(DataViewEnum), doc.DocumentElement.GetAttribute("DataView")), DataViewEnum)
        End Sub

        Private Function FindField(name As String) As C1DataColumn
            For Each c In Columns
                If c.DataField = name Then Return c
            Next
            Return Nothing
        End Function
#End Region

#Region "Exports"
        Private Function ExportColumns() As List(Of C1DataColumn)
            Dim l As New List(Of C1DataColumn)
            For Each d In Splits(0).DisplayColumns
                If d.Visible OrElse GroupedColumns.Contains(d.DataColumn) Then l.Add(d.DataColumn)
            Next
            Return l
        End Function

        ''' <summary>Caption row, then one row of display texts per data row of the view.</summary>
        Private Function ExportText(cols As List(Of C1DataColumn)) As List(Of String())
            Dim t As New List(Of String()) From {cols.ConvertAll(Function(c) c.Caption).ToArray()}
            For Each b In mOrder
                t.Add(cols.ConvertAll(Function(c) c.FormatValue(c.Prop.GetValue(mList(b)))).ToArray())
            Next
            Return t
        End Function

        Private Shared Function XmlText(s As String) As String
            Dim sb As New StringBuilder
            For Each ch In If(s, "")
                If ch >= " "c OrElse ch = vbTab OrElse ch = vbLf OrElse ch = vbCr Then sb.Append(ch)
            Next
            Return Security.SecurityElement.Escape(sb.ToString())
        End Function

        ''' <summary>Writes an Excel 2003 XML (SpreadsheetML) workbook, which Excel opens as .xls.</summary>
        Public Sub ExportToExcel(fileName As String)
            Dim cols = ExportColumns()
            Using w As New StreamWriter(fileName, False, New UTF8Encoding(False))
                w.WriteLine("<?xml version=""1.0""?>" & vbCrLf & "<?mso-application progid=""Excel.Sheet""?>")
                w.WriteLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"">")
                w.WriteLine("<Worksheet ss:Name=""Sheet1""><Table>")
                w.Write("<Row>")
                For Each c In cols
                    w.Write("<Cell><Data ss:Type=""String"">" & XmlText(c.Caption) & "</Data></Cell>")
                Next
                w.WriteLine("</Row>")
                For Each b In mOrder
                    w.Write("<Row>")
                    For Each c In cols
                        Dim v = c.Prop.GetValue(mList(b))
                        If c.IsNumeric AndAlso v IsNot Nothing AndAlso Not IsDBNull(v) Then
                            w.Write("<Cell><Data ss:Type=""Number"">" & Convert.ToString(v, CultureInfo.InvariantCulture) & "</Data></Cell>")
                        Else
                            w.Write("<Cell><Data ss:Type=""String"">" & XmlText(c.FormatValue(v)) & "</Data></Cell>")
                        End If
                    Next
                    w.WriteLine("</Row>")
                Next
                w.WriteLine("</Table></Worksheet></Workbook>")
            End Using
        End Sub

        ''' <summary>Writes a PDF (A4 landscape, Courier) holding the grid as aligned text lines.</summary>
        Public Sub ExportToPDF(fileName As String)
            ' The library's PDF export prints the grid with its styling, while this stub writes
            ' only plain Courier text lines, with each column cut to at most 40 characters.
            Dim cols = ExportColumns(), table = ExportText(cols)
            Dim widths(cols.Count - 1) As Integer
            For Each r In table
                For i = 0 To r.Length - 1
                    widths(i) = Math.Max(widths(i), Math.Min(r(i).Length, 40))
                Next
            Next
            Dim lines As New List(Of String)
            For Each r In table
                Dim sb As New StringBuilder
                For i = 0 To r.Length - 1
                    Dim t = r(i).Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ")
                    If t.Length > widths(i) Then t = t.Substring(0, widths(i))
                    sb.Append(If(cols(i).IsNumeric, t.PadLeft(widths(i)), t.PadRight(widths(i)))).Append("  ")
                Next
                lines.Add(sb.ToString().TrimEnd())
                If lines.Count = 1 Then lines.Add(New String("-"c, Math.Max(sb.Length - 2, 1)))
            Next
            Dim maxLen = 1
            For Each l In lines
                maxLen = Math.Max(maxLen, l.Length)
            Next
            Const W = 842, H = 595, M = 36
            Dim size = Math.Max(4.0, Math.Min(10.0, (W - 2 * M) / (0.6 * maxLen))), lead = size * 1.2
            Dim perPage = Math.Max(1, CInt(Math.Floor((H - 2 * M) / lead)))
            Dim pageCount = Math.Max(1, CInt(Math.Ceiling(lines.Count / perPage)))
            Dim inv = CultureInfo.InvariantCulture, enc = Encoding.GetEncoding(28591)
            Dim ms As New MemoryStream, offsets As New List(Of Long)
            Dim put = Sub(s As String)
                          Dim bytes = enc.GetBytes(s) : ms.Write(bytes, 0, bytes.Length)
                      End Sub
            Dim obj = Sub(body As String)
                          offsets.Add(ms.Position) : put((offsets.Count).ToString() & " 0 obj" & vbLf & body & vbLf & "endobj" & vbLf)
                      End Sub
            put("%PDF-1.4" & vbLf & "%" & ChrW(226) & ChrW(227) & ChrW(207) & ChrW(211) & vbLf)
            obj("<< /Type /Catalog /Pages 2 0 R >>")
            Dim kids As New StringBuilder
            For p = 0 To pageCount - 1
                kids.Append(4 + 2 * p).Append(" 0 R ")
            Next
            obj("<< /Type /Pages /Kids [" & kids.ToString() & "] /Count " & pageCount & " >>")
            obj("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>")
            For p = 0 To pageCount - 1
                Dim content As New StringBuilder
                content.Append(String.Format(inv, "BT /F1 {0:0.##} Tf {1:0.##} TL {2} {3:0.##} Td", size, lead, M, H - M - size)).Append(vbLf)
                For k = p * perPage To Math.Min(lines.Count, (p + 1) * perPage) - 1
                    content.Append("(").Append(lines(k).Replace("\", "\\").Replace("(", "\(").Replace(")", "\)")).Append(") Tj T*").Append(vbLf)
                Next
                content.Append("ET")
                obj("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & W & " " & H & "] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + 2 * p) & " 0 R >>")
                obj("<< /Length " & enc.GetByteCount(content.ToString()) & " >>" & vbLf & "stream" & vbLf & content.ToString() & vbLf & "endstream")
            Next
            Dim xref = ms.Position
            put("xref" & vbLf & "0 " & (offsets.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o In offsets
                put(o.ToString("D10") & " 00000 n " & vbLf)
            Next
            put("trailer" & vbLf & "<< /Size " & (offsets.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            File.WriteAllBytes(fileName, ms.ToArray())
        End Sub

        ''' <summary>Writes an RTF document holding the grid as a table (bold caption row).</summary>
        Public Sub ExportToRTF(fileName As String)
            Dim cols = ExportColumns(), table = ExportText(cols)
            Dim sb As New StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0\fswiss Arial;}}\fs18" & vbCrLf)
            For ri = 0 To table.Count - 1
                sb.Append("\trowd\trgaph60")
                Dim x = 0
                For Each c In cols
                    x += Math.Max(c.Display.Width, 30) * 15 : sb.Append("\cellx").Append(x)
                Next
                For Each cell In table(ri)
                    sb.Append("\pard\intbl").Append(If(ri = 0, "\b ", " "))
                    For Each ch In cell
                        Select Case ch
                            Case "\"c, "{"c, "}"c : sb.Append("\").Append(ch)
                            Case vbLf(0) : sb.Append("\line ")
                            Case vbCr(0)
                            Case Else
                                If AscW(ch) > 127 Then sb.Append("\u").Append(CShort(If(AscW(ch) > 32767, AscW(ch) - 65536, AscW(ch)))).Append("?") Else sb.Append(ch)
                        End Select
                    Next
                    sb.Append(If(ri = 0, "\b0\cell", "\cell"))
                Next
                sb.Append("\row").Append(vbCrLf)
            Next
            sb.Append("\pard}")
            File.WriteAllText(fileName, sb.ToString(), Encoding.ASCII)
        End Sub
#End Region
    End Class
End Namespace
