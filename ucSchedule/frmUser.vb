Option Explicit On 

Imports System.Windows.Forms

Public Class frmUser
    Inherits System.Windows.Forms.Form

    Dim m_account As String
    Dim m_password As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public ReadOnly Property Account() As String
        Get
            Return m_account
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return m_password
        End Get
    End Property

    Private Sub frmUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        efAccount.Text = Environment.GetEnvironmentVariable("USERDOMAIN") & "\" & Environment.UserName
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' On a mismatch the form stays open, so the user can retype.
        If efPassword.Text <> efConfirmPassword.Text Then
            MsgBox("Passwords don't match. Try again.", MsgBoxStyle.Critical, "Password Mismatch")
        Else
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Values are copied here, just before Close, so the properties hold only a confirmed
            ' entry.
            m_account = efAccount.Text
            m_password = efPassword.Text
            Me.Close()
        End If
    End Sub

End Class
