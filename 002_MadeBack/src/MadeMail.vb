' Sends an email through an SMTP server with optional SSL and login credentials, and reports
' success as a Boolean instead of throwing. The string overload passes its recipient and
' attachment arguments through retLst and hands the resulting lists to the list overload. The list
' overload builds a MailMessage, adds every recipient and every attachment path that exists on
' disk, then sends it with a new SmtpClient. When Dialogar is True, progress and any error message
' are written to the console; otherwise a failure shows only as a False result.
Imports System.Net.Mail
Public Class MadeMail
    Public Shared Function smtpSendMail(servidorSMTP As String, porta As Integer, habilitarSSL As Boolean, usuario As String, senha As String, remetente As String, responderPara As String, assunto As String, corpo As String, Dialogar As Boolean, destinatarios As String, anexos As String) As Boolean
        ' Only the form of the recipients and attachments changes here; every other argument is
        ' passed through unchanged.
        Return smtpSendMail(servidorSMTP, porta, habilitarSSL, usuario, senha, remetente, responderPara, assunto, corpo, Dialogar, retLst(destinatarios), retLst(anexos))
    End Function
    ''' <summary>
    ''' Returns True only when client.Send completes without throwing; an exception from address
    ''' parsing, attachment opening or sending is caught and yields False.
    ''' </summary>
    Public Shared Function smtpSendMail(servidorSMTP As String, porta As Integer, habilitarSSL As Boolean, usuario As String, senha As String, remetente As String, responderPara As String, assunto As String, corpo As String, Dialogar As Boolean, destinatarios As List(Of String), anexos As List(Of String)) As Boolean
        Dim resp As Boolean = False
        Dim destinos As String
        Dim destino As String
        Dim anexo As String

        destinos = String.Empty
        Dim Mensagem As MailMessage = Nothing
        Dim client As SmtpClient = Nothing

        ' An empty list only produces a console notice; execution still continues into the Try, so
        ' Send decides the outcome.
        If destinatarios.Count = 0 Then
            If Dialogar Then
                Console.WriteLine("Não há destinatários")
            End If
        End If

        Try
            Mensagem = New MailMessage()

            Mensagem.From = New MailAddress(remetente)
            Mensagem.Subject = assunto
            ' A blank or whitespace-only responderPara leaves ReplyTo unset; a Nothing value makes
            ' Trim throw, and that exception is caught here as a failure.
            If responderPara.Trim() <> String.Empty Then
                Mensagem.ReplyTo = New MailAddress(responderPara)
            End If
            Mensagem.Body = corpo

            For Each destino In destinatarios
                ' destinos is used only for the console message; for recipients a and b it becomes
                ' "a, b, ".
                destinos = destinos + destino + ", "
                Mensagem.[To].Add(destino)
            Next

            For Each anexo In anexos
                ' Attachment paths that do not exist are skipped silently rather than failing the
                ' send.
                If IO.File.Exists(anexo) Then

                    Mensagem.Attachments.Add(New Attachment(anexo))
                End If
            Next


            client = New SmtpClient(servidorSMTP, porta)
            ' Credentials are set on every call, even when usuario and senha are empty.
            client.Credentials = New System.Net.NetworkCredential(usuario, senha)
            If habilitarSSL Then
                client.EnableSsl = True
            End If
            client.DeliveryMethod = SmtpDeliveryMethod.Network


            If Dialogar Then
                Console.WriteLine("Enviando email para  " + destinos)
            End If
            client.Send(Mensagem)

            ' Reached only after Send returns, so True means the server accepted the message.
            resp = True

        Catch ex As Exception

            If Dialogar Then
                Console.WriteLine(ex.Message)
            End If
        Finally
            ' The message with its attachments' files, and the client, are released either way.
            If Not IsNothing(Mensagem) Then Mensagem.Dispose()
            If Not IsNothing(client) Then client.Dispose()
            If Dialogar Then
                If resp Then
                    Console.WriteLine("email enviado com sucesso!")
                Else
                    Console.WriteLine("falha ao enviar email!")
                End If
            End If

        End Try

        Return resp
    End Function

    ''' <summary>
    ''' Contains only commented shell notes for configuring a local mail server to send mail only
    ''' from localhost; it runs no code.
    ''' </summary>
    Private Sub Anotacoes()
        'http://www.howtoforge.com/configuring-postfix-as-send-only-smtp-server

        'configurando o postfix como servidor de email

        'postconf -e "mailbox_command ="
        'postconf -e "smtpd_banner = $myhostname"
        'postconf -e "biff = no"
        'postconf -e "append_dot_mydomain = no"
        'postconf -e "myorigin =$myhostname"
        'postconf -e "inet_interfaces = localhost"
        'postconf -e "mydestination = localhost"
        'postconf -e "local_transport = error: local delivery disabled"
        'postconf -e  "mynetworks = 127.0.0.0/8" 
        'postconf -e "smtpd_client_restrictions = permit_mynetworks, reject"
    End Sub

End Class
