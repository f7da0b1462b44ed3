Option Strict On
Option Explicit On 
Public Class pcViewDiagnostics
    Inherits System.Windows.Forms.Form

    Dim m_LogFile As String
    Dim m_SMTPServer As String

    Public Property LogFile() As String
        Get
            Return m_LogFile
        End Get
        Set(ByVal Value As String)
            m_LogFile = Value
        End Set
    End Property

    Public Property SMTPServer() As String
        Get
            Return m_SMTPServer
        End Get
        Set(ByVal Value As String)
            m_SMTPServer = Value
        End Set
    End Property

    Private Sub pbOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbOK.Click
        Me.Close()
    End Sub

    Private Sub pcViewDiagnostics_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'load in the file
        If Not m_LogFile = "" Then
            ' The box holds a plain text copy, and an empty LogFile leaves the box blank.
            RichTextBox1.LoadFile(m_LogFile, RichTextBoxStreamType.PlainText)
        End If
    End Sub

    Private Sub pbEmailLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbEmailLog.Click
        'email the log file
        Try
            'send-- although i don't like hard coding this in,
            'simpler than writing to the database since you
            'are only sending to me :)
            Dim c_Email As New pcEmail

            ' An unset server compares equal to an empty string, so Nothing is caught too, before
            ' any button is disabled.
            If m_SMTPServer = "" Then
                MsgBox("Please enter your SMTP server in your application settings.", MsgBoxStyle.Exclamation, "Unable to email log")
                Exit Sub
            End If

            'disable the controls
            Me.pbEmailLog.Enabled = False
            ' Both buttons stay disabled while SendMailOneAttachment runs, so the form cannot be
            ' closed mid-send.
            Me.pbOK.Enabled = False
            ' The body is the text in the box, not the file, so any edits made in the box are what
            ' gets sent.
            c_Email.SendMailOneAttachment("administrator@ElsaRix.com", "Support@ElsaRix.com", "Diagnostics File", RichTextBox1.Text, "", "", "", m_SMTPServer, False)
            Me.pbEmailLog.Enabled = True
            Me.pbOK.Enabled = True
            MsgBox("Your log has been queued for emailing to ElsaRix support.", MsgBoxStyle.OkOnly, "Log emailed")
        Catch ex As Exception
            ' Every failure is reported as error 2002 with the original exception's message, and
            ' the buttons are enabled again.
            Me.pbEmailLog.Enabled = True
            Me.pbOK.Enabled = True
            Err.Raise(2002, "Send Email", "Error sending email. " & ex.Message)
        End Try


    End Sub
End Class
