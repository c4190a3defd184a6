' Holds the data of one sale document for building an electronic invoice. It pairs OLE DB access
' to a Jet database with typed, read-only column lookups over a set of DataSets: the main record,
' its items, its installments, the load, company, client, seller and carrier. The constructor
' stores the company and sale codes, the database path and the shared log object, and setting the
' path builds the connection string. SetarRegVenda hands this instance to SetarCmpVndReg with the
' stored codes. Each VlCln_* reader expects its DataSet to be filled, with at least the row it
' asks for, before it is read. Long lists of code-and-label constants give display texts for the
' invoice fields.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Data.OleDb

Partial Public Class NFeIxtato


    Partial Public Class EJCmpVnd
        Implements IDisposable

        ''' <summary>
        ''' Custom .NET date format for invoice timestamps: year-month-day, a literal T, 24-hour
        ''' time, then the UTC offset. A run of four z's formats like "zzz", so the offset comes out
        ''' with a sign, hours and minutes, such as -03:00.
        ''' </summary>
        Public Const sMskNFe_Dt As String = "yyyy-MM-ddTHH:mm:sszzzz"
#Region "--------------------------------------------------------------Constantes"
        ''' <summary>
        ''' Each state constant is the two-letter abbreviation, then " - ", then a two-digit code.
        ''' Code that needs only the number has to take the text after the separator, for example
        ''' the last two characters.
        ''' </summary>
        Public Const NFe_CdUF_RO As String = "RO - 11"
        Public Const NFe_CdUF_AC As String = "AC - 12"
        Public Const NFe_CdUF_AM As String = "AM - 13"
        Public Const NFe_CdUF_RR As String = "RR - 14"
        Public Const NFe_CdUF_PA As String = "PA - 15"
        Public Const NFe_CdUF_AP As String = "AP - 16"
        Public Const NFe_CdUF_TO As String = "TO - 17"
        Public Const NFe_CdUF_MA As String = "MA - 21"
        Public Const NFe_CdUF_PI As String = "PI - 22"
        Public Const NFe_CdUF_CE As String = "CE - 23"
        Public Const NFe_CdUF_RN As String = "RN - 24"
        Public Const NFe_CdUF_PB As String = "PB - 25"
        Public Const NFe_CdUF_PE As String = "PE - 26"
        Public Const NFe_CdUF_AL As String = "AL - 27"
        Public Const NFe_CdUF_SE As String = "SE - 28"
        Public Const NFe_CdUF_BA As String = "BA - 29"
        Public Const NFe_CdUF_MG As String = "MG - 31"
        Public Const NFe_CdUF_ES As String = "ES - 32"
        Public Const NFe_CdUF_RJ As String = "RJ - 33"
        Public Const NFe_CdUF_SP As String = "SP - 35"
        Public Const NFe_CdUF_PR As String = "PR - 41"
        Public Const NFe_CdUF_SC As String = "SC - 42"
        Public Const NFe_CdUF_RS As String = "RS - 43"
        Public Const NFe_CdUF_MS As String = "MS - 50"
        Public Const NFe_CdUF_MT As String = "MT - 51"
        Public Const NFe_CdUF_GO As String = "GO - 52"
        Public Const NFe_CdUF_DF As String = "DF - 53"

        ''' <summary>
        ''' From here on, each constant is a display text that begins with the field's code, often
        ''' followed by "=". Groups differ in separator ("=", " - " or an en dash), so code that
        ''' pulls the leading code out of these texts cannot split on one fixed character.
        ''' </summary>
        Public Const NFe_B05_0_PgtAvt As String = "0=Pagamento à vista;"
        Public Const NFe_B05_1_PgtApz As String = "1=Pagamento a prazo;"
        Public Const NFe_B05_2_PgtOut As String = "2=Outros."

        ''' <summary>
        ''' The model texts put only a space between the code and the description, with no "=" or
        ''' dash.
        ''' </summary>
        Public Const NFe_B06_55_NFe As String = "55 NF-e emitida em substituição ao modelo 1 ou 1A"
        Public Const NFe_B06_65_NFCe As String = "65 NFC-e, utilizada nas operações de venda no varejo (a critério da UF aceitar este modelo de documento)."

        Public Const NFe_B11a_1_OpInterna As String = "1=Operação interna;"
        Public Const NFe_B11a_2_OpInterEstado As String = "2=Operação interestadual;"
        Public Const NFe_B11a_3_OpExterior As String = "3=Operação com exterior."

        ''' <summary>
        ''' Print-format options: 0 means no DANFE is produced, and 4 and 5 are NFC-e specific.
        ''' </summary>
        Public Const NFe_B21_0_SemDANFE As String = "0=Sem geração de DANFE;"
        Public Const NFe_B21_1_DanfeNormal As String = "1=DANFE normal, Retrato;"
        Public Const NFe_B21_2_DanfeNormalPaisagem As String = "2=DANFE normal, Paisagem;"
        Public Const NFe_B21_3_DanfeSimplificado As String = "3=DANFE Simplificado;"
        Public Const NFe_B21_4_DanfeNFCe As String = "4=DANFE NFC-e;"
        Public Const NFe_B21_5_DanfeNFCeMessagemEletronica As String = "5=DANFE NFC-e em mensagem eletrônica (o envio de mensagem eletrônica pode ser feita de forma simultânea com a impressão do DANFE; usar o tpImp=5 quando esta for a única forma de disponibilização do DANFE)."

        ''' <summary>
        ''' Emission-type options. The text for 9 also carries the note that only options 5 and 9
        ''' are valid for NFC-e, so any screen that shows the full text shows that note too.
        ''' </summary>
        Public Const NFe_B22_1_EmissaoNormal As String = "1=Emissão normal (não em contingência);"
        Public Const NFe_B22_2_EmissaoContingencia As String = "2=Contingência FS-IA, com impressão do DANFE em formulário de segurança;"
        Public Const NFe_B22_3_ContSCAN As String = "3=Contingência SCAN (Sistema de Contingência do Ambiente Nacional);"
        Public Const NFe_B22_4_ContDPEC As String = "4=Contingência DPEC (Declaração Prévia da Emissão em Contingência);"
        Public Const NFe_B22_5_ContFSDA As String = "5=Contingência FS-DA, com impressão do DANFE em formulário de segurança;"
        Public Const NFe_B22_6_ContSVC_AN As String = "6=Contingência SVC-AN (SEFAZ Virtual de Contingência do AN);"
        Public Const NFe_B22_7_ContSVC_RS As String = "7=Contingência SVC-RS (SEFAZ Virtual de Contingência do RS);"
        Public Const NFe_B22_9_ContOffLine_NFCe As String = "9=Contingência off-line da NFC-e (as demais opções de contingência são válidas também para a NFC-e).Para a NFC-e somente estão disponíveis e são válidas as opções de contingência 5 e 9."

        ''' <summary>
        ''' Environment texts: 1 and 2 are the only two choices declared.
        ''' </summary>
        Public Const NFe_B24_1_Producao As String = "1=Produção"
        Public Const NFe_B24_2_Homologacao As String = "2=Homologação"

        Public Const NFe_B25_1_NFeNormal As String = "1=NF-e normal;"
        Public Const NFe_B25_2_NFeComplementar As String = "2=NF-e complementar;"
        Public Const NFe_B25_3_NFeAjuste As String = "3=NF-e de ajuste;"
        Public Const NFe_B25_4_NFeDevolucaoMercadoria As String = "4=Devolução de mercadoria."

        ''' <summary>
        ''' Two-valued indicator, 0 or 1, with "=" separators.
        ''' </summary>
        Public Const NFe_B25a_0_Normal As String = "0=Normal;"
        Public Const NFe_B25a_1_ConsumidorFinal As String = "1=Consumidor final;"

        ''' <summary>
        ''' Presence options use codes 0 to 4 and 9. There is no 5 to 8, so a numeric range check
        ''' would let values through that match no constant here.
        ''' </summary>
        Public Const NFe_B25b_0_NaoSeAplica As String = "0=Não se aplica (por exemplo, Nota Fiscal complementar ou de ajuste);"
        Public Const NFe_B25b_1_OperacaoPresencial As String = "1=Operação presencial;"
        Public Const NFe_B25b_2_NaoPresencialInternet As String = "2=Operação não presencial, pela Internet;"
        Public Const NFe_B25b_3_NaoPresencialTeleatendimento As String = "3=Operação não presencial, Teleatendimento;"
        Public Const NFe_B25b_4_NFCeEntregaDomicilio As String = "4=NFC-e em operação com entrega a domicílio;"
        Public Const NFe_B25b_9_NaoPresencialOutros As String = "9=Operação não presencial, outros"

        '      Tabela C.01 - Regime Tributário
        '0 Erro de Preenchimento: campo rejeitado se diferente de 1, 2 ou 3.
        Public Const NFe_C21_01_RegimeTributario_SimplesNacional As String = "1 - Simples Nacional"
        ''' <summary>
        ''' Codes 2 and 3 use an en dash while code 1 uses a hyphen, so a parser for this group must
        ''' accept both.
        ''' </summary>
        Public Const NFe_C21_02_RegimeTributario_SimplesNacionalExcessoSublimiteReceitaBruta As String = "2 – Simples Nacional – excesso de sublimite de receita bruta"
        Public Const NFe_C21_03_RegimeTributario_RegimeNormal As String = "3 – Regime Normal. (v2.0)"

        ''' <summary>
        ''' Recipient ICMS indicator texts with codes 1, 2 and 9 only.
        ''' </summary>
        Public Const NFe_E16a_1_IcmsContribuinte As String = "1=Contribuinte ICMS (informar a IE do destinatário);"
        Public Const NFe_E16a_2_IcmsIsento As String = "2=Contribuinte isento de Inscrição no cadastro de Contribuintesdo ICMS;"
        Public Const NFe_E16a_9_IcmsNaoContribuinte As String = "9=Não Contribuinte, que pode ou não possuir Inscrição Estadual no Cadastro de Contribuintes do ICMS."

        ''' <summary>
        ''' Origin codes 0 to 8. Entries 1 and 2 separate with an en dash while the rest use a
        ''' hyphen.
        ''' </summary>
        Public Const NFe_N11_0_Nacional As String = "0 - Nacional"
        Public Const NFe_N11_1_Estrangeira_ImportacaoDireta As String = "1 – Estrangeira – Importação direta"
        Public Const NFe_N11_2_Estrangeira_AdquiridaMercadoInterno As String = "2 – Estrangeira – Adquirida no mercado interno"
        Public Const NFe_N11_3_NacionalImportSup40 As String = "3 - Nacional, mercadoria ou bem com Conteúdo de Importação superior a 40% e inferior ou igual a 70%;"
        Public Const NFe_N11_4_NacionalProdConforme As String = "4 - Nacional, cuja produção tenha sido feita em conformidade com os processos produtivos básicos de que tratam as legislações citadas nos Ajustes;"
        Public Const NFe_N11_5_NacionalImportInf40 As String = "5 - Nacional, mercadoria ou bem com Conteúdo de Importação inferior ou igual a 40%;"
        Public Const NFe_N11_6_EstrangeiraImportDireta As String = "6 - Estrangeira - Importação direta, sem similar nacional, constante em lista da CAMEX e gás natural;"
        Public Const NFe_N11_7_EstrangeiraSemSimilar As String = "7 - Estrangeira - Adquirida no mercado interno, sem similar nacional, constante lista CAMEX e gás natural."
        Public Const NFe_N11_8_NacionalImportSup70 As String = "8 - Nacional, mercadoria ou bem com Conteúdo de Importação superior a 70%;"

        ''' <summary>
        ''' ICMS CST texts are two-digit codes followed by " - ". Some carry a trailing space (00,
        ''' 10), so comparisons against raw values should trim first.
        ''' </summary>
        Public Const NFe_N12_CST_00_TributadaIntegralmente As String = "00 - Tributada integralmente "
        Public Const NFe_N12_CST_10_TributadaCobrancaIcmsSubsTributaria As String = "10 - Tributada e com cobrança do ICMS por substituição tributária "
        Public Const NFe_N12_CST_20_ReducaoBaseCalculo As String = "20 - Com redução de base de cálculo"
        Public Const NFe_N12_CST_30_IsentaNaoTributaIcmsSubsTributaria As String = "30 - Isenta ou não tributada e com cobrança do ICMS por substituição tributária"
        Public Const NFe_N12_CST_40_Isenta As String = "40 - Isenta"
        Public Const NFe_N12_CST_41_NaoTributada As String = "41 - Não tributada"
        Public Const NFe_N12_CST_50_Suspensao As String = "50 - Suspensão"
        Public Const NFe_N12_CST_51_Diferimento As String = "51 - Diferimento"
        Public Const NFe_N12_CST_60_IcmsCobradoAnteriormenteSubstTributaria As String = "60 - ICMS cobrado anteriormente por substituição tributária"
        Public Const NFe_N12_CST_70_ComReducaoBaseCalculoCobrancaIcmsSubstTributaria As String = "70 - Com redução de base de cálculo e cobrança do ICMS por substituição tributária"
        Public Const NFe_N12_CST_90_Outros As String = "90 - Outros Assim, conforme o código de tributação do ICMS aplicável para a situação"

        ''' <summary>
        ''' Calculation-basis options for substitution tax use "=" and codes 0 to 5. They differ
        ''' from the N13 group further down, which has its own 0 to 3 meanings.
        ''' </summary>
        Public Const NFe_N18_modBCST_0_PrecoTabelado As String = "0=Preço tabelado ou máximo sugerido;"
        Public Const NFe_N18_modBCST_1_ListaNegativa As String = "1=Lista Negativa (valor);"
        Public Const NFe_N18_modBCST_2_ListaPositiva As String = "2=Lista Positiva (valor);"
        Public Const NFe_N18_modBCST_3_ListaNeutra As String = "3=Lista Neutra (valor);"
        Public Const NFe_N18_modBCST_4_MargemValorAgregado As String = "4=Margem Valor Agregado (%);"
        Public Const NFe_N18_modBCST_5_Pauta As String = "5=Pauta (valor); (v2.0)"

        ''' <summary>
        ''' Reason texts numbered 1 to 11. The constant names pad the number to two digits, but the
        ''' texts themselves do not (for example "1=" and "10=").
        ''' </summary>
        Public Const NFe_N28_motDesICMS_01 As String = "1=Táxi;"
        Public Const NFe_N28_motDesICMS_02 As String = "2=Deficiente Físico''Revogada a partir da versão 3.01 a possibilidade de usar o motivo"
        Public Const NFe_N28_motDesICMS_03 As String = "3=Produtor Agropecuário;"
        Public Const NFe_N28_motDesICMS_04 As String = "4=Frotista/Locadora;"
        Public Const NFe_N28_motDesICMS_05 As String = "5=Diplomático/Consular;"
        Public Const NFe_N28_motDesICMS_06 As String = "6=Utilitários e Motocicletas da Amazônia Ocidental e Áreas de Livre Comércio (Resolução 714/88 e 790/94 – CONTRAN e suas alterações);"
        Public Const NFe_N28_motDesICMS_07 As String = "7=SUFRAMA;"
        Public Const NFe_N28_motDesICMS_08 As String = "8=Venda a Órgão Público;"
        Public Const NFe_N28_motDesICMS_09 As String = "9=Outros. (NT 2011/004);"
        Public Const NFe_N28_motDesICMS_10 As String = "10=Deficiente Condutor (Convênio ICMS 38/12);"
        Public Const NFe_N28_motDesICMS_11 As String = "11=Deficiente Não Condutor (Convênio ICMS 38/12)."

        ''' <summary>
        ''' IPI CST codes: entry codes are 00 to 05 and 49, and exit codes are 50 to 55 and 99. They
        ''' are declared in three blocks, not in numeric order.
        ''' </summary>
        Public Const NFe_O09_CST_IPI_00 As String = "00=Entrada com recuperação de crédito"
        Public Const NFe_O09_CST_IPI_49 As String = "49=Outras entradas"
        Public Const NFe_O09_CST_IPI_50 As String = "50=Saída tributada"
        Public Const NFe_O09_CST_IPI_99 As String = "99=Outras saídas"

        Public Const NFe_O09_CST_IPI_01 As String = "01=Entrada tributada com alíquota zero"
        Public Const NFe_O09_CST_IPI_02 As String = "02=Entrada isenta"
        Public Const NFe_O09_CST_IPI_03 As String = "03=Entrada não-tributada"
        Public Const NFe_O09_CST_IPI_04 As String = "04=Entrada imune"
        Public Const NFe_O09_CST_IPI_05 As String = "05=Entrada com suspensão"

        Public Const NFe_O09_CST_IPI_51 As String = "51=Saída tributada com alíquota zero"
        Public Const NFe_O09_CST_IPI_52 As String = "52=Saída isenta"
        Public Const NFe_O09_CST_IPI_53 As String = "53=Saída não-tributada;"
        Public Const NFe_O09_CST_IPI_54 As String = "54=Saída imune"
        Public Const NFe_O09_CST_IPI_55 As String = "55=Saída com suspensão"

        ''' <summary>
        ''' COFINS CST texts with " - " after the two-digit code, except 01, which uses an en dash.
        ''' </summary>
        Public Const NFe_S06_CST_Cofins_01 As String = "01 – Operação Tributável (base de cálculo = valor da operação alíquota normal (cumulativo/não cumulativo));"
        Public Const NFe_S06_CST_Cofins_02 As String = "02 - Operação Tributável (base de cálculo = valor da operação (alíquota diferenciada));"
        Public Const NFe_S06_CST_Cofins_03 As String = "03 - Operação Tributável (base de cálculo = quantidade vendida x alíquota por unidade de produto);"
        Public Const NFe_S06_CST_Cofins_04 As String = "04 - Operação Tributável (tributação monofásica (alíquota zero));"
        Public Const NFe_S06_CST_Cofins_05 As String = "05 - Operação Tributável (Substituição Tributária);"
        Public Const NFe_S06_CST_Cofins_06 As String = "06 - Operação Tributável (alíquota zero);"
        Public Const NFe_S06_CST_Cofins_07 As String = "07 - Operação Isenta da Contribuição;"
        Public Const NFe_S06_CST_Cofins_08 As String = "08 - Operação Sem Incidência da Contribuição;"
        Public Const NFe_S06_CST_Cofins_09 As String = "09 - Operação com Suspensão da Contribuição;"
        Public Const NFe_S06_CST_Cofins_49 As String = "49 - Outras Operações de Saída;"
        Public Const NFe_S06_CST_Cofins_50 As String = "50 - Operação com Direito a Crédito - Vinculada Exclusivamente a Receita Tributada no Mercado Interno;"
        Public Const NFe_S06_CST_Cofins_51 As String = "51 - Operação com Direito a Crédito - Vinculada Exclusivamente a Receita Não Tributada no Mercado Interno;"
        Public Const NFe_S06_CST_Cofins_52 As String = "52 - Operação com Direito a Crédito – Vinculada Exclusivamente a Receita de Exportação;"
        Public Const NFe_S06_CST_Cofins_53 As String = "53 - Operação com Direito a Crédito - Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno;"
        Public Const NFe_S06_CST_Cofins_54 As String = "54 - Operação com Direito a Crédito - Vinculada a Receitas Tributadas no Mercado Interno e de Exportação;"
        Public Const NFe_S06_CST_Cofins_55 As String = "55 - Operação com Direito a Crédito - Vinculada a Receitas Não-Tributadas no Mercado Interno e de Exportação;"
        Public Const NFe_S06_CST_Cofins_56 As String = "56 - Operação com Direito a Crédito - Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno, e de Exportação;"
        Public Const NFe_S06_CST_Cofins_60 As String = "60 - Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita Tributada no Mercado Interno;"
        Public Const NFe_S06_CST_Cofins_61 As String = "61 - Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita Não-Tributada no Mercado Interno;"
        Public Const NFe_S06_CST_Cofins_62 As String = "62 - Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita de Exportação;"
        Public Const NFe_S06_CST_Cofins_63 As String = "63 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno;"
        Public Const NFe_S06_CST_Cofins_64 As String = "64 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas no Mercado Interno e de Exportação;"
        Public Const NFe_S06_CST_Cofins_65 As String = "65 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Não-Tributadas no Mercado Interno e deExportação;"
        Public Const NFe_S06_CST_Cofins_66 As String = "66 - Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno, e de Exportação;"
        Public Const NFe_S06_CST_Cofins_67 As String = "67 - Crédito Presumido - Outras Operações;"
        Public Const NFe_S06_CST_Cofins_70 As String = "70 - Operação de Aquisição sem Direito a Crédito;"
        Public Const NFe_S06_CST_Cofins_71 As String = "71 - Operação de Aquisição com Isenção;"
        Public Const NFe_S06_CST_Cofins_72 As String = "72 - Operação de Aquisição com Suspensão;"
        Public Const NFe_S06_CST_Cofins_73 As String = "73 - Operação de Aquisição a Alíquota Zero;"
        Public Const NFe_S06_CST_Cofins_74 As String = "74 - Operação de Aquisição; sem Incidência da Contribuição;"
        Public Const NFe_S06_CST_Cofins_75 As String = "75 - Operação de Aquisição por Substituição Tributária;"
        Public Const NFe_S06_CST_Cofins_98 As String = "98 - Outras Operações de Entrada;"
        Public Const NFe_S06_CST_Cofins_99 As String = "99 - Outras Operações;"

        ''' <summary>
        ''' The Q06 group repeats the S06 code set. Codes 01 to 03 use a dash and shorter labels,
        ''' and from 04 on they use "=" instead.
        ''' </summary>
        Public Const NFe_Q06_01_AlicotaNormal As String = "01 – Valor Operaão x Alíquota Normal (Cumulativo/NãoCumulativo)"
        Public Const NFe_Q06_02_AlicotaDiferenciada As String = "02 - Valor Operaão x Alíquota Diferenciada "
        Public Const NFe_Q06_03_AlicotaDiferenciada As String = "03 - Quant Vendida x Alíquota por Und de Produto"
        Public Const NFe_Q06_04 As String = "04=Operação Tributável (tributação monofásica (alíquota zero));"
        Public Const NFe_Q06_05 As String = "05=Operação Tributável (Substituição Tributária);"
        Public Const NFe_Q06_06 As String = "06=Operação Tributável (alíquota zero);"
        Public Const NFe_Q06_07 As String = "07=Operação Isenta da Contribuição;"
        Public Const NFe_Q06_08 As String = "08=Operação Sem Incidência da Contribuição;"
        ''' <summary>
        ''' The text for code 09 carries extra trailing words after the label, and they show up
        ''' wherever the full text is displayed.
        ''' </summary>
        Public Const NFe_Q06_09 As String = "09=Operação com Suspensão da Contribuição; 280 Q05 PISOutr Grupo PIS Outras Operações CG Q01 1-1"
        Public Const NFe_Q06_49 As String = "49=Outras Operações de Saída;"
        Public Const NFe_Q06_50 As String = "50=Operação com Direito a Crédito - Vinculada Exclusivamente a Receita Tributada no Mercado Interno;"
        Public Const NFe_Q06_51 As String = "51=Operação com Direito a Crédito - Vinculada Exclusivamente a Receita Não Tributada no Mercado Interno;"
        Public Const NFe_Q06_52 As String = "52=Operação com Direito a Crédito – Vinculada Exclusivamente a Receita de Exportação;"
        Public Const NFe_Q06_53 As String = "53=Operação com Direito a Crédito - Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno;"
        Public Const NFe_Q06_54 As String = "54=Operação com Direito a Crédito - Vinculada a Receitas Tributadas no Mercado Interno e de Exportação;"
        Public Const NFe_Q06_55 As String = "55=Operação com Direito a Crédito - Vinculada a Receitas Não-Tributadas no Mercado Interno e de Exportação;"
        Public Const NFe_Q06_56 As String = "56=Operação com Direito a Crédito - Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno, e de Exportação;"
        Public Const NFe_Q06_60 As String = "60=Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita Tributada no Mercado Interno;"
        Public Const NFe_Q06_61 As String = "61=Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita Não-Tributada no Mercado Interno;"
        Public Const NFe_Q06_62 As String = "62=Crédito Presumido - Operação de Aquisição Vinculada Exclusivamente a Receita de Exportação;"
        Public Const NFe_Q06_63 As String = "63=Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno;"
        Public Const NFe_Q06_64 As String = "64=Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas no Mercado Interno e de Exportação;"
        Public Const NFe_Q06_65 As String = "65=Crédito Presumido - Operação de Aquisição Vinculada a Receitas Não-Tributadas no Mercado Interno e de Exportação;"
        Public Const NFe_Q06_66 As String = "66=Crédito Presumido - Operação de Aquisição Vinculada a Receitas Tributadas e Não-Tributadas no Mercado Interno, e de Exportação;"
        Public Const NFe_Q06_67 As String = "67=Crédito Presumido - Outras Operações;"
        Public Const NFe_Q06_70 As String = "70=Operação de Aquisição sem Direito a Crédito;"
        Public Const NFe_Q06_71 As String = "71=Operação de Aquisição com Isenção;"
        Public Const NFe_Q06_72 As String = "72=Operação de Aquisição com Suspensão;"
        Public Const NFe_Q06_73 As String = "73=Operação de Aquisição a Alíquota Zero;"
        Public Const NFe_Q06_74 As String = "74=Operação de Aquisição; sem Incidência da Contribuição;"
        Public Const NFe_Q06_75 As String = "75=Operação de Aquisição por Substituição Tributária;"
        Public Const NFe_Q06_98 As String = "98=Outras Operações de Entrada;"
        Public Const NFe_Q06_99 As String = "99=Outras Operações;"

        '--Modalidade definição da BC do ICMS-ST modBC: (Tabela - - Modalidade de determinação da B C do ICMS ST)
        '        O - - Margem Valor Agregado  (%)
        '1 - - Pauta (Valor)
        ' 2 - - Preço Tabelado Máx. (valor)
        '3 - - valor da operação
        '        O 9 Erro de Preenchimento: campo rejeitado se diferente de 0, 1, 2 ou 3
        '
        Public Const NFe_N13_0_MargemValorAgregado As String = "0 - Margem Valor Agregado (%)"
        Public Const NFe_N13_1_Pauta As String = "1 - Pauta (Valor)"
        Public Const NFe_N13_2_PrecoTabelaMax As String = "2 - Preço Tabelado Máx. (valor)"
        Public Const NFe_N13_3_ValorOperacao As String = "3 - valor da operação"

        'X02	modFrete	 Modalidade do frete 	 	0=Por conta do emitente; 
        '1=Por conta do destinatário/remetente; 
        '2=Por conta de terceiros; 
        '9=Sem frete. (V2.0)

        Public Const NFe_X02_0_PorContaEmitente As String = "0=Por conta do emitente;"
        ''' <summary>
        ''' Freight-responsibility texts with codes 0, 1, 2 and 9, matching the note above.
        ''' </summary>
        Public Const NFe_X02_1_PorContaDestinatarioRemetente As String = "1=Por conta do destinatário/remetente;"
        Public Const NFe_X02_2_PorContaTerceiros As String = "2=Por conta de terceiros;"
        Public Const NFe_X02_9_SemFrete As String = "9=Sem frete. (V2.0)"
#End Region
        ''' <summary>
        ''' Default company and sale codes, set by the constructor and used by the parameterless
        ''' SetarRegVenda.
        ''' </summary>
        Public CodEmp As String = String.Empty
        Public CodVnd As String = String.Empty
        ''' <summary>
        ''' Log object supplied by the caller. The constructor stores the same instance, so it is
        ''' shared with the caller rather than owned here.
        ''' </summary>
        Private WithEvents MyLogOcorrencia As LogOcorrencias

        ''' <summary>
        ''' Assigning CaminhoDB first runs the property setter, so StrConn is ready as soon as
        ''' construction ends. Field initializers such as StrConn = String.Empty run before this
        ''' body, so they cannot overwrite the string the setter builds.
        ''' </summary>
        Public Sub New(ByVal CodEmpresa As String, CodVenda As String, ByVal CaminhoBancoDados As String,
                       ByRef logOcorrencias As LogOcorrencias)
            CaminhoDB = CaminhoBancoDados
            CodEmp = CodEmpresa
            CodVnd = CodVenda
            MyLogOcorrencia = logOcorrencias

        End Sub

#Region "---------------------------------------------------------------------------------------------Variáveis"
        ''' <summary>
        ''' Backing field for CaminhoDB. It is written only through the property setter, so StrConn
        ''' stays in step with it.
        ''' </summary>
        Private sPathDB As String = String.Empty

        ''' <summary>
        ''' Each VlCln_* reader looks only at Tables(0) of its DataSet. Reading before the set is
        ''' assigned raises a NullReferenceException.
        ''' </summary>
        Public dsCmpVnd As DataSet
        Public dsCmpVndItm As DataSet
        Public dsCmpVndItmPro As DataSet
        Public dsCmpVndPrc As DataSet
        Public dsCrg As DataSet
        Public dsEmp As DataSet
        Public dsCli As DataSet
        Public dsVen As DataSet
        Public dsTra As DataSet

        ''' <summary>
        ''' Table-name constants. TB_CmpVndItem and TB_Item also serve as prefixes when a column
        ''' lookup retries with a table-qualified name.
        ''' </summary>
        Private Const TB_Empresa As String = "tblEmpresa"
        Private Const TB_Cliente As String = "tblCliente"
        Private Const TB_AutorizadoCmp As String = "tblAutorizado"
        Private Const TB_Fornecedor As String = "tblFornecedor"
        Private Const TB_Vendedor As String = "tblVendedor"
        Private Const TB_Transportador As String = "tblTransportador"
        Private Const TB_Grp As String = "tblGrp"
        Private Const TB_SGrp As String = "tblSGrp"
        Private Const TB_Item As String = "tblItem"
        Private Const TB_ItemSaldo As String = "tblItemSaldo"
        Private Const TB_CmpVnd As String = "tblCmpVnd"
        Private Const TB_CmpVndItem As String = "tblCmpVndItem"
        Private Const TB_CmpVndParcela As String = "tblCmpVndParcela"
        Private Const TB_Carga As String = "tblCarga"
        Private Const TB_Ficha As String = "tblFicha"
        Private Const TB_ContaPGR As String = "tblContaPGR"
        Private Const TB_Romaneio As String = "tblRomaneio"
        Private Const TB_RomItem As String = "tblRom_Item"
        Private Const TB_VndBalcao As String = "tblVndBalcao"
        Private Const TB_VndBalcaoItem As String = "tblVndBalcaoItem"
        Private Const TB_Pacote As String = "tblPacote"
        Private Const TB_PacoteItem As String = "tblPacoteItem"
        Private Const TB_TpCobranca As String = "tblTpCobranca"


#End Region

        ''' <summary>
        ''' Reading returns the stored path. Writing replaces it and rebuilds StrConn, but _CNN is
        ''' left alone, so a connection object that already exists keeps the path it was made with.
        ''' </summary>
        Public Property CaminhoDB() As String
            Get
                CaminhoDB = sPathDB
            End Get
            Set(ByVal Value As String)
                ' The path must be stored before the next line, because that line reads it back
                ' through the CaminhoDB getter. Swapping the two lines would build the connection
                ' string from the previous path.
                sPathDB = Value
                ' Uses the Jet 4.0 OLE DB provider with the given file as Data Source and the
                ' admin user.
                StrConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CaminhoDB & ";User Id=admin;Password=;"
            End Set
        End Property


        ''' <summary>
        ''' Default property, so an instance can be indexed directly with an NmCln_CmpVnd value. The
        ''' enum member's name is used as the column name, so members must spell the columns
        ''' exactly. It always reads row 0, and DBNull comes back as an empty string through
        ''' ToString.
        ''' </summary>
        Default Public ReadOnly Property VlCln_CmpVnd(NomeCln As NmCln_CmpVnd) As String
            Get
                VlCln_CmpVnd = dsCmpVnd.Tables(0).Rows(0).Item(NomeCln.ToString).ToString
            End Get
        End Property
        ''' <summary>
        ''' Shortcut for row 0 of the item table.
        ''' </summary>
        Public ReadOnly Property VlCln_CmpVndItm(NomeCln As NmCln_CmpVndItm) As String
            Get
                Return VlCln_CmpVndItm(NomeCln, 0)
            End Get
        End Property
        ''' <summary>
        ''' Looks up a column on item row iRow, first by the bare enum name. Only ArgumentException
        ''' is caught, which is what an unknown column name raises. An iRow outside 0 to
        ''' CmpVndItmRows-1 still throws.
        ''' </summary>
        Public ReadOnly Property VlCln_CmpVndItm(NomeCln As NmCln_CmpVndItm, iRow As Integer) As String
            Get
                Dim sRet As String = String.Empty
                Try
                    sRet = dsCmpVndItm.Tables(0).Rows(iRow).Item(NomeCln.ToString).ToString

                Catch ex As ArgumentException

                    ' Retries with the item table prefix. This covers result sets whose column
                    ' names carry the table name: for a member X, "X" fails and "tblCmpVndItem.X"
                    ' is tried. If that also fails, the exception propagates to the caller.
                    sRet = dsCmpVndItm.Tables(0).Rows(iRow).Item(TB_CmpVndItem & "." & NomeCln.ToString).ToString

                End Try
                Return sRet

            End Get
        End Property
        ''' <summary>
        ''' Same two-step lookup as VlCln_CmpVndItm, but with NmCln_Item names and the TB_Item
        ''' prefix. It reads from dsCmpVndItm, so product columns must be present in the item result
        ''' set.
        ''' </summary>
        Public ReadOnly Property VlCln_CmpVndItmPRO(NomeCln As NmCln_Item, iRow As Integer) As String
            Get
                Dim sRet As String = String.Empty
                Try
                    sRet = dsCmpVndItm.Tables(0).Rows(iRow).Item(NomeCln.ToString).ToString

                Catch ex As ArgumentException

                    ' Fallback to "tblItem.<name>" when the bare column name is not in the table.
                    sRet = dsCmpVndItm.Tables(0).Rows(iRow).Item(TB_Item & "." & NomeCln.ToString).ToString

                End Try
                Return sRet

            End Get
        End Property
        ''' <summary>
        ''' Row count of the item table, the upper bound (exclusive) for the iRow argument of the
        ''' item readers. It is 0 when the sale has no items.
        ''' </summary>
        Public ReadOnly Property CmpVndItmRows As Integer
            Get
                CmpVndItmRows = dsCmpVndItm.Tables(0).Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Shortcut for the first installment row.
        ''' </summary>
        Public ReadOnly Property VlCln_CmpVndPrc(NomeCln As NmCln_CmpVndPrc) As String
            Get
                Return VlCln_CmpVndPrc(NomeCln, 0)
            End Get
        End Property
        ''' <summary>
        ''' Installment lookup by row, with no table-prefix fallback. A column name that is not
        ''' present raises ArgumentException to the caller.
        ''' </summary>
        Public ReadOnly Property VlCln_CmpVndPrc(NomeCln As NmCln_CmpVndPrc, iRow As Integer) As String
            Get
                VlCln_CmpVndPrc = dsCmpVndPrc.Tables(0).Rows(iRow).Item(NomeCln.ToString).ToString
            End Get
        End Property

        ''' <summary>
        ''' Number of installment rows, used to loop iRow from 0 to this value minus 1.
        ''' </summary>
        Public ReadOnly Property CmpVndPrcRows As Integer
            Get
                Return dsCmpVndPrc.Tables(0).Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The load, company, client, seller and carrier readers each return only row 0 of their
        ''' table. An empty table raises IndexOutOfRangeException.
        ''' </summary>
        Public ReadOnly Property VlCln_Crg(NomeCln As NmCln_Crg) As String
            Get
                VlCln_Crg = dsCrg.Tables(0).Rows(0).Item(NomeCln.ToString).ToString

            End Get
        End Property
        Public ReadOnly Property VlCln_Emp(NomeCln As NmCln_Emp) As String
            Get
                VlCln_Emp = dsEmp.Tables(0).Rows(0).Item(NomeCln.ToString).ToString

            End Get
        End Property

        Public ReadOnly Property VlCln_Cli(NomeCln As NmCln_Cli) As String
            Get
                VlCln_Cli = dsCli.Tables(0).Rows(0).Item(NomeCln.ToString).ToString

            End Get
        End Property
        Public ReadOnly Property VlCln_Ven(NomeCln As NmCln_Ven) As String
            Get
                VlCln_Ven = dsVen.Tables(0).Rows(0).Item(NomeCln.ToString).ToString

            End Get
        End Property
        Public ReadOnly Property VlCln_Tra(NomeCln As NmCln_Tra) As String
            Get
                VlCln_Tra = dsTra.Tables(0).Rows(0).Item(NomeCln.ToString).ToString

            End Get
        End Property

        ''' <summary>
        ''' Returns the _CNN field exactly as it is. Nothing here creates or opens the connection,
        ''' so callers get whatever state it is in.
        ''' </summary>
        Public ReadOnly Property MyDbConn() As OleDbConnection
            Get
                MyDbConn = _CNN
            End Get
        End Property


#Region "---------------------------------------------------------------------------------------------SetarCmpVnd"


        ''' <summary>
        ''' Uses the codes given to the constructor.
        ''' </summary>
        Public Function SetarRegVenda() As String

            Return SetarRegVenda(CodEmp, CodVnd)
        End Function


        ''' <summary>
        ''' The parameter CodVnd hides the field of the same name, so inside this overload CodVnd
        ''' means the argument, not the stored code. Passing Me lets SetarCmpVndReg work on this
        ''' instance, and its string result is returned unchanged.
        ''' </summary>
        Public Function SetarRegVenda(ByVal CodEmpresa As String, ByVal CodVnd As String) As String
            Return SetarCmpVndReg(CodEmpresa, "V", CodVnd, Me)


        End Function


#End Region


#Region "DataBase"
        ''' <summary>
        ''' Connection object exposed through MyDbConn.
        ''' </summary>
        Private _CNN As OleDbConnection
        ''' <summary>
        ''' Connection string rebuilt by the CaminhoDB setter whenever the path changes.
        ''' </summary>
        Private StrConn As String = String.Empty

#End Region

        Private disposedValue As Boolean ' To detect redundant calls
    End Class


End Class
