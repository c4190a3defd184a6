' Converts text from NF-e input fields into the enumerations of the RDI.NFe2 schema classes, as
' shared members of the partial NFeIxtato class. The two public functions map a state onto the
' same TCodUfIBGE values, so the state can be given either as its two-letter abbreviation or as
' its two-digit IBGE code. Each private Parser_Gnt24 function handles one ide field: model,
' destination, print type, emission type, environment or purpose. It compares the leading code
' characters of the input with the leading characters of a descriptive label. The functions keep
' no state and need no call order, and each either returns a matched member or throws an Exception
' naming itself and the rejected input.
Imports System.Math

Imports NFe = RDI.NFe2.SchemaXML
Imports NFe310 = RDI.NFe2.SchemaXML310
Imports RDI.NFe2.SchemaXML.TGerarXMLRet
Imports util = Ixtato.Diversos

Partial Public Class NFeIxtato

    ''' <summary>
    ''' Retorna o código IBGE de acordo com a sigla da Unidade da Federação.
    ''' </summary>
    ''' <param name="siglaUF">Sigla da Unidade da Federação: "PE", "MG"...</param>
    Public Shared Function StrSiglaUF_to_IbgeCod(siglaUF As String) As RDI.NFe2.SchemaXML.TCodUfIBGE
        ' Every Case branch assigns result before the Return, and Case Else throws, so an
        ' unrecognized abbreviation never reaches the Return.
        Dim result As RDI.NFe2.SchemaXML.TCodUfIBGE

        ' Normalizing first lets lower-case or padded input match the upper-case Case labels; for
        ' example " pe " becomes "PE" and yields Item26. A Nothing argument fails at this call,
        ' before any Case is tested.
        siglaUF = siglaUF.ToUpper.Trim

        ' The member suffix is the numeric state code, the same one StrCodigUF_to_IbgeCod matches
        ' as text ("PE" and "26" both give Item26), so the two tables must stay aligned member for
        ' member.
        Select Case siglaUF
            Case "RO" : result = NFe.TCodUfIBGE.Item11
            Case "AC" : result = NFe.TCodUfIBGE.Item12
            Case "AM" : result = NFe.TCodUfIBGE.Item13
            Case "RR" : result = NFe.TCodUfIBGE.Item14
            Case "PA" : result = NFe.TCodUfIBGE.Item15
            Case "AP" : result = NFe.TCodUfIBGE.Item16
            Case "TO" : result = NFe.TCodUfIBGE.Item17
            Case "MA" : result = NFe.TCodUfIBGE.Item21
            Case "PI" : result = NFe.TCodUfIBGE.Item22
            Case "CE" : result = NFe.TCodUfIBGE.Item23
            Case "RN" : result = NFe.TCodUfIBGE.Item24
            Case "PB" : result = NFe.TCodUfIBGE.Item25
            Case "PE" : result = NFe.TCodUfIBGE.Item26
            Case "AL" : result = NFe.TCodUfIBGE.Item27
            Case "SE" : result = NFe.TCodUfIBGE.Item28
            Case "BA" : result = NFe.TCodUfIBGE.Item29
            Case "MG" : result = NFe.TCodUfIBGE.Item31
            Case "ES" : result = NFe.TCodUfIBGE.Item32
            Case "RJ" : result = NFe.TCodUfIBGE.Item33
            Case "SP" : result = NFe.TCodUfIBGE.Item35
            Case "PR" : result = NFe.TCodUfIBGE.Item41
            Case "SC" : result = NFe.TCodUfIBGE.Item42
            Case "RS" : result = NFe.TCodUfIBGE.Item43
            Case "MS" : result = NFe.TCodUfIBGE.Item50
            Case "MT" : result = NFe.TCodUfIBGE.Item51
            Case "GO" : result = NFe.TCodUfIBGE.Item52
            Case "DF" : result = NFe.TCodUfIBGE.Item53
            ' The message carries the trimmed, upper-cased value rather than the raw argument.
            Case Else : Throw New Exception("StrSiglaUF_to_IbgeCod" & vbCrLf & "Código UF.IBGE inváido" & vbCrLf & "siglaUF :" & siglaUF)
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Retorna o código IBGE de acordo com o código numérico da Unidade da Federação.
    ''' </summary>
    ''' <param name="siglaUF">Código numérico da Unidade da Federação: "26", "31"...</param>
    Public Shared Function StrCodigUF_to_IbgeCod(siglaUF As String) As RDI.NFe2.SchemaXML.TCodUfIBGE
        Dim result As RDI.NFe2.SchemaXML.TCodUfIBGE

        ' Despite the parameter name, the input here is the two-digit code; ToUpper leaves digits
        ' unchanged, and Trim lets " 26 " map to Item26. Only exact two-character codes match, so
        ' "026" or "6" falls to Case Else.
        siglaUF = siglaUF.ToUpper.Trim

        Select Case siglaUF
            Case "11" : result = NFe.TCodUfIBGE.Item11
            Case "12" : result = NFe.TCodUfIBGE.Item12
            Case "13" : result = NFe.TCodUfIBGE.Item13
            Case "14" : result = NFe.TCodUfIBGE.Item14
            Case "15" : result = NFe.TCodUfIBGE.Item15
            Case "16" : result = NFe.TCodUfIBGE.Item16
            Case "17" : result = NFe.TCodUfIBGE.Item17
            Case "21" : result = NFe.TCodUfIBGE.Item21
            Case "22" : result = NFe.TCodUfIBGE.Item22
            Case "23" : result = NFe.TCodUfIBGE.Item23
            Case "24" : result = NFe.TCodUfIBGE.Item24
            Case "25" : result = NFe.TCodUfIBGE.Item25
            Case "26" : result = NFe.TCodUfIBGE.Item26
            Case "27" : result = NFe.TCodUfIBGE.Item27
            Case "28" : result = NFe.TCodUfIBGE.Item28
            Case "29" : result = NFe.TCodUfIBGE.Item29
            Case "31" : result = NFe.TCodUfIBGE.Item31
            Case "32" : result = NFe.TCodUfIBGE.Item32
            Case "33" : result = NFe.TCodUfIBGE.Item33
            Case "35" : result = NFe.TCodUfIBGE.Item35
            Case "41" : result = NFe.TCodUfIBGE.Item41
            Case "42" : result = NFe.TCodUfIBGE.Item42
            Case "43" : result = NFe.TCodUfIBGE.Item43
            Case "50" : result = NFe.TCodUfIBGE.Item50
            Case "51" : result = NFe.TCodUfIBGE.Item51
            Case "52" : result = NFe.TCodUfIBGE.Item52
            Case "53" : result = NFe.TCodUfIBGE.Item53
            Case Else : Throw New Exception("StrCodigUF_to_IbgeCod" & vbCrLf & "Código UF.IBGE inváido" & vbCrLf & "siglaUF :" & siglaUF)
        End Select

        Return result

    End Function

    Private Shared Function Parser_Gnt24_B06_to_TMod(clnB06_Mod As String) As NFe.TMod
        ' This starting value is never returned as a default: a matching Case overwrites it and
        ' Case Else throws.
        Dim result As NFe.TMod = NFe.TMod.Item55

        'https://app-vlab.labmatica.com/materiais/NFE/c3_Guia_de_Validacoes_D.html#gernfe40_b06_-_n-f--modelo
        Select Case Left(clnB06_Mod, 2)
            ' Each Case label is the first two characters of a documentation string, just "55",
            ' and the rest of the text is only a readable note. Input "55 NF-e ..." or plain "55"
            ' both match, while "5" or " 55" do not, because the input is neither trimmed nor
            ' padded.
            Case Left("55 NF-e emitida em substituição ao modelo 1 ou 1A", 2)
                result = NFe.TMod.Item55

            ' Left of this label is "65", so an input starting with "65" yields Item65.
            Case Left("65 NFC-e, utilizada nas operações de venda no varejo (a critério da UF aceitar este modelo de documento).", 2)
                result = NFe.TMod.Item65

            Case Else
                ' Any other model code, such as "01", ends here.
                Throw New Exception("Parser_Gnt24_B06_to_TMod" & vbCrLf _
                                & "Valor fora da enumeração" & vbCrLf _
                                & "clnB06_Mod" & clnB06_Mod)

        End Select

        Return result

    End Function

    Private Shared Function Parser_Gnt24_B11a_to_TNFeInfNFeIdeIdDest(clnB11a_idDest As String) As NFe310.TNFeInfNFeIdeIdDest
        ' The initial value is always replaced by a Case assignment or bypassed by the throw in
        ' Case Else.
        Dim result As NFe310.TNFeInfNFeIdeIdDest = NFe310.TNFeInfNFeIdeIdDest.Item1Operaçãointerna

        'https://app-vlab.labmatica.com/materiais/NFE/c3_Guia_de_Validacoes_D.html#gernfe40_b11a_-_tipo-de-operacao

        Select Case Left(clnB11a_idDest, 1)
            ' Only the first character is compared, so "2=Operação interestadual;", "2" and even
            ' "2x" all yield Item2Operaçãointerestadual. An empty string gives an empty prefix and
            ' falls to Case Else.
            Case Left("1=Operação interna;", 1)
                result = NFe310.TNFeInfNFeIdeIdDest.Item1Operaçãointerna

            Case Left("2=Operação interestadual;", 1)
                result = NFe310.TNFeInfNFeIdeIdDest.Item2Operaçãointerestadual

            Case Left("3=Operação com exterior.", 1)
                result = NFe310.TNFeInfNFeIdeIdDest.Item3Operaçãocomexterior

            Case Else
                ' Codes outside 1 to 3, for example "0" or "4", are rejected here.
                Throw New Exception("Parser_Gnt24_B11a_to_TNFeInfNFeIdeIdDest" & vbCrLf _
                                    & "Valor fora da enumeração" & vbCrLf _
                                    & "clnB11a_idDest" & clnB11a_idDest)

        End Select

        Return result

    End Function

    Private Shared Function Parser_Gnt24_B21_to_TNFeInfNFeIdeTpImp(clnB21_tpImp As String) As NFe310.TNFeInfNFeIdeTpImp
        Dim result As NFe310.TNFeInfNFeIdeTpImp = NFe310.TNFeInfNFeIdeTpImp.Item0SemgeraçãodeDANFE

        ' Reading a single character means a two-digit value such as "10" is read as "1" and
        ' becomes Item1DANFEnormalRetrato instead of being rejected.
        Select Case Left(clnB21_tpImp, 1)
            Case Left("0=Sem geração de DANFE;", 1)
                result = NFe310.TNFeInfNFeIdeTpImp.Item0SemgeraçãodeDANFE

            Case Left("1=DANFE normal, Retrato;", 1)
                result = NFe310.TNFeInfNFeIdeTpImp.Item1DANFEnormalRetrato

            Case Left("2=DANFE normal, Paisagem;", 1)
                result = NFe310.TNFeInfNFeIdeTpImp.Item2DANFEnormalPaisagem

            Case Left("3=DANFE Simplificado;", 1)
                result = NFe310.TNFeInfNFeIdeTpImp.Item3DANFESimplificado

            Case Left("4=DANFE NFC-e;", 1)
                result = NFe310.TNFeInfNFeIdeTpImp.Item4DANFENFCe

            ' Only the leading "5" of this long label matters; the sentence after it does not
            ' affect matching.
            Case Left("5=DANFE NFC-e em mensagem eletrônica (o envio de mensagem eletrônica pode ser feita de forma simultânea com a impressão do DANFE; usar o tpImp=5 quando esta for a única forma de disponibilização do DANFE).", 1)
                result = NFe310.TNFeInfNFeIdeTpImp.Item5DANFENFCeemmensagemeletrônica

            Case Else
                Throw New Exception("Parser_Gnt24_B21_to_TNFeInfNFeIdeTpImp" & vbCrLf _
                        & "Valor fora da enumeração" & vbCrLf _
                        & "clnB21_tpImp" & clnB21_tpImp)

        End Select

        Return result

    End Function

    Private Shared Function Parser_Gnt24_B22_to_SchemaXMLTNFeInfNFeIdeTpEmis(clnB22_tpEmis As String) As NFe.TNFeInfNFeIdeTpEmis
        ' This starting value is never returned: each matching Case assigns result and Case Else
        ' throws.
        Dim result As NFe.TNFeInfNFeIdeTpEmis = Nothing

        ' The accepted leading digits are 1 to 7 and 9. No label starts with "8", so "8" or "0"
        ' reaches Case Else.
        Select Case Left(clnB22_tpEmis, 1)
            Case Left("1=Emissão normal (não em contingência);", 1)
                result = NFe.TNFeInfNFeIdeTpEmis.Item1

            Case Left("2=Contingência FS-IA, com impressão do DANFE em formulário de segurança;", 1)
                result = NFe.TNFeInfNFeIdeTpEmis.Item2

            Case Left("3=Contingência SCAN (Sistema de Contingência do Ambiente Nacional);", 1)
                result = NFe.TNFeInfNFeIdeTpEmis.Item3

            Case Left("4=Contingência DPEC (Declaração Prévia da Emissão em Contingência);", 1)
                result = NFe.TNFeInfNFeIdeTpEmis.Item4

            Case Left("5=Contingência FS-DA, com impressão do DANFE em formulário de segurança;", 1)
                result = NFe.TNFeInfNFeIdeTpEmis.Item5

            Case Left("6=Contingência SVC-AN (SEFAZ Virtual de Contingência do AN);", 1)
                result = NFe.TNFeInfNFeIdeTpEmis.Item6

            Case Left("7=Contingência SVC-RS (SEFAZ Virtual de Contingência do RS);", 1)
                result = NFe.TNFeInfNFeIdeTpEmis.Item7

            ' The label text mentions options 5 and 9 for NFC-e, but nothing here checks the
            ' model. "9" maps to Item9 for any document.
            Case Left("9=Contingência off-line da NFC-e (as demais opções de contingência são válidas também para a NFC-e).Para a NFC-e somente estão disponíveis e são válidas as opções de contingência 5 e 9.", 1)
                result = NFe.TNFeInfNFeIdeTpEmis.Item9

            Case Else
                Throw New Exception("Parser_Gnt24_B22_to_SchemaXMLTNFeInfNFeIdeTpEmis" & vbCrLf _
                                    & "Valor fora da enumeração" & vbCrLf _
                                    & "clnB22_tpEmis" & clnB22_tpEmis)

        End Select

        Return result
    End Function

    ''' <summary>
    ''' The environment field accepts only codes 1 and 2; for example "2=Homologação" gives Left "2"
    ''' and therefore Item2.
    ''' </summary>
    Private Shared Function Parser_Gnt24_B24_to_SchemaXMLTAmb(clnB24_tpAmb As String) As NFe.TAmb
        ' As in the other parsers, this initial value is overwritten or the function throws before
        ' returning.
        Dim result As NFe.TAmb = Nothing

        Select Case Left(clnB24_tpAmb, 1)
            Case Left("1=Produção", 1)
                result = NFe.TAmb.Item1
            Case Left("2=Homologação", 1)
                result = NFe.TAmb.Item2
            Case Else
                ' A leading space, as in " 1", also lands here, because the input is not trimmed
                ' before Left is applied.
                Throw New Exception("Parser_Gnt24_B24_to_SchemaXMLTAmb" & vbCrLf _
                                    & "Valor fora da enumeração" & vbCrLf _
                                    & "clnB24_tpAmb" & clnB24_tpAmb)
        End Select

        Return result
    End Function

    Private Shared Function Parser_Gnt24_B25_to_SchemaXML310_TFinNFe(clnB25_finNFe As String) As NFe310.TFinNFe
        ' Like the ide parsers above, this reads one leading character and returns a member of the
        ' SchemaXML310 enumeration, not the SchemaXML one.
        Dim result As NFe310.TFinNFe = NFe310.TFinNFe.Item1NFenormal

        ' Purpose codes 1 to 4 are accepted; "4=Devolução de mercadoria." reduces to "4" and
        ' yields Item4Devoluçãodemercadoria, while "0" or "5" throws.
        Select Case Left(clnB25_finNFe, 1)
            Case Left("1=NF-e normal;", 1)
                result = NFe310.TFinNFe.Item1NFenormal

            Case Left("2=NF-e complementar;", 1)
                result = NFe310.TFinNFe.Item2NFecomplementar

            Case Left("3=NF-e de ajuste;", 1)
                result = NFe310.TFinNFe.Item3NFedeajuste

            Case Left("4=Devolução de mercadoria.", 1)
                result = NFe310.TFinNFe.Item4Devoluçãodemercadoria

            Case Else
                ' Unlike the messages in the other parsers, this one puts " :" between the
                ' parameter name and the rejected value.
                Throw New Exception("Parser_Gnt24_B25_to_SchemaXML310_TFinNFe" & vbCrLf _
                                    & "Valor fora da enumeração" & vbCrLf _
                                    & "clnB25_finNFe :" & clnB25_finNFe)

        End Select

        Return result

    End Function


End Class
