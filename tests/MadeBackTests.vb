''' <summary>
''' MadeBack run as a user runs it: mono MadeBack.exe Action ..., each run with a temp folder of its
''' own, where the log MadeBack.txt is written. The source of Zip and UnZip is upper-cased by the
''' program, so the tests give upper-case names relative to the working folder.
''' </summary>
Public Class MadeBackTests

    ''' <summary>
    ''' Each test gets its own folder, which is both the program's working directory and where
    ''' MadeBack.txt appears.
    ''' </summary>
    Private ReadOnly pasta As String = NovaPasta()

    ''' <summary>
    ''' Runs MadeBack.exe with pasta as working folder. The string returned is what the Help and
    ''' ShowLog tests check as the program's printed output.
    ''' </summary>
    Private Function MadeBack(ParamArray args() As String) As String
        Return Executar("MadeBack.exe", pasta, args)
    End Function

    ''' <summary>
    ''' Returns an empty string when no log has been written, so DoesNotContain checks pass when an
    ''' action logged nothing at all.
    ''' </summary>
    Private Function Log() As String
        Dim caminho As String = Path.Combine(pasta, "MadeBack.txt")
        Return If(File.Exists(caminho), File.ReadAllText(caminho), String.Empty)
    End Function

    <Fact>
    Public Sub ZipGnt_e_UnZip_com_destinos_padrao_restauram_o_arquivo()
        ' The 5000 repeated characters make the content compressible, which lets the size check
        ' below tell a compressed archive from a copy.
        File.WriteAllText(Path.Combine(pasta, "VENDAS.XLT"), "planilha de vendas " & New String("x"c, 5000))
        ' With no destination, ZipGnt writes VENDAS.XLT.Zip next to the source and a marker file
        ' VENDAS.XLT.Zip.txt mentioning a temporary file.
        MadeBack("ZipGnt", "VENDAS.XLT")
        Assert.True(File.Exists(Path.Combine(pasta, "VENDAS.XLT.Zip")))
        Assert.Contains("Arquivo temporario", File.ReadAllText(Path.Combine(pasta, "VENDAS.XLT.Zip.txt")))
        Assert.True(New FileInfo(Path.Combine(pasta, "VENDAS.XLT.Zip")).Length < 5000)

        ' The archive is renamed so UnZip's default destination, the name without its .ZIP ending,
        ' is COPIA.XLT. The original stays in place for the comparison.
        File.Move(Path.Combine(pasta, "VENDAS.XLT.Zip"), Path.Combine(pasta, "COPIA.XLT.ZIP"))
        MadeBack("UnZip", "COPIA.XLT.ZIP")
        Assert.Equal(File.ReadAllText(Path.Combine(pasta, "VENDAS.XLT")), File.ReadAllText(Path.Combine(pasta, "COPIA.XLT")))
        Assert.Contains("Zip VENDAS.XLT em VENDAS.XLT.Zip", Log())
        Assert.Contains("UnZip COPIA.XLT.ZIP em COPIA.XLT", Log())
    End Sub

    <Fact>
    Public Sub Zip_com_destino_dado_nao_escreve_marcador_e_fonte_ausente_nada_faz()
        File.WriteAllText(Path.Combine(pasta, "A.TXT"), "abc")
        ' The action name is matched without case ("zip"). Given an explicit destination, no .txt
        ' marker is written.
        MadeBack("zip", "A.TXT", "saida.gz")
        Assert.True(File.Exists(Path.Combine(pasta, "saida.gz")))
        Assert.False(File.Exists(Path.Combine(pasta, "saida.gz.txt")))
        ' A missing source is skipped silently: neither action may leave its file name in the log.
        MadeBack("Zip", "NAOEXISTE.TXT")
        MadeBack("UnZip", "NAOEXISTE.ZIP")
        Assert.DoesNotContain("NAOEXISTE", Log())
    End Sub

    <Fact>
    Public Sub SendMail_entrega_destinatarios_assunto_corpo_e_anexo()
        File.WriteAllText(Path.Combine(pasta, "anexo.txt"), "conteudo do anexo")
        ' The GUID makes the subject unique, so the message can be picked out of everything the
        ' local SMTP server has received in this run.
        Dim assunto As String = "Vendas_" & Guid.NewGuid.ToString("N")
        ' Both recipients travel as one argument separated by ';', and the attachment path comes
        ' last.
        MadeBack("SendMail", "127.0.0.1", PortaSMTP.ToString, "NAO", "usuario", "senha", "vendas@empresa.example", "resposta@empresa.example",
                 assunto, "Corpo_da_mensagem", "um@destino.example;dois@destino.example", Path.Combine(pasta, "anexo.txt"))
        Dim msg As String = MensagensRecebidas().Last(Function(m) m.Contains(assunto))
        Assert.Contains("um@destino.example", msg)
        Assert.Contains("dois@destino.example", msg)
        Assert.Contains("Corpo_da_mensagem", msg)
        Assert.Contains("anexo.txt", msg)
        ' The attachment body is expected base64-encoded inside the captured MIME text.
        Assert.Contains(Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("conteudo do anexo")), msg)
        Assert.Contains("SendMail para um@destino.example;dois@destino.example Assunto:" & assunto, Log())
    End Sub

    <Fact>
    Public Sub SendMail_sem_servidor_registra_falha()
        ' Nothing listens on port 1, so the send fails. The failure must show up as a
        ' SendMail-Falha log line.
        MadeBack("SendMail", "127.0.0.1", "1", "NAO", "u", "s", "a@b.example", "", "Assunto", "Corpo", "c@d.example")
        Assert.Contains("SendMail-Falha para c@d.example Assunto:Assunto", Log())
    End Sub

    <Fact>
    Public Sub FTP_upload_e_download_pelo_servidor_local()
        Dim servidor As String = "127.0.0.1:" & PortaFTP
        Dim usuario As String = Environment.GetEnvironmentVariable("ENT_FTP_USER")
        Dim senha As String = Environment.GetEnvironmentVariable("ENT_FTP_PASS")
        ' The leading '/' places the file at the server root, which PastaFTP maps to on disk. The
        ' GUID keeps reruns from colliding.
        Dim nome As String = "/vnd_" & Guid.NewGuid.ToString("N") & ".xlt"
        File.WriteAllText(Path.Combine(pasta, "origem.xlt"), "dados para o servidor")
        MadeBack("ftpUpLoad", servidor, usuario, senha, Path.Combine(pasta, "origem.xlt"), nome)
        Assert.Equal("dados para o servidor", File.ReadAllText(PastaFTP & nome))

        MadeBack("ftpDownload", servidor, usuario, senha, nome, Path.Combine(pasta, "baixado.xlt"))
        Assert.Equal("dados para o servidor", File.ReadAllText(Path.Combine(pasta, "baixado.xlt")))
        Assert.Contains("ftpUpLoad " & Path.Combine(pasta, "origem.xlt"), Log())
        Assert.Contains("ftpDownload " & Path.Combine(pasta, "baixado.xlt"), Log())
        Using leitor As StreamReader = Global.MadeBack.MadeFTP.ListarPasta(servidor, usuario, senha, "/")
            ' The listing shows names without the leading slash, hence Substring(1).
            Assert.Contains(nome.Substring(1), leitor.ReadToEnd())
        End Using

        ' A wrong password must log ftpUpLoad-Falha and leave no file on the server.
        MadeBack("ftpUpLoad", servidor, usuario, "errada", Path.Combine(pasta, "origem.xlt"), nome & "2")
        Assert.Contains("ftpUpLoad-Falha", Log())
        Assert.False(File.Exists(PastaFTP & nome & "2"))
    End Sub

    <Fact>
    Public Sub Run_executa_o_comando()
        Dim script As String = Path.Combine(pasta, "marca.sh")
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo executado > """ & Path.Combine(pasta, "marca.txt") & """" & vbLf)
        Process.Start("chmod", "+x """ & script & """").WaitForExit()
        MadeBack("Run", script)
        ' Polls for up to 50 × 100 ms, so the test passes whether or not Run waits for the command
        ' to finish.
        For i As Integer = 1 To 50
            If File.Exists(Path.Combine(pasta, "marca.txt")) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.Exists(Path.Combine(pasta, "marca.txt")))
    End Sub

    <Fact>
    Public Sub Help_mostra_titulo_descricao_e_funcoes()
        Dim saida As String = MadeBack("Help")
        Assert.StartsWith("MadeBack - ", saida)
        ' Every action must appear as a " * Name - " line after the "MadeBack - " title.
        For Each acao As String In {"Run", "Zip", "UnZip", "SendMail", "ftpDownload", "ftpUpLoad", "OpenLog", "ShowLog", "DeleteLog", "Help"}
            Assert.Contains(" * " & acao & " - ", saida)
        Next
    End Sub

    <Fact>
    Public Sub ShowLog_filtra_sem_caso_e_DeleteLog_apaga()
        ' Mixed-case lines let the filter below show that matching ignores case.
        File.WriteAllText(Path.Combine(pasta, "MadeBack.txt"), "linha um" & vbLf & "Linha Dois" & vbLf & "terceira" & vbLf)
        Dim todas As String = MadeBack("ShowLog")
        Assert.StartsWith(Path.Combine(pasta, "MadeBack.txt"), todas)
        Assert.Contains("Linha Dois", todas)
        Assert.Contains("terceira", todas)

        ' Filters are alternatives: "linha um" is kept through UM and "Linha Dois" through DOIS,
        ' while "terceira" matches neither.
        Dim filtradas As String = MadeBack("ShowLog", "DOIS", "UM")
        Assert.Contains("linha um", filtradas)
        Assert.Contains("Linha Dois", filtradas)
        Assert.DoesNotContain("terceira", filtradas)

        ' OpenLog must leave the log file in place; only DeleteLog removes it.
        MadeBack("OpenLog")
        Assert.True(File.Exists(Path.Combine(pasta, "MadeBack.txt")))
        MadeBack("DeleteLog")
        Assert.False(File.Exists(Path.Combine(pasta, "MadeBack.txt")))
        ' Runs again with no log present. The test only requires that it returns.
        MadeBack("DeleteLog")
    End Sub

End Class
