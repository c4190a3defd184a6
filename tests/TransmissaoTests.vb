Imports Ixtato.RdiNFe

''' <summary>
''' 005's transmission and receipt through the SEFAZ stand-in of stubs/RDI.NFe2: the rejections.
''' The whole emission runs through 001 in GntNFeTests.
''' </summary>
Public Class TransmissaoTests

    ''' <summary>
    ''' A new test class instance is created for each test, so each test gets its own empty temp
    ''' folder for its database, certificate and XML files.
    ''' </summary>
    Private ReadOnly pasta As String = NovaPasta()

    ''' <summary>
    ''' Joins every logged occurrence description with line feeds, so the assertions can search the
    ''' whole error log with one Contains.
    ''' </summary>
    Private Function Log(nfe As NFeIxtato) As String
        Return String.Join(vbLf, nfe.Ocorrencias.myErroLog.Select(Function(o) o.MinhaDescricao()))
    End Function

    <Fact>
    Public Sub Xml04_lote_malformado_e_rejeitado()
        Dim nfe As NFeIxtato = NFeAssinada(pasta)
        nfe.strUtilNFe_idLote = "LOTE-A"
        Dim retorno As String = NFeIxtato.Xml04_Transmitir(nfe)
        Assert.StartsWith("Transmissão.NãoConcluída", retorno)
        Assert.Contains("cStat:225 Motivo:Rejeição: Falha no Schema XML do lote de NFe", retorno)
    End Sub

    <Fact>
    Public Sub Xml05_NFe_adulterada_apos_assinada_e_rejeitada()
        Dim nfe As NFeIxtato = NFeAssinada(pasta)
        ' Changes the total in the signed file after signing. Transmission still succeeds, and the
        ' rejection (297, signature mismatch) only shows at the receipt query, with no DANFE PDF
        ' written.
        File.WriteAllText(nfe.strXmlAssinadoPath, File.ReadAllText(nfe.strXmlAssinadoPath).Replace("<vNF>4650.00</vNF>", "<vNF>46.50</vNF>"))
        Assert.Equal("Sucesso", NFeIxtato.Xml04_Transmitir(nfe))
        Assert.NotEqual("Sucesso", NFeIxtato.Xml05_ConsultarRecibo(nfe))
        Assert.Contains("Rejeitado!", Log(nfe))
        Assert.Contains("cStat   Cod.Retorno :297", Log(nfe))
        Assert.Contains("Assinatura difere do calculado", Log(nfe))
        Assert.False(File.Exists(nfe.strPdfDanfePath))
    End Sub

    <Fact>
    Public Sub Xml05_NFe_de_producao_e_consultada_em_producao()
        CriarCertificado(pasta)
        ' This SQL runs after venda.sql, switching the sale to the production environment before
        ' anything is produced.
        Dim nfe As NFeIxtato = NovaNFe(pasta, "UPDATE tblCmpVnd SET B24_tpAmbiente = '1=Produção'")
        Assert.True(NFeIxtato.Xml01_ProduzirGnt24(nfe, nfe.Gnt24CmpVnd))
        Assert.Equal("Sucesso", NFeIxtato.Xml02_Assinar(nfe))
        Assert.Equal("Sucesso", NFeIxtato.Xml04_Transmitir(nfe))
        Assert.Equal("Sucesso", NFeIxtato.Xml05_ConsultarRecibo(nfe))
    End Sub

    <Fact>
    Public Sub Xml05_recibo_desconhecido_e_rejeitado()
        Dim nfe As NFeIxtato = NFeAssinada(pasta)
        nfe.strReciboTransmissaoEnvelopeNumeroRecibo = "150000000000000"
        Assert.NotEqual("Sucesso", NFeIxtato.Xml05_ConsultarRecibo(nfe))
        Assert.Contains("Rejeitado!", Log(nfe))
        Assert.Contains("retornoLote         :106", Log(nfe))
    End Sub

End Class
