Imports System.Windows.Forms
Imports RDI.NFe2.Business
Imports RDI.NFe2.Business.Types
Imports RDI.NFe2.SchemaXML310

Partial Public Class NFeIxtato


#Region "parser de campos com opções pré-determinados"

    ''' <summary>
    ''' (enumeração destino: TNFeInfNFeIdeIndFinal) B25a. Indicador de operação com consumidor final (NFe B).
    '''  0=Normal;
    '''  1=Consumidor final;
    ''' </summary>
    ''' <param name="clnB25a_indFinal"></param>
    ''' <returns></returns>
    Private Shared Function Parser_Gnt24_B25a_to_SchemaXML310_TNFeInfNFeIdeIndFinal(clnB25a_indFinal As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndFinal
        ' Every case that does not throw assigns this variable. A new case added without an
        ' assignment would silently return the enumeration's default value instead of failing.
        Dim valor_retornar As RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndFinal

        ' Only the first character of the input is compared. Both "1=Consumidor final;" and a bare
        ' "1" map to Item1, and any text after the code is ignored. An empty input gives an empty
        ' key, matches no case and ends in the exception.
        Select Case (Left(clnB25a_indFinal, 1))
            ' Each case label is cut down to its code prefix, so the text after the code is
            ' documentation only. Editing the first character of a label changes which input that
            ' case accepts.
            Case Left("0=Normal;", 1)
                ' Code 0 maps to Item0. An input beginning with a space or a letter does not reach
                ' this case even if a valid code follows it, because only the first character is
                ' read.
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndFinal.Item0
            Case Left("1=Consumidor final;", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndFinal.Item1
            ' Unlisted codes raise an exception carrying the raw input instead of falling back to
            ' a default. A bad layout value therefore stops the conversion rather than producing a
            ' wrong schema value.
            Case Else
                Throw New Exception("Parser_Gnt24_B25a_to_SchemaXML310_TNFeInfNFeIdeIndFinal" & vbNewLine &
                                    "Valor fora da enumeração" & vbNewLine &
                                    "clnB25a_indFinal :" & clnB25a_indFinal)
        End Select
        ' This is reached only after one of the cases has assigned a value, since the else branch
        ' always throws.
        Return valor_retornar
    End Function


    ''' <summary>
    ''' (enumeração destino: TNFeInfNFeIdeIndPres) B25b. Indicador de presença do comprador no estabelecimento comercial no momento da operação 
    ''' 0=Não se aplica (por exemplo, Nota Fiscal complementar ou de ajuste);
    ''' 1=Operação presencial;
    ''' 2=Operação não presencial, pela Internet;
    ''' 3=Operação não presencial, Teleatendimento;
    ''' 4=NFC-e em operação com entrega a domicílio;
    ''' 9=Operação não presencial, outros.
    ''' </summary>
    ''' <param name="clnB25b_indPres"></param>
    ''' <returns></returns>
    Private Shared Function Parser_Gnt24_B25b_to_SchemaXML310_TNFeInfNFeIdeIndPres(clnB25b_indPres As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndPres

        Dim valor_retornar As RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndPres

        ' Code 9 is one character like the others, so the single-character comparison still
        ' separates it from 0 to 4. Codes 5 to 8 are rejected.
        Select Case (Left(clnB25b_indPres, 1))
            Case Left("0=Não se aplica (por exemplo, Nota Fiscal complementar ou de ajuste);", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndPres.Item0
            Case Left("1=Operação presencial;", 1)
                ' "1" selects presencial; a value such as "12" would still map here, since the
                ' second character is never examined.
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndPres.Item1
            Case Left("2=Operação não presencial, pela Internet;", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndPres.Item2
            Case Left("3=Operação não presencial, Teleatendimento;", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndPres.Item3
            Case Left("4=NFC-e em operação com entrega a domicílio;", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndPres.Item4
            ' This label lacks the semicolon used in the others. That makes no difference, because
            ' only its first character, "9", takes part in the comparison.
            Case Left("9=Operação não presencial, outros", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeIdeIndPres.Item9
            Case Else
                Throw New Exception("Parser_Gnt24_B25b_to_SchemaXML310_TNFeInfNFeIdeIndPres" & vbNewLine &
                                    "Valor fora da enumeração." &
                                    "clnB25b_indPres :" & clnB25b_indPres)
        End Select
        Return valor_retornar
    End Function


    ''' <summary>
    ''' (enumeração destino: TNFeInfNFeEmitCRT) C21. Código de Regime Tributário (CRT)
    ''' "1 - Simples Nacional"
    ''' "2 – Simples Nacional – excesso de sublimite de receita bruta"
    ''' "3 – Regime Normal. (v2.0)"
    ''' </summary>
    ''' <param name="clnC21_CRT"></param>
    ''' <returns></returns>
    Private Shared Function Parser_Gnt24_C21_to_SchemaXML310_TNFeInfNFeEmitCRT(clnC21_CRT As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeEmitCRT
        Dim valor_retornar As RDI.NFe2.SchemaXML310.TNFeInfNFeEmitCRT
        ' Only the first character decides the match. The different dash characters inside the
        ' label texts have no effect.
        Select Case (Left(clnC21_CRT, 1))
            Case Left("1 - Simples Nacional", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeEmitCRT.Item1
            Case Left("2 – Simples Nacional – excesso de sublimite de receita bruta", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeEmitCRT.Item2
            Case Left("3 – Regime Normal. (v2.0)", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeEmitCRT.Item3
            Case Else
                Throw New Exception("Parser_Gnt24_C21_to_SchemaXML310_TNFeInfNFeEmitCRT" & vbNewLine &
                                    "Valor fora da enumeração" & vbNewLine &
                                    "clnB25b_indPres" & clnC21_CRT)
        End Select
        ' This is reached only through one of the three assigning cases, since any other first
        ' character throws.
        Return valor_retornar
    End Function


    ''' <summary>
    ''' (enumeração destino: TNFeInfNFeDestIndIEDest) E16A, CURGT24_ELMT_GRUPO_COMPL ->	17	SEGMENTO	Indicador da IE do Destinatário
    '''1=Contribuinte ICMS (informar a IE do destinatário);
    '''2=Contribuinte isento de Inscrição no cadastro de Contribuintesdo ICMS;
    '''9=Não Contribuinte, que pode ou não possuir Inscrição Estadual no Cadastro de Contribuintes do ICMS.
    ''' </summary>
    ''' <param name="clnE16a_indIEDest"></param>
    ''' <returns></returns>
    Private Shared Function Parser_Gnt24_E16A_to_SchemaXML310_TNFeInfNFeDestIndIEDest(clnE16a_indIEDest As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeDestIndIEDest
        Dim valor_retornar As RDI.NFe2.SchemaXML310.TNFeInfNFeDestIndIEDest
        ' Code 9 maps to Item9, so the enumeration member is chosen by its name and not by its
        ' position. Reordering these cases does not change results as long as their prefixes stay
        ' distinct.
        Select Case (Left(clnE16a_indIEDest, 1))
            Case Left("1=Contribuinte ICMS (informar a IE do destinatário);", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDestIndIEDest.Item1
            Case Left("2=Contribuinte isento de Inscrição no cadastro de Contribuintesdo ICMS;", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDestIndIEDest.Item2
            Case Left("9=Não Contribuinte, que pode ou não possuir Inscrição Estadual no Cadastro de Contribuintes do ICMS.", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDestIndIEDest.Item9
            Case Else
                Throw New Exception("Parser_Gnt24_B25b_to_SchemaXML310_TNFeInfNFeIdeIndPres" & vbNewLine &
                                    "Valor fora da enumeração" & vbNewLine &
                                    "clnB25b_indPres" & clnE16a_indIEDest)
        End Select
        Return valor_retornar
    End Function


    ''' <summary>
    ''' (enumeração destino: TNFeInfNFeTranspModFrete) X02. Modalidade do frete"
    ''' 0=Por conta do emitente;
    '''1=Por conta do destinatário/remetente;
    '''2=Por conta de terceiros;
    '''9=Sem frete. (V2.0)
    ''' </summary>
    ''' <param name="clnX02_modFrete"></param>
    ''' <returns></returns>
    Private Shared Function Parser_Gnt24_X02_to_SchemaXML310_TNFeInfNFeTranspModFrete(clnX02_modFrete As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeTranspModFrete
        Dim valor_retornar As RDI.NFe2.SchemaXML310.TNFeInfNFeTranspModFrete
        ' Code 9 is accepted alongside 0 to 2, while 3 to 8 are rejected. The member is picked by
        ' name, so Item9 is not the fourth position but the code itself.
        Select Case (Left(clnX02_modFrete, 1))
            Case Left("0=Por conta do emitente;", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeTranspModFrete.Item0
            Case Left("1=Por conta do destinatário/remetente;", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeTranspModFrete.Item1
            Case Left("2=Por conta de terceiros;", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeTranspModFrete.Item2
            Case Left("9=Sem frete. (V2.0)", 1)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeTranspModFrete.Item9
            Case Else
                Throw New Exception("Parser_Gnt24_X02_to_SchemaXML310_TNFeInfNFeTranspModFrete" &
                                    vbNewLine &
                                    "Valor fora da enumeração" &
                                    vbNewLine &
                                    "clnX02_modFrete" & clnX02_modFrete)
        End Select
        ' This is reached only after one of the four listed codes has assigned a value.
        Return valor_retornar
    End Function


    ''' <summary>
    ''' (enumeração destino: TNFeInfNFeDetImpostoPISPISAliqCST) Q06. Código de Situação Tributária do PIS (PIS), observação agrupador de todas operações de exportação: -> 01, 02
    '''  01 – Valor Operaão x Alíquota Normal (Cumulativo/NãoCumulativo);
    '''  02 - Valor Operaão x Alíquota Diferenciada;
    ''' </summary>
    ''' <param name="clnQ06_CST"></param>
    ''' <returns></returns>
    Private Shared Function Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISAliqCST(clnQ06_CST As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISAliqCST
        Dim valor_retornar As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISAliqCST

        ' Two characters are compared, so codes must arrive zero-padded. "01" maps to Item01,
        ' while "1" or " 1" falls through to the exception.
        Select Case (Left(clnQ06_CST, 2))
            Case Left("01 – Valor Operaão x Alíquota Normal (Cumulativo/NãoCumulativo)", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISAliqCST.Item01
            ' The trailing space in this label is dropped by the two-character cut, so it does not
            ' affect matching.
            Case Left("02 - Valor Operaão x Alíquota Diferenciada ", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISAliqCST.Item02
            Case Else
                Throw New Exception("Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISAliqCST" & vbNewLine &
                                    "Valor fora da enumeração" & vbNewLine &
                                    "clnQ06_CST" & clnQ06_CST)
        End Select
        ' This is reached only for "01" or "02"; every other two-character prefix has thrown
        ' before this point.
        Return valor_retornar
    End Function


    ''' <summary>
    ''' (enumeração destino: TIpiIPINTCST) O09. Código da Situação Tributária do IPI (IPI) -> 01, 02, 03, 04, 05, 51, 52, 53, 54, 55
    '''  01=Entrada tributada com alíquota zero;
    '''  02=Entrada isenta;
    '''  03=Entrada não-tributada;
    '''  04=Entrada imune;
    '''  05=Entrada com suspensão.
    '''  51=Saída tributada com alíquota zero;
    '''  52=Saída isenta;
    '''  53=Saída não-tributada;
    '''  54=Saída imune;
    '''  55=Saída com suspensão.
    ''' </summary>
    ''' <param name="clnO09_IPI_CST"></param>
    ''' <returns></returns>
    Private Shared Function Parser_Gnt24_O09_to_SchemaXML310_TIpiIPINTCST(clnO09_IPI_CST As String) As RDI.NFe2.SchemaXML310.TIpiIPINTCST
        Dim valor_retornar As RDI.NFe2.SchemaXML310.TIpiIPINTCST
        ' Entry codes 01 to 05 and exit codes 51 to 55 differ only in the first digit. A
        ' single-digit "5" or a value with a leading space is therefore rejected rather than
        ' matched to either range.
        Select Case (Left(clnO09_IPI_CST, 2))
            Case Left("01=Entrada tributada com alíquota zero", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TIpiIPINTCST.Item01
            Case Left("02=Entrada isenta", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TIpiIPINTCST.Item02
            Case Left("03=Entrada não-tributada", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TIpiIPINTCST.Item03
            Case Left("04=Entrada imune", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TIpiIPINTCST.Item04
            Case Left("05=Entrada com suspensão", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TIpiIPINTCST.Item05
            ' The Item member names repeat the two code digits, so input "51" selects Item51. Any
            ' text after the second character, such as "=Saída", is ignored.
            Case Left("51=Saída tributada com alíquota zero", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TIpiIPINTCST.Item51
            Case Left("52=Saída isenta", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TIpiIPINTCST.Item52
            Case Left("53=Saída não-tributada;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TIpiIPINTCST.Item53
            Case Left("54=Saída imune", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TIpiIPINTCST.Item54
            Case Left("55=Saída com suspensão", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TIpiIPINTCST.Item55
            Case Else
                ' The exception text ends with the raw input, which shows exactly what prefix
                ' failed, for example "5" where "05" was needed.
                Throw New Exception("Parser_Gnt24_O09_to_SchemaXML310_TIpiIPINTCST" & vbNewLine &
                                    "Valor fora da enumeração" & vbNewLine &
                                    "clnO09_IPI_CST" & clnO09_IPI_CST)
        End Select
        Return valor_retornar
    End Function

    ''' <summary>
    ''' (enumeração destino: TNFeInfNFeDetImpostoCOFINSCOFINSAliqCST) S06. Código de Situacão Tributária do Cofins:            -> 01, 02
    ''' 01 – Operação Tributável (base de cálculo = valor da operação alíquota normal (cumulativo/não cumulativo));
    ''' 02 - Operação Tributável (base de cálculo = valor da operação (alíquota diferenciada));
    ''' </summary>
    ''' <param name="clnS06_CodSituacaoTributCOFINS"></param>
    ''' <returns></returns>
    Private Shared Function Parser_Gnt24_S06_to_SchemaXML310_TNFeInfNFeDetImpostoCOFINSCOFINSAliqCST(clnS06_CodSituacaoTributCOFINS As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSAliqCST
        Dim valor_retornar As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSAliqCST
        ' Only 01 and 02 are accepted here. Codes 04 to 09 and 49 to 99 belong to the other two
        ' S06 parsers and throw if passed to this one.
        Select Case (Left(clnS06_CodSituacaoTributCOFINS, 2))
            Case Left("01 – Operação Tributável (base de cálculo = valor da operação alíquota normal (cumulativo/não cumulativo));", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSAliqCST.Item01
            Case Left("02 - Operação Tributável (base de cálculo = valor da operação (alíquota diferenciada));", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSAliqCST.Item02
            Case Else
                Throw New Exception("Parser_Gnt24_S06_to_SchemaXML310_TNFeInfNFeDetImpostoCOFINSCOFINSAliqCST" & vbNewLine &
                                    "Valor fora da enumeração" & vbNewLine &
                                    "clnS06_CodSituacaoTributCOFINS" & clnS06_CodSituacaoTributCOFINS)
        End Select
        Return valor_retornar
    End Function


    ''' <summary>
    ''' (enumeração destino: TNFeInfNFeDetImpostoCOFINSCOFINSNTCST) S06. Código de Situacão Tributária do Cofins:            -> 04, 05, 06, 07, 08, 09
    '''  04 - Operação Tributável (tributação monofásica (alíquota zero));
    '''  05 - Operação Tributável (Substituição Tributária);
    '''  06 - Operação Tributável (alíquota zero);
    '''  07 - Operação Isenta da Contribuição;
    '''  08 - Operação Sem Incidência da Contribuição;
    '''  09 - Operação com Suspensão da Contribuição;
    ''' </summary>
    ''' <param name="clnS06_CodSituacaoTributCOFINS"></param>
    ''' <returns></returns>
    Private Shared Function Parser_Gnt24_S06_to_SchemaXML310_TNFeInfNFeDetImpostoCOFINSCOFINSNTCST(clnS06_CodSituacaoTributCOFINS As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSNTCST

        Dim valor_retornar As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSNTCST
        ' Only 04 to 09 are accepted here. The same S06 field is split across three functions, so
        ' the caller must pick the one for the code's group, and a code such as "01" passed here
        ' throws.
        Select Case (Left(clnS06_CodSituacaoTributCOFINS, 2))
            Case Left("04 - Operação Tributável (tributação monofásica (alíquota zero));", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSNTCST.Item04
            Case Left("05 - Operação Tributável (Substituição Tributária);", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSNTCST.Item05
            Case Left("06 - Operação Tributável (alíquota zero);", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSNTCST.Item06
            Case Left("07 - Operação Isenta da Contribuição;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSNTCST.Item07
            Case Left("08 - Operação Sem Incidência da Contribuição;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSNTCST.Item08
            Case Left("09 - Operação com Suspensão da Contribuição;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSNTCST.Item09
            Case Else
                Throw New Exception("Parser_Gnt24_S06_to_SchemaXML310_TNFeInfNFeDetImpostoCOFINSCOFINSNTCST" & vbNewLine &
                                    "Valor fora da enumeração" & vbNewLine &
                                    "clnS06_CodSituacaoTributCOFINS" & clnS06_CodSituacaoTributCOFINS)
        End Select
        ' This is reached only for a prefix between "04" and "09"; others have already thrown.
        Return valor_retornar
    End Function


    ''' <summary>
    ''' (enumeração destino: TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST) S06. Código de Situacão Tributária do Cofins:             -> 99, 49, 50, 51, 52, 53, 54, 55, 56, 60, 61, 62, 63, 64, 65, 66, 67, 70, 71, 72, 73, 74, 75, 98
    '''  49 - Outras Operações de Saída;
    '''  50 - Operação com Direito a Crédito - Vinculada Exclusivamente a Receita Tributada no Mercado Interno;
    '''  51 - Operação com Direito a Crédito - Vinculada Exclusivamente a Receita Não Tributada no Mercado Interno;
    '''  52 - Operação com Direito a Crédito – Vinculada Exclusivamente a Receita de Exportação;
    '''  53 - Operação com Direito a Crédito - Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno;
    '''  54 - Operação com Direito a Crédito - Vinculada a Receitas Tributadas no Mercado Interno e de Exportação;
    '''  55 - Operação com Direito a Crédito - Vinculada a Receitas Não-Tributadas no Mercado Interno e de Exportação;
    '''  56 - Operação com Direito a Crédito - Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno, e de Exportação;
    '''  60 - Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita Tributada no Mercado Interno;
    '''  61 - Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita Não-Tributada no Mercado Interno;
    '''  62 - Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita de Exportação;
    '''  63 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno;
    '''  64 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas no Mercado Interno e de Exportação;
    '''  65 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Não-Tributadas no Mercado Interno e deExportação;
    '''  66 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno, e de Exportação;
    '''  67 - Crédito Presumido - Outras Operações;
    '''  70 - Operação de Aquisição sem Direito a Crédito;
    '''  71 - Operação de Aquisição com Isenção;
    '''  72 - Operação de Aquisição com Suspensão;
    '''  73 - Operação de Aquisição a Alíquota Zero;
    '''  74 - Operação de Aquisição; sem Incidência da Contribuição;
    '''  75 - Operação de Aquisição por Substituição Tributária;
    '''  98 - Outras Operações de Entrada;
    '''  99 - Outras Operações;
    ''' </summary>
    ''' <param name="clnS06_CodSituacaoTributCOFINS"></param>
    ''' <returns></returns>
    Private Shared Function Parser_Gnt24_S06_to_SchemaXML310_TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST(clnS06_CodSituacaoTributCOFINS As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST

        Dim valor_retornar As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST
        ' This covers 49 to 56, 60 to 67, 70 to 75, 98 and 99. Gaps such as 57 or 68, and the
        ' codes handled by the other S06 parsers, all throw. Labels are tested top to bottom, so a
        ' repeated two-character prefix would leave the later case unreachable.
        Select Case (Left(clnS06_CodSituacaoTributCOFINS, 2))
            Case Left("49 - Outras Operações de Saída;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item49
            Case Left("50 - Operação com Direito a Crédito - Vinculada Exclusivamente a Receita Tributada no Mercado Interno;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item50
            Case Left("51 - Operação com Direito a Crédito - Vinculada Exclusivamente a Receita Não Tributada no Mercado Interno;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item51
            Case Left("52 - Operação com Direito a Crédito – Vinculada Exclusivamente a Receita de Exportação;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item52
            Case Left("53 - Operação com Direito a Crédito - Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item53
            Case Left("54 - Operação com Direito a Crédito - Vinculada a Receitas Tributadas no Mercado Interno e de Exportação;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item54
            Case Left("55 - Operação com Direito a Crédito - Vinculada a Receitas Não-Tributadas no Mercado Interno e de Exportação;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item55
            Case Left("56 - Operação com Direito a Crédito - Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno, e de Exportação;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item56
            Case Left("60 - Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita Tributada no Mercado Interno;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item60
            Case Left("61 - Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita Não-Tributada no Mercado Interno;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item61
            Case Left("62 - Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita de Exportação;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item62
            Case Left("63 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item63
            Case Left("64 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas no Mercado Interno e de Exportação;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item64
            Case Left("65 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Não-Tributadas no Mercado Interno e deExportação;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item65
            Case Left("66 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno, e de Exportação;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item66
            Case Left("67 - Crédito Presumido - Outras Operações;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item67
            Case Left("70 - Operação de Aquisição sem Direito a Crédito;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item70
            Case Left("71 - Operação de Aquisição com Isenção;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item71
            Case Left("72 - Operação de Aquisição com Suspensão;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item72
            Case Left("73 - Operação de Aquisição a Alíquota Zero;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item73
            Case Left("74 - Operação de Aquisição; sem Incidência da Contribuição;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item74
            Case Left("75 - Operação de Aquisição por Substituição Tributária;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item75
            Case Left("98 - Outras Operações de Entrada;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item98
            Case Left("99 - Outras Operações;", 2)
                valor_retornar = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST.Item99
            Case Else
                Throw New Exception("Parser_Gnt24_S06_to_SchemaXML310_TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST" & vbNewLine &
                                    "Valor fora da enumeração" & vbNewLine &
                                    "clnS06_CodSituacaoTributCOFINS" & clnS06_CodSituacaoTributCOFINS)
        End Select
        ' This is reached only when one of the listed two-character codes matched; unmatched
        ' prefixes throw before this point.
        Return valor_retornar
    End Function


#End Region

End Class
