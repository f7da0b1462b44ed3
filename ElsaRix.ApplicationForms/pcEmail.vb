' Sends mail through System.Net.Mail and checks the syntax of email addresses. The ArrayList
' overload joins its lines and calls the String overload. That overload builds a MailMessage and
' adds semicolon-separated To, CC and BCC lists through addAddressPerRecipient. It attaches at
' most one file, if that file exists, and sends on the given server or, when none is given, on one
' taken from configuration. Any failure is published and raised again as VB error 2002.
' isValidEmailAddress stands alone: a character-level check that does not use MailAddress.
Option Strict On
Imports System.IO
Imports System.Net.Mail
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Public Class pcEmail

    ''' <summary>
    ''' Every line gets a trailing CrLf, so {"Hi","Bye"} becomes "Hi" CrLf "Bye" CrLf, ending with a
    ''' line break.
    ''' </summary>
    Public Sub SendMailOneAttachment(ByVal From As String, ByVal sendTo As String, ByVal Subject As String, ByVal Body As ArrayList, Optional ByVal AttachmentFile As String = "", Optional ByVal CC As String = "", Optional ByVal BCC As String = "", Optional ByVal SMTPServer As String = "", Optional ByVal isHTML As Boolean = False)
        Dim bodystr As String = "", line As String
        For Each line In body
            bodystr = bodystr & line & ControlChars.CrLf
        Next
        SendMailOneAttachment(From, sendTo, Subject, bodystr, AttachmentFile, CC, BCC, SMTPServer, isHTML)
    End Sub

    Public Function isValidEmailAddress(ByVal strCheck As String) As Boolean
        '-------------------------------------------------------------------
        'PURPOSE: Verification if strCheck is a valid email address.
        'NOTE:   This usually detects 95-99% of bad email addresses
        'ARGUEMENTS: strCheck -> String to check if EmailDaddress is
        '-------------------------------------------------------------------
        Dim efChr As String
        ' Any one of these characters anywhere in the address fails it, and that includes the
        ' space.
        Const efBadChrs As String = "!#$%^&*()=+{}[]|\;:'/?>,< "

        Dim x As Integer
        ' The function name serves as the result variable; each check sets it and exits at the
        ' first failure.
        isValidEmailAddress = InStr(1, strCheck, """") <= 0
        If Not isValidEmailAddress Then Exit Function
        isValidEmailAddress = InStr(1, strCheck, "..") <= 0
        If Not isValidEmailAddress Then Exit Function
        'Bad characters
        If Len(strCheck) > Len(efBadChrs) Then
            For x = 1 To Len(efBadChrs)
                If InStr(strCheck, Mid$(efBadChrs, x, 1)) > 0 Then  'fail
                    isValidEmailAddress = False
                    Exit Function
                End If
            Next
        Else
            For x = 1 To Len(strCheck)
                If InStr(efBadChrs, Mid$(strCheck, x, 1)) > 0 Then  'fail
                    isValidEmailAddress = False
                    Exit Function
                End If
            Next
        End If
        'One and only one @
        If InStr(1, strCheck, "@") > 1 Then
            isValidEmailAddress = Len(Left$(strCheck, InStr(1, strCheck, "@") - 1)) > 0
        Else
            isValidEmailAddress = False
        End If
        If Not isValidEmailAddress Then Exit Function
        strCheck = Right$(strCheck, Len(strCheck) - InStr(1, strCheck, "@"))
        isValidEmailAddress = InStr(1, strCheck, "@") <= 0
        If Not isValidEmailAddress Then Exit Function
        ' efChr is the domain after its first dot and strCheck becomes the label before it:
        ' "mail.example.com" gives "example.com" and "mail". A domain without a dot, as in
        ' "a@localhost", or a trailing dot, as in "a@b.", fails at the next check.
        efChr = Right$(strCheck, Len(strCheck) - InStr(1, strCheck, "."))
        isValidEmailAddress = (Len(efChr) > 0 And InStr(1, strCheck, ".") > 0 And (InStr(1, strCheck, ".") < Len(strCheck)))
        If Not isValidEmailAddress Then Exit Function
        'Subdomains
        strCheck = Left$(strCheck, Len(strCheck) - Len(efChr) - 1)
        Do While InStr(1, strCheck, ".") > 1
            If Len(strCheck) >= InStr(1, strCheck, ".") Then
                strCheck = Left$(strCheck, Len(strCheck) - (InStr(1, strCheck, ".") - 1))
            Else
                isValidEmailAddress = False
                Exit Function
            End If
        Loop
        ' "a@.com" reaches here with an empty first label and fails: the domain is ".com", efChr
        ' is "com" and Left$ takes 0 characters.
        If strCheck = "." Or Len(strCheck) = 0 Then isValidEmailAddress = False
    End Function

    Public Sub SendMailOneAttachment(ByVal From As String, ByVal sendTo As String, ByVal Subject As String, ByVal Body As String, Optional ByVal AttachmentFile As String = "", Optional ByVal CC As String = "", Optional ByVal BCC As String = "", Optional ByVal SMTPServer As String = "", Optional ByVal isHTML As Boolean = False)
        Try
            'Create  message
            Dim message As New MailMessage()
            ' MailAddress throws a FormatException for a malformed sender, which ends up as error
            ' 2002.
            message.From = New MailAddress(From)
            message.Subject = Subject
            message.Body = Body
            message.IsBodyHtml = isHTML

            If sendTo <> "" Then
                addAddressPerRecipient(message, sendTo, "TO")
            End If
            If CC <> "" Then
                addAddressPerRecipient(message, CC, "CC")
            End If
            If BCC <> "" Then
                addAddressPerRecipient(message, BCC, "BCC")
            End If

            Dim smtpClient As SmtpClient
            ' File.Exists returns False for the default empty string, so omitting AttachmentFile
            ' sends no attachment.
            If File.Exists(AttachmentFile) Then
                ' Add the attachment file(s). Only one for now
                ' Create a MailAttachment
                Dim attachment As New Attachment(AttachmentFile)
                ' Attach the File to the message
                message.Attachments.Add(attachment)
            End If
            If SMTPServer <> "" Then
                smtpClient = New SmtpClient(SMTPServer)
            Else
                ' A parameterless SmtpClient takes its host from the system.net mailSettings
                ' section of the configuration.
                smtpClient = New SmtpClient
            End If
            smtpClient.Send(message)
            ' Disposing the message releases its attachment file too.
            message.Dispose()
            smtpClient.Dispose()
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Raise(2002, "Send Email", "Error sending email. " & ex.Message)
        End Try
    End Sub

    Private Sub addAddressPerRecipient(ByVal message As MailMessage, ByVal listOfAddresses As String, ByVal addressType As String)
        Dim mailAddress As MailAddress
        Dim addrStr() As String, addr As String
        addrStr = listOfAddresses.Split(New Char() {";"c})
        For Each addr In addrStr
            If addr = "" Then Exit For
            mailAddress = New MailAddress(addr.Trim)
            ' Any addressType other than these three adds nothing.
            Select Case addressType
                Case "TO"
                    message.To.Add(mailAddress)
                Case "CC"
                    message.CC.Add(mailAddress)
                Case "BCC"
                    message.Bcc.Add(mailAddress)
            End Select
        Next
    End Sub
End Class
