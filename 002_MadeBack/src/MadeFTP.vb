Imports System.IO
Imports System.Net

Public Class MadeFTP

    Public Shared Function FileUpload(serverFTP As String, userFTP As String, senhaFTP As String, caminhoOrigem As String, caminhoDestino As String, Dialogar As Boolean) As Boolean
        Dim retorno As Boolean = False
        Dim fs As FileStream = Nothing
        Dim requestStream As Stream = Nothing
        Try
            If Dialogar Then
                Console.WriteLine("Tentando efetuar UpLoad ...")
            End If
            Dim url As String = "ftp://" & serverFTP & caminhoDestino
            Dim request As FtpWebRequest = CType(WebRequest.Create(url), FtpWebRequest)
            request.Credentials = New NetworkCredential(userFTP, senhaFTP)
            request.KeepAlive = True
            request.UseBinary = True
            request.Method = WebRequestMethods.Ftp.UploadFile
            fs = File.OpenRead(caminhoOrigem)
            ' The upper bound is Length - 1, so an empty file yields a zero-length array and
            ' uploads no bytes; a file larger than the Integer range makes CInt throw, and the
            ' call returns False.
            Dim buffer(CInt(fs.Length - 1)) As Byte
            fs.Read(buffer, 0, buffer.Length)
            fs.Close()
            requestStream = request.GetRequestStream()
            requestStream.Write(buffer, 0, buffer.Length)
            requestStream.Close()
            ' Reached only when every step above succeeded; any exception leaves retorno False.
            retorno = True
        Catch ex As Exception
        Finally
            ' The file and the request stream are closed on a failure too.
            If Not IsNothing(fs) Then fs.Close()
            If Not IsNothing(requestStream) Then requestStream.Close()
            If Dialogar Then
                If retorno Then
                    Console.WriteLine("UpLoad efetuado com sucesso!")
                Else
                    Console.WriteLine("falha ao efetuar UpLoad!")
                End If
            End If
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Unlike the upload, KeepAlive is off, so the control connection closes after this transfer.
    ''' </summary>
    Public Shared Function FileDownload(serverFTP As String, userFTP As String, senhaFTP As String, caminhoOrigem As String, caminhoDestino As String, Dialogar As Boolean) As Boolean
        Dim retorno As Boolean = False
        Try
            If Dialogar Then
                Console.WriteLine("Tentando efetuar DownLoad ...")
            End If
            Dim url As String = serverFTP & caminhoOrigem
            url = "ftp://" & url
            Dim request As FtpWebRequest = CType(WebRequest.Create(url), FtpWebRequest)
            request.Credentials = New NetworkCredential(userFTP, senhaFTP)
            request.KeepAlive = False
            request.UseBinary = True
            request.Method = WebRequestMethods.Ftp.DownloadFile
            Using response As FtpWebResponse = CType(request.GetResponse(), FtpWebResponse)
                Using responseStream As Stream = response.GetResponseStream()
                    ' FileMode.Create overwrites an existing destination, and a failure midway
                    ' leaves the bytes already written on disk.
                    Using fs As New FileStream(caminhoDestino, FileMode.Create)
                        Dim buffer(2047) As Byte
                        Dim lidos As Integer = 0
                        ' Copies in 2 KB chunks until Read returns 0; the final zero-byte Write
                        ' changes nothing.
                        Do
                            lidos = responseStream.Read(buffer, 0, buffer.Length)
                            fs.Write(buffer, 0, lidos)
                        Loop While lidos <> 0
                        responseStream.Close()
                        fs.Flush()
                        fs.Close()
                    End Using
                    responseStream.Close()
                End Using
                response.Close()
            End Using
            retorno = True
        Catch ex As Exception
        Finally
            If Dialogar Then
                If retorno Then
                    Console.WriteLine("DownLoad efetuado com sucesso!")
                Else
                    Console.WriteLine("falha ao efetuar DownLoad!")
                End If
            End If
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Returns a reader over the server's name-only listing of the folder, one entry per line.
    ''' Errors are not caught here and reach the caller.
    ''' </summary>
    Public Shared Function ListarPasta(serverFTP As String, userFTP As String, senhaFTP As String, pastaFTP As String) As StreamReader
        Dim request As FtpWebRequest = CType(WebRequest.Create("ftp://" & serverFTP & pastaFTP), FtpWebRequest)
        request.Credentials = New NetworkCredential(userFTP, senhaFTP)
        request.Method = WebRequestMethods.Ftp.ListDirectory
        ' The caller reads the listing and closes the reader.
        Dim reader As New StreamReader(request.GetResponse().GetResponseStream())
        Return reader
    End Function

End Class
