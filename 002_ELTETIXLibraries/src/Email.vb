''' <summary>
''' Sends email over SMTP using settings looked up in a database at send time, and checks lists of
''' email addresses. The caller sets DatabaseConnection and the address and content properties, then
''' calls SendEmail. SendEmail reads each SMTP setting through getParameter, checks the required
''' values, builds a MailMessage with optional file attachments opened as streams, and sends it with
''' SmtpClient. Errors are not thrown: they are shown in a message box titled with
''' Globals.gstrApplicationTitle (which ApplicationName sets) and reported as False.
''' isEmailAddressValid does not use the connection.
''' </summary>
Public Class Email
    Inherits clsMain

#Region "Variables"

    '************** START BLOCK FOR DB Connection  *************
    'Database Connection Object
    Private m_dbConn As SqlClient.SqlConnection

    '************** MEMBER VARIABLES *************
    'What are we sending to and what are we sending
    Private mstrFrom As String
    ''' <summary>
    ''' The whole string is trimmed and passed to To.Add as one value.
    ''' </summary>
    Private mstrTo As String
    ''' <summary>
    ''' Optional; when blank or whitespace, no CC is added.
    ''' </summary>
    Private mstrCCAddress As String
    Private mstrSubject As String
    Private mstrBody As String
    ''' <summary>
    ''' Shown beside the From address; it is passed as is, without trimming.
    ''' </summary>
    Private mstrDisplayName As String
    Private mblnIsBodyHTML As Boolean
#End Region

#Region "Properties"

    ''' <summary>
    ''' Writes a shared global, so it changes the title of every message box this class raises.
    ''' </summary>
    Public WriteOnly Property ApplicationName As String
        Set(ByVal value As String)
            Globals.gstrApplicationTitle = value
        End Set
    End Property
    ''' <summary>
    ''' getParameter runs its queries on this connection; this class never opens or closes it, so it
    ''' must be ready before SendEmail is called.
    ''' </summary>
    Public WriteOnly Property DatabaseConnection() As SqlClient.SqlConnection
        Set(ByVal value As SqlClient.SqlConnection)

            m_dbConn = value
        End Set
    End Property

    Public Property FromAddress() As String
        Get
            Return mstrFrom
        End Get
        Set(ByVal value As String)
            mstrFrom = value
        End Set
    End Property

    Public Property ToAddress() As String
        Get
            Return mstrTo
        End Get

        Set(ByVal value As String)
            mstrTo = value
        End Set
    End Property
    Public Property CC() As String
        Get
            Return mstrCCAddress
        End Get
        Set(ByVal value As String)
            mstrCCAddress = value
        End Set
    End Property
    Public Property Subject() As String
        Get
            Return mstrSubject
        End Get
        Set(ByVal value As String)
            mstrSubject = value
        End Set
    End Property
    Public Property Body() As String
        Get
            Return mstrBody
        End Get
        Set(ByVal value As String)
            mstrBody = value
        End Set
    End Property
    Public Property strDisplayName() As String
        Get
            Return mstrDisplayName
        End Get
        Set(ByVal value As String)
            mstrDisplayName = value
        End Set
    End Property
    Public Property IsBodyHTML() As Boolean
        Get
            Return mblnIsBodyHTML
        End Get
        Set(ByVal value As Boolean)
            mblnIsBodyHTML = value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Returns True only after Send completes. strAttechedFilePath adds one attachment. Each
    ''' existing file named by a value in dicMultipleFilePath adds another, so both kinds can be
    ''' sent together.
    ''' </summary>
    Public Function SendEmail(Optional ByVal strAttechedFilePath As String = "", Optional ByVal dicMultipleFilePath As Dictionary(Of String, String) = Nothing) As Boolean
        Dim strSMPTHost As String = ""
        Dim strSMPTPort As String = ""
        Dim strSMPTUserName As String = ""
        Dim strSMPTPassword As String = ""
        Dim strSMPTDomain As String = ""
        Dim blnIsEnableSsl As Boolean = False

        Dim attachmentStream As System.IO.FileStream = Nothing
        Dim AttachedFileInfo As Net.Mail.Attachment = Nothing
        Dim attchDictionary As Dictionary(Of String, System.Net.Mail.Attachment) = Nothing
        Dim fileStreams As Dictionary(Of String, System.IO.FileStream) = Nothing
        Dim Message As System.Net.Mail.MailMessage

        ' Runs one query per setting on every call. A lookup that fails shows its own message box
        ' and yields empty text, so a failed host lookup ends at the configuration check below.
        strSMPTHost = getParameter(SMTP_KEY_HOST)
        strSMPTPort = getParameter(SMTP_KEY_PORT)
        strSMPTUserName = getParameter(SMTP_KEY_USERNAME)
        strSMPTPassword = getParameter(SMTP_KEY_PASSWORD)
        strSMPTDomain = getParameter(SMTP_KEY_DOMAIN)
        ' This relies on VB converting the stored text to Boolean outside the Try, so a non-empty
        ' parameter must hold text that converts, such as True or False; empty text leaves SSL off.
        Dim strEnableSsl As String = getParameter(SMTP_KEY_ENABLE_SSL)
        If Trim(strEnableSsl) <> "" Then
            blnIsEnableSsl = strEnableSsl
        End If

        ' Checks run in this order and only the first failure is reported, so a message with no
        ' From and no To mentions only From.
        If Trim(mstrFrom) = "" Then
            MsgBox("Please specify email from address", MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
            Return False
        ElseIf Trim(mstrTo) = "" Then
            MsgBox("Please specify email address for sending email", MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
            Return False
        ElseIf Trim(strSMPTHost) = "" Then
            MsgBox("Invalid configuration for send email", MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
            Return False
        End If

        Try
            ' Both dictionaries use the caller's keys, which ties each attachment to the stream it
            ' reads. That lets every stream be closed after sending.
            attchDictionary = New Dictionary(Of String, System.Net.Mail.Attachment)
            attchDictionary.Clear()

            fileStreams = New Dictionary(Of String, System.IO.FileStream)
            fileStreams.Clear()

            If Not IsNothing(dicMultipleFilePath) Then
                For Each strParaName As String In dicMultipleFilePath.Keys
                    ' Missing files are skipped without any message. The single
                    ' strAttechedFilePath is not checked, so a missing file there throws and is
                    ' reported by the Catch.
                    If Not IO.File.Exists(dicMultipleFilePath(strParaName)) Then
                        Continue For
                    End If

                    ' FileShare.ReadWrite lets the file be opened even while another process still
                    ' has it open for writing.
                    fileStreams.Add(strParaName, New IO.FileStream(dicMultipleFilePath(strParaName), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
                    ' The attachment takes only the file name, so a path such as C:\out\report.pdf
                    ' is sent as report.pdf.
                    AttachedFileInfo = New Net.Mail.Attachment(fileStreams(strParaName), System.IO.Path.GetFileName(dicMultipleFilePath(strParaName)))
                    attchDictionary.Add(strParaName, AttachedFileInfo)
                    AttachedFileInfo = Nothing
                Next
            End If

            If strAttechedFilePath <> "" Then
                attachmentStream = New IO.FileStream(strAttechedFilePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)

                AttachedFileInfo = New Net.Mail.Attachment(attachmentStream, System.IO.Path.GetFileName(strAttechedFilePath))
            End If
            Message = New System.Net.Mail.MailMessage
            With Message
                .From = New System.Net.Mail.MailAddress(Trim(mstrFrom), mstrDisplayName)
                .To.Add(Trim(mstrTo))
                If Trim(mstrCCAddress) <> "" Then
                    .CC.Add(Trim(mstrCCAddress))

                End If
                .Subject = mstrSubject
                .Body = mstrBody

                ' AttachedFileInfo is only set when strAttechedFilePath is non-empty, so this test
                ' uses the same condition.
                If strAttechedFilePath <> "" Then
                    .Attachments.Add(AttachedFileInfo)
                End If

                If Not IsNothing(attchDictionary) Then
                    For Each keyNameStr As String In attchDictionary.Keys
                        .Attachments.Add(attchDictionary(keyNameStr))
                    Next
                End If

                ' UTF-8 lets non-ASCII subjects and bodies survive transport.
                .SubjectEncoding = System.Text.Encoding.UTF8
                .BodyEncoding = System.Text.Encoding.UTF8
                .IsBodyHtml = mblnIsBodyHTML
                ' Every message is sent with High priority, whatever the caller sets.
                .Priority = Net.Mail.MailPriority.High
            End With

            Dim SmtpMail As New System.Net.Mail.SmtpClient
            With SmtpMail
                .Host = Trim(strSMPTHost)
                ' Port, SSL, timeout and credentials are applied only when username, password and
                ' port are all non-empty. For example, a username and password with a blank port
                ' send with only the host set, without authentication.
                If strSMPTUserName <> "" And strSMPTPassword <> "" And strSMPTPort <> "" Then
                    ' The trimmed text is converted to Integer implicitly, so a non-numeric port
                    ' throws and ends in the Catch.
                    .Port = Trim(strSMPTPort)
                    .EnableSsl = blnIsEnableSsl
                    ' 600000 milliseconds gives a ten-minute limit on the send.
                    .Timeout = 600000
                    ' A domain, when stored, is passed to NetworkCredential with the username and
                    ' password.
                    If Trim(strSMPTDomain) = "" Then
                        .Credentials = New System.Net.NetworkCredential(Trim(strSMPTUserName), Trim(strSMPTPassword))
                    Else
                        .Credentials = New System.Net.NetworkCredential(Trim(strSMPTUserName), Trim(strSMPTPassword), Trim(strSMPTDomain))
                    End If
                End If
                .Send(Message)
            End With
            SmtpMail = Nothing
            AttachedFileInfo = Nothing
            ' Closing the streams right after Send releases the files before the method returns
            ' True.
            If strAttechedFilePath <> "" Then
                attachmentStream.Close()
                attachmentStream.Dispose()
                attachmentStream = Nothing
            End If

            If Not IsNothing(fileStreams) Then
                For Each keyNameStr As String In fileStreams.Keys
                    attachmentStream = fileStreams(keyNameStr)
                    attachmentStream.Close()
                    attachmentStream.Dispose()
                    attachmentStream = Nothing
                Next
            End If
            Return True
        Catch ex As System.Exception
            MsgBox("Error while sending email. Error: " & ex.Message, MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
            Return False
        Finally
            ' Runs on both success and failure. Closing a FileStream that is already closed has no
            ' effect, so the keyed streams are always released.
            If Not IsNothing(fileStreams) Then
                For Each keyNameStr As String In fileStreams.Keys
                    fileStreams(keyNameStr).Close()
                Next
                fileStreams.Clear()
                fileStreams = Nothing
            End If

            If Not IsNothing(attchDictionary) Then
                attchDictionary.Clear()
                attchDictionary = Nothing

            End If


            Message = Nothing

            ' After a successful send attachmentStream is already Nothing, so this only closes the single
            ' attachment stream when an exception skipped the close above.
            If strAttechedFilePath <> "" And Not IsNothing(attachmentStream) Then
                attachmentStream.Close()
                attachmentStream.Dispose()
                attachmentStream = Nothing
            End If
        End Try

    End Function


    ''' <summary>
    ''' Returns the value column of the first row found for strKeyName, as text. It returns empty
    ''' text when no row matches or when the query fails; a failure also shows a message box.
    ''' </summary>
    Private Function getParameter(ByVal strKeyName As String) As String
        Dim dbCMD As SqlClient.SqlCommand
        Dim dbDRReader As SqlClient.SqlDataReader
        Dim strSQL As String = ""

        Try

            dbCMD = New SqlClient.SqlCommand

            With dbCMD
                strSQL = SQL_PARAMETER_SELECT_BY_KEY
                .CommandText = strSQL
                .Connection = m_dbConn
                .CommandType = CommandType.Text

                .Parameters.Clear()
                ' The key goes in as a command parameter and is not joined into the SQL text.
                .Parameters.AddWithValue(PARAMETER_KEY_NAME, strKeyName)

                ' The reader is closed in Finally because a SqlConnection allows only one open
                ' reader at a time, and SendEmail runs several lookups one after another on the
                ' same connection.
                dbDRReader = .ExecuteReader
                If dbDRReader.HasRows Then
                    dbDRReader.Read()
                    ' Only the first row is read; any further matching rows are ignored.
                    Return dbDRReader.Item(PARAM_VALUE_NAME).ToString

                Else
                    Return ""
                End If
            End With

        Catch dbSQLException As SqlClient.SqlException
            MsgBox(ERROR_HANDLING_MESSAGE_PREAMABLE & dbSQLException.Message, MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
            Return ""
        Catch ex As Exception
            MsgBox(ERROR_HANDLING_MESSAGE_PREAMABLE & ex.Message, MsgBoxStyle.Critical, Globals.gstrApplicationTitle)
            Return ""

        Finally
            If Not IsNothing(dbDRReader) Then
                dbDRReader.Close()
            End If
            dbDRReader = Nothing
            dbCMD.Parameters.Clear()
            dbCMD = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Blank or whitespace input counts as valid, so an empty optional field passes. Otherwise the
    ''' text is split on EMAIL_ADDRESS_SPLITER and every trimmed part must match the pattern. For
    ''' example, a good address, the separator and then "bad" returns False at the second part.
    ''' </summary>
    Public Function isEmailAddressValid(ByVal strEmailAddress As String) As Boolean
        Dim objemailSpliter As Object = Nothing
        Dim strEmailAddressData As String = ""
        Dim intIndex As Integer = 0
        Try
            ' If strEmailAddress is Nothing, Trim throws here, and the Catch reports it and
            ' returns False.
            If strEmailAddress.Trim = "" Then
                Return True
            Else
                objemailSpliter = Split(strEmailAddress, EMAIL_ADDRESS_SPLITER)

                If Not IsNothing(objemailSpliter) Then
                    For intIndex = 0 To UBound(objemailSpliter)
                        ' Spaces around each part are trimmed, so a space after the separator does
                        ' not fail the match.
                        strEmailAddressData = objemailSpliter(intIndex).ToString.Trim
                        If Not (System.Text.RegularExpressions.Regex.IsMatch(strEmailAddressData, REGULAR_EXPRESSION_VALIDATE_EMAIL_ADDRESS)) Then
                            Return False
                        End If

                    Next

                End If
                Return True
            End If

        Catch ex As Exception
            ' Unlike the other methods, errors here go through Globals.displayError instead of
            ' MsgBox.
            Globals.displayError(Globals.messageConstants.NULL_VALIDATION, ex.Message, Nothing)
            Return False

        Finally
            If Not IsNothing(objemailSpliter) Then
                objemailSpliter = Nothing
            End If
        End Try

    End Function


#End Region

End Class
