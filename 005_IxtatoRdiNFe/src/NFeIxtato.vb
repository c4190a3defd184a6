' Holds the working state for one NF-e document: fixed folder names, output file paths, the signed
' and unsigned XML contents, the receipt status fields and the certificate in use. The constructor
' builds an empty version 3.10 TNFe, an EJCmpVnd keyed by company code, sale code and database
' path, and a LogOcorrencias log. Entries added to that log are re-raised through this class's own
' OcorrenciaAdionada event. Two shared helpers turn a state abbreviation into the SchemaXML.TUf or
' SchemaXML.TUfEmi enum, throwing on anything outside the 27 listed codes.
Imports RDI.NFe2

Partial Public Class NFeIxtato

    ''' <summary>
    ''' The constructor overwrites this with the application folder. Both folder constants begin and
    ''' end with a backslash, so Pasta_ME &amp; Pasta_XmlAssinados &amp; fileName gives one
    ''' separator on each side.
    ''' </summary>
    Public Pasta_ME As String = String.Empty 'Pasta do executavel 
    Private Const Pasta_XmlNaoAssina As String = "\XMLs_NaoAssina\"
    Private Const Pasta_XmlAssinados As String = "\XMLs_Assinados\"
    Public Const NFeRET_Sucesso As String = "Sucesso"

    Public strLogoPath As String = String.Empty
    Public strXsdPath As String = String.Empty
    Public strXmlNaoAssinadoPath As String = String.Empty 'Local onde foi salvo o XML não assinado
    Private strXmlNomePrimario As String = String.Empty 'Nome do xml sem a pasta onde a qual foi gerado e sem extensão.
    Public strXmlAssinadoPath As String = String.Empty 'Local onde foi salvo o XML assinado
    Public strXmlNaoAssinadoObj As String = String.Empty
    Public strXmlAssinadoObj As String = String.Empty
    Public strXmlReciboObj As String = String.Empty
    Public strXmlReciboPath As String = String.Empty 'Caminho/nome do XML do recibo da SEFAZ
    Public strXmlManifestoPath As String = String.Empty
    Public strPdfDanfePath As String = String.Empty 'Caminho/nome do PDF do DANFE (documento auxiliar da nota fiscal)
    ''' <summary>
    ''' This is the only field here that starts with a non-empty value. The lot id is "1" unless a
    ''' caller changes it.
    ''' </summary>
    Public strUtilNFe_idLote As String = "1" 'Variavel usada para enviar para o envio do lote para sefaz
    Public strUtilNFe_UF_IBGE As String = String.Empty 'Variavel usada para enviar para o envio do lote para sefaz
    Public strCertificadoEmUso As String = String.Empty 'Variavel usada para a serial do cerificado em uso
    Public strXmlReciboTransmissaoEnvelope As String = String.Empty 'Envelope do retorno de como801_ConsultaRecibo_envio.
    ' SUCESSO = NFe transmitida bom sucesso com recibo recebido.
    ' ERRO PARCIAL = Alguma parte do XML foi rejeitada pela SEFAZ ou algum erro em alguma parte vital foi gerado na tentativa de envio.
    Public strReciboTransmissaoEnvelopeCStat As String = String.Empty 'Contem o status da transmissão.
    Public strReciboTransmissaoEnvelopeXMotivo As String = String.Empty 'Contem o motivo do status.
    Public strReciboTransmissaoEnvelopeNumeroRecibo As String = String.Empty 'Contem o numero do recibo.

    ''' <summary>
    ''' Because the field is WithEvents, the Handles clause below follows whatever LogOcorrencias
    ''' instance is assigned here. Replacing the instance moves the subscription to the new object.
    ''' </summary>
    Public WithEvents Ocorrencias As LogOcorrencias

    Public Event OcorrenciaAdionada As OcorrenciaAdionadaEventHandler

    ''' <summary>
    ''' Relays each entry added to the log to this class's subscribers, so callers only need to
    ''' listen on the NFeIxtato instance. The ByRef argument is passed straight through.
    ''' </summary>
    Private Sub LancarEvento_OcorrenciaAdionada(ByRef NewOcorrencia As LogOcorrencias.Ocorrencia) Handles Ocorrencias.OcorrenciaAdionada
        RaiseEvent OcorrenciaAdionada(NewOcorrencia)
    End Sub

    ''' <summary>
    ''' The property is read-only, but only the reference is fixed. The object stays mutable, and
    ''' the constructor sets its fields through this property.
    ''' </summary>
    Public ReadOnly Property Gnt24CmpVnd() As EJCmpVnd
        Get
            Return _Gnt24CmpVnd
        End Get
    End Property
    Private _Gnt24CmpVnd As EJCmpVnd

    ''' <summary>
    ''' The constructor guarantees that infNFe is non-Nothing and that versao is "3.10". Every other
    ''' part of the document stays unset.
    ''' </summary>
    Public ReadOnly Property TNFe() As SchemaXML310.TNFe
        Get
            Return _TNFe
        End Get
    End Property
    Private _TNFe As SchemaXML310.TNFe

    Public ReadOnly Property utilNFe() As Business.Utilitario
        Get
            Return _utilNFe
        End Get
    End Property
    ''' <summary>
    ''' This is created by the field initializer, so it exists before the constructor body runs.
    ''' </summary>
    Private _utilNFe As New Business.Utilitario

    ''' <summary>
    ''' The order matters: Ocorrencias must exist before EJCmpVnd is built, because the log is
    ''' passed into it. Reversing those steps would hand EJCmpVnd Nothing.
    ''' </summary>
    Public Sub New(Gnt24CodEmpresa As String, Gnt24CodVenda As String, Gnt24CaminhoDB As String)

        Me.Ocorrencias = New LogOcorrencias
        ' Built with three empty strings, which the With block below replaces with the constructor
        ' arguments.
        _Gnt24CmpVnd = New EJCmpVnd(String.Empty, String.Empty, String.Empty, Me.Ocorrencias)
        _TNFe = New SchemaXML310.TNFe
        ' infNFe is created explicitly so that versao can be set here. Callers can then fill
        ' infNFe without a null check.
        _TNFe.infNFe = New SchemaXML310.TNFeInfNFe
        _TNFe.infNFe.versao = "3.10"
        Me.Pasta_ME = My.Application.Info.DirectoryPath
        With Me.Gnt24CmpVnd
            .CodEmp = Gnt24CodEmpresa
            .CodVnd = Gnt24CodVenda
            .CaminhoDB = Gnt24CaminhoDB
        End With

    End Sub

    ''' <summary>
    ''' Maps a state abbreviation to SchemaXML.TUf by assigning to the function name in the matching
    ''' Case. Case Else throws, so no path returns the enum's default value. Example: " sp" becomes
    ''' "SP", which returns TUf.SP.
    ''' </summary>
    Public Shared Function StrSiglaUF_to_SchemaXML_TUf(siglaUF As String) As SchemaXML.TUf

        ' Uppercasing and trimming make the match ignore case and surrounding spaces. A Nothing
        ' argument fails here, before the Select.
        siglaUF = siglaUF.ToUpper.Trim
        Select Case siglaUF

            Case "RO"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.RO
            Case "AC"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.AC
            Case "AM"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.AM

            Case "RR"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.RR
            Case "PA"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.PA
            Case "AP"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.AP
            Case "TO"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.TO

            Case "MA"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.MA
            Case "PI"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.PI
            Case "CE"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.CE
            Case "RN"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.RN
            Case "PB"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.PB
            Case "PE"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.PE
            Case "AL"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.AL
            Case "SE"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.SE
            Case "BA"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.BA

            Case "MG"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.MG
            Case "ES"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.ES
            Case "RJ"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.RJ
            Case "SP"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.SP

            Case "PR"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.PR
            Case "SC"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.SC
            Case "RS"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.RS

            Case "MS"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.MS
            Case "MT"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.MT
            Case "GO"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.GO
            Case "DF"
                StrSiglaUF_to_SchemaXML_TUf = SchemaXML.TUf.DF

            Case Else
                ' The message carries the normalized value, so input "xx " is reported as "XX".
                Throw New Exception("StrSiglaUF_to_SchemaXML_TUf" & vbNewLine & "Código UF.IBGE inváido" & vbNewLine & "siglaUF :" & siglaUF)

        End Select

    End Function

    ''' <summary>
    ''' Repeats the same 27-code table for SchemaXML.TUfEmi, a separate enum type. A TUf result
    ''' therefore cannot stand in for this one, and the two lists must be kept in step by hand.
    ''' </summary>
    Public Shared Function StrSiglaUF_to_SchemaXML_TUfEmi(siglaUF As String) As SchemaXML.TUfEmi

        ' Same normalization as in the TUf version: case and surrounding spaces are ignored, and
        ' Nothing fails before the match.
        siglaUF = siglaUF.ToUpper.Trim
        Select Case siglaUF

            Case "RO"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.RO
            Case "AC"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.AC
            Case "AM"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.AM

            Case "RR"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.RR
            Case "PA"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.PA
            Case "AP"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.AP
            Case "TO"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.TO

            Case "MA"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.MA
            Case "PI"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.PI
            Case "CE"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.CE
            Case "RN"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.RN
            Case "PB"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.PB
            Case "PE"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.PE
            Case "AL"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.AL
            Case "SE"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.SE
            Case "BA"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.BA

            Case "MG"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.MG
            Case "ES"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.ES
            Case "RJ"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.RJ
            Case "SP"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.SP

            Case "PR"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.PR
            Case "SC"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.SC
            Case "RS"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.RS

            Case "MS"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.MS
            Case "MT"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.MT
            Case "GO"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.GO
            Case "DF"
                StrSiglaUF_to_SchemaXML_TUfEmi = SchemaXML.TUfEmi.DF

            Case Else
                ' Unknown codes throw here rather than returning a default value, and the message
                ' names this function and the normalized input.
                Throw New Exception("StrSiglaUF_to_SchemaXML_TUfEmi" & vbNewLine & "Código UF.IBGE inváido" & vbNewLine & "siglaUF :" & siglaUF)

        End Select

    End Function

End Class
