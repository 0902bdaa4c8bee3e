''' <summary>
''' Describes a stored document file under PicPath that can be emailed or printed as a postcard.
''' EmailDocument reads the file's text as an HTML body. It picks an SMTP server from registry
''' settings or from DNS autodetection, then sends one message per comma-separated recipient.
''' PostcardReport loads the file into TX Text Control only to read its saved page width, which
''' decides the postcard layout. PrintDocument prints that report with a copy count, and
''' PrintAddress prints a client's address postcard.
''' </summary>
Public Class CDocument
    Public DocId As Long
    Public DocName As String
    Public FileName As String
    Public DocType As String

    Public Sub New(ByVal DId As Long, ByVal DName As String, ByVal FName As String, ByVal DType As String)
        DocId = DId
        DocName = DName
        FileName = FName
        DocType = DType
    End Sub

    Public Overrides Function ToString() As String
        ToString = Me.DocName
    End Function

    ''' <summary>
    ''' Returns True after at least one successful send. A MailBeeException returns False and skips
    ''' any remaining recipients. When no server can be found, the function exits without setting a
    ''' result, so it returns False.
    ''' </summary>
    Public Function EmailDocument(ByVal ToAddress As String) As Boolean
        MailBee.SmtpMail.Smtp.LicenseKey = "YOUR-MAILBEE-LICENSE-KEY"

        Dim Address As MailBee.Mime.EmailAddress
        Dim FS As System.IO.FileStream
        Dim SMTP As New MailBee.SmtpMail.Smtp()

        'clear out the email settings.
        SMTP.DnsServers.Clear()
        SMTP.SmtpServers.Clear()

        Dim i As Integer = 0
        ' The file is opened for reading with ReadWrite sharing, so it can still be read while
        ' another process has it open.
        FS = New System.IO.FileStream(PicPath & FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim Body As System.Text.StringBuilder = New System.Text.StringBuilder
        Body.Length = 0
        Dim SR As New System.IO.StreamReader(FS)
        SR.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        ' ReadLine drops line breaks, so adjacent lines of the file run together in the body.
        Do While SR.Peek() > -1
            Body.Append(SR.ReadLine)
        Loop
        SR.Close()


        'set email options and send the email
        If GetReg("MailServer", "") <> "" Then
            If GetReg("EmailPassword", "") <> "" Then
                SMTP.SmtpServers.Add(GetReg("MailServer", ""), GetReg("EmailUsername", ""), GetReg("EmailPassword", ""), MailBee.AuthenticationMethods.All)
            Else
                SMTP.SmtpServers.Add(GetReg("MailServer", ""))
            End If
        Else
            If SMTP.DnsServers.Autodetect = False Then
                MsgBox("Unable to specify a server for emailing.", MsgBoxStyle.OkOnly, Security.Title)
                Exit Function
            End If
        End If

        Do While ToAddress.Length >= 1
            ' When EmailFrom is blank, a fixed default sender is used; the display name comes from
            ' the Facility setting.
            SMTP.From = New MailBee.Mime.EmailAddress(IIf(GetReg("EmailFrom", "") = "", "Holder@Holder.example", GetReg("EmailFrom", "")), GetReg("Facility", ""))

            Dim AdCollection As New MailBee.Mime.EmailAddressCollection
            ' Only the text before the first comma is used as this pass's recipient, so "a@x, b@y"
            ' sends to "a@x" first.
            If InStr(ToAddress, ",") = 0 Then
                Address = New MailBee.Mime.EmailAddress(ToAddress)
            Else
                Address = New MailBee.Mime.EmailAddress(ToAddress.Substring(0, InStr(ToAddress, ",") - 1))
            End If
            AdCollection.Add(Address)
            SMTP.To = AdCollection
            SMTP.Subject = Me.DocName
            SMTP.BodyHtmlText = Body.ToString


            ' send it.
            Try
                ' Each recipient gets a separate Send with the same subject and body.
                SMTP.Send()
            Catch e As MailBee.MailBeeException
                If SMTP.IsConnected Then
                    SMTP.Disconnect()
                End If
                MsgBox("Error emailing, please check your email settings. " & e.Message)
                Return False
            End Try

            EmailDocument = True

            If InStr(ToAddress, ",") = 0 Then
                Exit Do
            End If
            ' Substring starts just past the comma and leading spaces are dropped, so "a@x, b@y"
            ' and "a@x,b@y" both continue with "b@y".
            ToAddress = ToAddress.Substring(InStr(ToAddress, ",")).TrimStart
        Loop

        If SMTP.IsConnected Then
            SMTP.Disconnect()
        End If
    End Function

    ''' <summary>
    ''' Builds the postcard report for client C and prints it; a print failure is shown in a message
    ''' box instead of being thrown.
    ''' </summary>
    Public Sub PrintAddress(ByRef C As CClient)
        Dim R As New CReport
        R.Client = C
        R.rptPostcard = True
        Dim Rp As DataDynamics.ActiveReports.ActiveReport3 = R.GetReport
        Try
            Rp.Document.Name = ("Postcard")
            Rp.Document.Print(False, True)
        Catch ex As Exception
            MsgBox("Unable to print: " & ex.Message, MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End Try
        Rp = Nothing
    End Sub

    ' The postcard report of this template, at the size its page was saved with.
    Public Function PostcardReport() As CReport
        Dim R As New CReport
        Dim LSet As New TXTextControl.LoadSettings
        ' The loaded TextControl is thrown away; the call is needed only to fill LSet with the
        ' page settings saved in the file.
        Call New TXTextControl.TextControl().Load(PicPath & Me.FileName, TXTextControl.StreamType.RichTextFormat, LSet)
        R.FileName = Me.FileName
        ' A page wider than 500 selects rptPostcard46, and anything else selects rptPostcard35.
        ' For example, a width of 600 gives rptPostcard46.
        If LSet.PageSize.Width > 500 Then
            R.rptPostcard46 = True
        Else
            R.rptPostcard35 = True
        End If
        Return R
    End Function

    Public Sub PrintDocument(ByVal Count As Integer)
        Dim Rp As DataDynamics.ActiveReports.ActiveReport3 = PostcardReport().GetReport

        Try
            Rp.Document.Name = ("Postcard")
            ' Count is converted to Short. A value above 32767 throws an OverflowException inside
            ' the Try and is reported as a print failure.
            Rp.Document.Printer.PrinterSettings.Copies = CShort(Count)
            Rp.Document.Print(False, True)
        Catch ex As Exception
            MsgBox("Unable to print: " & ex.Message, MsgBoxStyle.OkOnly, Security.Title)
            Exit Sub
        End Try
        Rp = Nothing
    End Sub

End Class
