' Stand-in for Crystal Reports: writes a report's text lines as a plain PDF (Courier, Letter pages)
' for ExportToDisk(PortableDocFormat).
Imports System.IO
Imports System.Text

Namespace CrystalDecisions.CrystalReports.Engine

    Friend Module PdfWriter

        ''' <summary>
        ''' Pages break only by line count. Sixty-four lines at 11-point leading from y 756 put the
        ''' last baseline at 63 points on the 792-point Letter page. Crystal Reports breaks pages
        ''' where its layout says.
        ''' </summary>
        Private Const LinesPerPage As Integer = 64

        Friend Function Write(ByVal lines As List(Of String)) As Byte()
            Dim enc As Encoding = Encoding.GetEncoding(28591)
            Dim pageCount As Integer = Math.Max(1, CInt(Math.Ceiling(lines.Count / LinesPerPage)))
            Dim objects As New List(Of String)
            Dim kids As New List(Of String)
            For p As Integer = 0 To pageCount - 1
                kids.Add((4 + p * 2) & " 0 R")
            Next
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>")
            objects.Add("<< /Type /Pages /Kids [" & String.Join(" ", kids) & "] /Count " & pageCount & " >>")
            objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Courier >>")
            For p As Integer = 0 To pageCount - 1
                Dim text As New StringBuilder("BT /F1 9 Tf 11 TL 36 756 Td")
                For Each line As String In lines.Skip(p * LinesPerPage).Take(LinesPerPage)
                    text.Append(" (").Append(line.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)").Replace(vbTab, "  ")).Append(") Tj T*")
                Next
                text.Append(" ET")
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + p * 2) & " 0 R >>")
                objects.Add("<< /Length " & enc.GetByteCount(text.ToString()) & " >>" & vbLf & "stream" & vbLf & text.ToString() & vbLf & "endstream")
            Next
            Using ms As New MemoryStream
                Dim put As Action(Of String) = Sub(s) ms.Write(enc.GetBytes(s), 0, enc.GetByteCount(s))
                Dim offsets As New List(Of Long)
                put("%PDF-1.4" & vbLf)
                For i As Integer = 0 To objects.Count - 1
                    offsets.Add(ms.Position)
                    put((i + 1) & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
                Next
                Dim xref As Long = ms.Position
                put("xref" & vbLf & "0 " & (objects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each o As Long In offsets
                    put(o.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                put("trailer" & vbLf & "<< /Size " & (objects.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
                Return ms.ToArray()
            End Using
        End Function

    End Module

End Namespace
