' Converts text fields whose leading digits carry a tax code into SchemaXML310 enumeration values,
' builds the 44-character access key of an NFeIxtato document, prepares the output folder and
' formats date-times with a time-zone offset. Each parser cuts the first one or two characters of
' its input and compares them with the same prefix of a descriptive literal, so only those leading
' characters decide the result. Five of the six parsers throw when nothing matches.
' GeraChave44pos_DV reads ide and emit fields already filled on the document and writes cDV, Id
' and versao back into it, so those fields must be set before it runs. CriarPastaXMLs and
' FormatDtTZD do not depend on the other members.
Imports System.IO

Imports RDI.NFe2.Business
Imports RDI.NFe2.SchemaXML

Partial Public Class NFeIxtato

    ''' <summary>
    ''' Maps an origin field to Torig using only its first character, so "0" through "8" are
    ''' accepted whatever text follows. Input "3 - Nacional..." yields "3" and therefore Torig._3. A
    ''' longer code such as "10" is cut to "1" and gives Torig._1 rather than failing.
    ''' </summary>
    Private Shared Function Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig(ByVal clnN11_orig_OrigemMercadoria As String) As RDI.NFe2.SchemaXML310.Torig

        ' Sets the function result to its default before the Select. Every matching Case
        ' overwrites it, and Case Else throws, so this default is never returned here.
        Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig = Nothing

        ' Left returns an empty string for Nothing or empty input, and that value matches no Case,
        ' so such input reaches the exception.
        Select Case Left(clnN11_orig_OrigemMercadoria, 1)

            ' Only the leading digit of each literal is compared, and the rest of the literal is
            ' description. Changing that text does not change the mapping unless its first
            ' character changes.
            Case Left("0 - Nacional", 1)
                Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig = RDI.NFe2.SchemaXML310.Torig._0

            Case Left("1 – Estrangeira – Importação direta", 1)
                Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig = RDI.NFe2.SchemaXML310.Torig._1

            Case Left("2 – Estrangeira – Adquirida no mercado interno", 1)
                Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig = RDI.NFe2.SchemaXML310.Torig._2

            Case Left("3 - Nacional, mercadoria ou bem com Conteúdo de Importação superior a 40% e inferior ou igual a 70%;", 1)
                Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig = RDI.NFe2.SchemaXML310.Torig._3

            Case Left("4 - Nacional, cuja produção tenha sido feita em conformidade com os processos produtivos básicos de que tratam as legislações citadas nos Ajustes;", 1)
                Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig = RDI.NFe2.SchemaXML310.Torig._4

            Case Left("5 - Nacional, mercadoria ou bem com Conteúdo de Importação inferior ou igual a 40%;", 1)
                Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig = RDI.NFe2.SchemaXML310.Torig._5

            Case Left("6 - Estrangeira - Importação direta, sem similar nacional, constante em lista da CAMEX e gás natural;", 1)
                Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig = RDI.NFe2.SchemaXML310.Torig._6

            Case Left("7 - Estrangeira - Adquirida no mercado interno, sem similar nacional, constante lista CAMEX e gás natural.", 1)
                Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig = RDI.NFe2.SchemaXML310.Torig._7

            Case Left("8 - Nacional, mercadoria ou bem com Conteúdo de Importação superior a 70%;", 1)
                Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig = RDI.NFe2.SchemaXML310.Torig._8

            Case Else
                ' The message includes the parameter name immediately followed by the raw input,
                ' so the rejected value can be seen in logs.
                Throw New System.Exception("Parser_Gnt24_N11_orig_OrigemMercadoria_to_SchemaXML310_Torig" & vbCrLf & "Valor fora da enumeração" & vbCrLf & "clnN11_orig_OrigemMercadoria" & clnN11_orig_OrigemMercadoria)

        End Select

    End Function

    ''' <summary>
    ''' Same first-character scheme for the base-calculation mode used by ICMS00. Only "0" to "3"
    ''' are accepted and anything else throws.
    ''' </summary>
    Private Shared Function Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC(ByVal clnN13_modBC_ModalidadeBcICMS As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS00ModBC

        Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC = Nothing

        Select Case Left(clnN13_modBC_ModalidadeBcICMS, 1)

            Case Left("0 - Margem Valor Agregado (%)", 1)
                Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS00ModBC._0

            Case Left("1 - Pauta (Valor)", 1)
                Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS00ModBC._1

            Case Left("2 - Preço Tabelado Máx. (valor)", 1)
                Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS00ModBC._2

            Case Left("3 - valor da operação", 1)
                Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS00ModBC._3

            Case Else
                Throw New System.Exception("Parser_Gnt24_N13_modBC_ModalidadeBcICMS_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS00ModBC" & vbCrLf & "Valor fora da enumeração" & vbCrLf & "clnN13_modBC_ModalidadeBcICMS" & clnN13_modBC_ModalidadeBcICMS)

        End Select

    End Function

    ''' <summary>
    ''' Maps the first character of the ST base mode to ICMS10ModBCST. "0" to "5" are valid, and an
    ''' input like "4=Margem..." selects ._4.
    ''' </summary>
    Private Shared Function Parser_Gnt24_N18_modBCST_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS10ModBCST(ByVal clnN18_modBCST As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10ModBCST

        Parser_Gnt24_N18_modBCST_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS10ModBCST = Nothing

        Select Case Left(clnN18_modBCST, 1)

            Case Left("0=Preço tabelado ou máximo sugerido;", 1)
                Parser_Gnt24_N18_modBCST_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS10ModBCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10ModBCST._0

            Case Left("1=Lista Negativa (valor);", 1)
                Parser_Gnt24_N18_modBCST_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS10ModBCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10ModBCST._1

            Case Left("2=Lista Positiva (valor);", 1)
                Parser_Gnt24_N18_modBCST_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS10ModBCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10ModBCST._2

            Case Left("3=Lista Neutra (valor);", 1)
                Parser_Gnt24_N18_modBCST_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS10ModBCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10ModBCST._3

            Case Left("4=Margem Valor Agregado (%);", 1)
                Parser_Gnt24_N18_modBCST_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS10ModBCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10ModBCST._4

            Case Left("5=Pauta (valor); (v2.0)", 1)
                Parser_Gnt24_N18_modBCST_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS10ModBCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS10ModBCST._5

            Case Else
                Throw New System.Exception("Parser_Gnt24_N18_modBCST_to_SchemaXML310_TNFeInfNFeDetImpostoICMSICMS10ModBCST" & vbCrLf & "Valor fora da enumeração" & vbCrLf & "clnN18_modBCST" & clnN18_modBCST)

        End Select

    End Function

    ''' <summary>
    ''' Only "6", "7" and "9" are recognised here. This select has no Case Else, so any other first
    ''' character returns the Nothing default set below and raises no error. Callers must not treat
    ''' an unmatched value as a reported failure.
    ''' </summary>
    Private Shared Function Parser_Gnt24_N28_motDesICMS_ICMS30(ByVal clnN28_motDesICMS As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS30MotDesICMS

        Parser_Gnt24_N28_motDesICMS_ICMS30 = Nothing

        Select Case Left(clnN28_motDesICMS, 1)

            Case Left("6=Utilitários e Motocicletas da Amazônia Ocidental e Áreas de Livre Comércio (Resolução 714/88 e 790/94 – CONTRAN e suas alterações);", 1)
                Parser_Gnt24_N28_motDesICMS_ICMS30 = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS30MotDesICMS._6


            Case Left("7=SUFRAMA;", 1)
                Parser_Gnt24_N28_motDesICMS_ICMS30 = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS30MotDesICMS._7


            Case Left("9=Outros. (NT 2011/004);", 1)
                Parser_Gnt24_N28_motDesICMS_ICMS30 = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoICMSICMS30MotDesICMS._9

        End Select

    End Function

    ''' <summary>
    ''' Compares two characters, so PIS codes must be zero-padded. "04=..." matches ._04, but a bare
    ''' "4" stays "4" and throws. This method accepts only 04 through 09, and the other CSTs go to
    ''' the PISOutr parser.
    ''' </summary>
    Private Shared Function Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISNTCST(ByVal clnQ06_CodSituacaoTributPIS As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISNTCST

        Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISNTCST = Nothing

        Select Case Left(clnQ06_CodSituacaoTributPIS, 2)

            Case Left("04=Operação Tributável (tributação monofásica (alíquota zero));", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISNTCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISNTCST._04

            Case Left("05=Operação Tributável (Substituição Tributária);", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISNTCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISNTCST._05

            Case Left("06=Operação Tributável (alíquota zero);", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISNTCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISNTCST._06

            Case Left("07=Operação Isenta da Contribuição;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISNTCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISNTCST._07

            Case Left("08=Operação Sem Incidência da Contribuição;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISNTCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISNTCST._08

            Case Left("09=Operação com Suspensão da Contribuição; 280 Q05 PISOutr Grupo PIS Outras Operações CG Q01 1-1", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISNTCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISNTCST._09

            Case Else
                Throw New System.Exception("Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISNTCST" & vbCrLf & "Valor fora da enumeração" & vbCrLf & "clnQ06_CodSituacaoTributPIS" & clnQ06_CodSituacaoTributPIS)

        End Select

    End Function

    ''' <summary>
    ''' Two-character match for the PIS "other operations" CSTs 49 to 56, 60 to 67, 70 to 75, 98 and
    ''' 99. A code in a gap, such as "57", or any code handled by the PISNT parser, reaches Case
    ''' Else and throws.
    ''' </summary>
    Private Shared Function Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST(ByVal clnQ06_CodSituacaoTributPIS As String) As RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST

        Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = Nothing

        Select Case Left(clnQ06_CodSituacaoTributPIS, 2)

            Case Left("49=Outras Operações de Saída;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._49


            Case Left("50=Operação com Direito a Crédito - Vinculada Exclusivamente a Receita Tributada no Mercado Interno;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._50


            Case Left("51=Operação com Direito a Crédito - Vinculada Exclusivamente a Receita Não Tributada no Mercado Interno;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._51


            Case Left("52=Operação com Direito a Crédito – Vinculada Exclusivamente a Receita de Exportação;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._52


            Case Left("53=Operação com Direito a Crédito - Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._53


            Case Left("54=Operação com Direito a Crédito - Vinculada a Receitas Tributadas no Mercado Interno e de Exportação;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._54


            Case Left("55=Operação com Direito a Crédito - Vinculada a Receitas Não-Tributadas no Mercado Interno e de Exportação;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._55


            Case Left("56=Operação com Direito a Crédito - Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno, e de Exportação;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._56


            Case Left("60=Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita Tributada no Mercado Interno;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._60


            Case Left("61=Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita Não-Tributada no Mercado Interno;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._61


            Case Left("62=Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita de Exportação;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._62


            Case Left("63=Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._63


            Case Left("64=Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas no Mercado Interno e de Exportação;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._64


            Case Left("65=Crédito Presumido - Operação de Aquisição Vinculada a Receitas Não-Tributadas no Mercado Interno e de Exportação;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._65


            Case Left("66=Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno, e de Exportação;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._66


            Case Left("67=Crédito Presumido - Outras Operações;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._67


            Case Left("70=Operação de Aquisição sem Direito a Crédito;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._70


            Case Left("71=Operação de Aquisição com Isenção;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._71


            Case Left("72=Operação de Aquisição com Suspensão;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._72


            Case Left("73=Operação de Aquisição a Alíquota Zero;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._73


            Case Left("74=Operação de Aquisição; sem Incidência da Contribuição;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._74


            Case Left("75=Operação de Aquisição por Substituição Tributária;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._75


            Case Left("98=Outras Operações de Entrada;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._98


            Case Left("99=Outras Operações;", 2)
                Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST = RDI.NFe2.SchemaXML310.TNFeInfNFeDetImpostoPISPISOutrCST._99

            Case Else
                Throw New System.Exception("Parser_Gnt24_Q06_to_SchemaXML310_TNFeInfNFeDetImpostoPISPISOutrCST" & vbCrLf & "Valor fora da enumeração" & vbCrLf & "clnQ06_CodSituacaoTributPIS" & clnQ06_CodSituacaoTributPIS)

        End Select

    End Function

    ''' <summary>
    ''' Builds the 43-character key from ide and emit fields, computes the check digit, and stores
    ''' it in ide.cDV. It then sets infNFe.Id to "NFe" plus the 44-character key and sets versao.
    ''' Because the document is modified in place, calling it again after changing any source field
    ''' replaces all three values.
    ''' </summary>
    Private Shared Function GeraChave44pos_DV(ByRef MsNFe As NFeIxtato) As String

        ' Gerar o Id da NFe 44 Posições 3.10 com Dígito Verificador
        GeraChave44pos_DV = Nothing

        ' Assumes dhEmi starts with a yyyy-MM-dd date. Indexes 2–3 give the two-digit year, and
        ' indexes 5–6 give the month. A dhEmi shorter than 7 characters makes Substring throw.
        Dim AA As String = MsNFe.TNFe.infNFe.ide.dhEmi.Substring(2, 2)
        Dim MM As String = MsNFe.TNFe.infNFe.ide.dhEmi.Substring(5, 2)

        ' The custom numeric pattern has 14 zeros so the emitter identifier fills the 14-position
        ' CNPJ slot of the key.
        Dim CNPJ_14 As String = String.Format("{0:00000000000000}", MsNFe.TNFe.infNFe.emit.Item)
        ' Both the model and the emission type use the text that XMLUtils returns for the enum
        ' value, not the enum member name.
        Dim MOD_2 As String = XMLUtils.GetXmlEnumAttributeValueFromEnum(MsNFe.TNFe.infNFe.ide.mod)
        Dim SERIE_3 As String = MsNFe.TNFe.infNFe.ide.serie.ToString.PadLeft(3, "0"c)
        Dim NUMERONF_9 As String = MsNFe.TNFe.infNFe.ide.nNF.ToString.PadLeft(9, "0"c)
        Dim TIPO_EMISSAO_1 As String = XMLUtils.GetXmlEnumAttributeValueFromEnum(MsNFe.TNFe.infNFe.ide.tpEmis)
        ' The parts have widths 2+2+2+14+2+3+9+1+8, which gives 43 characters when each part fills
        ' its width. With the check digit appended, the total is 44.
        Dim CODIGO_NUMERICO_8 As String = MsNFe.TNFe.infNFe.ide.cNF.ToString.PadLeft(8, "0"c)

        ' The key always starts with the fixed text "15", whatever the document contains.
        GeraChave44pos_DV = "15" & AA & MM & CNPJ_14 & MOD_2 & SERIE_3 & NUMERONF_9 & TIPO_EMISSAO_1 & CODIGO_NUMERICO_8

        ' Calculo do Dígito Verificador 
        MsNFe.TNFe.infNFe.ide.cDV = ConverteNFe.DvBase11(GeraChave44pos_DV)

        ' Acrescento o dígito Verificador
        GeraChave44pos_DV = GeraChave44pos_DV & MsNFe.TNFe.infNFe.ide.cDV

        'FORÇA A CHAVE NFE
        MsNFe.TNFe.infNFe.Id = "NFe" & GeraChave44pos_DV
        ' versao is always overwritten with "3.10", matching the SchemaXML310 types this class
        ' fills.
        MsNFe.TNFe.infNFe.versao = "3.10"

        ' The returned key has no "NFe" prefix, unlike the Id stored on the document.
        Return GeraChave44pos_DV

    End Function

    ''' <summary>
    ''' Ensures that PastaMe and the subfolder PastaMe &amp; PastaXML exist, then removes any
    ''' existing file at strXmlPath. It returns True unless an exception is thrown. strXmlPath is
    ''' passed ByRef but is never reassigned here.
    ''' </summary>
    Private Shared Function CriarPastaXMLs(ByVal PastaMe As String, ByVal PastaXML As String, ByRef strXmlPath As String) As Boolean

        ' CreateDirectory also creates missing parent folders, so a multi-level PastaMe is handled
        ' in one call.
        If Not Directory.Exists(PastaMe) Then
            Directory.CreateDirectory(PastaMe)
        End If

        ' The subfolder is created only if the base folder exists after the step above. If the
        ' base folder is still missing, the method skips the subfolder and still returns True.
        If Directory.Exists(PastaMe) Then

            ' The paths are joined by plain concatenation with no separator added, so PastaMe must
            ' end with a path separator or PastaXML must start with one.
            If Not Directory.Exists(PastaMe & PastaXML) Then
                Directory.CreateDirectory(PastaMe & PastaXML)
            End If

            ' The existence check is repeated after creation, so a folder that still does not
            ' exist causes an explicit exception naming the full path.
            If Not Directory.Exists(PastaMe & PastaXML) Then
                Throw New System.Exception("Erro ao tentar criar a pasta " & Chr(13) + Chr(10) + Chr(13) + Chr(10) & PastaMe & PastaXML)
            End If

        End If

        ' Apagar o arquivo se existir -----------------------------
        If File.Exists(strXmlPath) Then
            ' Deleting the old file first means the next write starts from an empty file instead
            ' of leaving old content behind.
            File.Delete(strXmlPath)
        End If

        ' The result is always True, so callers learn of failures only through exceptions.
        Return True
    End Function

    ''' <summary>
    ''' Converts a date-time text into ISO-like form with an offset. An unparseable value gives an
    ''' empty string instead of throwing.
    ''' </summary>
    Private Shared Function FormatDtTZD(ByVal sDataHora As String) As String

        ' IsDate and CDate parse using the current culture, so the same text can be accepted or
        ' read differently on machines with other regional settings.
        If IsDate(sDataHora) Then
            Dim dtTemp As DateTime = CDate(sDataHora)
            ' The "T" is written as literal text, and the z specifiers add the offset as hours and
            ' minutes. For a value parsed without an offset, that offset comes from the local time
            ' zone of the machine running the code.
            Return dtTemp.ToString("yyyy-MM-ddTHH:mm:sszzzz")

        Else
            ' Empty, Nothing or unparseable input all end up here, so callers must check for an
            ' empty result.
            Return String.Empty

        End If

    End Function


End Class
