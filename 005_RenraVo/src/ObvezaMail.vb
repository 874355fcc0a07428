' Builds and sends one SMTP message from property values set on an ObvezaMail instance before
' calling Send. Send first checks that From, Password and MailTo are filled in. It then configures
' an SmtpClient that logs in as the sender and adds the recipients and any attached files. The
' body goes in as an HTML alternate view, with an inline logo when LogoFilePath is set. Failures
' reach the caller as exceptions, so True is the only value Send returns. The message, its
' attachments, its views and the client are disposed after every attempt.
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Net
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' AutoDual gives COM clients a dual interface over these properties and Send.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class ObvezaMail
    Private _SMTPHost As String = ""
    Private _From As String = ""
    Private _Password As String = ""
    ''' <summary>
    ''' Defaults are port 587 with SSL on, so only the host and addresses usually need setting.
    ''' </summary>
    Private _SMPTPort As Integer = 587
    ''' <summary>
    ''' MailTo may hold several addresses separated by commas. CC, BCC and ReplayTo are each parsed
    ''' as a single address.
    ''' </summary>
    Private _MailTo As String = ""
    Private _CC As String = ""
    Private _BCC As String = ""
    Private _ReplayTo As String = ""
    Private _Subject As String = ""
    Private _BodyText As String = ""
    Private _EnableSsl As Boolean = True
    ''' <summary>
    ''' Holds one or more file paths separated by commas, and each path must exist when Send runs.
    ''' </summary>
    Private _Attachment As String = ""
    Private _LogoFilePath As String = ""
    Private _DisplayName As String = ""

    Public Property SMTPHost() As String
        Get
            Return _SMTPHost
        End Get
        Set(value As String)
            _SMTPHost = value
        End Set
    End Property

    Public Property From() As String
        Get
            Return _From
        End Get
        Set(value As String)
            _From = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(value As String)
            _Password = value
        End Set
    End Property

    Public Property SMPTPort() As Integer
        Get
            Return _SMPTPort
        End Get
        Set(value As Integer)
            _SMPTPort = value
        End Set
    End Property

    Public Property MailTo() As String
        Get
            Return _MailTo
        End Get
        Set(value As String)
            _MailTo = value
        End Set
    End Property

    Public Property CC() As String
        Get
            Return _CC
        End Get
        Set(value As String)
            _CC = value
        End Set
    End Property

    Public Property BCC() As String
        Get
            Return _BCC
        End Get
        Set(value As String)
            _BCC = value
        End Set
    End Property

    Public Property ReplayTo() As String
        Get
            Return _ReplayTo
        End Get
        Set(value As String)
            _ReplayTo = value
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return _Subject
        End Get
        Set(value As String)
            _Subject = value
        End Set
    End Property

    Public Property BodyText() As String
        Get
            Return _BodyText
        End Get
        Set(value As String)
            _BodyText = value
        End Set
    End Property

    Public Property EnableSsl() As Boolean
        Get
            Return _EnableSsl
        End Get
        Set(value As Boolean)
            _EnableSsl = value
        End Set
    End Property

    Public Property Attachment() As String
        Get
            Return _Attachment
        End Get
        Set(value As String)
            _Attachment = value
        End Set
    End Property

    Public Property LogoFilePath() As String
        Get
            Return _LogoFilePath
        End Get
        Set(value As String)
            _LogoFilePath = value
        End Set
    End Property

    Public Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
        Set(value As String)
            _DisplayName = value
        End Set
    End Property

    Public Function Send() As Boolean
        ' The checks run before any mail object is created, and a value of only spaces counts as
        ' empty. SMTPHost is not checked here.
        If _From.Trim() = "" Then
            Throw New System.Exception("From EMail Address Is Compulsory")
        End If
        If _Password.Trim() = "" Then
            Throw New System.Exception("From EMail Password Is Compulsory")
        End If
        If _MailTo.Trim() = "" Then
            Throw New System.Exception("Recipient EMail Address Is Compulsory")
        End If
        Dim mailMsg As New MailMessage()
        Dim smtpClient As New SmtpClient(_SMTPHost)
        Try
            smtpClient.UseDefaultCredentials = False
            smtpClient.Credentials = New NetworkCredential(_From, _Password)
            smtpClient.Port = _SMPTPort
            smtpClient.EnableSsl = _EnableSsl

            Dim MultiMail() As String = _MailTo.Split(",")
            mailMsg.From = New MailAddress(_From, _DisplayName)
            For MailToCnt As Integer = 0 To MultiMail.Length - 1
                mailMsg.To.Add(MultiMail(MailToCnt))
            Next

            If _CC.Trim() <> "" Then
                mailMsg.CC.Add(New MailAddress(_CC))
            End If
            If _BCC.Trim() <> "" Then
                mailMsg.Bcc.Add(New MailAddress(_BCC))
            End If
            mailMsg.Subject = _Subject
            ' Mono sends a lone alternate view without its linked resources (the logo) unless Body is set.
            mailMsg.Body = ""

            ' The first missing file throws and stops the send. Any attachments already added are
            ' still released in Finally.
            If _Attachment <> "" Then
                Dim MultiAttach() As String = _Attachment.Split(",")
                For AttachCnt As Integer = 0 To MultiAttach.Length - 1
                    If File.Exists(MultiAttach(AttachCnt)) = False Then
                        Throw New System.Exception("Attachment File Not Exists " & MultiAttach(AttachCnt))
                    Else
                        Dim attachment As New Attachment(MultiAttach(AttachCnt))
                        mailMsg.Attachments.Add(attachment)
                    End If
                Next
            End If
            If _LogoFilePath.Trim() <> "" Then
                If File.Exists(_LogoFilePath) = False Then
                    Throw New System.Exception("Logo File Not Exists " & _LogoFilePath)
                End If
                ' The image tag's cid must match the ContentId set on the linked resource below,
                ' or the logo will not display inline. BodyText is inserted without escaping, so
                ' any HTML it contains renders as markup.
                Dim htmlBody As String = "<html><body><img src='cid:LOGO_IMAGE' alt='Logo' /><p>" + _BodyText & "</p></body></html>"
                Dim avHtml As AlternateView = AlternateView.CreateAlternateViewFromString(htmlBody, Nothing, MediaTypeNames.Text.Html)
                ' The media type comes from the file extension. For example, "logo.png" gives
                ' "image/png" and "logo.jpg" gives "image/jpg".
                Dim ImageType As String = Path.GetExtension(_LogoFilePath).Replace(".", "")
                Dim logo As New LinkedResource(_LogoFilePath, "image/" & ImageType & "")
                logo.ContentId = "LOGO_IMAGE"
                logo.TransferEncoding = System.Net.Mime.TransferEncoding.Base64
                avHtml.LinkedResources.Add(logo)
                mailMsg.AlternateViews.Add(avHtml)
                mailMsg.IsBodyHtml = True
            Else
                ' Without a logo, BodyText itself becomes the only HTML view.
                Dim avHtml As AlternateView = AlternateView.CreateAlternateViewFromString(_BodyText, Nothing, MediaTypeNames.Text.Html)
                mailMsg.AlternateViews.Add(avHtml)
                mailMsg.IsBodyHtml = True
            End If
            If _ReplayTo.Trim() <> "" Then
                mailMsg.ReplyTo = New MailAddress(_ReplayTo)
            End If
            ' The timeout is in milliseconds, so this allows 100 seconds for the send.
            smtpClient.Timeout = 100000
            smtpClient.Send(mailMsg)
            Return True
        Catch ex As System.Exception
            ' The exception is rethrown with its original stack. Finally still runs before the
            ' caller sees the error.
            Throw
        Finally
            ' The attachment and logo files are closed and the connection released, sent or not.
            ' Mono's MailMessage.Dispose closes neither the attachments nor the alternate views.
            mailMsg.Attachments.Dispose()
            ' Disposing each view also releases its linked logo resource, which closes the logo
            ' file.
            For Each avHtml As AlternateView In mailMsg.AlternateViews
                avHtml.Dispose()
            Next
            mailMsg.Dispose()
            smtpClient.Dispose()
        End Try
    End Function
End Class
