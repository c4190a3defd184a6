' Builds an NF-e 3.10 invoice object graph inside MsNFe.TNFe from one sale record (GntCmpVnd),
' serialises it to an XML file on disk, and keeps the same XML as a string on MsNFe. The single
' shared method fills the groups in a fixed order: identification (ide), emitter, recipient, one
' det entry per sale item with its ICMS, IPI, PIS and COFINS groups, transport, totals, payment
' for model 65, and finally the access-key Id. Per-item tax values are collected as text inside
' the item loop and summed into Double running totals, which later feed ICMSTot and the payment
' value. Progress and data problems are written to MsNFe.Ocorrencias under the method's name. The
' returned Boolean says whether the XML file exists at the computed path after saving.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports Ixtato

Partial Public Class NFeIxtato

    ''' <summary>
    ''' Fills MsNFe.TNFe, strXmlNomePrimario, strXmlNaoAssinadoPath and strXmlNaoAssinadoObj from
    ''' GntCmpVnd. GntCmpVnd is read through VlCln_CmpVnd (sale header), VlCln_Emp (emitter),
    ''' VlCln_Cli (client), VlCln_CmpVndItm/VlCln_CmpVndItmPRO (per item, by index) and VlCln_Tra
    ''' (carrier). Any previous infNFe on MsNFe is replaced. Returns True only when the output file
    ''' exists after SalvaXML has run.
    ''' </summary>
    Public Shared Function Xml01_ProduzirGnt24(ByRef MsNFe As  _
              NFeIxtato, ByRef GntCmpVnd As NFeIxtato.EJCmpVnd) As Boolean

        ' Result flag. It stays False until the final File.Exists check, so it only reports
        ' whether the file exists on disk, not whether every group was filled.
        Dim B_Saida As Boolean = False

        ' Every log entry is keyed by the method name. The following statement builds the primary
        ' file name as the current local time in yyyyMMdd_HHmmss, then "_Gnt24_Vnd_nNF" plus the
        ' invoice number plus "_Vnd" plus the sale code; for invoice number 123 and sale code 45
        ' the tail is "_Gnt24_Vnd_nNF123_Vnd45". The name is reused for the output path near the
        ' end.
        MsNFe.Ocorrencias.Add("Xml01_ProduzirGnt24", "Iniciando ...")

        'ID NOME PRIMÁRIO
        MsNFe.strXmlNomePrimario = System.DateTime.Now.ToString("yyyyMMdd_HHmmss") & "_" &  _
                "Gnt24_" & "Vnd_nNF" & GntCmpVnd.VlCln_CmpVnd(NFeIxtato.EJCmpVnd.NmCln_CmpVnd.B08_NumDocFiscal) & "_Vnd" & _
                GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.Codigo)

        ' Scratch string reused inside the item loop, first for the barcode and then for the NCM
        ' of the same item.
        Dim strCodBarras As String = String.Empty
        ' A fresh infNFe is created on every call, so nothing from an earlier run on the same
        ' MsNFe object survives in this group.
        MsNFe.TNFe.infNFe = New RDI.NFe2.SchemaXML310.TNFeInfNFe

        MsNFe.TNFe.infNFe.versao = "3.10"


        ''TNFeInfNFeIde
        MsNFe.TNFe.infNFe.ide = New RDI.NFe2.SchemaXML310.TNFeInfNFeIde
        ' Identification group. Most fields are copied from the sale header; the coded ones go
        ' through the Parser_Gnt24_* converters, which turn the stored column text into the schema
        ' enums.
        With MsNFe.TNFe.infNFe.ide

            ' The state code comes from the emitter record, not from the sale header, and is
            ' converted by StrCodigUF_to_IbgeCod before it is stored.
            .cUF = StrCodigUF_to_IbgeCod(GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.B02_CodUfEmitente))
            .cNF = GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B03_ChaveAcesso)
            .natOp = GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B04_NaturezaOperacao)

            ' Only the exact value "0" after trimming selects Item0. Every other value, including
            ' an empty column or "2", falls through to Item1.
            If GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B05_indPag).Trim.ToUpper = "0" Then
                .indPag = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndPag.Item0
            Else
                .indPag = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndPag.Item1
            End If

            ' The model set here decides later branches: dhSaiEnt, the recipient IE, the IPI group
            ' and the vehicle are written only when the model is not 65, and the payment group
            ' only when it is 65.
            .mod = Parser_Gnt24_B06_to_TMod(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B06_mod))
            .serie = GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B07_SerieDocFiscal)
            .nNF = GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B08_NumDocFiscal)


            ' Both dates go through FormatDtTZD, which receives the raw column text.
            .dhEmi = FormatDtTZD(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B09_DataEmissao))

            ' The models are compared by enum name through ToString, so the test holds whenever
            ' both enum members print as "_65", even though one comes from SchemaXML and the other
            ' is read from the SchemaXML310 ide object.
            If MsNFe.TNFe.infNFe.ide.mod.ToString <> RDI.NFe2.SchemaXML.TMod._65.ToString Then
                .dhSaiEnt = FormatDtTZD(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B10_DataEntradaSaida))
            End If

            ' Only "0" and "1" are handled. Any other value leaves tpNF as the newly built object
            ' had it, with no log entry.
            Select Case GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B11_TipoOperacao).Trim.ToUpper
                Case "0" : .tpNF = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeTpNF.Item0
                Case "1" : .tpNF = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeTpNF.Item1
            End Select

            ' These converters receive the raw column text. Their fallback for unexpected values
            ' lives in the converters themselves, not here.
            .idDest = Parser_Gnt24_B11a_to_TNFeInfNFeIdeIdDest(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B11a_idDest))
            .cMunFG = GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B12_cMunFG)
            .tpImp = Parser_Gnt24_B21_to_TNFeInfNFeIdeTpImp(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B21_tpImp))
            .tpEmis = Parser_Gnt24_B22_to_SchemaXMLTNFeInfNFeIdeTpEmis(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B22_tpEmis))
            .cDV = GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B23_DigitoVerificadorChaveAcesso)

            .tpAmb = Parser_Gnt24_B24_to_SchemaXMLTAmb(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B24_tpAmbiente))
            .finNFe = Parser_Gnt24_B25_to_SchemaXML310_TFinNFe(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B25_finNfe))

            .indFinal = Parser_Gnt24_B25a_to_SchemaXML310_TNFeInfNFeIdeIndFinal(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B25a_indFinal))
            .indPres = Parser_Gnt24_B25b_to_SchemaXML310_TNFeInfNFeIdeIndPres(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.B25b_indPres))

            ' Process type and process version are fixed constants for every invoice this method
            ' produces.
            .procEmi = RDI.NFe2.SchemaXML310.TProcEmi._0
            .verProc = "1.0"
        End With

        ''TNFeInfNFeEmit
        MsNFe.TNFe.infNFe.emit = New RDI.NFe2.SchemaXML310.TNFeInfNFeEmit
        ' Emitter group, filled entirely from the company record (VlCln_Emp).
        With MsNFe.TNFe.infNFe.emit

            ' CRT is read back inside the item loop. Value _3 selects the full CST table for ICMS;
            ' every other CRT value makes each item use the ICMSSN101 group.
            .CRT = Parser_Gnt24_C21_to_SchemaXML310_TNFeInfNFeEmitCRT(GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.C21_RegimeTributario))
            .Item = Ixtato.Diversos.Metodos.ManterSomenteNumeros(GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.CGC))

            .xNome = GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.Nome)
            .xFant = GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.Fantasia)

            ' Item carries the document number and ItemElementName tells the serializer which
            ' element name to use for it. The emitter is always tagged CNPJ here, whatever the
            ' length of the stored number.
            .ItemElementName = RDI.NFe2.SchemaXML.ITCTypeCNPJCPF.CNPJ
            .IE = Ixtato.Diversos.Metodos.ManterSomenteNumeros(GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.Insc))


            .enderEmit = New RDI.NFe2.SchemaXML310.TEnderEmi
            With MsNFe.TNFe.infNFe.emit.enderEmit
                .xLgr = GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.Endereco)
                .nro = GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.C07_LogradouroNumero)
                .xBairro = GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.Bairro)
                .cMun = GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.C10_MunicipioCodigo)
                .xMun = GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.Cidade)
                .UF = StrSiglaUF_to_SchemaXML_TUfEmi(GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.UF))
                ' The postal code is first passed through ManterSomenteNumeros and then through
                ' chrDir with width 8 and fill character "0".
                .CEP = Ixtato.Diversos.Metodos.chrDir(Ixtato.Diversos.Metodos.ManterSomenteNumeros( _
                               GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.CEP)), 8, "0")
                ' Country code and name are fixed enum values for every emitter, whatever is
                ' stored in the company record.
                .cPais = RDI.NFe2.SchemaXML310.TEnderEmiCPais.Item1058
                .xPais = RDI.NFe2.SchemaXML310.TEnderEmiXPais.BRASIL
                .fone = Ixtato.Diversos.Metodos.ManterSomenteNumeros(GntCmpVnd.VlCln_Emp(EJCmpVnd.NmCln_Emp.TeleFone))
                ' XmlSerializer only writes an optional value-type member when its paired
                ' *Specified flag is True, so without this line cPais would be left out of the
                ' output.
                .cPaisSpecified = True
            End With

        End With

        ''TNFeInfNFeDest
        MsNFe.TNFe.infNFe.dest = New RDI.NFe2.SchemaXML310.TNFeInfNFeDest
        ' Recipient group, filled from the client record (VlCln_Cli).
        With MsNFe.TNFe.infNFe.dest
            ' tpAmb is read from the ide group set above, so this test depends on ide being filled
            ' first. When it equals _2 the client's real name is never written and the fixed text
            ' goes into xNome instead.
            If MsNFe.TNFe.infNFe.ide.tpAmb = RDI.NFe2.SchemaXML.TAmb._2 Then
                .xNome = "NF-E EMITIDA EM AMBIENTE DE HOMOLOGACAO - SEM VALOR FISCAL"
            Else
                .xNome = GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.Nome)
            End If

            ' The same column feeds Item for every kind of person; only the element name chosen
            ' below changes, so CPF numbers must also be stored in the CNPJ column.
            .Item = Ixtato.Diversos.Metodos.ManterSomenteNumeros((GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.CNPJ)))


            ' The person kind is upper-cased and trimmed first, so " f " becomes "F" and selects
            ' CPF. Anything besides J and F, including an empty column, tags the number as
            ' idEstrangeiro.
            Select Case GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.Pessoa).ToUpper.Trim
                Case "J" : .ItemElementName = RDI.NFe2.SchemaXML310.ItemChoiceType3.CNPJ
                Case "F"
                    .ItemElementName = RDI.NFe2.SchemaXML310.ItemChoiceType3.CPF
                Case Else
                    .ItemElementName = RDI.NFe2.SchemaXML310.ItemChoiceType3.idEstrangeiro
            End Select

            ' indIEDest is converted from the client column by its own parser, independently of
            ' whether IE is filled below.
            .indIEDest = Parser_Gnt24_E16A_to_SchemaXML310_TNFeInfNFeDestIndIEDest(GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.E16a_indIEDest))

            ' The recipient state registration is left out for model 65 invoices.
            If MsNFe.TNFe.infNFe.ide.mod.ToString <> RDI.NFe2.SchemaXML.TMod._65.ToString Then
                .IE = Ixtato.Diversos.Metodos.ManterSomenteNumeros((GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.Insc)))
            End If

            ' The recipient address uses TEndereco, a different type from the emitter's TEnderEmi,
            ' so the UF below is converted with StrSiglaUF_to_SchemaXML_TUf and not with the
            ' TUfEmi variant.
            .enderDest = New RDI.NFe2.SchemaXML310.TEndereco()

            .enderDest.xLgr = GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.Endereco)

            .enderDest.nro = GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.E07_LogradouroNumero)

            .enderDest.xBairro = GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.Bairro)

            .enderDest.cMun = GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.E10_MunicipioCodigo)

            .enderDest.xMun = GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.Cidade)

            ' Converts the client's state abbreviation to the schema's TUf enum; the emitter uses
            ' the TUfEmi version of the same conversion.
            .enderDest.UF = StrSiglaUF_to_SchemaXML_TUf(GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.UF))

            .enderDest.CEP = Ixtato.Diversos.Metodos.chrDir(Ixtato.Diversos.Metodos.ManterSomenteNumeros( _
                GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.CEP)), 8, "0")

            ' Unlike the emitter, country code and name come from the client record as text, so
            ' foreign recipients keep their own country.
            .enderDest.cPais = GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.E14_PaisCodigo)

            .enderDest.xPais = GntCmpVnd.VlCln_Cli(EJCmpVnd.NmCln_Cli.E15_PaisNome)

        End With

        ''TNFeInfNFeDet
        Const intCasasDecimalQtd As Integer = 3 '---> no manual diz q tem 4
        ' Percentages (aliquots, reductions, MVA) are formatted through FormatNFeNumero with this
        ' number of decimals; quantities use intCasasDecimalQtd.
        Const intCasasDecimalPercentual As Integer = 2
        ' Each Total* Double accumulates over all items and each paired *_str holds only the
        ' current item's raw text. The strings are reset at the top of every iteration and summed
        ' after the tax groups, so a value is counted only for the item that set it.
        Dim TotalBaseCalculoICMS As Double = 0.0
        Dim TotalBaseCalculoICMS_str As String = String.Empty

        Dim TotalValorICMS As Double = 0.0
        Dim TotalValorICMS_str As String = String.Empty

        Dim TotalValorICMSDeson As Double = 0.0
        Dim TotalValorICMSDeson_str As String = String.Empty

        Dim TotalBaseCalculoICMSST As Double = 0.0
        Dim TotalBaseCalculoICMSST_str As String = String.Empty

        Dim TotalValorICMSST As Double = 0.0
        Dim TotalValorICMSST_str As String = String.Empty

        Dim TotalVprodCompra As Double = 0.0
        Dim TotalVprodCompra_str As String = String.Empty

        Dim TotalValorFrete As Double = 0.0
        Dim TotalValorFrete_str As String = String.Empty

        Dim TotalValorSeguro As Double = 0.0
        Dim TotalValorSeguro_str As String = String.Empty

        Dim TotalValorDesconto As Double = 0.0
        Dim TotalValorDesconto_str As String = String.Empty

        Dim TotalValorII As Double = 0.0
        Dim TotalValorII_str As String = String.Empty

        Dim TotalValorIPI As Double = 0.0
        Dim TotalValorIPI_str As String = String.Empty

        Dim TotalValorPIS As Double = 0.0
        Dim TotalValorPIS_str As String = String.Empty

        Dim TotalValorCOFINS As Double = 0.0
        Dim TotalValorCOFINS_str As String = String.Empty

        Dim TotalOutrasDespesasAcessorias As Double = 0.0
        Dim TotalOutrasDespesasAcessorias_str As String = String.Empty

        Dim TotalDaNota As Double = 0.0

        ' One det slot per item row. With zero rows this is ReDim det(-1), which yields an empty
        ' array, and the loop below does not run, leaving every total at zero.
        ReDim MsNFe.TNFe.infNFe.det(GntCmpVnd.CmpVndItmRows - 1)

        ' For each item, in order: product data, ICMS, IPI (not for model 65), PIS, COFINS, then
        ' the sum of the item's collected values into the invoice totals.
        For IndexItem As Integer = 0 To GntCmpVnd.CmpVndItmRows - 1

            ''inicializações
            TotalBaseCalculoICMS_str = String.Empty
            ' Clearing these strings is what keeps a value from a previous item from being summed
            ' again when the current item's branches do not set it.
            TotalValorICMS_str = String.Empty
            TotalValorICMSDeson_str = String.Empty
            TotalBaseCalculoICMSST_str = String.Empty
            TotalValorICMSST_str = String.Empty
            TotalVprodCompra_str = String.Empty
            TotalValorFrete_str = String.Empty
            TotalValorSeguro_str = String.Empty
            TotalValorDesconto_str = String.Empty
            TotalValorII_str = String.Empty
            TotalValorIPI_str = String.Empty
            TotalValorPIS_str = String.Empty
            TotalValorCOFINS_str = String.Empty
            TotalOutrasDespesasAcessorias_str = String.Empty

            MsNFe.TNFe.infNFe.det(IndexItem) = New RDI.NFe2.SchemaXML310.TNFeInfNFeDet
            ' Item numbers are 1-based while the array is 0-based: IndexItem 0 becomes nItem "1".
            MsNFe.TNFe.infNFe.det(IndexItem).nItem = (IndexItem + 1).ToString

            ''TNFeInfNFeDetProd
            MsNFe.TNFe.infNFe.det(IndexItem).prod = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetProd
            With MsNFe.TNFe.infNFe.det(IndexItem).prod

                .cProd = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Codigo, IndexItem)

                ' The barcode is trimmed before the empty test, so a column of spaces also gets
                ' the thirteen-zero code.
                strCodBarras = GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.I03_GTIN_EAN, IndexItem).Trim
                If strCodBarras = String.Empty Then
                    .cEAN = "0000000000000"
                Else
                    .cEAN = strCodBarras
                End If

                .xProd = GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.I04_Descricao, IndexItem)

                ' The NCM is not trimmed before its test, so only a truly empty column is replaced
                ' by "00".
                strCodBarras = GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.I05_NCM, IndexItem)

                If strCodBarras = String.Empty Then
                    .NCM = "00"
                Else
                    .NCM = strCodBarras
                End If

                .CFOP = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.I08_CFOP, IndexItem)

                .uCom = GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.I09_UnidadeComercial, IndexItem)

                ' Quantity, unit price and item value are formatted from the item row; the item
                ' value column VlCusto also feeds the product total below.
                .qCom = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Quantidade, IndexItem), intCasasDecimalQtd, True)

                .vUnCom = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.PrCusto, IndexItem))

                .vProd = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                           GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.VlCusto, IndexItem))


                ' The raw item value is kept so vProd in ICMSTot becomes the sum of every item's
                ' VlCusto that IsNumeric accepts.
                TotalVprodCompra_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.VlCusto, IndexItem)


                ' The taxable unit, quantity, price and barcode are copied from the commercial
                ' ones, so both sets are always equal in the output.
                .cEANTrib = .cEAN
                .uTrib = .uCom
                .qTrib = .qCom
                .vUnTrib = .vUnCom

                ' indTot _1 is set for every item, with no per-item choice.
                .indTot = RDI.NFe2.SchemaXML310.TNFeInfNFeDetProdIndTot._1
            End With


            '##################TNFeInfNFeDetImposto
            Dim imposto As New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImposto()
            ' Items(0) always holds the ICMS group; Items(1) holds the IPI group only when the
            ' model is not 65, otherwise that slot stays Nothing.
            MsNFe.TNFe.infNFe.det(IndexItem).imposto = imposto

            ReDim MsNFe.TNFe.infNFe.det(IndexItem).imposto.Items(1)

            ''ICMS
            Dim icms As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMS = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMS
            ' The ICMS object is placed in the array before its inner Item is chosen; when no CST
            ' matches below, icms.Item is left Nothing and only a log entry records it.
            MsNFe.TNFe.infNFe.det(IndexItem).imposto.Items(0) = icms

            ' Companies with CRT _3 use the CST table; every other CRT takes the ICMSSN101 branch
            ' below for all items.
            If MsNFe.TNFe.infNFe.emit.CRT = RDI.NFe2.SchemaXML310.TNFeInfNFeEmitCRT._3 Then
                Dim CST_Valor As String

                CST_Valor = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N12_CST_TributacaoICMS, IndexItem)
                ' Each CST test compares the raw column with the first two characters of a
                ' descriptive literal, "00" here. The column is not trimmed, so " 00" or "0" match
                ' no branch and end in the log entry at the bottom of the chain.
                If CST_Valor = Left("00 - Tributada integralmente ", 2) Then

                    '00   Tributada integralmente
                    icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS00()
                    With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS00)
                        .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))
                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS00CST._00
                        .modBC = Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N13_modBC_ModalidadeBcICMS, IndexItem))
                        .vBC = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                                  GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N15_ValorBaseCalculoICMS, IndexItem))
                        .pICMS = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                                    GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N16_pICMS_AliquotaICMS, IndexItem), intCasasDecimalPercentual, True)

                        .vICMS = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                                    GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N17_ValorICMS, IndexItem))

                        ' CST 00 contributes its base and ICMS value to the ICMS totals; it sets
                        ' no ST values.
                        TotalBaseCalculoICMS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N15_ValorBaseCalculoICMS, IndexItem)

                        TotalValorICMS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N17_ValorICMS, IndexItem)

                    End With
                ElseIf CST_Valor = Left("10 - Tributada e com cobrança do ICMS por substituição tributária ", 2) Then

                    '10   Tributada e com cobrança do ICMS por substituição tributária

                    icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10()
                    With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10)

                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10CST._10
                        .modBC = Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N13_modBC_ModalidadeBcICMS, IndexItem))
                        .modBCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10ModBCST._0
                        .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))

                        .vBC = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                                  GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N15_ValorBaseCalculoICMS, IndexItem))

                        .pICMS = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N16_pICMS_AliquotaICMS, IndexItem), intCasasDecimalPercentual, True)

                        .vICMS = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N17_ValorICMS, IndexItem))

                        .pMVAST = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N19_pMVAST, IndexItem)

                        .pRedBCST = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N20_pRedBCST, IndexItem)

                        .vBCST = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N21_vBCST, IndexItem))

                        .pICMSST = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N22_pICMSST, IndexItem)

                        .vICMSST = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N23_vICMSST, IndexItem))
                        '####################
                        TotalBaseCalculoICMS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N15_ValorBaseCalculoICMS, IndexItem)

                        ' CST 10 is the only branch besides 70 that feeds both the ICMS totals and
                        ' the ST totals. Here pMVAST, pRedBCST and pICMSST are written as the raw
                        ' column text, while the money values go through FormatNFeMoeda.
                        TotalValorICMS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N17_ValorICMS, IndexItem)

                        TotalBaseCalculoICMSST_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N21_vBCST, IndexItem)

                        TotalValorICMSST_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N23_vICMSST, IndexItem)

                    End With
                ElseIf CST_Valor = Left("20 - Com redução de base de cálculo", 2) Then

                    '20   Com redução de base de cálculo 
                    icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS20()
                    With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS20)

                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS20CST._20

                        .modBC = Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N13_modBC_ModalidadeBcICMS, IndexItem))

                        .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))

                        .pRedBC = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N14_pRedBC, IndexItem), intCasasDecimalPercentual, True)

                        .vBC = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                              GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N15_ValorBaseCalculoICMS, IndexItem))

                        .pICMS = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N16_pICMS_AliquotaICMS, IndexItem), intCasasDecimalPercentual, True)

                        .vICMS = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N17_ValorICMS, IndexItem))
                        '########
                        TotalBaseCalculoICMS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N15_ValorBaseCalculoICMS, IndexItem)

                        ' CST 20 feeds only the ICMS totals, using the already reduced base from
                        ' N15 as stored in the item row.
                        TotalValorICMS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N17_ValorICMS, IndexItem)

                    End With
                ElseIf CST_Valor = Left("30 - Isenta ou não tributada e com cobrança do ICMS por substituição tributária", 2) Then

                    '30   Isenta ou não tributada e com cobrança do ICMS por substituição tributária
                    icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS30()
                    With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS30)

                        .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))

                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS30CST._30

                        .modBCST = Parser_Gnt24_N18_modBCST_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS10ModBCST(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N18_modBCST, IndexItem))

                        .pMVAST = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N19_pMVAST, IndexItem), intCasasDecimalPercentual, True)

                        .pRedBCST = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N20_pRedBCST, IndexItem), intCasasDecimalPercentual, True)

                        .vBCST = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N21_vBCST, IndexItem))

                        .pICMSST = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N22_pICMSST, IndexItem))

                        .vICMSST = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N23_vICMSST, IndexItem))
                        '########

                        TotalBaseCalculoICMSST_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N21_vBCST, IndexItem)

                        ' CST 30 feeds only the ST totals; its base and ICMS value are not counted
                        ' in vBC or vICMS.
                        TotalValorICMSST_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N23_vICMSST, IndexItem)

                    End With
                ElseIf CST_Valor = Left("40 - Isenta", 2) Then

                    '40   Isenta
                    icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS40()
                    ' CST 40, like 41, 50, 51, 60 and 90 below, fills only origin and CST, so
                    ' these items add nothing to any ICMS or ST total.
                    With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS40)

                        .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))

                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS40CST._40

                    End With
                ElseIf CST_Valor = Left("41 - Não tributada", 2) _
                        OrElse CST_Valor = Left("50 - Suspensão", 2) Then

                    '41   Não tributada
                    '50   Suspensão
                    icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS40()
                    With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS40)

                        .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))

                        ' 41 and 50 share the ICMS40 group; the CST inside is picked by testing
                        ' the column again, "41" giving _41 and otherwise _50.
                        .CST = If(CST_Valor = Left("41 - Não tributada", 2), RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS40CST._41, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS40CST._50)

                    End With

                ElseIf CST_Valor = Left("51 - Diferimento", 2) Then

                    '51   Diferimento
                    icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS51()
                    ' CST 51 writes only origin and CST, with no deferral amounts, and adds
                    ' nothing to the totals.
                    With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS51)

                        .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))

                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS51CST._51

                    End With
                ElseIf CST_Valor = Left("60 - ICMS cobrado anteriormente por substituição tributária", 2) Then

                    '60   ICMS cobrado anteriormente por substituição tributária
                    icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS60()
                    ' CST 60 writes only origin and CST; no previously charged ST values are
                    ' carried into the group or the totals.
                    With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS60)

                        .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))

                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS60CST._60

                    End With

                ElseIf CST_Valor = Left("70 - Com redução de base de cálculo e cobrança do ICMS por substituição tributária", 2) Then

                    '70  Com redução de base de cálculo e cobrança  
                    icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS70()
                    With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS70)

                        .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))

                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS70CST._70

                        .modBC = Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N13_modBC_ModalidadeBcICMS, IndexItem))

                        .pRedBC = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N14_pRedBC, IndexItem), intCasasDecimalPercentual, True)

                        .vBC = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                               GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N15_ValorBaseCalculoICMS, IndexItem))

                        .pICMS = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N16_pICMS_AliquotaICMS, IndexItem), intCasasDecimalPercentual, True)

                        .vICMS = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N17_ValorICMS, IndexItem))

                        .pRedBCST = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N20_pRedBCST, IndexItem)

                        .vBCST = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N21_vBCST, IndexItem))

                        .pICMSST = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N22_pICMSST, IndexItem)

                        .vICMSST = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N23_vICMSST, IndexItem))
                        '########

                        TotalBaseCalculoICMS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N15_ValorBaseCalculoICMS, IndexItem)

                        TotalValorICMS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N17_ValorICMS, IndexItem)

                        TotalBaseCalculoICMSST_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N21_vBCST, IndexItem)

                        TotalValorICMSST_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N23_vICMSST, IndexItem)

                    End With
                ElseIf CST_Valor = Left("90 - Outros Assim, conforme o código de tributação do ICMS aplicável para a situação", 2) Then

                    '90   Outros
                    icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS90()
                    ' CST 90 writes only origin and CST, with no bases or values, and adds nothing
                    ' to the totals.
                    With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS90)

                        .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))

                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS90CST._90
                    End With
                Else
                    ' Unknown or badly formatted CST: the item stays in det with an empty ICMS
                    ' group and the log records its code and name separated by "|".
                    MsNFe.Ocorrencias.Add("Xml01_ProduzirGnt24", "Item sem código N12_CST_TributacaoICMS! Item:" &
                                           GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.Codigo, IndexItem) & "|" &
                                           GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.Nome, IndexItem))

                End If
            Else        '' "ICMSSN101"

                ' Every item of a company whose CRT is not _3 gets CSOSN 101, regardless of item
                ' data. The credit rate and value reuse the N16 aliquot and N17 ICMS columns, and
                ' nothing from this branch is added to the totals.
                icms.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMSSN101()
                With CType(icms.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMSSN101)

                    .CSOSN = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMSSN101CSOSN._101

                    .orig = Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.N11_OrigemMercadoria, IndexItem))

                    .pCredSN = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N16_pICMS_AliquotaICMS, IndexItem), intCasasDecimalPercentual, True)

                    .vCredICMSSN = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                                GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.N17_ValorICMS, IndexItem))

                End With
            End If

            ' IPI is written only outside model 65. It is always the non-taxed IPINT group with
            ' enquadramento "999", its CST taken from O09, and no IPI value is collected for the
            ' totals.
            If MsNFe.TNFe.infNFe.ide.mod.ToString <> RDI.NFe2.SchemaXML.TMod._65.ToString Then
                ''TNFeInfNFeDetImpostoIPI
                MsNFe.TNFe.infNFe.det(IndexItem).imposto.Items(1) = New RDI.NFe2.SchemaXML310.TIpi
                With CType(MsNFe.TNFe.infNFe.det(IndexItem).imposto.Items(1), RDI.NFe2.SchemaXML310.TIpi)
                    ' Fixed enquadramento code for every item; only the CST below varies.
                    .cEnq = "999"


                    .Item = New RDI.NFe2.SchemaXML310.TIpiIPINT()

                    With CType(CType(MsNFe.TNFe.infNFe.det(IndexItem).imposto.Items(1), RDI.NFe2.SchemaXML310.TIpi).Item,
                                                 RDI.NFe2.SchemaXML310.TIpiIPINT)

                        ' The O09 column text is passed untrimmed to its parser.
                        .CST = Parser_Gnt24_O09_to_SchemaXML310_TIpiIPINTCST(
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.O09_CST_TributacaoIPI, IndexItem))
                    End With
                End With
            End If

            'TNFeInfNFeDetImpostoPIS
            MsNFe.TNFe.infNFe.det(IndexItem).imposto.PIS = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPIS

            ' The PIS CST is trimmed here, so the Select below matches " 01" as "01"; the parsers
            ' further down still receive the untrimmed column.
            Dim CST_Valor_pis As String = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q06_CodSituacaoTributPIS, IndexItem).Trim

            Select Case CST_Valor_pis
                ' 01 and 02 use the aliquot group: base, rate and value come from the Q07, Q08 and
                ' Q09 columns and Q09 is kept for the PIS total.
                Case "01", "02"

                    'PIS Tributados pela Alíquota
                    'Código de Situação Tributária 01  -  Tributada com Alíquota Básica ou 02  -  Tributada com Alíquota diferenciada
                    MsNFe.TNFe.infNFe.det(IndexItem).imposto.PIS.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISAliq
                    With CType(MsNFe.TNFe.infNFe.det(IndexItem).imposto.PIS.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISAliq)

                        .CST = Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISAliqCST(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q06_CodSituacaoTributPIS, IndexItem))

                        .vBC = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q07_ValorBaseCalculoPIS, IndexItem))

                        .pPIS = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q08_pPIS_AlicotaPIS, IndexItem), intCasasDecimalPercentual, True)

                        .vPIS = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q09_ValorPIS, IndexItem))

                        TotalValorPIS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q09_ValorPIS, IndexItem)

                    End With

                ' 03 uses the per-unit group with its CST fixed to _03. The taxable quantity is
                ' read from I14 with three decimals and the per-unit rate from Q08, the same
                ' column the aliquot group uses as a percentage.
                Case "03"

                    'PIS Tributados por Unidade de Produto
                    'Código de Situação Tributária 03  -  Tributada com Alíquota por Unidade de Produto
                    MsNFe.TNFe.infNFe.det(IndexItem).imposto.PIS.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISQtde
                    With CType(MsNFe.TNFe.infNFe.det(IndexItem).imposto.PIS.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISQtde)
                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISQtdeCST._03

                        .vPIS = Ixtato.Diversos.Metodos.FormatNFeMoeda(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q09_ValorPIS, IndexItem))

                        TotalValorPIS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q09_ValorPIS, IndexItem)

                        .qBCProd = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.I14_QuantidadeTributavel, IndexItem), intCasasDecimalQtd, True)

                        .vAliqProd = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q08_pPIS_AlicotaPIS, IndexItem), intCasasDecimalPercentual, True)

                    End With
                ' These codes only get a CST in the non-taxed group and add nothing to the PIS
                ' total. Code "05" is not listed, so it falls into the Case Else group.
                Case "04", "06", "07", "08", "09"

                    'Grupo Não Tributado de PIS
                    MsNFe.TNFe.infNFe.det(IndexItem).imposto.PIS.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISNT
                    With CType(MsNFe.TNFe.infNFe.det(IndexItem).imposto.PIS.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISNT)
                        .CST = Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISNTCST(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q06_CodSituacaoTributPIS, IndexItem))

                    End With

                ' An empty CST leaves PIS.Item as Nothing and only logs the item's code and name.
                Case String.Empty
                    MsNFe.Ocorrencias.Add("Xml01_ProduzirGnt24", "Item sem código CST.PIS! Item:" &
                                           GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.Codigo, IndexItem) & "|" &
                                           GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.Nome, IndexItem))

                ' Every non-empty code not matched above, such as "05", "49" or "99", gets the
                ' Outr group with base, rate and value, and its Q09 value is summed into the PIS
                ' total.
                Case Else
                    MsNFe.TNFe.infNFe.det(IndexItem).imposto.PIS.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutr
                    With CType(MsNFe.TNFe.infNFe.det(IndexItem).imposto.PIS.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutr)
                        '99   Outras Operações   
                        .CST = Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q06_CodSituacaoTributPIS, IndexItem))

                        ' The base and the rate of the item, tagged by position as in COFINSOutr.
                        .Items = New String() {Ixtato.Diversos.Metodos.FormatNFeMoeda(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q07_ValorBaseCalculoPIS, IndexItem)),
                                               Ixtato.Diversos.Metodos.FormatNFeNumero(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q08_pPIS_AlicotaPIS, IndexItem), intCasasDecimalPercentual, True)}
                        ' ItemsChoiceType1 is the PIS variant of the choice enum; COFINS uses
                        ' ItemsChoiceType3 for the same pairing.
                        .ItemsElementName = New RDI.NFe2.SchemaXML310.ItemsChoiceType1() {RDI.NFe2.SchemaXML310.ItemsChoiceType1.vBC, RDI.NFe2.SchemaXML310.ItemsChoiceType1.pPIS}

                        .vPIS = Ixtato.Diversos.Metodos.FormatNFeMoeda(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q09_ValorPIS, IndexItem))

                        TotalValorPIS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.Q09_ValorPIS, IndexItem)

                    End With
            End Select


            MsNFe.TNFe.infNFe.det(IndexItem).imposto.COFINS = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINS

            ' The COFINS CST is trimmed once and the trimmed text goes both to the Select and to
            ' every parser below.
            Dim CST_Valor_COFINS As String = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S06_CodSituacaoTributCOFINS, IndexItem).Trim

            Select Case CST_Valor_COFINS
                Case "01", "02"
                    'COFINS Tributados pela Alíquota
                    'Código de Situação Tributária  01  -  Tributada com Alíquota Básica ou 02  -  Tributada com Alíquota diferenciada

                    MsNFe.TNFe.infNFe.det(IndexItem).imposto.COFINS.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSAliq
                    With CType(MsNFe.TNFe.infNFe.det(IndexItem).imposto.COFINS.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSAliq)

                        ' 01 and 02 use the aliquot group: rate S08, base S07 and value S11, with
                        ' S11 kept for the COFINS total.
                        .CST = Parser_Gnt24_S06_to_SchemaXML310_TNFeInfNFeDetImpostoCOFINSCOFINSAliqCST(CST_Valor_COFINS)

                        .pCOFINS = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S08_pCOFINS_AlicotaCOFINS, IndexItem), intCasasDecimalPercentual, True)

                        .vBC = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S07_ValorBaseCalculoCOFINS, IndexItem))

                        .vCOFINS = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S11_ValorCOFINS, IndexItem))

                        TotalValorCOFINS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S11_ValorCOFINS, IndexItem)
                    End With

                Case "03"
                    'COFINS Tributados por Unidade de Produto
                    'Código de Situação Tributária  03  -  Tributada com Alíquota por Unidade de Produto

                    MsNFe.TNFe.infNFe.det(IndexItem).imposto.COFINS.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSQtde
                    With CType(MsNFe.TNFe.infNFe.det(IndexItem).imposto.COFINS.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSQtde)
                        .CST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSQtdeCST._03
                        ' Per-unit COFINS reads the same I14 taxable quantity as per-unit PIS,
                        ' with three decimals, and the per-unit rate from S08.
                        .qBCProd = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                            GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.I14_QuantidadeTributavel, IndexItem), intCasasDecimalQtd, True)

                        .vAliqProd = Ixtato.Diversos.Metodos.FormatNFeNumero( _
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S08_pCOFINS_AlicotaCOFINS, IndexItem), intCasasDecimalPercentual, True)

                        .vCOFINS = Ixtato.Diversos.Metodos.FormatNFeMoeda( _
                          GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S11_ValorCOFINS, IndexItem))

                        TotalValorCOFINS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S11_ValorCOFINS, IndexItem)

                    End With

                Case "04", "06", "07", "08", "09"

                    'Grupo Não Tributado de COFINS

                    MsNFe.TNFe.infNFe.det(IndexItem).imposto.COFINS.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSNT
                    With CType(MsNFe.TNFe.infNFe.det(IndexItem).imposto.COFINS.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSNT)
                        .CST = Parser_Gnt24_S06_to_SchemaXML310_TNFeInfNFeDetImpostoCOFINSCOFINSNTCST(CST_Valor_COFINS)

                    End With

                ' An empty COFINS CST leaves COFINS.Item as Nothing and only logs the item's code
                ' and name.
                Case String.Empty
                    MsNFe.Ocorrencias.Add("Xml01_ProduzirGnt24", "Item sem código CST.Cofins! Item:" &
                                           GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.Codigo, IndexItem) & "|" &
                                           GntCmpVnd.VlCln_CmpVndItmPRO(EJCmpVnd.NmCln_Item.Nome, IndexItem))

                ' All other non-empty codes, such as "05" or "99", get the Outr group, and its S11
                ' value is summed into the COFINS total.
                Case Else
                    MsNFe.TNFe.infNFe.det(IndexItem).imposto.COFINS.Item = New RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutr
                    With CType(MsNFe.TNFe.infNFe.det(IndexItem).imposto.COFINS.Item, RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutr)

                        .CST = Parser_Gnt24_S06_to_SchemaXML310_TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST(CST_Valor_COFINS)
                        '99   Outras Operações   TNFeInfNFeDetImpostoCOFINSCOFINSOutr

                        .Items = New String() {Ixtato.Diversos.Metodos.FormatNFeMoeda(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S07_ValorBaseCalculoCOFINS, IndexItem)),
                                               Ixtato.Diversos.Metodos.FormatNFeNumero(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S08_pCOFINS_AlicotaCOFINS, IndexItem), intCasasDecimalPercentual, True)}
                        ' Items and ItemsElementName are paired by position and must keep the same
                        ' length. Here the item's base is tagged vBC and its rate pCOFINS.
                        .ItemsElementName = New RDI.NFe2.SchemaXML310.ItemsChoiceType3() {RDI.NFe2.SchemaXML310.ItemsChoiceType3.vBC, RDI.NFe2.SchemaXML310.ItemsChoiceType3.pCOFINS}

                        .vCOFINS = Ixtato.Diversos.Metodos.FormatNFeMoeda(GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S11_ValorCOFINS, IndexItem))

                        TotalValorCOFINS_str = GntCmpVnd.VlCln_CmpVndItm(EJCmpVnd.NmCln_CmpVndItm.S11_ValorCOFINS, IndexItem)

                    End With
            End Select


            ' The ICMS value is summed only when the item's ICMS base is numeric. With base "" and
            ' value "18" nothing is added; with base "100" and value "18" both totals grow, by 100
            ' and by 18. Strings are converted by CDbl, which follows the current culture's
            ' decimal separator.
            If IsNumeric(TotalBaseCalculoICMS_str) Then
                TotalBaseCalculoICMS += CDbl(TotalBaseCalculoICMS_str)
                If IsNumeric(TotalValorICMS_str) Then
                    TotalValorICMS += CDbl(TotalValorICMS_str)
                End If
            End If

            ' Each remaining total follows the same pattern: the current item's string is added
            ' only when IsNumeric accepts it, and empty strings are skipped.
            If IsNumeric(TotalValorICMSDeson_str) Then
                TotalValorICMSDeson += CDbl(TotalValorICMSDeson_str)
            End If

            ' As with ICMS, the ST value is summed only when the item's ST base is numeric.
            If IsNumeric(TotalBaseCalculoICMSST_str) Then
                TotalBaseCalculoICMSST += CDbl(TotalBaseCalculoICMSST_str)
                If IsNumeric(TotalValorICMSST_str) Then
                    TotalValorICMSST += CDbl(TotalValorICMSST_str)
                End If
            End If

            ' The product total grows by every item's VlCusto text that IsNumeric accepts.
            If IsNumeric(TotalVprodCompra_str) Then
                TotalVprodCompra += CDbl(TotalVprodCompra_str)
            End If

            If IsNumeric(TotalValorFrete_str) Then
                TotalValorFrete += CDbl(TotalValorFrete_str)
            End If

            If IsNumeric(TotalValorSeguro_str) Then
                TotalValorSeguro = CDbl(TotalValorSeguro_str)
            End If

            If IsNumeric(TotalValorDesconto_str) Then
                TotalValorDesconto += CDbl(TotalValorDesconto_str)
            End If

            If IsNumeric(TotalValorII_str) Then
                TotalValorII += CDbl(TotalValorII_str)
            End If

            If IsNumeric(TotalValorIPI_str) Then
                TotalValorIPI += CDbl(TotalValorIPI_str)
            End If

            ' PIS and COFINS totals grow only with values set by the taxed or Outr branches;
            ' non-taxed and empty CSTs leave the string empty.
            If IsNumeric(TotalValorPIS_str) Then
                TotalValorPIS += CDbl(TotalValorPIS_str)
            End If

            If IsNumeric(TotalValorCOFINS_str) Then
                TotalValorCOFINS += CDbl(TotalValorCOFINS_str)
            End If

            If IsNumeric(TotalOutrasDespesasAcessorias_str) Then
                TotalOutrasDespesasAcessorias += CDbl(TotalOutrasDespesasAcessorias_str)
            End If
        Next

        ''TNFeInfNFeTransp
        MsNFe.TNFe.infNFe.transp = New RDI.NFe2.SchemaXML310.TNFeInfNFeTransp
        ' Transport group. modFrete always comes from the sale header; the vehicle is added only
        ' outside model 65.
        With MsNFe.TNFe.infNFe.transp


            .modFrete = Parser_Gnt24_X02_to_SchemaXML310_TNFeInfNFeTranspModFrete(GntCmpVnd.VlCln_CmpVnd(EJCmpVnd.NmCln_CmpVnd.X02_ModalidadeFrete))

            ' Items and ItemsElementName are paired by position: the single TVeiculo in Items(0)
            ' is tagged veicTransp in ItemsElementName(0).
            If MsNFe.TNFe.infNFe.ide.mod.ToString <> RDI.NFe2.SchemaXML.TMod._65.ToString Then
                ReDim .Items(0)
                .Items(0) = New RDI.NFe2.SchemaXML310.TVeiculo

                CType(.Items(0), RDI.NFe2.SchemaXML310.TVeiculo).placa = GntCmpVnd.VlCln_Tra(EJCmpVnd.NmCln_Tra.Placa)
                CType(.Items(0), RDI.NFe2.SchemaXML310.TVeiculo).UF = StrSiglaUF_to_SchemaXML_TUf(GntCmpVnd.VlCln_Tra(EJCmpVnd.NmCln_Tra.X20_UF_PlacaCavalo))

                ' RNTC is written only when the carrier's column is longer than one character, so
                ' an empty or one-character value is left out.
                If GntCmpVnd.VlCln_Tra(EJCmpVnd.NmCln_Tra.X21_RNTC_AnttVeiculo).Length > 1 Then
                    CType(.Items(0), RDI.NFe2.SchemaXML310.TVeiculo).RNTC = GntCmpVnd.VlCln_Tra(EJCmpVnd.NmCln_Tra.X21_RNTC_AnttVeiculo)
                End If

                ' Without this tag entry the serializer could not tell which choice element
                ' Items(0) stands for.
                ReDim .ItemsElementName(0)
                .ItemsElementName(0) = RDI.NFe2.SchemaXML310.ItemsChoiceType5.veicTransp
            End If
        End With

        ' Invoice total = ST + products + freight + insurance + II + IPI + other expenses -
        ' (relieved ICMS + discount). With ST 10, products 100, freight 5, discount 5 and the rest
        ' zero: 115 - 5 = 110.
        TotalDaNota = (TotalValorICMSST + TotalVprodCompra + TotalValorFrete + TotalValorSeguro + TotalValorII + TotalValorIPI + TotalOutrasDespesasAcessorias) _
                      - (TotalValorICMSDeson + TotalValorDesconto)

        MsNFe.TNFe.infNFe.total = New RDI.NFe2.SchemaXML310.TNFeInfNFeTotal
        MsNFe.TNFe.infNFe.total.ICMSTot = New RDI.NFe2.SchemaXML310.TNFeInfNFeTotalICMSTot
        With MsNFe.TNFe.infNFe.total.ICMSTot

            ' Each total is a Double turned to text with ToString before FormatNFeMoeda, so its
            ' decimal separator follows the current culture.
            .vBC = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalBaseCalculoICMS.ToString)
            .vICMS = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalValorICMS.ToString)
            .vICMSDeson = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalValorICMSDeson.ToString)
            .vBCST = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalBaseCalculoICMSST.ToString)
            .vST = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalValorICMSST.ToString)

            .vProd = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalVprodCompra.ToString)

            .vFrete = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalValorFrete.ToString)
            .vSeg = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalValorSeguro.ToString)
            .vDesc = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalValorDesconto.ToString)
            .vII = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalValorII.ToString)
            .vIPI = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalValorIPI.ToString)
            .vPIS = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalValorPIS.ToString)
            .vCOFINS = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalValorCOFINS.ToString)
            .vOutro = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalOutrasDespesasAcessorias.ToString)
            .vNF = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalDaNota.ToString)

        End With

        ' Only model 65 invoices get a payment group; other models get none.
        If MsNFe.TNFe.infNFe.ide.mod.ToString = RDI.NFe2.SchemaXML.TMod._65.ToString Then

            'TNFeInfNFePag
            ReDim MsNFe.TNFe.infNFe.pag(0)
            MsNFe.TNFe.infNFe.pag(0) = New RDI.NFe2.SchemaXML310.TNFeInfNFePag

            With MsNFe.TNFe.infNFe.pag(0)
                ' Métodos de Pagamento Previstos:
                ' 01 - Dinheiro
                ' 02 - Cheque
                ' 03 - Cartão de Crédito
                ' 04 - Cartão de Débito
                ' 05 - Crédito Loja
                ' 10 - Vale Alimentação
                ' 11 - Vale Refeição
                ' 12 - Vale Presente
                ' 13 - Vale Combustível
                ' 99 - Outros
                .tPag = RDI.NFe2.SchemaXML310.TNFeInfNFePagTPag._01

                ' A single payment entry of type _01 carries the whole invoice total, so the
                ' payment always equals vNF.
                .vPag = Ixtato.Diversos.Metodos.FormatNFeMoeda(TotalDaNota.ToString)

                ''===============quando cartao
                If .tPag = RDI.NFe2.SchemaXML310.TNFeInfNFePagTPag._03 Then
                    .card = New RDI.NFe2.SchemaXML310.TNFeInfNFePagCard
                    With .card
                        .CNPJ = "00000000000000"
                        .tBand = Nothing
                        .cAut = "000"
                    End With
                End If
            End With
        End If

        ' The Id is built last, after every group is filled, because GeraChave44pos_DV receives
        ' the whole MsNFe; the result is "NFe" followed by that call's output.
        MsNFe.TNFe.infNFe.Id = "NFe" & GeraChave44pos_DV(MsNFe)

        ''Gravar Xml
        MsNFe.strXmlNaoAssinadoPath = MsNFe.Pasta_ME & Pasta_XmlNaoAssina & PrefixosNomesXmls.NFEnAs.ToString & "_" & MsNFe.strXmlNomePrimario & ".xml"
        ' The folder is created before saving so SalvaXML can write into it. The path is Pasta_ME
        ' + Pasta_XmlNaoAssina + "NFEnAs" (the enum member's name) + "_" + the primary name +
        ' ".xml".
        CriarPastaXMLs(MsNFe.Pasta_ME, Pasta_XmlNaoAssina, MsNFe.strXmlNaoAssinadoPath)

        ' Writes TNFe to the computed path using the 3.10 layout.
        RDI.NFe2.SchemaXML.XMLUtils.SalvaXML(MsNFe.strXmlNaoAssinadoPath, MsNFe.TNFe, RDI.NFe2.SchemaXML.VersaoXML._3_10)

        ' Keeps the same document as an in-memory string so later steps can use it without reading
        ' the file back.
        MsNFe.strXmlNaoAssinadoObj = RDI.NFe2.SchemaXML.XMLUtils.GetXML(MsNFe.TNFe, RDI.NFe2.SchemaXML.VersaoXML._3_10)


        ' Success is judged only by the file existing at the path, not by the content written to
        ' it.
        B_Saida = IO.File.Exists(MsNFe.strXmlNaoAssinadoPath)

        If B_Saida = True Then
            MsNFe.Ocorrencias.Add("Xml01_ProduzirGnt24", "Xml.Produzido")
        Else
            MsNFe.Ocorrencias.Add("Xml01_ProduzirGnt24", "Xml.NãoProduzido")
        End If

        ' True means the file exists and "Xml.Produzido" was logged; False means
        ' "Xml.NãoProduzido" was logged instead.
        Return B_Saida

    End Function


End Class
