' Sends an email over SMTP and prepares its inputs. The string overload of smtpSendMail splits the
' recipients and attachment paths at semicolons with retLst and turns the paths into attachments,
' dropping files that do not exist. It then calls the list overload, which builds the message,
' sends it through SmtpClient and reports success as a Boolean instead of throwing. The Dialogar
' flag only switches console progress messages on.
Imports System.Net.Mail
Imports System.IO
Public Class MadeMail

    Public Shared Function StringPath_to_AttachmentArray(ByVal caminhoAnexos As List(Of String)) As List(Of Attachment)
        Dim listaRet As New List(Of Attachment)
        ' Paths of missing files are skipped silently, so the result can be shorter than the
        ' input, and an empty list means no file was found.
        For Each caminhoAnexo As String In caminhoAnexos
            If File.Exists(caminhoAnexo) Then
                listaRet.Add(New Attachment(caminhoAnexo))
            End If
        Next
        Return listaRet
    End Function

    ''' <summary>
    ''' Returns Nothing when the file does not exist; the list overload of smtpSendMail skips such
    ''' entries.
    ''' </summary>
    Public Shared Function StringPath_to_Attachment(ByVal caminhoAnexo As String) As Attachment
        Dim ret As Attachment = Nothing
        If File.Exists(caminhoAnexo) Then
            ret = New Attachment(caminhoAnexo)
        End If
        Return ret
    End Function

    Public Shared Function smtpSendMail(ByVal servidorSMTP As String, ByVal porta As Integer, ByVal habilitarSSL As Boolean, _
                                        ByVal usuario As String, ByVal senha As String, _
                                        ByVal remetente As String, ByVal responderPara As String, ByVal assunto As String, ByVal corpo As String, _
                                        ByVal Dialogar As Boolean, _
                                        ByVal destinatarios As String, ByVal anexos As String) As Boolean
        Return smtpSendMail(servidorSMTP, porta, habilitarSSL, _
                            usuario, senha, _
                            remetente, responderPara, assunto, corpo, _
                            Dialogar, _
                            retLst(destinatarios), StringPath_to_AttachmentArray(retLst(anexos)))
    End Function

    Public Shared Function smtpSendMail(ByVal servidorSMTP As String, ByVal porta As Integer, ByVal habilitarSSL As Boolean, _
                                        ByVal usuario As String, ByVal senha As String, _
                                        ByVal remetente As String, ByVal responderPara As String, ByVal assunto As String, ByVal corpo As String, _
                                        ByVal Dialogar As Boolean, _
                                        ByVal destinatarios As List(Of String), ByVal anexos As List(Of Attachment)) As Boolean
        Dim funcSucess As Boolean = False

        Dim exibeNosDestinatarios As String = String.Empty

        Dim msg As MailMessage = Nothing
        Dim smtp As SmtpClient = Nothing

        ' An empty recipient list only prints a note; sending is still attempted, and its outcome
        ' decides the result.
        If destinatarios.Count = 0 Then
            If Dialogar Then Console.WriteLine("Não há destinatários")
        End If

        Try
            msg = New MailMessage
            ' Define Remetente
            msg.From = New MailAddress(remetente)
            ' Define Assunto
            msg.Subject = assunto
            ' Define se deve Responder Para outro endereço
            If Not responderPara.Trim = String.Empty Then
                msg.ReplyTo = New MailAddress(responderPara)
            End If

            msg.Body = corpo

            Dim itemDestinatario As String
            For Each itemDestinatario In destinatarios
                exibeNosDestinatarios &= itemDestinatario & ", "
                msg.To.Add(itemDestinatario)
            Next

            Dim itemAnexo As Attachment
            For Each itemAnexo In anexos
                ' Nothing entries are skipped, as StringPath_to_Attachment can return them.
                If Not IsNothing(itemAnexo) Then
                    msg.Attachments.Add(itemAnexo)
                End If
            Next

            smtp = New SmtpClient(servidorSMTP, porta)

            ' Credentials are always set, even when the user and password are empty.
            smtp.Credentials = New System.Net.NetworkCredential(usuario, senha)

            If habilitarSSL Then smtp.EnableSsl = True


            smtp.DeliveryMethod = SmtpDeliveryMethod.Network

            If Dialogar Then Console.WriteLine("Enviando email para  " & exibeNosDestinatarios)
            smtp.Send(msg)
            ' Reached only when every step from building the addresses to Send finishes without an
            ' exception; any exception makes the function return False.
            funcSucess = True
        Catch ex As Exception
            If Dialogar Then Console.WriteLine(ex.Message)
        Finally
            ' The attachments' files, the message and the connection are released either way.
            For Each anexo As Attachment In anexos
                ' Attachments passed in are disposed here, so the caller cannot reuse those
                ' objects after this call, whether or not it succeeded.
                If Not IsNothing(anexo) Then anexo.Dispose()
            Next
            If Not IsNothing(msg) Then msg.Dispose()
            If Not IsNothing(smtp) Then smtp.Dispose()
            If Dialogar Then
                If funcSucess Then
                    Console.WriteLine("email enviado com sucesso!")
                Else
                    Console.WriteLine("falha ao enviar email!")
                End If
            End If
        End Try

        Return funcSucess
    End Function

    ''' <summary>
    ''' Splits on semicolons without trimming: "a@x;b@y" finds ";" at 4 and adds Mid(1,3), "a@x",
    ''' then finds none after 4 and adds the last 3 characters, "b@y". An empty string gives an
    ''' empty list, a string without ";" gives one entry, and a trailing ";" gives a final empty
    ''' entry.
    ''' </summary>
    Public Shared Function retLst(ByVal listaValores As String) As List(Of String)
        Dim lst As New List(Of String)
        If listaValores.Length > 0 Then
            Dim x As Integer = 0
            Dim xx As Integer = 0

            ' Each pass consumes at least one character, so Length + 1 passes are enough to reach
            ' the end.
            For ii = 1 To listaValores.Length + 1
                xx = InStr(x + 1, listaValores, ";")
                If xx = 0 Then
                    If x = 0 Then
                        lst.Add(listaValores)
                    Else
                        lst.Add(Mid(listaValores, x + 1, listaValores.Length - x))
                    End If
                    Exit For
                End If
                lst.Add(Mid(listaValores, x + 1, xx - x - 1))
                x = xx
            Next
        End If
        Return lst
    End Function

    Private Sub Anotacoes()
    End Sub

End Class
