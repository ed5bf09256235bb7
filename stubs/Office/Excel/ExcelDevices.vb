' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), written for this project:
' the devices behind it. PrintOut writes a line to a print log instead of printing, and
' ExportAsFixedFormat writes a small PDF that lists the sheet's used cells.

Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace Microsoft.Office.Interop.Excel

    ' The printer stand-in: one line per PrintOut call in Application.PrintLogPath:
    ' time TAB book TAB sheets (comma-joined) TAB copies=n TAB collate=True|False
    Friend Module Printer
        Friend Sub Print(book As Workbook, sheets As List(Of Worksheet), copies As Object, collate As Object)
            Dim line = String.Join(vbTab,
                Now.ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture),
                book.Name,
                String.Join(",", sheets.Select(Function(s) s.Name)),
                "copies=" & If(copies Is Nothing, 1, CInt(copies)),
                "collate=" & If(collate Is Nothing, True, CBool(collate)).ToString())
            Dim path = Application.PrintLogPath
            Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            File.AppendAllText(path, line & vbLf, New UTF8Encoding(False))
        End Sub
    End Module

    ' The renderer stand-in: an A4 PDF, one line per used row ("A1: text   B1: text"), 52 lines a
    ' page. Text goes through a Type0 font with Identity-H encoding (code = UTF-16 unit) and a
    ' ToUnicode map to the same units, so text tools read it back, Japanese included.
    Friend Module PdfWriter
        Private Const LinesPerPage As Integer = 52

        Friend Sub Write(sheet As Worksheet, filename As String)
            Dim lines As New List(Of String) From {sheet.Book.Name & " - " & sheet.Name, ""}
            Dim used = sheet.UsedArea()
            For r = 1 To used.R2
                Dim cells As New List(Of String)
                For c = 1 To used.C2
                    Dim value = sheet.GetValue(r, c)
                    If value IsNot Nothing Then cells.Add(ColumnLetters(c) & r & ": " & DisplayText(value).Replace(vbLf, " "))
                Next
                If cells.Count > 0 Then lines.Add(String.Join("   ", cells))
            Next

            Dim pages As New List(Of List(Of String))
            For i = 0 To lines.Count - 1 Step LinesPerPage
                pages.Add(lines.Skip(i).Take(LinesPerPage).ToList())
            Next

            ' Objects: 1 catalog, 2 pages, 3 font, 4 CID font, 5 descriptor, 6 ToUnicode, then a
            ' page and its content per page.
            Dim objects As New List(Of String)
            Dim kids = String.Join(" ", Enumerable.Range(0, pages.Count).Select(Function(i) (7 + 2 * i) & " 0 R"))
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>")
            objects.Add("<< /Type /Pages /Kids [" & kids & "] /Count " & pages.Count & " >>")
            objects.Add("<< /Type /Font /Subtype /Type0 /BaseFont /MSGothic /Encoding /Identity-H /DescendantFonts [4 0 R] /ToUnicode 6 0 R >>")
            objects.Add("<< /Type /Font /Subtype /CIDFontType2 /BaseFont /MSGothic /CIDSystemInfo << /Registry (Adobe) /Ordering (Identity) /Supplement 0 >> " &
                        "/FontDescriptor 5 0 R /DW 1000 /W [32 126 500] /CIDToGIDMap /Identity >>")
            objects.Add("<< /Type /FontDescriptor /FontName /MSGothic /Flags 4 /FontBBox [0 -141 1000 859] /ItalicAngle 0 /Ascent 859 /Descent -141 /CapHeight 769 /StemV 80 >>")
            objects.Add(StreamObject(ToUnicodeMap()))
            For i = 0 To pages.Count - 1
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (8 + 2 * i) & " 0 R >>")
                Dim content As New StringBuilder("BT /F1 10 Tf 14 TL 40 800 Td" & vbLf)
                For Each line In pages(i)
                    content.Append("<" & Hex16(line) & "> Tj T*" & vbLf)
                Next
                content.Append("ET")
                objects.Add(StreamObject(content.ToString()))
            Next

            ' Everything but the text (hex) is ASCII, so characters are bytes for the offsets.
            Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
            Dim offsets As New List(Of Integer)
            For i = 0 To objects.Count - 1
                offsets.Add(pdf.Length)
                pdf.Append((i + 1) & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
            Next
            Dim xref = pdf.Length
            pdf.Append("xref" & vbLf & "0 " & (objects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each offset In offsets
                pdf.Append(offset.ToString("D10") & " 00000 n " & vbLf)
            Next
            pdf.Append("trailer" & vbLf & "<< /Size " & (objects.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)

            Using stream As New FileStream(filename, FileMode.Create, FileAccess.Write)
                Dim bytes = Encoding.ASCII.GetBytes(pdf.ToString())
                stream.Write(bytes, 0, bytes.Length)
            End Using
        End Sub

        Private Function StreamObject(data As String) As String
            Return "<< /Length " & data.Length & " >>" & vbLf & "stream" & vbLf & data & vbLf & "endstream"
        End Function

        Private Function Hex16(text As String) As String
            Dim sb As New StringBuilder()
            For Each ch In text
                sb.Append(AscW(ch).ToString("X4"))
            Next
            Return sb.ToString()
        End Function

        ' Every 2-byte code maps to the same UTF-16 unit (ranges may not cross a high byte).
        Private Function ToUnicodeMap() As String
            Dim sb As New StringBuilder()
            sb.Append("/CIDInit /ProcSet findresource begin" & vbLf & "12 dict begin" & vbLf & "begincmap" & vbLf)
            sb.Append("/CIDSystemInfo << /Registry (Adobe) /Ordering (UCS) /Supplement 0 >> def" & vbLf)
            sb.Append("/CMapName /Adobe-Identity-UCS def" & vbLf & "/CMapType 2 def" & vbLf)
            sb.Append("1 begincodespacerange" & vbLf & "<0000> <FFFF>" & vbLf & "endcodespacerange" & vbLf)
            For block = 0 To 255 Step 100
                Dim last = Math.Min(block + 99, 255)
                sb.Append((last - block + 1) & " beginbfrange" & vbLf)
                For high = block To last
                    Dim h = high.ToString("X2")
                    sb.Append("<" & h & "00> <" & h & "FF> <" & h & "00>" & vbLf)
                Next
                sb.Append("endbfrange" & vbLf)
            Next
            sb.Append("endcmap" & vbLf & "CMapName currentdict /CMap defineresource pop" & vbLf & "end" & vbLf & "end")
            Return sb.ToString()
        End Function
    End Module

End Namespace
