Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports Ixtato.RdiNFe
Imports RDI.NFe2.SchemaXML

''' <summary>
''' 005 as 001's frmMain calls it: New NFeIxtato(empresa, venda, db), SetarRegVenda, then the
''' Xml0N steps, on the sample sale of tests/dados/venda.sql.
''' </summary>
Public Class NFeTests

    ''' <summary>
    ''' Each test gets a fresh folder, so certificates and XML outputs from one test never reach
    ''' another.
    ''' </summary>
    Private ReadOnly pasta As String = NovaPasta()
    ''' <summary>
    ''' The access key the sample sale must produce. It appears as the infNFe Id after "NFe" and in
    ''' the signature reference after "#NFe".
    ''' </summary>
    Private Const Chave As String = "15261211222333000181550010000010011123456780"

    ''' <summary>
    ''' Applies the SQL adjustments to a new sample sale and requires Xml01 to report success. It
    ''' then loads the unsigned XML that Xml01 wrote to strXmlNaoAssinadoPath.
    ''' </summary>
    Private Function Produzir(ParamArray ajustes() As String) As XmlDocument
        Dim nfe As NFeIxtato = NovaNFe(pasta, ajustes)
        Assert.True(NFeIxtato.Xml01_ProduzirGnt24(nfe, nfe.Gnt24CmpVnd))
        Dim doc As New XmlDocument
        doc.Load(nfe.strXmlNaoAssinadoPath)
        Return doc
    End Function

    Private Shared Function Valor(doc As XmlDocument, caminho As String) As String
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("n", "http://www.portalfiscal.inf.br/nfe")
        ' Puts "n:" before every element step so XPath resolves in the NFe namespace. For example,
        ' "//ide/mod" becomes "//n:ide/n:mod", while "[@nItem='1']" is left alone because no
        ' letter follows a slash there. A missing node returns Nothing, which the Null assertions
        ' use to test that a group is absent.
        Dim no As XmlNode = doc.SelectSingleNode(Text.RegularExpressions.Regex.Replace(caminho, "(?<=/)([A-Za-z])", "n:$1"), ns)
        Return If(no Is Nothing, Nothing, no.InnerText)
    End Function

    <Fact>
    Public Sub Xml01_produz_o_XML_da_venda_modelo_55()
        ' Decimals come out with a dot and fixed places: quantities get three, money gets two.
        ' With tpAmb 2, the recipient name is replaced by the homologation text. vPIS 61.88 is
        ' consistent with 1.65% of the 3750.00 base (61.875, rounded).
        Dim doc As XmlDocument = Produzir()
        Assert.Equal("NFe" & Chave, doc.DocumentElement("infNFe").GetAttribute("Id"))
        Assert.Equal("55", Valor(doc, "//ide/mod"))
        Assert.Equal("2", Valor(doc, "//ide/tpAmb"))
        Assert.Equal("0", Valor(doc, "//ide/cDV"))
        Assert.Equal("11222333000181", Valor(doc, "//emit/CNPJ"))
        Assert.Equal("PA", Valor(doc, "//emit/enderEmit/UF"))
        Assert.Equal("NF-E EMITIDA EM AMBIENTE DE HOMOLOGACAO - SEM VALOR FISCAL", Valor(doc, "//dest/xNome"))
        Assert.Equal("157654321", Valor(doc, "//dest/IE"))
        Assert.Equal("TABUA DE IPE 2,5X30CM", Valor(doc, "//det[@nItem='1']/prod/xProd"))
        Assert.Equal("2.500", Valor(doc, "//det[@nItem='1']/prod/qCom"))
        Assert.Equal("637.50", Valor(doc, "//det[@nItem='1']/imposto/ICMS/ICMS00/vICMS"))
        ' Item 2 with CST 40 lands in the ICMS40 group, so the total vICMS 637.50 comes from item
        ' 1 alone.
        Assert.Equal("40", Valor(doc, "//det[@nItem='2']/imposto/ICMS/ICMS40/CST"))
        Assert.Equal("53", Valor(doc, "//det[@nItem='1']/imposto/IPI/IPINT/CST"))
        Assert.Equal("61.88", Valor(doc, "//det[@nItem='1']/imposto/PIS/PISAliq/vPIS"))
        Assert.Equal("07", Valor(doc, "//det[@nItem='2']/imposto/COFINS/COFINSNT/CST"))
        Assert.Equal("PA", Valor(doc, "//transp/veicTransp/UF"))
        Assert.Equal("4650.00", Valor(doc, "//total/ICMSTot/vProd"))
        Assert.Equal("637.50", Valor(doc, "//total/ICMSTot/vICMS"))
        Assert.Equal("4650.00", Valor(doc, "//total/ICMSTot/vNF"))
        ' Model 55 writes no payment group, unlike model 65 below.
        Assert.Null(Valor(doc, "//pag/vPag"))
    End Sub

    <Fact>
    Public Sub Xml01_modelo_65_tem_pagamento_e_nao_tem_IPI_nem_veiculo()
        ' Only the leading code of '65 NFC-e' counts. Model 65 drops dhSaiEnt, the recipient's IE,
        ' every IPI group and the vehicle, and adds payment type 01 for the whole 4650.00.
        Dim doc As XmlDocument = Produzir("UPDATE tblCmpVnd SET B06_mod = '65 NFC-e'")
        Assert.Equal("65", Valor(doc, "//ide/mod"))
        Assert.Null(Valor(doc, "//ide/dhSaiEnt"))
        Assert.Null(Valor(doc, "//dest/IE"))
        Assert.Null(Valor(doc, "//det/imposto/IPI"))
        Assert.Null(Valor(doc, "//transp/veicTransp"))
        Assert.Equal("01", Valor(doc, "//pag/tPag"))
        Assert.Equal("4650.00", Valor(doc, "//pag/vPag"))
    End Sub

    <Fact>
    Public Sub Xml01_Simples_Nacional_usa_CSOSN_101_e_grupos_Outr_e_Qtde()
        ' The Simples regime sets CRT 1 and moves ICMS into ICMSSN101. The source's '2,5' becomes
        ' pCredSN 2.50, and vCredICMSSN 93.75 is 2.5% of 3750.00. PIS CST 99 picks PISOutr, COFINS
        ' CST 03 picks COFINSQtde with the item quantity 2.500, and the total vICMS drops to 0.00.
        Dim doc As XmlDocument = Produzir("UPDATE tblEmpresa SET C21_RegimeTributario = '1 - Simples Nacional'",
                                          "UPDATE tblCmpVndItem SET N16_pICMS_AliquotaICMS = '2,5', N17_ValorICMS = '93,75', Q06_CodSituacaoTributPIS = '99', S06_CodSituacaoTributCOFINS = '03' WHERE Codigo = '1'")
        Assert.Equal("1", Valor(doc, "//emit/CRT"))
        Assert.Equal("101", Valor(doc, "//det[@nItem='1']/imposto/ICMS/ICMSSN101/CSOSN"))
        Assert.Equal("2.50", Valor(doc, "//det[@nItem='1']/imposto/ICMS/ICMSSN101/pCredSN"))
        Assert.Equal("93.75", Valor(doc, "//det[@nItem='1']/imposto/ICMS/ICMSSN101/vCredICMSSN"))
        Assert.Equal("99", Valor(doc, "//det[@nItem='1']/imposto/PIS/PISOutr/CST"))
        Assert.Equal("2.500", Valor(doc, "//det[@nItem='1']/imposto/COFINS/COFINSQtde/qBCProd"))
        Assert.Equal("0.00", Valor(doc, "//total/ICMSTot/vICMS"))
    End Sub

    <Fact>
    Public Sub Xml01_descricoes_com_texto_e_CST_ICMS_90_tem_seus_grupos()
        ' Descriptive values are read by their leading code. "2 – Estrangeira…", written with
        ' dashes other than a hyphen, still gives orig 2, and "1 - Pauta (Valor)" gives modBC 1.
        Dim doc As XmlDocument = Produzir("UPDATE tblItem SET N11_OrigemMercadoria = '2 – Estrangeira – Adquirida no mercado interno'",
                                          "UPDATE tblCmpVndItem SET N13_modBC_ModalidadeBcICMS = '1 - Pauta (Valor)' WHERE Codigo = '1'",
                                          "UPDATE tblCmpVndItem SET N12_CST_TributacaoICMS = '90' WHERE Codigo = '2'")
        Assert.Equal("2", Valor(doc, "//det[@nItem='1']/imposto/ICMS/ICMS00/orig"))
        Assert.Equal("1", Valor(doc, "//det[@nItem='1']/imposto/ICMS/ICMS00/modBC"))
        Assert.Equal("90", Valor(doc, "//det[@nItem='2']/imposto/ICMS/ICMS90/CST"))
    End Sub

    <Fact>
    Public Sub Xml01_CST_ICMS_41_e_PIS_e_COFINS_outras_operacoes_tem_seus_grupos()
        ' CST 41 shares the ICMS40 group but keeps 41 as its CST. PIS and COFINS CST 99 fill the
        ' Outr groups with the 3750.00 base and the rates 1.65 and 7.60.
        Dim doc As XmlDocument = Produzir("UPDATE tblCmpVndItem SET Q06_CodSituacaoTributPIS = '99', S06_CodSituacaoTributCOFINS = '99' WHERE Codigo = '1'",
                                          "UPDATE tblCmpVndItem SET N12_CST_TributacaoICMS = '41' WHERE Codigo = '2'")
        Assert.Equal("41", Valor(doc, "//det[@nItem='2']/imposto/ICMS/ICMS40/CST"))
        Assert.Equal("3750.00", Valor(doc, "//det[@nItem='1']/imposto/PIS/PISOutr/vBC"))
        Assert.Equal("1.65", Valor(doc, "//det[@nItem='1']/imposto/PIS/PISOutr/pPIS"))
        Assert.Equal("3750.00", Valor(doc, "//det[@nItem='1']/imposto/COFINS/COFINSOutr/vBC"))
        Assert.Equal("7.60", Valor(doc, "//det[@nItem='1']/imposto/COFINS/COFINSOutr/pCOFINS"))
    End Sub

    <Fact>
    Public Sub Xml01_ICMS_ST_entra_no_vNF()
        ' CST 10 moves item 2 into ICMS10. Total vBC is 3750.00 from item 1 plus the 900 set here,
        ' giving 4650.00. The ST amount is added to the note total: 4650.00 + 50.00 = 4700.00.
        Dim doc As XmlDocument = Produzir("UPDATE tblCmpVndItem SET N12_CST_TributacaoICMS = '10', N15_ValorBaseCalculoICMS = '900', N16_pICMS_AliquotaICMS = '17', N17_ValorICMS = '153', N21_vBCST = '1000', N23_vICMSST = '50' WHERE Codigo = '2'")
        Assert.Equal("50.00", Valor(doc, "//det[@nItem='2']/imposto/ICMS/ICMS10/vICMSST"))
        Assert.Equal("4650.00", Valor(doc, "//total/ICMSTot/vBC"))
        Assert.Equal("50.00", Valor(doc, "//total/ICMSTot/vST"))
        Assert.Equal("4700.00", Valor(doc, "//total/ICMSTot/vNF"))
    End Sub

    ''' <summary>
    ''' Values outside each parser's table must throw, and the message must begin with that parser's
    ''' name.
    ''' </summary>
    <Theory>
    <InlineData("B06_mod = '57'", "Parser_Gnt24_B06_to_TMod")>
    <InlineData("B24_tpAmbiente = '3'", "Parser_Gnt24_B24_to_SchemaXMLTAmb")>
    <InlineData("B22_tpEmis = '8'", "Parser_Gnt24_B22_to_SchemaXMLTNFeInfNFeIdeTpEmis")>
    <InlineData("X02_ModalidadeFrete = '5'", "Parser_Gnt24_X02_to_SchemaXML310_TNFeInfNFeTranspModFrete")>
    Public Sub Xml01_recusa_campos_fora_das_tabelas(campo As String, parser As String)
        Dim nfe As NFeIxtato = NovaNFe(pasta, "UPDATE tblCmpVnd SET " & campo)
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() NFeIxtato.Xml01_ProduzirGnt24(nfe, nfe.Gnt24CmpVnd))
        Assert.StartsWith(parser, ex.Message)
    End Sub

    <Fact>
    Public Sub UFs_por_sigla_e_por_codigo_IBGE()
        ' Abbreviations are trimmed and matched without case. An unknown IBGE code or abbreviation
        ' must throw exactly System.Exception, since Assert.Throws rejects subclasses.
        Assert.Equal(TCodUfIBGE.Item15, NFeIxtato.StrSiglaUF_to_IbgeCod(" pa "))
        Assert.Equal(TCodUfIBGE.Item53, NFeIxtato.StrCodigUF_to_IbgeCod("53"))
        Assert.Equal(TUf.SP, NFeIxtato.StrSiglaUF_to_SchemaXML_TUf("sp"))
        Assert.Equal(TUfEmi.RS, NFeIxtato.StrSiglaUF_to_SchemaXML_TUfEmi("RS"))
        Assert.Throws(Of Exception)(Function() NFeIxtato.StrCodigUF_to_IbgeCod("34"))
        Assert.Throws(Of Exception)(Function() NFeIxtato.StrSiglaUF_to_SchemaXML_TUf("XX"))
    End Sub

    <Fact>
    Public Sub Ocorrencias_sao_registradas_e_repassadas_pelo_evento()
        Dim nfe As NFeIxtato = NovaNFe(pasta)
        Dim recebidas As New List(Of String)
        ' The handler takes the occurrence ByRef, matching the event's signature. Xml01 is
        ' expected to raise the event twice under its own name.
        AddHandler nfe.OcorrenciaAdionada, Sub(ByRef o As NFeIxtato.LogOcorrencias.Ocorrencia) recebidas.Add(o.NomeAlgoritimo)
        NFeIxtato.Xml01_ProduzirGnt24(nfe, nfe.Gnt24CmpVnd)
        Assert.Equal({"Xml01_ProduzirGnt24", "Xml01_ProduzirGnt24"}, recebidas)
        Assert.Equal("Xml.Produzido", nfe.Ocorrencias.UltimaOcorrencias.FatoOcorrido)
        ' An occurrence added with an exception must carry the exception's message and the
        ' algorithm name after "Alg:" in its description.
        nfe.Ocorrencias.Add("Teste", "falhou", New InvalidOperationException("detalhe"))
        Assert.Contains("detalhe", nfe.Ocorrencias.UltimaOcorrencias.MinhaDescricao())
        Assert.Contains("Alg:Teste", nfe.Ocorrencias.UltimaOcorrencias.MinhaDescricao())
    End Sub

    <Fact>
    Public Sub Xml02_assina_e_a_assinatura_confere()
        Dim nfe As NFeIxtato = NFeAssinada(pasta)
        ' Whitespace is preserved so the document keeps the exact bytes that were digested.
        ' Reformatted whitespace would fail CheckSignature.
        Dim doc As New XmlDocument With {.PreserveWhitespace = True}
        doc.Load(nfe.strXmlAssinadoPath)
        Dim sig As New SignedXml(doc)
        sig.LoadXml(CType(doc.GetElementsByTagName("Signature", "http://www.w3.org/2000/09/xmldsig#")(0), XmlElement))
        Assert.True(sig.CheckSignature())
        Assert.Equal("#NFe" & Chave, CType(sig.SignedInfo.References(0), Reference).Uri)
    End Sub

    <Fact>
    Public Sub Xml02_recusa_modelo_ou_ambiente_fora_das_listas()
        ' The certificate exists, so only the mod and tpAmb checks can make Xml02 refuse. Each
        ' refusal comes back as a message rather than an exception, and no signed file is written.
        CriarCertificado(pasta)
        Dim nfe As NFeIxtato = NovaNFe(pasta)
        NFeIxtato.Xml01_ProduzirGnt24(nfe, nfe.Gnt24CmpVnd)
        nfe.TNFe.infNFe.ide.mod = CType(7, TMod)
        Assert.Equal("Campo B06.mod não informado nem NF-e e nem NFC-e", NFeIxtato.Xml02_Assinar(nfe))
        nfe.TNFe.infNFe.ide.mod = TMod.Item55
        nfe.TNFe.infNFe.ide.tpAmb = CType(7, TAmb)
        Assert.Equal("Campo B24.tpAmb não informado nem PRODUÇÃO e nem HOMOLOGAÇÃO", NFeIxtato.Xml02_Assinar(nfe))
        Assert.False(File.Exists(nfe.strXmlAssinadoPath))
    End Sub

    <Fact>
    Public Sub Xml03_valida_e_relata_os_erros()
        Dim nfe As NFeIxtato = NFeAssinada(pasta)
        Assert.Equal(NFeIxtato.NFeRET_Sucesso, NFeIxtato.Xml03_Validar(nfe))
        ' Changing mod to 99 breaks the schema. Xml03 reports the failure in the returned text,
        ' naming the offending element, instead of throwing.
        File.WriteAllText(nfe.strXmlAssinadoPath, File.ReadAllText(nfe.strXmlAssinadoPath).Replace("<mod>55</mod>", "<mod>99</mod>"))
        Dim retorno As String = NFeIxtato.Xml03_Validar(nfe)
        Assert.StartsWith("Validação.NãoEfetuada", retorno)
        Assert.Contains("mod", retorno)
    End Sub

End Class
