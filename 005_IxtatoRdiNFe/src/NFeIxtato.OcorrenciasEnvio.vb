' Signs, schema-validates and transmits an NF-e or NFC-e XML, then queries its receipt and builds
' a DANFE PDF, logging every step to an in-memory occurrence list. The Xml02 to Xml06 steps are
' shared functions that take the NFeIxtato instance by reference and pass state through its
' fields. Xml02 sets strXmlAssinadoPath, which Xml03, Xml04 and Xml05 read. Xml04 stores the
' receipt number that Xml05 queries, and Xml05 derives the receipt and PDF paths that Xml06 reads,
' calling Xml06 itself once the protocol is accepted. Each step returns NFeRET_Sucesso on success
' and a message text otherwise, and catches exceptions raised in its Try block.
#Region "Imports"
Imports RDI.NFe2.SchemaXML
Imports RDI.NFe2.SchemaXML310
Imports RDI.NFe2.Business
#End Region
Partial Public Class NFeIxtato


#Region "Ocorrencias"

    ''' <summary>
    ''' Append-only log of Ocorrencia entries kept in insertion order, notifying listeners once per
    ''' appended entry.
    ''' </summary>
    Public Class LogOcorrencias

        Public Delegate Sub OcorrenciaAdionadaEventHandler(ByRef NewOcorrencia As Ocorrencia)
        Public Event OcorrenciaAdionada As OcorrenciaAdionadaEventHandler

        ''' <summary>
        ''' Backing list for myErroLog; the property hands out this same list, not a copy, so
        ''' callers can read and change it directly.
        ''' </summary>
        Dim _MyOcorrenciesStack As New Collections.Generic.List(Of Ocorrencia)
        Public ReadOnly Property myErroLog As Collections.Generic.List(Of Ocorrencia)
            Get
                Return _MyOcorrenciesStack
            End Get
        End Property

        ''' <summary>
        ''' Item(Count - 1) throws on an empty list. Add reads it only right after appending, so
        ''' inside Add it always finds the new entry.
        ''' </summary>
        Public ReadOnly Property UltimaOcorrencias As Ocorrencia
            Get
                Return myErroLog.Item(myErroLog.Count - 1)
            End Get
        End Property

        ''' <summary>
        ''' Logging without an exception; it delegates to the three-argument overload with Nothing.
        ''' </summary>
        Sub Add(ByVal nomeAlgoritimo As String,
                 ByVal Mensagem As String)
            Add(nomeAlgoritimo, Mensagem, Nothing)
        End Sub
        Sub Add(ByVal nomeAlgoritimo As String,
                 ByVal Mensagem As String, ByVal Excecao As Exception)

            ' The timestamp is taken here with Now, at the moment of logging, not by the caller.
            myErroLog.Add(New Ocorrencia(nomeAlgoritimo, Mensagem, Now, Excecao))
            ' Raised synchronously after the append, so handlers already find the new entry in
            ' myErroLog when they run.
            RaiseEvent OcorrenciaAdionada(UltimaOcorrencias)

        End Sub

        ''' <summary>
        ''' Immutable log entry: every field is set once in the constructor and exposed only through
        ''' ReadOnly properties.
        ''' </summary>
        Public Class Ocorrencia

            Private nmAlgoritimo As String = Nothing
            Private _FatoOcorrido As String = Nothing
            Private _Momento As Date = Nothing
            Private _objExcecao As Exception = Nothing

            Public Sub New(ByVal nomeAlgoritimo As String,
                           ByVal Mensagem As String)
                Me.New(nomeAlgoritimo, Mensagem, Now, Nothing)
            End Sub
            Public Sub New(ByVal nomeAlgoritimo As String,
                           ByVal Mensagem As String,
                           ByVal Momento As Date)
                Me.New(nomeAlgoritimo, Mensagem, Momento, Nothing)
            End Sub
            Public Sub New(ByVal nomeAlgoritimo As String,
                           ByVal Mensagem As String,
                           ByVal objExcecao As Exception)
                Me.New(nomeAlgoritimo, Mensagem, Now, objExcecao)
            End Sub
            ''' <summary>
            ''' All other overloads chain here; those without a Momento argument default it to Now,
            ''' and those without an exception pass Nothing.
            ''' </summary>
            Public Sub New(ByVal nomeAlgoritimo As String,
                           ByVal Mensagem As String,
                           ByVal Momento As Date,
                           ByVal objExcecao As Exception)

                MyBase.New()
                nmAlgoritimo = nomeAlgoritimo
                _FatoOcorrido = Mensagem
                _Momento = Momento
                _objExcecao = objExcecao

            End Sub

            ''' <summary>
            ''' Nome do Algoritimo de Origem para facilitar identificação de erro.
            ''' </summary>
            Public ReadOnly Property NomeAlgoritimo As String
                Get
                    NomeAlgoritimo = nmAlgoritimo
                End Get
            End Property

            Public ReadOnly Property FatoOcorrido As String
                Get
                    FatoOcorrido = _FatoOcorrido
                End Get
            End Property

            Public ReadOnly Property Momento As Date
                Get
                    Momento = _Momento
                End Get
            End Property

            Public ReadOnly Property objExcecao As Exception
                Get
                    objExcecao = _objExcecao
                End Get
            End Property

            ''' <summary>
            ''' True only when an exception was attached, which is what lets MinhaDescricao print
            ''' its message.
            ''' </summary>
            Public ReadOnly Property TemObjExcecao As Boolean
                Get
                    TemObjExcecao = Not IsNothing(objExcecao)
                End Get
            End Property

            ''' <summary>
            ''' Builds two or three lines, each ending in vbNewLine: "&lt;Momento&gt;
            ''' Alg:&lt;name&gt;", then the message indented five spaces, then the exception message
            ''' (also indented) only when TemObjExcecao. Momento uses Date.ToString, so its format
            ''' follows the current culture.
            ''' </summary>
            Public Function MinhaDescricao() As String

                MinhaDescricao = String.Empty
                MinhaDescricao &= Momento.ToString & " " & "Alg:" & NomeAlgoritimo & vbNewLine
                MinhaDescricao &= "     " & FatoOcorrido & vbNewLine
                If TemObjExcecao Then MinhaDescricao &= "     " & objExcecao.Message & vbNewLine

            End Function

        End Class

    End Class

#End Region


    ''' <summary>
    ''' Works out NF-e versus NFC-e and the environment from ide, configures utilNFe and the
    ''' certificate, then signs the infNFe element of strXmlNaoAssinadoPath into a new file under
    ''' the signed-XML folder.
    ''' </summary>
    Public Shared Function Xml02_Assinar(ByRef MsNFe As NFeIxtato) As String
        Dim retorno As String = String.Empty
        Dim msg As String = String.Empty
        MsNFe.Ocorrencias.Add(NameOf(Xml02_Assinar), "Iniciando ...")
        Try
            ' Overwrites the field on every call, before it is passed to the utility setup below.
            MsNFe.strUtilNFe_UF_IBGE = "15"

            'Definir se é NFC-e ou NF-e
            Dim shtTipoConexao As TipoConexao = RDI.NFe2.SchemaXML.TipoConexao.NFe
            ' Nothing for a Boolean is False; both valid tpAmb branches assign it, and invalid
            ' input jumps away before it is used.
            Dim bolConexaoEmProducao As Boolean = Nothing
            With MsNFe.TNFe.infNFe.ide
                ' Matches on enum ToString names: mod Item55 selects NFe and Item65 selects NFCe;
                ' tpAmb Item1 marks production and Item2 not. Any other value sets an error text
                ' and jumps to ToURL, skipping setup and signing.
                Select Case .mod.ToString
                    Case TMod.Item55.ToString : shtTipoConexao = RDI.NFe2.SchemaXML.TipoConexao.NFe
                    Case TMod.Item65.ToString : shtTipoConexao = RDI.NFe2.SchemaXML.TipoConexao.NFCe
                    ' GoTo ToURL leaves the Try block, so the closing log entry records "
                    ' Não.Assinado " followed by this text.
                    Case Else : retorno = "Campo B06.mod não informado nem NF-e e nem NFC-e" : GoTo ToURL
                End Select
                Select Case .tpAmb.ToString
                    Case TAmb.Item2.ToString : bolConexaoEmProducao = False
                    Case TAmb.Item1.ToString : bolConexaoEmProducao = True
                    Case Else : retorno = "Campo B24.tpAmb não informado nem PRODUÇÃO e nem HOMOLOGAÇÃO" : GoTo ToURL
                End Select
            End With

            ' NFe goes through SetUtilitario_v3, which takes an NFC-e Boolean (False on this
            ' branch); NFCe goes through SetUtilitario_v4, which takes the TipoConexao value
            ' itself.
            Select Case shtTipoConexao
                Case RDI.NFe2.SchemaXML.TipoConexao.NFe
                    MsNFe.utilNFe.SetUtilitario_v3(MsNFe.strCertificadoEmUso, False, bolConexaoEmProducao, True,
                                     MsNFe.strUtilNFe_UF_IBGE, shtTipoConexao = RDI.NFe2.SchemaXML.TipoConexao.NFCe, "3")
                Case RDI.NFe2.SchemaXML.TipoConexao.NFCe
                    MsNFe.utilNFe.SetUtilitario_v4(MsNFe.strCertificadoEmUso, False, bolConexaoEmProducao, True,
                                     MsNFe.strUtilNFe_UF_IBGE, shtTipoConexao, "3")
            End Select

            ' The certificate returned by BuscaCertificados is stored on the instance and then
            ' registered with DefineNomeCertificado before signing.
            MsNFe.strCertificadoEmUso = MsNFe.utilNFe.BuscaCertificados(String.Empty)
            MsNFe.utilNFe.DefineNomeCertificado(MsNFe.strCertificadoEmUso)

            ' Plain concatenation with no separator, so Pasta_ME and Pasta_XmlAssinados must carry
            ' their own path separators. For example, strXmlNomePrimario "123" gives
            ' ...NFeAss_123.xml.
            MsNFe.strXmlAssinadoPath = MsNFe.Pasta_ME & Pasta_XmlAssinados & PrefixosNomesXmls.NFeAss.ToString & "_" & MsNFe.strXmlNomePrimario & ".xml"
            CriarPastaXMLs(MsNFe.Pasta_ME, Pasta_XmlAssinados, MsNFe.strXmlAssinadoPath)

            ' Signs only the infNFe element. Success is judged below by whether the output file
            ' exists, not by this returned code.
            Dim cod As Integer = MsNFe.utilNFe.AssinaXMLHD(MsNFe.strXmlNaoAssinadoPath, "infNFe", MsNFe.strXmlAssinadoPath)


            If IO.File.Exists(MsNFe.strXmlAssinadoPath) Then
                retorno = NFeRET_Sucesso
                msg = shtTipoConexao.ToString & " :" & MsNFe.TNFe.infNFe.ide.nNF &
                        " NFe_B24tpAmb_Producao:" & bolConexaoEmProducao.ToString
            Else
                retorno = "Arq.XML :" & MsNFe.strXmlAssinadoPath & " não produzido!"
            End If

        Catch ex As Exception
            retorno = "Assinatura.NãoEfetuada Exception:" & vbNewLine & ex.Message
        End Try

' Reached both after normal completion and from the early GoTo exits; the log entry pairs a
' signed/not-signed label with retorno.
ToURL:
        If retorno = NFeRET_Sucesso Then
            msg = " Assinado "
        Else
            msg = " Não.Assinado "
        End If
        MsNFe.Ocorrencias.Add(NameOf(Xml02_Assinar), msg & vbNewLine & retorno)
        Return retorno

    End Function

    ''' <summary>
    ''' Validates the signed XML against strXsdPath. An empty result from Validar means valid, and
    ''' any other text becomes the returned error, so Xml02 must have set strXmlAssinadoPath first.
    ''' </summary>
    Public Shared Function Xml03_Validar(ByRef MsNFe As NFeIxtato) As String
        MsNFe.Ocorrencias.Add(NameOf(Xml03_Validar), "Iniciando ...")
        Dim retorno As String = String.Empty
        Dim valida As New ValidaXML()
        Try
            ' Trim makes whitespace-only output count as valid.
            Dim err As String = valida.Validar(MsNFe.strXmlAssinadoPath, MsNFe.strXsdPath).Trim
            If err = String.Empty Then
                retorno = NFeRET_Sucesso
            Else
                retorno = "Validação.NãoEfetuada" & vbNewLine & err
            End If
        Catch ex As Exception
            retorno = "Validação.NãoEfetuada Exception:" & vbNewLine & ex.Message
        End Try

        MsNFe.Ocorrencias.Add(NameOf(Xml03_Validar), retorno)

        Return retorno

    End Function

    ''' <summary>
    ''' Wraps the signed NF-e in a one-document TEnviNFe lot, sends it and records cStat, xMotivo
    ''' and the receipt number from the response on the instance.
    ''' </summary>
    Public Shared Function Xml04_Transmitir(ByRef MsNFe As NFeIxtato) As String
        ' Starts as success, but every path below reassigns it.
        Dim retorno As String = NFeRET_Sucesso
        MsNFe.Ocorrencias.Add(NameOf(Xml04_Transmitir), "Iniciando ...")
        Dim enxml As New TEnviNFe
        Try
            With enxml
                .idLote = MsNFe.strUtilNFe_idLote
                ' Item0 asks for asynchronous processing, which is why success here is a receipt
                ' (cStat 103) that Xml05 must still query for the protocol.
                .indSinc = TEnviNFeIndSinc.Item0
                ' The lot holds exactly one NF-e, reloaded from the signed file as a 3.10 TNFe so
                ' the signature is sent as written.
                .NFe = {DirectCast(XMLUtils.CarregaXML_HD(MsNFe.strXmlAssinadoPath, RDI.NFe2.SchemaXML.VersaoXML.v_NT2013_005, "TNFe"), RDI.NFe2.SchemaXML310.TNFe)}
                .versao = "3.10"
            End With
            Dim EnvioTxt As String = XMLUtils.GetXML(enxml, RDI.NFe2.SchemaXML.VersaoXML.v_NT2013_005)

            ' The raw response is kept on the instance; an empty or whitespace-only response is
            ' treated below as a failed transmission.
            MsNFe.strXmlReciboTransmissaoEnvelope = MsNFe.utilNFe.AutorizacaoNFCe3ST(EnvioTxt)

            If MsNFe.strXmlReciboTransmissaoEnvelope.Trim = String.Empty Then
                retorno = "Transmissão.NãoConcluída" & vbNewLine &
                          "Tentativa de Transmissão do Envelope retornou String.XML.Vazia"
            Else
                'Validação do CStat para definir se pode prosseguir na consulta de recibo:
                Dim retEnviNFe As TRetEnviNFe = XMLUtils.CarregaXML_STR(MsNFe.strXmlReciboTransmissaoEnvelope, RDI.NFe2.SchemaXML.VersaoXML.v_NT2013_005, "TRetEnviNFe")
                ' These fields stay on the instance after the call, so the caller and Xml05 can
                ' read them whether or not cStat was 103.
                MsNFe.strReciboTransmissaoEnvelopeCStat = retEnviNFe.cStat
                MsNFe.strReciboTransmissaoEnvelopeXMotivo = retEnviNFe.xMotivo
                ' The receipt number is updated only when the response carries infRec; otherwise
                ' it keeps whatever value it had before.
                If Not retEnviNFe.Item Is Nothing Then
                    MsNFe.strReciboTransmissaoEnvelopeNumeroRecibo = DirectCast(retEnviNFe.Item, TRetEnviNFeInfRec).nRec
                End If

                'Processamento limitado ao cStat 103
                If MsNFe.strReciboTransmissaoEnvelopeCStat.Trim = "103" Then
                    '                           Transmissão Concluída no Site
                    'http://www.nfe.fazenda.gov.br/portal/exibirArquivo.aspx?conteudo=SeHp/d5WM00=
                    retorno = NFeRET_Sucesso
                Else
                    '                           Transmissão Não aceita pelo site 
                    retorno = "Transmissão.NãoConcluída" & vbNewLine &
                              "cStat:" & MsNFe.strReciboTransmissaoEnvelopeCStat & " " &
                              "Motivo:" & MsNFe.strReciboTransmissaoEnvelopeXMotivo
                End If

            End If

        Catch ex As Exception
            retorno = "Transmissão.NãoConcluída  Exception:" & vbNewLine & ex.Message
        End Try
        MsNFe.Ocorrencias.Add(NameOf(Xml04_Transmitir), retorno)
        Return retorno
    End Function


    ''' <summary>
    ''' Appends a suffix before the file's existing extension.
    ''' </summary>
    Private Shared Function FileName_IncludeSufix(ByVal fileName As String, ByVal sufix As String) As String
        Return FileName_IncludeSufix(fileName, sufix, String.Empty)
    End Function

    ''' <summary>
    ''' "C:\x\NFeAss_123.xml" with "_Recibo" gives "C:\x\NFeAss_123_Recibo.xml"; adding ".pdf" as
    ''' newExtension with "_DANFE" gives "...NFeAss_123_DANFE.pdf". newExtension must include its
    ''' dot, and a name without an extension just gets the suffix at the end.
    ''' </summary>
    Private Shared Function FileName_IncludeSufix(ByVal fileName As String, ByVal sufix As String, ByVal newExtension As String) As String
        Dim retorno As String = String.Empty
        Dim ext As String = System.IO.Path.GetExtension(fileName)
        Dim newExt As String = ext
        If newExtension <> String.Empty Then newExt = newExtension
        retorno = Mid$(fileName, 1, fileName.Length - ext.Length) & sufix & newExt
        Return retorno
    End Function

    ''' <summary>
    ''' Queries the receipt from Xml04 and, when the first protocol has cStat 100, saves it next to
    ''' the signed XML and calls Xml06. Otherwise retorno stays empty and a rejection entry is
    ''' logged.
    ''' </summary>
    Public Shared Function Xml05_ConsultarRecibo(ByRef MsNFe As NFeIxtato) As String
        MsNFe.Ocorrencias.Add(NameOf(Xml05_ConsultarRecibo), "Iniciando consulta de recibo :" & MsNFe.strReciboTransmissaoEnvelopeNumeroRecibo)
        Dim retorno As String = String.Empty
        Dim tcr As New TConsReciNFe()
        Try

            With tcr
                .nRec = MsNFe.strReciboTransmissaoEnvelopeNumeroRecibo
                ' The query names the environment the NF-e was sent in.
                .tpAmb = MsNFe.TNFe.infNFe.ide.tpAmb
                .versao = "3.10"
            End With

            Dim NFeRET_05_TProtNFeCStat As String = String.Empty
            Dim NFeRET_05_TProtNFeNProt As String = String.Empty
            Dim NFeRET_05_TProtNFexMotivo As String = String.Empty


            '---------------------Passo 2 - Envio da requisição junto ao webservice -------------------------------------
            'Convertendo o XML de requisição de consulta para String

            Dim NFeRET_Text_RetAutorizacaoCFe As String = MsNFe.utilNFe.RetAutorizacaoNFCe3ST(XMLUtils.GetXML(tcr, RDI.NFe2.SchemaXML.VersaoXML.v_NT2013_005))

            '------------------ Passo 4 - Verificação de erros e obtenção do status ------------------------------------------
            '     Se o status estiver = 100 (Autorizado) segue a aplicação
            Dim retConsReciNFe As TRetConsReciNFe = XMLUtils.CarregaXML_STR(NFeRET_Text_RetAutorizacaoCFe, RDI.NFe2.SchemaXML.VersaoXML.v_NT2013_005, "TRetConsReciNFe")
            ' Lot-level status, kept apart from the per-document protocol status and appended to
            ' the rejection message when not empty.
            Dim retornoLote As String = retConsReciNFe.cStat
            ' Only protNFe(0) is read, matching the single NF-e that Xml04 puts in each lot.
            If Not IsNothing(retConsReciNFe.protNFe) Then
                If Not IsNothing(retConsReciNFe.protNFe(0)) Then
                    '-------------------------------------- Etapa 2 - Gravar e imprimir a NF-e ---------------------------------------
                    'Passo 6 - Grava o protocolo de autorização, removendo o recibo anterior caso exista
                    MsNFe.strXmlReciboPath = FileName_IncludeSufix(MsNFe.strXmlAssinadoPath, "_Recibo")

                    MsNFe.strXmlManifestoPath = FileName_IncludeSufix(MsNFe.strXmlAssinadoPath, "_Manifesto")
                    ' All three derived paths sit beside the signed XML; Xml06 reads
                    ' strPdfDanfePath and strXmlReciboPath.
                    MsNFe.strPdfDanfePath = FileName_IncludeSufix(MsNFe.strXmlAssinadoPath, "_DANFE", ".pdf")

                    ' An existing receipt file from an earlier query is removed, so the saved
                    ' protocol is always the current one.
                    If IO.File.Exists(MsNFe.strXmlReciboPath) Then
                        IO.File.Delete(MsNFe.strXmlReciboPath)
                    End If

                    ' Xml06 reloads this saved protocol from strXmlReciboPath to build the
                    ' nfeProc.
                    XMLUtils.SalvaXML(MsNFe.strXmlReciboPath, retConsReciNFe.protNFe(0), RDI.NFe2.SchemaXML.VersaoXML.v_NT2013_005)

                    NFeRET_05_TProtNFeCStat = retConsReciNFe.protNFe(0).infProt.cStat
                    NFeRET_05_TProtNFeNProt = retConsReciNFe.protNFe(0).infProt.nProt
                    NFeRET_05_TProtNFexMotivo = retConsReciNFe.protNFe(0).infProt.xMotivo


                    ' Only cStat 100 counts as success. Any other protocol status leaves retorno
                    ' empty and falls into the rejection block below.
                    If NFeRET_05_TProtNFeCStat.Trim = "100" Then                     'Autorização de uso Ok
                        retorno = NFeRET_Sucesso
                        MsNFe.Ocorrencias.Add(NameOf(Xml05_ConsultarRecibo), "Aceita! cStat:" & NFeRET_05_TProtNFeCStat &
                                              " " & "NumProtocolo:" & NFeRET_05_TProtNFeNProt)
                        ' The DANFE result is not checked: retorno stays success even if PDF
                        ' generation fails, and that failure appears only in the log from Xml06.
                        Xml06_GeraDanfeNFe(MsNFe)

                    End If
                End If
            End If

            ' When no protNFe came back, the protocol fields are empty, so the message carries
            ' only retornoLote.
            If retorno <> NFeRET_Sucesso Then
                Dim msgRejeicao As String = "Rejeitado!" & vbNewLine
                msgRejeicao = msgRejeicao & "cStat   Cod.Retorno :" & NFeRET_05_TProtNFeCStat & vbNewLine
                msgRejeicao = msgRejeicao & "xMotivo             :" & NFeRET_05_TProtNFexMotivo & vbNewLine
                msgRejeicao = msgRejeicao & "nProt               :" & NFeRET_05_TProtNFeNProt
                If retornoLote <> String.Empty Then msgRejeicao = msgRejeicao & vbNewLine & "retornoLote         :" & retornoLote
                MsNFe.Ocorrencias.Add(NameOf(Xml05_ConsultarRecibo), msgRejeicao)
            End If


        Catch ex As Exception
            ' The bare exception message is returned without a prefix, unlike the other steps.
            retorno = ex.Message
            MsNFe.Ocorrencias.Add(NameOf(Xml05_ConsultarRecibo) & " Exception:", retorno)
        End Try

        Return retorno

    End Function

    ''' <summary>
    ''' Combines the in-memory TNFe with the protocol saved by Xml05 into a 3.10 nfeProc, renders
    ''' the DANFE PDF, writes it to strPdfDanfePath and opens it. Both paths must already have been
    ''' set by Xml05.
    ''' </summary>
    Public Shared Function Xml06_GeraDanfeNFe(ByRef MsNFe As NFeIxtato) As String
        MsNFe.Ocorrencias.Add(NameOf(Xml06_GeraDanfeNFe), "Iniciando ...")
        Dim retorno As String = String.Empty
        Dim nfeProc As New TNfeProc
        Try
            With nfeProc
                .NFe = MsNFe.TNFe
                .versao = "3.10"
                .protNFe = DirectCast(XMLUtils.CarregaXML_HD(MsNFe.strXmlReciboPath, RDI.NFe2.SchemaXML.VersaoXML.v_NT2013_005, "TProtNFe"), TProtNFe)
            End With

            Dim cfeRESPOSTATemp As String = XMLUtils.GetXML(nfeProc, RDI.NFe2.SchemaXML.VersaoXML.v_NT2013_005)
            ' The PDF is rendered from the serialized nfeProc XML, with the logo taken from
            ' strLogoPath.
            Dim pdfDanfeCfe As Byte() = RDI.NFe2.Business.NFeUtils.GerarDANFePDF(cfeRESPOSTATemp, MsNFe.strLogoPath)

            If IO.File.Exists(MsNFe.strPdfDanfePath) Then
                IO.File.Delete(MsNFe.strPdfDanfePath)
            End If
            IO.File.WriteAllBytes(MsNFe.strPdfDanfePath, pdfDanfeCfe)
            ' Asks the operating system to open the written PDF with its associated application;
            ' an exception here is caught and logged below.
            Process.Start(MsNFe.strPdfDanfePath)
            '------------------------------


            retorno = NFeRET_Sucesso


            If retorno = NFeRET_Sucesso Then MsNFe.Ocorrencias.Add(NameOf(Xml06_GeraDanfeNFe), "Danfe emitido!" & vbNewLine &
                                                 MsNFe.strPdfDanfePath)

        Catch ex As Exception
            retorno = ex.Message
            MsNFe.Ocorrencias.Add(NameOf(Xml06_GeraDanfeNFe) & " Exception:", retorno)

        End Try
        Return retorno

    End Function

End Class
