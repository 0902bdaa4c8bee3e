''' <summary>
''' Edits a postcard (RTF) or e-mail (HTML) template kept in PicPath. Doc comes in with its FileName, or
''' without one for a new template, whose name is entered here and becomes the file name with Extension.
''' OK saves the file (a postcard at PageSize, hundredths of an inch); Cancel saves nothing.
''' </summary>
Public Class FmTemplate
    Inherits System.Windows.Forms.Form

    Public Doc As CDocument
    Public Extension As String = ".rtf"
    Public PageSize As Size
    Friend WithEvents EnName As New TextBox With {.Location = New Point(60, 10), .Width = 300}
    Friend WithEvents TX As New TXTextControl.TextControl With {.Location = New Point(10, 40), .Size = New Size(500, 330)}
    Friend WithEvents PBOk As New Button With {.Text = "OK", .Location = New Point(350, 380)}
    Friend WithEvents PBCancel As New Button With {.Text = "Cancel", .Location = New Point(435, 380), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Template"
        ClientSize = New Size(520, 415)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Controls.AddRange(New Control() {New Label With {.Text = "Name:", .Location = New Point(10, 13), .Width = 50}, EnName, TX, PBOk, PBCancel})
        CancelButton = PBCancel
    End Sub

    Private ReadOnly Property Kind As TXTextControl.StreamType
        Get
            Return IIf(Doc.DocType = "E", TXTextControl.StreamType.HTMLFormat, TXTextControl.StreamType.RichTextFormat)
        End Get
    End Property

    Private Sub FmTemplate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TX.Text = ""
        EnName.Text = Doc.DocName
        EnName.ReadOnly = Doc.FileName <> ""
        If Doc.FileName <> "" Then TX.Load(PicPath & Doc.FileName, Kind)
    End Sub

    Private Sub PBOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBOk.Click
        If Doc.FileName = "" Then
            If EnName.Text.Trim = "" Or EnName.Text.IndexOfAny(IO.Path.GetInvalidFileNameChars) >= 0 Then
                MsgBox("Enter a name that can be a file name.", MsgBoxStyle.OkOnly, Security.Title)
                Exit Sub
            End If
            If IO.File.Exists(PicPath & EnName.Text.Trim & Extension) Then
                MsgBox("A template with this name already exists.", MsgBoxStyle.OkOnly, Security.Title)
                Exit Sub
            End If
            Doc.DocName = EnName.Text.Trim
            Doc.FileName = Doc.DocName & Extension
        End If
        TX.PageSize = PageSize
        TX.Save(PicPath & Doc.FileName, Kind)
        DialogResult = DialogResult.OK
    End Sub
End Class
