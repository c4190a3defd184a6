Imports System.Xml

''' <summary>
''' 001 GntNFe started as the README starts it, on the test run's X display; its message boxes are
''' answered through xdotool.
''' </summary>
Public Class GntNFeTests

    Private Shared Function Xdotool(args As String) As String
        Dim psi As New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p As Process = Process.Start(psi)
            Dim saida As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return saida.Trim()
        End Using
    End Function

    ''' <summary>The first visible window of that name, waited for a minute at most.</summary>
    Private Shared Function Janela(nome As String, programa As Process) As String
        For i As Integer = 1 To 600
            Dim ids As String = Xdotool("search --onlyvisible --name ""^" & nome & "$""")
            If ids <> String.Empty Then Return ids.Split(ControlChars.Lf)(0)
            Assert.False(programa.HasExited, "GntNFe terminou antes da janela " & nome)
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException("Janela " & nome & " não apareceu")
    End Function

    <Fact>
    Public Sub Emite_a_NFe_da_venda_pela_linha_de_comando()
        Dim pasta As String = NovaPasta()
        CriarCertificado(pasta)
        Dim xmls As String = Path.Combine(pasta, "xmls")
        Dim args As String() = {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GntNFe.exe"), "NFe_Gnt24CmpVnd", "1", "25",
                                CriarBancoVenda(pasta), Dados("nfe_v3.10.xsd"), Dados("logo.png"), xmls}
        Using p As Process = Process.Start(New ProcessStartInfo("mono", String.Join(" ", args.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False})
            Try
                ' "Usar Parâmetros Compilados?": No takes the command line.
                Xdotool("mousemove --window " & Janela("No", p) & " 5 5 click 1")
                Janela("OK", p)
                ' The message box copies its text to the clipboard on Ctrl+C.
                Xdotool("key --window " & Janela("GntNFe", p) & " ctrl+c")
                Threading.Thread.Sleep(500)
                Assert.Contains("NF-e emitida!", Clipboard.GetText())
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using

        Dim assinados As String = Path.Combine(xmls, "XMLs_Assinados")
        Assert.Single(Directory.GetFiles(assinados, "NFeAss_*_Vnd25.xml"))
        Dim recibo As New XmlDocument
        recibo.Load(Directory.GetFiles(assinados, "*_Recibo.xml").Single())
        Assert.Equal("100", recibo.GetElementsByTagName("cStat")(0).InnerText)
        Dim pdf As Byte() = File.ReadAllBytes(Directory.GetFiles(assinados, "*_DANFE.pdf").Single())
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(pdf, 0, 4))
    End Sub

End Class
