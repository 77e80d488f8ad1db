' Sends one plain-text email through MailKit, taking the server, port, connection type, sender and
' login data from cls_Settings. Connect, then Authenticate, then Send run in that order inside one
' Using, so the client is disposed after each mail. Any error is logged and returns False. With
' showError it is also shown in a message box.
Option Strict On
Option Explicit On
Option Infer On

Imports System.Net.Mail
Imports ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis

Public Class clsSrvMail
    Private Shared ProgName As String = "Erinnerungsdienst: eMail-Versand"

    Public Shared Function MailVersand(ByVal Empfänger As String, ByVal Betreff As String, ByVal Text As String, ByVal objSettings As cls_Settings, Optional showError As Boolean = False) As Boolean
        ' The function result starts as True and is set to False only in the Catch block.
        MailVersand = True

        Try
            ' Create the message.
            Using smtpServer As New MailKit.Net.Smtp.SmtpClient()

                Dim message As New MimeKit.MimeMessage()
                ' EmailAbsender is the display name and EmailAdresse the address. The recipient
                ' gets an empty display name.
                message.From.Add(New MimeKit.MailboxAddress(objSettings.EmailAbsender, objSettings.EmailAdresse))
                message.To.Add(New MimeKit.MailboxAddress("", Empfänger))

                message.Subject = Betreff
                message.Body = New MimeKit.TextPart("plain") With {
                    .Text = Text
                }

                ' Send the message.
                smtpServer.Connect(objSettings.EmailSMTPServer, objSettings.Port, CType(objSettings.VerbindungsTyp, MailKit.Security.SecureSocketOptions))

                ' This must run after Connect, because the list is filled from what the server
                ' offers. Removing XOAUTH2 makes Authenticate use a user name and password
                ' mechanism.
                smtpServer.AuthenticationMechanisms.Remove("XOAUTH2")

                If objSettings.EmailAnmeldung Then
                    smtpServer.Authenticate(objSettings.EmailBenutzername, objSettings.EmailKennwort)
                End If

                smtpServer.Send(message)
            End Using

        Catch ex As Exception
            If showError Then
                ' The message box appears only when showError is set. Logging and the False result
                ' happen either way.
                MessageBox.Show("Es trat folgender Fehler beim Emailversand auf: " & vbCrLf & ex.Message)
            End If
            clsEventLogger.logEvent(ex, "Problem beim Versand einer eMail.", ProgName)
            MailVersand = False

        End Try
    End Function
End Class
