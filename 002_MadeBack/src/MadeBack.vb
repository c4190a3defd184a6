' Command-line entry point that reads an action name from the first argument and dispatches to
' zipping, mail sending, FTP transfer, launching a program or file, or showing or deleting a log.
' Main matches the action case-insensitively against the Actions names and pulls the remaining
' positional arguments through retParam. It then calls MadeZip, MadeMail or MadeFTP and records
' each outcome through ProduzirRastro. The log is one text file in the user's temp folder, shared
' by the writer, by the reader MostrarRastro, and by the OpenLog and DeleteLog actions. Any
' exception escaping an action is caught in Main, and only its message is printed.
Imports System.IO

Module MadeBack
    ''' <summary>
    ''' Member names double as the command words: Main compares each uppercased ToString with the
    ''' uppercased first argument, so renaming a member changes both the accepted command and the
    ''' help text.
    ''' </summary>
    Public Enum Actions
        Zip
        ZipGnt
        UnZip
        SendMail
        ftpUpLoad
        ftpDownload
        Run
        Help
        ShowLog
        DeleteLog
        OpenLog
    End Enum
    
    ''' <summary>
    ''' Appended to the source path to form the default Zip destination when no destination argument
    ''' is given.
    ''' </summary>
    Public Const madeZipExt As String = ".Zip"
    
    ''' <summary>
    ''' The temp path already ends in a separator, so an assembly named X gives ...\Temp\X.txt;
    ''' every log reader and writer calls this so they all agree on one file.
    ''' </summary>
    Private Function MyLogTXT() As String
        Return System.IO.Path.GetTempPath + My.Application.Info.AssemblyName + ".txt"
    End Function
    
    ''' <summary>
    ''' Blank or whitespace-only input is ignored; anything else goes to Process.Start, and a target
    ''' it cannot start throws into Main's handler, which prints the message.
    ''' </summary>
    Private Sub RunCmd(WhatToRun As String)
        If WhatToRun.Trim <> String.Empty Then
            System.Diagnostics.Process.Start(WhatToRun)
        End If
    End Sub
    
    ''' <summary>
    ''' Appends one line per call, prefixed with the current date and time in general date format,
    ''' and creates the file if it is absent. ASCII encoding writes characters outside ASCII, such
    ''' as accented letters, as "?".
    ''' </summary>
    Private Sub ProduzirRastro(texto As String)
        Dim NomeArquivo As String = MyLogTXT()
        Using sw As New StreamWriter(NomeArquivo, True, System.Text.Encoding.ASCII)
            sw.WriteLine(FormatDateTime(Now, DateFormat.GeneralDate) & " " & texto)
            sw.Flush()
            sw.Close()
        End Using
    End Sub
    
    ''' <summary>
    ''' Prints the log path and then the log lines. It prints every line when there are no filters,
    ''' and otherwise only lines containing at least one filter.
    ''' </summary>
    Private Sub MostrarRastro(lstFiltros As List(Of String))
        Console.WriteLine(MyLogTXT())
        ' The reader is opened before the Try, so a missing log file throws here and the error
        ' reaches Main's handler instead of this one.
        Dim sr As New StreamReader(MyLogTXT())
        Try
            Dim linha As String
            If lstFiltros.Count = 0 Then
                Do
                    linha = sr.ReadLine()
                    If linha IsNot Nothing Then
                        Console.WriteLine(linha)
                    End If
                Loop While (Not linha Is Nothing)
            Else
                Do
                    linha = sr.ReadLine()
                    If linha IsNot Nothing Then
                        Dim ProcessarLinha As Boolean = False
                        For Each sfiltro As String In lstFiltros
                            ' Filters are ORed and matched as substrings after uppercasing both
                            ' sides, so the filter "zip" matches both "Zip ..." and "UnZip-Falha
                            ' ..." lines.
                            If linha.ToUpper.Contains(sfiltro.ToUpper) Then
                                ProcessarLinha = True
                                Exit For
                            End If
                        Next
                        If ProcessarLinha Then
                            Console.WriteLine(linha)
                        End If
                    End If
                Loop While (Not linha Is Nothing)
            End If
        Catch exp As Exception
            Console.WriteLine(exp.Message)
        Finally
            sr.Close()
        End Try
        
    End Sub
    
    ''' <summary>
    ''' Writes a companion file named after the archive plus ".txt", e.g. X.Zip.txt, only after a
    ''' successful ZipGnt, so another process can take its presence as the sign that the archive is
    ''' complete; a repeated run appends another line.
    ''' </summary>
    Private Sub Zip_CriarArqGerenteSaberSucessoZip(pathArqZip As String)
        Using sw As New StreamWriter(pathArqZip & ".txt", True, System.Text.Encoding.ASCII)
            sw.WriteLine("Arquivo temporario. Pode excluir")
            sw.Flush()
            sw.Close()
        End Using
    End Sub
    
    Public Sub Main()
        ' With no arguments the program exits silently, without printing help.
        If My.Application.CommandLineArgs.Count = 0 Then
            Return
        End If
        Try
            
            ' retParam returns an empty string for a missing argument, so optional arguments are
            ' detected by comparing with String.Empty rather than by counting.
            Dim ParamAcao As String = retParam(0).Trim.ToUpper
            If ParamAcao = Actions.Zip.ToString().ToUpper OrElse ParamAcao = Actions.ZipGnt.ToString().ToUpper OrElse ParamAcao = Actions.UnZip.ToString().ToUpper Then
                ' The source path is uppercased, so default destinations derived from it are
                ' uppercase too.
                Dim OrigemZip As String = retParam(1).Trim.ToUpper()
                Dim destinoZip As String = retParam(2)
                ' A missing source file skips the action entirely, and nothing is logged.
                If File.Exists(OrigemZip) Then
                    Select Case ParamAcao
                        Case Actions.Zip.ToString().ToUpper, Actions.ZipGnt.ToString().ToUpper
                            If destinoZip = String.Empty Then
                                ' Example: the source c:\vendas.xlt becomes C:\VENDAS.XLT, and the
                                ' default archive is C:\VENDAS.XLT.Zip.
                                destinoZip = OrigemZip & madeZipExt
                            End If
                            If MadeZip.Zip(OrigemZip, destinoZip, False) Then
                                ProduzirRastro("Zip " & OrigemZip & " em " & destinoZip)
                                If ParamAcao = Actions.ZipGnt.ToString().ToUpper Then
                                    Zip_CriarArqGerenteSaberSucessoZip(destinoZip)
                                End If
                            Else
                                ProduzirRastro("Zip-Falha " & OrigemZip & " em " & destinoZip)
                            End If
                        Case Actions.UnZip.ToString().ToUpper
                            If destinoZip = String.Empty Then
                                ' The default extraction target is the archive's file name with
                                ' its last extension removed, relative to the current directory:
                                ' D:\VENDAS.XLT.ZIP gives VENDAS.XLT.
                                destinoZip = IO.Path.GetFileNameWithoutExtension(OrigemZip)
                            End If
                            If MadeZip.UnZip(OrigemZip, destinoZip, False) Then
                                ProduzirRastro("UnZip " & OrigemZip & " em " & destinoZip)
                            Else
                                ProduzirRastro("UnZip-Falha " & OrigemZip & " em " & destinoZip)
                            End If
                    End Select
                End If
            Else
                If ParamAcao = Actions.SendMail.ToString().ToUpper Then
                    Dim SmtpServer As String = retParam(1).Trim()
                    Dim SmtpServerPort As Integer = 0
                    ' A non-numeric or missing port leaves 0 as the value passed to MadeMail.
                    If IsNumeric(retParam(2).Trim) Then
                        SmtpServerPort = CInt(retParam(2).Trim)
                    End If
                    Dim IsSmtpSSLEnabled As String = retParam(3)
                    Dim SmtpUser As String = retParam(4).Trim
                    Dim SmtpPassword As String = retParam(5).Trim
                    Dim MailFrom As String = retParam(6).Trim
                    Dim FromDisplayName As String = retParam(7)
                    Dim MailSubject As String = retParam(8).Trim
                    Dim MailBody As String = retParam(9).Trim
                    Dim MailTo As String = retParam(10).Trim
                    Dim AttachName As String = retParam(11).Trim
                    ' SSL is requested only when the fourth argument, trimmed and uppercased,
                    ' equals "SIM"; any other value, including an empty one, passes False.
                    If MadeMail.smtpSendMail(SmtpServer, SmtpServerPort, IsSmtpSSLEnabled.Trim.ToUpper = "SIM", SmtpUser, SmtpPassword, MailFrom, FromDisplayName, MailSubject, MailBody, True, MailTo, AttachName) Then
                        ProduzirRastro("SendMail para " & MailTo & " Assunto:" & MailSubject)
                    Else
                        ProduzirRastro("SendMail-Falha para " & MailTo & " Assunto:" & MailSubject)
                    End If
                Else
                    If ParamAcao = Actions.ftpUpLoad.ToString().ToUpper OrElse ParamAcao = Actions.ftpDownload.ToString().ToUpper Then
                        ' FTP arguments are positional: server, user, password, source path and
                        ' destination path. For a download the source is the remote path; for an
                        ' upload the destination is.
                        Dim Servidor As String = retParam(1).Trim()
                        Dim User As String = retParam(2).Trim()
                        Dim Senha As String = retParam(3).Trim()
                        Dim caminhoOrigem As String = retParam(4).Trim()
                        Dim caminhoDestino As String = retParam(5).Trim()
                        Select Case ParamAcao
                            Case Actions.ftpDownload.ToString().ToUpper
                                If MadeFTP.FileDownload(Servidor, User, Senha, caminhoOrigem, caminhoDestino, True) Then
                                    ProduzirRastro("ftpDownload " & caminhoDestino)
                                Else
                                    ProduzirRastro("ftpDownload-Falha " & caminhoDestino)
                                End If
                            Case Actions.ftpUpLoad.ToString().ToUpper
                                If MadeFTP.FileUpload(Servidor, User, Senha, caminhoOrigem, caminhoDestino, True) Then
                                    ProduzirRastro("ftpUpLoad " & caminhoOrigem)
                                Else
                                    ProduzirRastro("ftpUpLoad-Falha " & caminhoOrigem)
                                End If
                        End Select
                    Else
                        If ParamAcao = Actions.Run.ToString().ToUpper Then
                            RunCmd(retParam(1))
                        Else
                            If ParamAcao = Actions.Help.ToString().ToUpper Then
                                ShowHelp()
                            Else
                                If ParamAcao = Actions.ShowLog.ToString().ToUpper Then
                                    Dim lstFiltros As New List(Of String)
                                    ' Every argument after the action word becomes a filter, and
                                    ' index 0, the action word itself, is excluded.
                                    For i As Integer = 1 To My.Application.CommandLineArgs.Count - 1
                                        lstFiltros.Add(retParam(i))
                                    Next
                                    MostrarRastro(lstFiltros)
                                Else
                                    If ParamAcao = Actions.OpenLog.ToString().ToUpper Then
                                        RunCmd(MyLogTXT())
                                    Else
                                        If ParamAcao = Actions.DeleteLog.ToString().ToUpper Then
                                            ' File.Delete does nothing when the log does not
                                            ' exist, and the next ProduzirRastro call recreates
                                            ' the file.
                                            IO.File.Delete(MyLogTXT())
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub
    
    ''' <summary>
    ''' Prints the action list and usage examples, taking the command words from the Actions names
    ''' so they match what Main parses.
    ''' </summary>
    Private Sub ShowHelp()
        wl(My.Application.Info.Title & " - " & My.Application.Info.Description, 1)
        wl("Funções Suportadas:")
        wl(" * " & Actions.Run.ToString & " - Executa um comando qualquer na linha do prompt")
        wl(" * " & Actions.Zip.ToString() & " - Compacta arquivo")
        wl(" * " & Actions.UnZip.ToString() & " - DesCompacta arquivo")
        wl(" * " & Actions.SendMail.ToString() & " - Envia email")
        wl(" * " & Actions.ftpDownload.ToString() & " - Baixa um arquivo de um servidor FTP - DownLoad")
        wl(" * " & Actions.ftpUpLoad.ToString() & " - Salva um arquivo em um servidor FTP - UpLoad")
        wl(" * " & Actions.OpenLog.ToString() & " - Abre o arquivo de log")
        wl(" * " & Actions.ShowLog.ToString() & " - Mostrar o arquivo de log")
        wl(" * " & Actions.DeleteLog.ToString() & " - Excluir o arquivo de log")
        wl(" * " & Actions.Help.ToString() & " - Mostra Esta Janela", 1)
        wl("Sintaxe e exemplos das Funções suportadas:", 1)
        wl(Actions.Run.ToString())
        wl(" Sintaxe: MadeBack Run Recurso")
        wl(" Exemplo: MadeBack Run NotePad.exe")
        wl("        : MadeBack Run www.exemplo.example")
        wl("        : MadeBack Run D:\vendas.xlt", 1)
        wl(Actions.Zip.ToString())
        wl(" Sintaxe: MadeBack Zip CaminhoArquivoOrigem [CaminhoArquivoDestino]")
        wl(" Exemplo: MadeBack Zip C:\vendas.xlt D:\Vendas.xlt.Zip")
        wl("        : MadeBack Zip C:\vendas.xlt (Cria-se arquivo com extensão .Zip)", 1)
        wl(Actions.UnZip.ToString())
        wl(" Sintaxe: MadeBack UnZip CaminhoArquivoOrigem [CaminhoArquivoDestino]")
        wl(" Exemplo: MadeBack UnZip D:\Vendas.xlt.Zip C:\vendas.xlt")
        wl("        : MadeBack UnZip D:\Vendas.xlt.Zip (Gera o arquivo existente)", 1)
        wl(Actions.SendMail.ToString())
        wl(" Sintaxe: MadeBack SendMail ServidorSMTP PortaSMTP HabilitarSSL(SIM/NAO) Usuario Senha Remetente ResponderPara Assunto Corpo destinatarios [Anexos]")
        wl(" Exemplo: MadeBack SendMail smtp.gmail.com 587 SIM usuario@example.com 1q2w usuario@example.com resposta@example.com Planilha_Vendas_2014/02 Vendas_dentro_das_Mentas destino1@example.com;destino2@example.com C:\Vendas.xlt;Compras.Doc", 1)
        wl(Actions.ftpDownload.ToString())
        wl(" Sintaxe: MadeBack ftpDownload Servidor user senha caminhoOrigem caminhoDestino")
        wl(" Exemplo: MadeBack ftpDownLoad ftp.servidor.example bili 521 /tm/Vnd.xlt C:\Vendas.xlt", 1)
        wl(Actions.ftpUpLoad.ToString())
        wl(" Sintaxe: MadeBack ftpUpLoad Servidor user senha caminhoOrigem caminhoDestino")
        wl(" Exemplo: MadeBack ftpUpLoad ftp.servidor.example bili 521 C:\Vendas.xlt /tmp/Vnd.xlt", 1)
    End Sub
    
    Private Sub wl(linha As String)
        wl(linha, 0)
    End Sub
    ''' <summary>
    ''' Writes the line followed by the requested number of empty lines; a count of 0 or less writes
    ''' none.
    ''' </summary>
    Private Sub wl(linha As String, linhasEmBranco As Integer)
        Console.WriteLine(linha)
        For i As Integer = 1 To linhasEmBranco
            Console.WriteLine(String.Empty)
        Next
    End Sub

    ''' <summary>
    ''' Splits a semicolon-separated list. For "a;b;c", InStr finds 2 and "a" is added, then it
    ''' finds 4 and "b" is added, then it finds nothing and the tail "c" is added. An empty input
    ''' returns an empty list, a trailing ";" adds a final empty item, and ";;" yields three empty
    ''' items.
    ''' </summary>
    Public Function retLst(listaValores As String) As List(Of String)
        Dim retvalor As New List(Of String)
        If listaValores.Length > 0 Then
            Dim posAnterior As Integer = 0
            Dim posAtual As Integer = 0
            ' The bound only caps the iterations; each pass consumes one separator, and Exit For
            ' ends the loop at the last item.
            For i As Integer = 1 To listaValores.Length + 1
                posAtual = InStr(posAnterior + 1, listaValores, ";")
                If posAtual = 0 Then
                    If posAnterior = 0 Then
                        retvalor.Add(listaValores)
                    Else
                        retvalor.Add(Mid(listaValores, posAnterior + 1, listaValores.Length - posAnterior))
                    End If
                    Exit For
                Else
                    retvalor.Add(Mid(listaValores, posAnterior + 1, posAtual - posAnterior - 1))
                    posAnterior = posAtual
                End If
            Next
        End If
        Return retvalor
    End Function
    
    ''' <summary>
    ''' The index is zero-based over the arguments after the program name, and an out-of-range index
    ''' gives String.Empty instead of throwing.
    ''' </summary>
    Private Function retParam(indice As Integer) As String
        Dim retvalor As String = String.Empty
        If indice + 1 <= My.Application.CommandLineArgs.Count Then
            retvalor = My.Application.CommandLineArgs(indice)
        End If
        Return retvalor
    End Function
    
End Module
