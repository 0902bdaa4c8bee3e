' Stand-in for DataDynamics ActiveReports 3 (namespace DataDynamics.ActiveReports.Export.Pdf): writes a
' document's pages to a PDF file (text in the standard Helvetica fonts, lines, boxes, images). Written from
' this program's calls; not the vendor's code.
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports.Export.Pdf

    Public Class PdfExport
        ' Helvetica advance widths (1/1000 em) of the characters 32 to 126.
        Private Shared ReadOnly Widths() As Integer = {
            278, 278, 355, 556, 556, 889, 667, 191, 333, 333, 389, 584, 278, 333, 278, 278,
            556, 556, 556, 556, 556, 556, 556, 556, 556, 556, 278, 278, 584, 584, 584, 556,
            1015, 667, 667, 722, 722, 667, 611, 778, 722, 278, 500, 667, 556, 833, 722, 778,
            667, 778, 722, 667, 611, 722, 667, 944, 667, 667, 611, 278, 278, 278, 469, 556,
            333, 556, 556, 500, 556, 556, 278, 556, 556, 222, 222, 500, 222, 833, 556, 556,
            556, 556, 333, 500, 278, 556, 500, 722, 500, 500, 500, 334, 260, 334, 584}
        Private Shared ReadOnly FontNames() As String = {"Helvetica", "Helvetica-Bold", "Helvetica-Oblique", "Helvetica-BoldOblique"}

        Private objects As List(Of Byte())

        Public Sub Export(document As Global.DataDynamics.ActiveReports.Document.Document, filePath As String)
            objects = New List(Of Byte())
            AddObject(Nothing)
            AddObject(Nothing)
            Dim fonts As New StringBuilder
            For i As Integer = 0 To 3
                fonts.AppendFormat("/F{0} {1} 0 R ", i + 1, AddObject("<< /Type /Font /Subtype /Type1 /BaseFont /" & FontNames(i) & " /Encoding /WinAnsiEncoding >>"))
            Next
            Dim kids As New StringBuilder
            For Each p As Page In document.Pages
                Dim pageNo As Integer = AddObject(Nothing)
                Dim images As New StringBuilder
                Dim content As String = PageContent(p, images)
                Dim contentNo As Integer = AddStream("", Encoding.ASCII.GetBytes(content))
                objects(pageNo - 1) = Encoding.ASCII.GetBytes(String.Format(Globalization.CultureInfo.InvariantCulture,
                    "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0} {1}] /Contents {2} 0 R /Resources << /Font << {3}>> /XObject << {4}>> >> >>",
                    N(p.Width * 72), N(p.Height * 72), contentNo, fonts, images))
                kids.Append(pageNo).Append(" 0 R ")
            Next
            objects(0) = Encoding.ASCII.GetBytes("<< /Type /Catalog /Pages 2 0 R >>")
            objects(1) = Encoding.ASCII.GetBytes("<< /Type /Pages /Kids [" & kids.ToString & "] /Count " & document.Pages.Count & " >>")
            Dim infoNo As Integer = AddObject("<< /Title " & PdfString(If(document.Name, "")) & " >>")
            Using fs As New FileStream(filePath, FileMode.Create, FileAccess.Write)
                Dim offsets As New List(Of Long)
                Write(fs, "%PDF-1.4" & vbLf & "%")
                fs.Write({226, 227, 207, 211, 10}, 0, 5)
                For i As Integer = 0 To objects.Count - 1
                    offsets.Add(fs.Position)
                    Write(fs, (i + 1) & " 0 obj" & vbLf)
                    fs.Write(objects(i), 0, objects(i).Length)
                    Write(fs, vbLf & "endobj" & vbLf)
                Next
                Dim xref As Long = fs.Position
                Dim sb As New StringBuilder("xref" & vbLf & "0 " & (objects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each o As Long In offsets
                    sb.Append(o.ToString("0000000000")).Append(" 00000 n " & vbLf)
                Next
                sb.Append("trailer" & vbLf & "<< /Size " & (objects.Count + 1) & " /Root 1 0 R /Info " & infoNo & " 0 R >>" & vbLf)
                sb.Append("startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
                Write(fs, sb.ToString)
            End Using
        End Sub

        Private Shared Sub Write(fs As Stream, s As String)
            Dim b As Byte() = Encoding.ASCII.GetBytes(s)
            fs.Write(b, 0, b.Length)
        End Sub

        Private Function AddObject(body As String) As Integer
            objects.Add(If(body Is Nothing, Nothing, Encoding.ASCII.GetBytes(body)))
            Return objects.Count
        End Function

        Private Function AddStream(dict As String, data As Byte()) As Integer
            Dim head As Byte() = Encoding.ASCII.GetBytes("<< " & dict & " /Length " & data.Length & " >>" & vbLf & "stream" & vbLf)
            Dim tail As Byte() = Encoding.ASCII.GetBytes(vbLf & "endstream")
            objects.Add(head.Concat(data).Concat(tail).ToArray)
            Return objects.Count
        End Function

        Private Shared Function N(v As Double) As String
            Return Math.Round(v, 3).ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Rgb(c As Color) As String
            Return N(c.R / 255) & " " & N(c.G / 255) & " " & N(c.B / 255)
        End Function

        ' PDF space: points, origin at the bottom left.
        Private Function PageContent(p As Page, images As StringBuilder) As String
            Dim sb As New StringBuilder
            Dim h As Double = p.Height * 72
            For Each it As PageItem In p.Items
                Dim r As RectangleF = it.Bounds
                Dim x As Double = r.X * 72, y As Double = h - r.Bottom * 72, w As Double = r.Width * 72, ht As Double = r.Height * 72
                If TypeOf it Is TextItem Then
                    TextContent(sb, CType(it, TextItem), h)
                ElseIf TypeOf it Is LineItem Then
                    Dim l As LineItem = CType(it, LineItem)
                    sb.Append(Rgb(l.Color)).Append(" RG ").Append(N(Math.Max(l.Weight, 0.5))).Append(" w ")
                    sb.Append(If(l.Style = LineStyle.Dash, "[4 2] 0 d ", If(l.Style = LineStyle.Dot, "[1 2] 0 d ", "[] 0 d ")))
                    sb.Append(N(l.X1 * 72) & " " & N(h - l.Y1 * 72) & " m " & N(l.X2 * 72) & " " & N(h - l.Y2 * 72) & " l S" & vbLf)
                ElseIf TypeOf it Is BoxItem Then
                    Dim b As BoxItem = CType(it, BoxItem)
                    Dim path As String = If(b.Ellipse, EllipsePath(x, y, w, ht), N(x) & " " & N(y) & " " & N(w) & " " & N(ht) & " re ")
                    If b.FillColor.A > 0 Then sb.Append(Rgb(b.FillColor) & " rg " & path & "f" & vbLf)
                    If b.LineColor.A > 0 AndAlso b.Weight > 0 Then sb.Append(Rgb(b.LineColor) & " RG " & N(b.Weight) & " w [] 0 d " & path & "S" & vbLf)
                ElseIf TypeOf it Is ImageItem AndAlso CType(it, ImageItem).Image IsNot Nothing Then
                    Dim name As String = "Im" & AddImage(CType(it, ImageItem).Image)
                    images.Append("/" & name & " " & objects.Count & " 0 R ")
                    sb.Append("q " & N(w) & " 0 0 " & N(ht) & " " & N(x) & " " & N(y) & " cm /" & name & " Do Q" & vbLf)
                End If
            Next
            Return sb.ToString
        End Function

        Private Shared Function EllipsePath(x As Double, y As Double, w As Double, h As Double) As String
            Dim rx As Double = w / 2, ry As Double = h / 2, cx As Double = x + rx, cy As Double = y + ry, k As Double = 0.5523
            Return N(cx + rx) & " " & N(cy) & " m " &
                N(cx + rx) & " " & N(cy + k * ry) & " " & N(cx + k * rx) & " " & N(cy + ry) & " " & N(cx) & " " & N(cy + ry) & " c " &
                N(cx - k * rx) & " " & N(cy + ry) & " " & N(cx - rx) & " " & N(cy + k * ry) & " " & N(cx - rx) & " " & N(cy) & " c " &
                N(cx - rx) & " " & N(cy - k * ry) & " " & N(cx - k * rx) & " " & N(cy - ry) & " " & N(cx) & " " & N(cy - ry) & " c " &
                N(cx + k * rx) & " " & N(cy - ry) & " " & N(cx + rx) & " " & N(cy - k * ry) & " " & N(cx + rx) & " " & N(cy) & " c "
        End Function

        Private Shared Function CharWidth(c As Char) As Integer
            Return If(AscW(c) >= 32 AndAlso AscW(c) <= 126, Widths(AscW(c) - 32), 556)
        End Function

        Private Shared Function TextWidth(s As String, size As Double, bold As Boolean) As Double
            Return s.Sum(Function(c) CharWidth(c)) * size / 1000 * If(bold, 1.06, 1)
        End Function

        ' Lines broken at the text's own line breaks and, when it wraps, at spaces to fit the width.
        Private Shared Function Lines(s As String, width As Double, size As Double, bold As Boolean, wrap As Boolean) As List(Of String)
            Dim result As New List(Of String)
            For Each para As String In s.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
                Dim line As String = ""
                For Each word As String In para.Split(" "c)
                    Dim tryLine As String = If(line = "", word, line & " " & word)
                    If wrap AndAlso line <> "" AndAlso TextWidth(tryLine, size, bold) > width Then
                        result.Add(line)
                        line = word
                    Else
                        line = tryLine
                    End If
                Next
                result.Add(line)
            Next
            Return result
        End Function

        Private Shared Sub TextContent(sb As StringBuilder, t As TextItem, pageHeight As Double)
            If String.IsNullOrEmpty(t.Text) Then Return
            Dim size As Double = t.Font.SizeInPoints
            Dim bold As Boolean = t.Font.Bold
            ' Every font becomes one of four standard Helvetica faces, chosen only by bold and
            ' italic, and the font family is ignored. The ActiveReports exporter, by contrast,
            ' writes text in the report's own fonts.
            Dim font As Integer = 1 + If(bold, 1, 0) + If(t.Font.Italic, 2, 0)
            Dim r As RectangleF = t.Bounds
            Dim top As Double = r.Y * 72, lineHeight As Double = size * 1.15
            sb.Append("BT /F" & font & " " & N(size) & " Tf " & Rgb(t.ForeColor) & " rg" & vbLf)
            For Each line As String In Lines(t.Text, r.Width * 72, size, bold, t.WordWrap)
                If top >= r.Bottom * 72 AndAlso top > r.Y * 72 Then Exit For
                Dim x As Double = r.X * 72 + size / 6
                Dim lw As Double = TextWidth(line, size, bold)
                If t.Alignment = TextAlignment.Center Then x = r.X * 72 + (r.Width * 72 - lw) / 2
                If t.Alignment = TextAlignment.Right Then x = r.Right * 72 - lw - size / 6
                sb.Append("1 0 0 1 " & N(x) & " " & N(pageHeight - top - size * 0.905) & " Tm " & PdfString(line) & " Tj" & vbLf)
                top += lineHeight
            Next
            sb.Append("ET" & vbLf)
        End Sub

        ' A literal string in WinAnsi: bytes above 127 as octal escapes, characters it lacks as "?".
        Private Shared Function PdfString(s As String) As String
            Dim sb As New StringBuilder("(")
            Const extra As String = "€ ‚ƒ„…†‡ˆ‰Š‹Œ Ž  ‘’“”•–—˜™š›œ žŸ"
            For Each c As Char In s
                Dim code As Integer = AscW(c)
                If code > 255 OrElse (code >= 128 AndAlso code < 160) Then
                    Dim i As Integer = extra.IndexOf(c)
                    code = If(i >= 0 AndAlso c <> " "c, 128 + i, AscW("?"c))
                End If
                If c = "("c OrElse c = ")"c OrElse c = "\"c Then
                    sb.Append("\"c).Append(c)
                ElseIf code < 32 Then
                    sb.Append(" ")
                ElseIf code > 126 Then
                    sb.Append("\" & Convert.ToString(code, 8))
                Else
                    sb.Append(ChrW(code))
                End If
            Next
            Return sb.Append(")").ToString
        End Function

        ' An image XObject in RGB, with its alpha as a soft mask when it has any; returns its object number.
        Private Function AddImage(img As Image) As Integer
            Dim bm As New Bitmap(img.Width, img.Height, Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(bm)
                g.DrawImage(img, 0, 0, img.Width, img.Height)
            End Using
            Dim data As Imaging.BitmapData = bm.LockBits(New Rectangle(0, 0, bm.Width, bm.Height), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
            Dim raw(data.Stride * bm.Height - 1) As Byte
            Runtime.InteropServices.Marshal.Copy(data.Scan0, raw, 0, raw.Length)
            bm.UnlockBits(data)
            Dim rgbBytes(bm.Width * bm.Height * 3 - 1) As Byte, alpha(bm.Width * bm.Height - 1) As Byte
            Dim opaque As Boolean = True
            For row As Integer = 0 To bm.Height - 1
                For col As Integer = 0 To bm.Width - 1
                    Dim s As Integer = row * data.Stride + col * 4, d As Integer = row * bm.Width + col
                    rgbBytes(d * 3) = raw(s + 2) : rgbBytes(d * 3 + 1) = raw(s + 1) : rgbBytes(d * 3 + 2) = raw(s)
                    alpha(d) = raw(s + 3)
                    If raw(s + 3) <> 255 Then opaque = False
                Next
            Next
            Dim head As String = "/Type /XObject /Subtype /Image /Width " & bm.Width & " /Height " & bm.Height & " /BitsPerComponent 8 /Filter /FlateDecode"
            Dim mask As String = ""
            If Not opaque Then mask = " /SMask " & AddStream(head & " /ColorSpace /DeviceGray", Zlib(alpha)) & " 0 R"
            Return AddStream(head & " /ColorSpace /DeviceRGB" & mask, Zlib(rgbBytes))
        End Function

        Private Shared Function Zlib(data As Byte()) As Byte()
            Using ms As New MemoryStream
                ms.WriteByte(&H78) : ms.WriteByte(&H9C)
                Using z As New DeflateStream(ms, CompressionMode.Compress, True)
                    z.Write(data, 0, data.Length)
                End Using
                Dim a As UInteger = 1, b As UInteger = 0
                For Each v As Byte In data
                    a = (a + v) Mod 65521UI
                    b = (b + a) Mod 65521UI
                Next
                Dim adler As UInteger = (b << 16) Or a
                ms.Write({CByte(adler >> 24), CByte((adler >> 16) And 255), CByte((adler >> 8) And 255), CByte(adler And 255)}, 0, 4)
                Return ms.ToArray
            End Using
        End Function
    End Class

End Namespace
