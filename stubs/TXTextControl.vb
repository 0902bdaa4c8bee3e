' Stand-in for TXTextControl (TXTextControl namespace): a text editor on Windows Forms' RichTextBox that takes
' what FmPreview's designer sets, loads and saves template text as RTF, HTML or plain text, and the LoadSettings
' that CDocument reads; written from this program's calls; not the vendor's code.
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

Namespace TXTextControl

    Public Enum ViewMode
        PrintMode
    End Enum

    Public Enum StreamType
        RichTextFormat
        HTMLFormat
        PlainText
    End Enum

    Public Class ListFormat
        Public Property CharAfterNumber As Char
        Public Property HangingIndent As Integer
    End Class

    Public Class ParagraphFormat
        Public Property AbsoluteLineSpacing As Integer
    End Class

    ' Font size and indents are in twips (1/20 point).
    Public Class Selection
        Public Property FontName As String = "Arial"
        Public Property FontSize As Integer = 200
        Public Property ForeColor As Color = SystemColors.WindowText
        Public Property TextBackColor As Color = SystemColors.Window
        Public Property FormattingStyle As String
        Public Property Text As String = ""
        Public Property ListFormat As New ListFormat
        Public Property ParagraphFormat As New ParagraphFormat
    End Class

    ' What a load found out about the document; PageSize stays empty until something fills it.
    Public Class LoadSettings
        Public Property PageSize As Size
    End Class

    Public Class TextControl
        Inherits RichTextBox

        Public Property ViewMode As ViewMode

        ' Replaces the selected text with the selection's text, in its font, colours and hanging indent.
        Public WriteOnly Property Selection As Selection
            Set(value As Selection)
                Dim start As Integer = SelectionStart
                SelectedText = value.Text
                [Select](start, value.Text.Length)
                SelectionFont = New Font(value.FontName, value.FontSize / 20.0F)
                SelectionColor = value.ForeColor
                SelectionBackColor = value.TextBackColor
                SelectionHangingIndent = value.ListFormat.HangingIndent \ 15
            End Set
        End Property

        ' In hundredths of an inch; RTF keeps it as \paperw and \paperh (twips).
        Public Property PageSize As Size

        Public Sub Load(path As String, type As StreamType, Optional settings As LoadSettings = Nothing)
            Select Case type
                Case StreamType.RichTextFormat
                    ' Read once: RichTextBox writes its own RTF back, without the page size.
                    Dim Source As String = File.ReadAllText(path)
                    Rtf = Source
                    Dim m As Match = Regex.Match(Source, "\\paperw(\d+)\\paperh(\d+)")
                    If m.Success Then PageSize = New Size(CInt(m.Groups(1).Value / 14.4), CInt(m.Groups(2).Value / 14.4))
                    If settings IsNot Nothing Then settings.PageSize = PageSize
                Case StreamType.HTMLFormat
                    Text = FromHtml(File.ReadAllText(path))
                Case Else
                    Text = File.ReadAllText(path)
            End Select
        End Sub

        Public Sub Save(path As String, type As StreamType)
            Select Case type
                Case StreamType.RichTextFormat
                    File.WriteAllText(path, If(PageSize.IsEmpty, Rtf, Rtf.Insert(6, String.Format("\paperw{0}\paperh{1}", CInt(PageSize.Width * 14.4), CInt(PageSize.Height * 14.4)))))
                Case StreamType.HTMLFormat
                    File.WriteAllText(path, ToHtml(Text))
                Case Else
                    File.WriteAllText(path, Text)
            End Select
        End Sub

        ' Paragraphs become <p> blocks and lines within them <br>; EmailDocument joins the file's lines, so
        ' the markup, not the file's line breaks, carries the layout.
        Private Shared Function ToHtml(s As String) As String
            Dim body As New System.Text.StringBuilder
            For Each para As String In Regex.Split(s.Replace(vbCr, ""), "\n{2,}")
                body.Append("<p>").Append(WebUtility.HtmlEncode(para).Replace(vbLf, "<br>")).Append("</p>").Append(vbCrLf)
            Next
            Return "<html><body>" & vbCrLf & body.ToString & "</body></html>" & vbCrLf
        End Function

        Private Shared Function FromHtml(s As String) As String
            s = Regex.Replace(s, "\s*\r?\n\s*", " ")
            s = Regex.Replace(s, "<br\s*/?>", vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "</p>\s*", vbLf & vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            Return WebUtility.HtmlDecode(s).Trim(" "c, ChrW(10))
        End Function
    End Class
End Namespace
