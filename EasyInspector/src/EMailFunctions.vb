Imports System.IO
Imports System.Net
Imports System.Net.Mail

''' <summary>
''' Sends the alert mail of the repeat monitoring. Every server and address setting comes from
''' the caller (the EMail tab of FrmSettings).
''' </summary>
Public Class EMailFunctions

    ''' <summary>
    ''' Sends one mail through host:port and returns True once the server has accepted it.
    ''' With an account the client logs in with account and password, and only over TLS
    ''' (STARTTLS, as the submission port 587 of Gmail and similar servers wants it), so the
    ''' password never crosses the line in clear. Without an account the mail goes to the server
    ''' unauthenticated and unencrypted, as to a local relay. Empty CC entries are skipped, and
    ''' of the attachments only the files that exist are attached. Any failure returns False, so
    ''' the monitoring loop that calls it goes on.
    ''' </summary>
    Friend Function FunctionSendMailFromGmail(ByVal host As String, ByVal port As Integer, ByVal account As String, ByVal password As String,
                                              ByVal mailFrom As String, ByVal mailTo As String, ByVal mailCC() As String,
                                              ByVal subject As String, ByVal body As String, ByVal attachments() As String) As Boolean
        Try
            Using msg As New MailMessage(mailFrom, mailTo, subject, body)
                If Not IsNothing(mailCC) Then
                    For Each cc As String In mailCC
                        If Not String.IsNullOrEmpty(cc) Then msg.CC.Add(cc)
                    Next
                End If
                If Not IsNothing(attachments) Then
                    For Each fileName As String In attachments
                        If Not String.IsNullOrEmpty(fileName) AndAlso File.Exists(fileName) Then msg.Attachments.Add(New Attachment(fileName))
                    Next
                End If

                Using client As New SmtpClient(host, port)
                    client.DeliveryMethod = SmtpDeliveryMethod.Network
                    If String.IsNullOrEmpty(account) Then
                        client.UseDefaultCredentials = False
                        client.EnableSsl = False
                    Else
                        client.UseDefaultCredentials = False
                        client.Credentials = New NetworkCredential(account, password)
                        client.EnableSsl = True
                    End If
                    client.Send(msg)
                End Using
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
