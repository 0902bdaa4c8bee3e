' Stand-in for MailBee's SMTP component (MailBee, MailBee.SmtpMail, MailBee.Mime): sends each message through
' System.Net.Mail to the SMTP server the program adds; written from this program's calls; not the vendor's code.
Imports System.Net
Imports System.Net.Mail
Imports System.Net.NetworkInformation

Namespace MailBee

    Public Enum AuthenticationMethods
        None
        All
    End Enum

    Public Class MailBeeException
        Inherits Exception

        Public Sub New(message As String, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class
End Namespace

Namespace MailBee.Mime

    Public Class EmailAddress
        Public ReadOnly Property Email As String
        Public ReadOnly Property DisplayName As String

        Public Sub New(email As String, Optional displayName As String = "")
            Me.Email = email.Trim
            Me.DisplayName = displayName
        End Sub
    End Class

    Public Class EmailAddressCollection
        Inherits List(Of EmailAddress)
    End Class
End Namespace

Namespace MailBee.SmtpMail

    ' Host may carry a port ("host:2525"); 25 otherwise.
    Public Class SmtpServer
        Public Property Host As String
        Public Property Port As Integer = 25
        Public Property UserName As String
        Public Property Password As String
        Public Property AuthMethods As AuthenticationMethods

        Friend Function Client() As SmtpClient
            Dim c As New SmtpClient(Host, Port)
            If AuthMethods <> AuthenticationMethods.None Then c.Credentials = New NetworkCredential(UserName, Password)
            Return c
        End Function
    End Class

    Public Class SmtpServerCollection
        Inherits List(Of SmtpServer)

        Public Overloads Sub Add(host As String, Optional userName As String = "", Optional password As String = "", Optional authMethods As AuthenticationMethods = AuthenticationMethods.None)
            Dim s As New SmtpServer With {.Host = host.Trim, .UserName = userName, .Password = password, .AuthMethods = authMethods}
            Dim colon As Integer = s.Host.LastIndexOf(":"c)
            If colon > 0 Then
                s.Port = CInt(s.Host.Substring(colon + 1))
                s.Host = s.Host.Substring(0, colon)
            End If
            Add(s)
        End Sub
    End Class

    Public Class DnsServerCollection
        Inherits List(Of IPAddress)

        ' Takes the DNS servers the machine's network interfaces use; False when there are none.
        Public Function Autodetect() As Boolean
            Clear()
            For Each ni As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces
                For Each a As IPAddress In ni.GetIPProperties.DnsAddresses
                    If Not Contains(a) Then Add(a)
                Next
            Next
            Return Count > 0
        End Function
    End Class

    Public Class Smtp
        ''' <summary>
        ''' This stub never checks the key, whereas MailBee itself rejects a missing or invalid
        ''' license key.
        ''' </summary>
        Public Shared Property LicenseKey As String
        ''' <summary>
        ''' Autodetect fills this list, but Send never reads it. MailBee can deliver straight to the
        ''' recipients' mail servers found through these DNS servers, which this stub cannot do.
        ''' </summary>
        Public ReadOnly Property DnsServers As New DnsServerCollection
        Public ReadOnly Property SmtpServers As New SmtpServerCollection
        Public Property From As Mime.EmailAddress
        Public Property [To] As Mime.EmailAddressCollection
        Public Property Subject As String
        Public Property BodyHtmlText As String
        Private Session As SmtpClient

        ' True while the client of the last message sent is held (System.Net.Mail may keep its connection).
        Public ReadOnly Property IsConnected As Boolean
            Get
                Return Session IsNot Nothing
            End Get
        End Property

        ' Sends one HTML message to all To addresses, through the first server that takes it.
        Public Sub Send()
            If SmtpServers.Count = 0 Then Throw New MailBeeException("No SMTP server is set; this component sends only through an SMTP server.")
            Dim msg As New MailMessage With {.From = New MailAddress(From.Email, From.DisplayName), .Subject = Subject, .Body = BodyHtmlText,
                .IsBodyHtml = True, .BodyEncoding = Text.Encoding.UTF8, .SubjectEncoding = Text.Encoding.UTF8}
            Try
                For Each a As Mime.EmailAddress In [To]
                    msg.To.Add(New MailAddress(a.Email, a.DisplayName))
                Next
            Catch ex As FormatException
                Throw New MailBeeException(ex.Message, ex)
            End Try
            Dim lastError As Exception = Nothing
            For Each s As SmtpServer In SmtpServers
                Disconnect()
                Session = s.Client
                Try
                    Session.Send(msg)
                    Return
                Catch ex As Exception When TypeOf ex Is SmtpException OrElse TypeOf ex Is InvalidOperationException
                    lastError = ex
                End Try
            Next
            Dim cause As String = lastError.GetBaseException.Message
            Throw New MailBeeException(If(cause = lastError.Message, cause, lastError.Message & " " & cause), lastError)
        End Sub

        Public Sub Disconnect()
            If Session Is Nothing Then Return
            Session.Dispose()
            Session = Nothing
        End Sub
    End Class
End Namespace
