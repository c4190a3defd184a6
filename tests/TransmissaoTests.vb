Imports System.Xml
Imports Ixtato.RdiNFe

''' <summary>
''' 005's transmission, receipt and DANFE through the SEFAZ stand-in of stubs/RDI.NFe2, and the
''' whole chain in 001's frmMain order on the sample sale.
''' </summary>
Public Class TransmissaoTests

    Private ReadOnly pasta As String = NovaPasta()

    ''' <summary>The sample sale signed, with the DANFE's logo at this path.</summary>
    Private Function Assinada(logo As String) As NFeIxtato
        Dim nfe As NFeIxtato = NFeAssinada(pasta)
        nfe.strLogoPath = logo
        Return nfe
    End Function

    Private Function Log(nfe As NFeIxtato) As String
        Return String.Join(vbLf, nfe.Ocorrencias.myErroLog.Select(Function(o) o.MinhaDescricao()))
    End Function

    <Fact>
    Public Sub Cadeia_de_frmMain_emite_a_NFe_da_venda()
        Dim nfe As NFeIxtato = Assinada(Dados("logo.png"))
        Assert.Equal("Sucesso", NFeIxtato.Xml03_Validar(nfe))
        Assert.Equal("Sucesso", NFeIxtato.Xml04_Transmitir(nfe))
        Assert.Equal("103", nfe.strReciboTransmissaoEnvelopeCStat)
        Assert.Matches("^[0-9]{15}$", nfe.strReciboTransmissaoEnvelopeNumeroRecibo)
        Assert.Equal("Sucesso", NFeIxtato.Xml05_ConsultarRecibo(nfe))

        Assert.Equal(Path.GetDirectoryName(nfe.strXmlAssinadoPath), Path.GetDirectoryName(nfe.strXmlReciboPath))
        Dim recibo As New XmlDocument
        recibo.Load(nfe.strXmlReciboPath)
        Assert.Equal("100", recibo.GetElementsByTagName("cStat")(0).InnerText)
        Assert.Equal("15261211222333000181550010000010011123456780", recibo.GetElementsByTagName("chNFe")(0).InnerText)
        Assert.Matches("^[0-9]{15}$", recibo.GetElementsByTagName("nProt")(0).InnerText)
        Assert.NotEmpty(recibo.GetElementsByTagName("digVal")(0).InnerText)
        Assert.Contains("Aceita! cStat:100", Log(nfe))

        Dim pdf As Byte() = File.ReadAllBytes(nfe.strPdfDanfePath)
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(pdf, 0, 4))
        Assert.Contains("/Subtype /Image", Text.Encoding.ASCII.GetString(pdf))
    End Sub

    <Fact>
    Public Sub Xml04_lote_malformado_e_rejeitado()
        Dim nfe As NFeIxtato = Assinada(String.Empty)
        nfe.strUtilNFe_idLote = "LOTE-A"
        Dim retorno As String = NFeIxtato.Xml04_Transmitir(nfe)
        Assert.StartsWith("Transmissão.NãoConcluída", retorno)
        Assert.Contains("cStat:225 Motivo:Rejeição: Falha no Schema XML do lote de NFe", retorno)
    End Sub

    <Fact>
    Public Sub Xml05_NFe_adulterada_apos_assinada_e_rejeitada()
        Dim nfe As NFeIxtato = Assinada(String.Empty)
        File.WriteAllText(nfe.strXmlAssinadoPath, File.ReadAllText(nfe.strXmlAssinadoPath).Replace("<vNF>4650.00</vNF>", "<vNF>46.50</vNF>"))
        Assert.Equal("Sucesso", NFeIxtato.Xml04_Transmitir(nfe))
        Assert.NotEqual("Sucesso", NFeIxtato.Xml05_ConsultarRecibo(nfe))
        Assert.Contains("Rejeitado!", Log(nfe))
        Assert.Contains("cStat   Cod.Retorno :297", Log(nfe))
        Assert.Contains("Assinatura difere do calculado", Log(nfe))
        Assert.False(File.Exists(nfe.strPdfDanfePath))
    End Sub

    <Fact>
    Public Sub Xml05_recibo_desconhecido_e_rejeitado()
        Dim nfe As NFeIxtato = Assinada(String.Empty)
        nfe.strReciboTransmissaoEnvelopeNumeroRecibo = "150000000000000"
        Assert.NotEqual("Sucesso", NFeIxtato.Xml05_ConsultarRecibo(nfe))
        Assert.Contains("Rejeitado!", Log(nfe))
        Assert.Contains("retornoLote         :106", Log(nfe))
    End Sub

    <Fact>
    Public Sub Xml06_DANFE_sem_logo()
        Dim nfe As NFeIxtato = Assinada(Path.Combine(pasta, "sem_logo.png"))
        NFeIxtato.Xml04_Transmitir(nfe)
        NFeIxtato.Xml05_ConsultarRecibo(nfe)
        File.Delete(nfe.strPdfDanfePath)
        NFeIxtato.Xml06_GeraDanfeNFe(nfe)
        Dim pdf As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(nfe.strPdfDanfePath))
        Assert.StartsWith("%PDF", pdf)
        Assert.DoesNotContain("/Subtype /Image", pdf)
    End Sub

End Class
