' Loads one purchase/sale record and its related records from an Access-style database through OLE
' DB into DataSets held on an EJCmpVnd instance, and defines the column-name enums that the SQL is
' built from. SetarCmpVndReg opens a fresh connection and runs a fixed chain of lookups: the
' record itself, then company, customer, seller, cargo, carrier, items and installments. Most
' later lookups take their keys from values the instance exposes after earlier ones. Both
' PopuparDS overloads run one query on the already opened connection and report whether it
' returned a row. Dispose closes the shared connection once, guarded by a flag.
Imports System
Imports System.IO

Imports RDI.NFe2.SchemaXML
Imports System.Xml.Serialization

Imports RDI.NFe2.Business

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class NFeIxtato

    Partial Public Class EJCmpVnd
        Implements IDisposable

        ''' <summary>
        ''' Column names of tblCmpVnd; SetarCmpVndReg passes members to the instance's default
        ''' indexer, so the member names are the lookup keys; members after the blank line form a
        ''' second, prefixed block.
        ''' </summary>
        Public Enum NmCln_CmpVnd
            Empresa
            Tipo
            Codigo
            Nota
            Data
            Baixa
            Sacado
            Vendedor
            Carga
            Historico
            HistoricoFrete
            TpNota
            TpPagto
            DeduzComicao
            Porcentagem
            Comicao
            BxComicao
            VlNotaPauta
            VlNotaReal
            IPI
            ICMS
            ICMSFrete
            Outros
            OutrosFrete
            Frete
            Valor
            CaminhoRomaneio
            Num_Pedido
            Tp_Cobranca
            Romaneio
            Configs
            HistoricoFicha
            Pacotes
            DtAlterado
            Valor_Sobra
            TpCobranca
            Rascunho
            HistoricoNovo
            HistoricoFreteNovo
            HistoricoOutros
            HistoricoOutrosFrete
            VlDesconto
            A03_TagAssinar
            B02_CodUFEmitente
            B03_ChaveAcesso
            B04_NaturezaOperacao
            B05_indPag
            B06_mod
            B07_SerieDocFiscal
            B08_NumDocFiscal
            B09_DataEmissao
            B10_DataEntradaSaida
            B11_TipoOperacao
            B11a_idDest

            B12_cMunFG

            B21_tpImp
            B22_tpEmis
            B23_DigitoVerificadorChaveAcesso
            B24_tpAmbiente
            B25_finNfe
            B25a_indFinal
            B25b_indPres

            X02_ModalidadeFrete

            W03_BaseCalculoICMS
            W04_ValorTotalICMS
            W05_BaseCalculoICMS_ST
            W06_ValorTotalICMS_ST
            W07_ValorTotalProdutosServidos
            W08_ValorTotalFrete
            W09_ValorTotalSeguro
            W10_ValorTotalDesconto
            W11_ValorTotalII
            W12_ValorTotalIPI
            W13_ValorTotalPIS
            W14_ValorTotalCOFINS
            W15_OutrasDespesasAcessorias
            W16_ValorTotalNFe

        End Enum

        ''' <summary>
        ''' Column names of tblCmpVndItem; Empresa, Tipo, CmpVnd and Item are turned into SQL text
        ''' with ToString, so renaming them changes the generated WHERE and JOIN clauses.
        ''' </summary>
        Public Enum NmCln_CmpVndItm
            Empresa
            Tipo
            CmpVnd
            Codigo
            Data
            Item
            Quantidade
            PrCusto
            VlCusto
            PrFrete
            VlFrete
            ItemNota
            QuantidadeNota
            PrNota
            VlNota
            Comicao
            VlComicao
            Desconto
            Configs
            Setor
            SetorItem
            Desgaste
            Referencia
            CodigoBarra
            TxDesconto

            H02_NumeroDoItem
            I08_CFOP
            I10_QuantidadeComericial
            I10a_vUnCom

            I11_ValorTotalBrutoProdutos

            I14_QuantidadeTributavel

            N12_CST_TributacaoICMS
            N13_modBC_ModalidadeBcICMS
            N14_pRedBC
            N15_ValorBaseCalculoICMS
            N16_pICMS_AliquotaICMS
            N17_ValorICMS
            N18_modBCST
            N19_pMVAST
            N20_pRedBCST
            N21_vBCST
            N22_pICMSST
            N23_vICMSST
            N24_UFST
            N25_pBCOp
            N26_vBCSTRet
            N27_vICMSSTRet
            N27a_vICMSDeson
            N28_motDesICMS
            N29_pCredSN
            N30_vCredICMSSN
            N31_vBCSTDest
            N32_vICMSSTDest

            O06_cEnq_CodEnquadramentoLegalIPI
            O09_CST_TributacaoIPI
            O10_vBC
            O11_qUnid
            O12_vUnid
            O13_pIPI
            O14_vIPI

            Q06_CodSituacaoTributPIS
            Q07_ValorBaseCalculoPIS
            Q08_pPIS_AlicotaPIS
            Q09_ValorPIS

            S06_CodSituacaoTributCOFINS
            S07_ValorBaseCalculoCOFINS
            S08_pCOFINS_AlicotaCOFINS
            S11_ValorCOFINS

            I17b_IndicaValorTotalItemIgualValorTotalNFe

        End Enum

        ''' <summary>
        ''' Column names of tblCmpVndParcela; its Empresa, Tipo and CmpVnd match the same-named
        ''' members of NmCln_CmpVndItm, which is the enum the installment query actually uses.
        ''' </summary>
        Public Enum NmCln_CmpVndPrc
            Empresa
            Tipo
            CmpVnd
            Data
            Baixa
            Valor
            Porcentagem
            Juros
            TpBaixa
            PorcentagemDesconto
            Desconto
            Configs
            DtAlterado
            Valor_Sobra
            TpCobranca
            Rascunho
            CodigoBarras

        End Enum

        ''' <summary>
        ''' Column names of tblCarga; Empresa and Codigo build the cargo query, and Transportador is
        ''' read through VlCln_Crg to find the carrier.
        ''' </summary>
        Public Enum NmCln_Crg
            Empresa
            Codigo
            Transportador
            Data
            Historico
            VlICMS
            DescricaoValor
            Destino
            LocalEntrega
            Mercadoria
            ComentarioResultado
            Obs1
            Obs2
            Obs3
            Configs
            Rascunho
            Origem

        End Enum

        ''' <summary>
        ''' Column names of tblEmpresa; only Codigo appears in SQL here, giving "tblEmpresa.Codigo =
        ''' ?".
        ''' </summary>
        Public Enum NmCln_Emp
            Codigo
            Nome
            Fantasia
            Proprietario
            Endereco
            Bairro
            Cidade
            UF
            CEP
            CxPostal
            TeleFone
            TeleFax
            CGC
            Insc
            Senha
            Banco
            Agencia
            Conta
            Banco_PF
            Agencia_PF
            Conta_PF
            ContaCaixa
            Tipo
            LogoTipo
            Faxada
            Site
            eMail
            Celular
            Configs

            B02_CodUfEmitente
            C07_LogradouroNumero
            C10_MunicipioCodigo
            C11_MunicipioNome
            C12_UFSigla
            C14_PaisCodigo
            C15_PaisNome
            C18_IsncEstadualSubstituto
            C21_RegimeTributario

        End Enum

        ''' <summary>
        ''' Column names of tblCliente; Codigo is the key matched against the record's Sacado value.
        ''' </summary>
        Public Enum NmCln_Cli
            Codigo
            Nome
            Fantasia
            Endereco
            Bairro
            Cidade
            UF
            CEP
            CxPostal
            TeleFone
            TeleFax
            CNPJ
            Insc
            Proprietario
            Data_Cadastro
            Data_Fundacao
            Pessoa
            Sexo
            OBS
            Tipo
            Site
            eMail
            Celular
            Historico
            Atividade
            FoneContato
            Limite
            Configs

            E07_LogradouroNumero
            E10_MunicipioCodigo
            E11_MunicipioNome
            E12_UFSigla
            E14_PaisCodigo
            E15_PaisNome
            E16a_indIEDest
            E18_ISUF_Suframa

        End Enum

        ''' <summary>
        ''' Column names of tblItem; because the item query joins tblItem, these columns appear in
        ''' the same rows as the NmCln_CmpVndItm columns in dsCmpVndItm.
        ''' </summary>
        Public Enum NmCln_Item
            Codigo
            Nome
            Grp
            SGrp
            Tipo
            CodEspTora
            Derivado
            PrCusto
            PrAvista
            PrAprazo
            PrNota
            Estocavel
            UndVolume
            UndPeso
            Referencia
            NomePopular
            CodigoBarra
            CobrancaValor
            CobrancaFrete
            CobrancaPauta
            UndArea
            Configs
            Historico
            Figura
            Fornecedor
            Item_Cmp
            Item_Vnd
            Item_Pro
            Item_Con
            UndLinear
            DescontoA
            DescontoB
            DescontoC
            PrecoBloqueado

            I02_CFOP

            I03_GTIN_EAN
            I04_Descricao
            I05_NCM
            I09_UnidadeComercial
            I10a_ValorUnitario

            N11_OrigemMercadoria
            N16_AliquotaSCMS
            Q08_AliquotaPIS
            S08_AliquotaCOFINS

        End Enum

        ''' <summary>
        ''' Column names of tblTransportador, including two trailer column groups; only Codigo is
        ''' used in SQL in this class.
        ''' </summary>
        Public Enum NmCln_Tra
            Codigo
            Nome
            Chassi
            Veiculo
            Placa
            RENAVAN
            CNH
            CPF
            RG
            Endereco
            Bairro
            Cidade
            UF
            Telefone
            Setor
            SetorItem
            Site
            eMail
            Celular
            Cavalo_NomeProprietario
            Cavalo_CNH
            Cavalo_CnpjCpf
            Cavalo_InscRG
            Cavalo_Endereco
            Cavalo_Bairro
            Cavalo_Cidade
            Cavalo_UF
            Cavalo_Telefone
            Reboque01_Chassi
            Reboque01_Veiculo
            Reboque01_Placa
            Reboque01_RENAVAN
            Reboque01_NomeProprietario
            Reboque01_CNH
            Reboque01_CnpjCpf
            Reboque01_InscRG
            Reboque01_Endereco
            Reboque01_Bairro
            Reboque01_Cidade
            Reboque01_UF
            Reboque01_Telefone
            Reboque02_Chassi
            Reboque02_Veiculo
            Reboque02_Placa
            Reboque02_RENAVAN
            Reboque02_NomeProprietario
            Reboque02_CNH
            Reboque02_CnpjCpf
            Reboque02_InscRG
            Reboque02_Endereco
            Reboque02_Bairro
            Reboque02_Cidade
            Reboque02_UF
            Reboque02_Telefone

            X20_UF_PlacaCavalo
            X23_UF_PlacaReboque01
            X23_UF_PlacaReboque02
            X21_RNTC_AnttVeiculo
            X25_RNTC_AnttReboque01
            X25_RNTC_AnttReboque02

            Configs
            Historico
        End Enum

        ''' <summary>
        ''' Column names of tblVendedor; Codigo is matched against the record's Vendedor value.
        ''' </summary>
        Public Enum NmCln_Ven
            Codigo
            Nome
            Contato
            Endereco
            Bairro
            Cidade
            UF
            CEP
            CxPostal
            TeleFone
            Celular
            CPF
            RG

            Pessoa
            Tipo
            Porcentagem

            Site
            eMail
            Historico
            Configs
        End Enum



        ''' <summary>
        ''' Returns NFeRET_Sucesso or the message of the first lookup that found no row. Each later
        ''' block runs only while Ret is still NFeRET_Sucesso, so one failure skips every later
        ''' query but still reaches the close and the log entry. A missing database file throws
        ''' instead of returning a message. Example: keys "1","V","10" that match no tblCmpVnd row
        ''' return " Registro de CmpVnd :1.V.10 Inválido!" and no other query runs.
        ''' </summary>
        Public Overloads Shared Function SetarCmpVndReg(ByVal CodEmpresa As String, ByVal TpCmpVnd As String, ByVal CodCmpVnd As String, ByRef myEstJaCmpVnd As EJCmpVnd) As String
            Dim Ret As String = NFeRET_Sucesso
            Dim strSQL As String = String.Empty

            Dim TraceName As String = " Registro de CmpVnd :" & CodEmpresa & "." & TpCmpVnd & "." & CodCmpVnd
            ' A new OleDbConnection is built from StrConn on every call and stored in _CNN; it is
            ' then opened through MyDbConn, which both PopuparDS overloads require to be Open.
            If File.Exists(myEstJaCmpVnd.CaminhoDB) Then
                myEstJaCmpVnd._CNN = New OleDbConnection(myEstJaCmpVnd.StrConn)
                myEstJaCmpVnd.MyDbConn.Open()
            Else
                Ret = "Caminho de arquivo de BANCO de DADOS inválido!" & vbNewLine & myEstJaCmpVnd.CaminhoDB
                Throw New System.Exception(Ret)
            End If
#Region "dsCmpVnd"
            If Ret = NFeRET_Sucesso Then
                ' The three ? markers are positional; PopuparDS binds CodEmpresa, TpCmpVnd and
                ' CodCmpVnd in that order.
                strSQL = "Select * From tblCmpVnd Where tblCmpVnd.Empresa = ? And tblCmpVnd.Tipo = ? And tblCmpVnd.Codigo = ?"
                If Not EJCmpVnd.PopuparDS(strSQL, myEstJaCmpVnd.dsCmpVnd, myEstJaCmpVnd, CodEmpresa, TpCmpVnd, CodCmpVnd) Then
                    Ret = TraceName & " Inválido!"
                End If
            End If
#End Region 'dsCmpVnd 
#Region "EMPRESA"
            If Ret = NFeRET_Sucesso Then
                strSQL = "Select * From tblEmpresa Where tblEmpresa." & EJCmpVnd.NmCln_Emp.Codigo.ToString & " = ?"
                ' The company key is read through the instance indexer with NmCln_CmpVnd.Empresa,
                ' not from the CodEmpresa argument; the generated text is "Select * From
                ' tblEmpresa Where tblEmpresa.Codigo = ?".
                If Not EJCmpVnd.PopuparDS(strSQL, myEstJaCmpVnd.dsEmp, myEstJaCmpVnd, myEstJaCmpVnd(NmCln_CmpVnd.Empresa)) Then
                    Ret = "Registro de Empresa :" & CodEmpresa & TraceName & " Inválido!"
                End If
            End If
#End Region ' EMPRESA 
#Region "CLIENTE"
            If Ret = NFeRET_Sucesso Then
                strSQL = "Select * From tblCliente Where tblCliente." & EJCmpVnd.NmCln_Cli.Codigo.ToString & " = ?"
                ' The customer key is the record's Sacado value, and the same value is put into
                ' the error message.
                If Not EJCmpVnd.PopuparDS(strSQL, myEstJaCmpVnd.dsCli, myEstJaCmpVnd, myEstJaCmpVnd(NmCln_CmpVnd.Sacado)) Then
                    Ret = "Registro de Forn/Clin :" & myEstJaCmpVnd(NmCln_CmpVnd.Sacado) & TraceName & " Inválido!"
                End If
            End If
#End Region ' CLIENTE 
#Region "VENDEDOR"
            If Ret = NFeRET_Sucesso Then
                strSQL = "Select * From tblVendedor Where tblVendedor." & EJCmpVnd.NmCln_Ven.Codigo.ToString & " = ?"
                If Not EJCmpVnd.PopuparDS(strSQL, myEstJaCmpVnd.dsVen, myEstJaCmpVnd, myEstJaCmpVnd(NmCln_CmpVnd.Vendedor)) Then
                    Ret = "Registro de Vendedor :" & myEstJaCmpVnd(NmCln_CmpVnd.Vendedor) & TraceName & " Inválido!"
                End If
            End If
#End Region ' VENDEDOR 
#Region "dsCrg"
            If Ret = NFeRET_Sucesso Then
                strSQL = "Select * From tblCarga"
                ' The cargo lookup needs two keys, bound in order: the record's Empresa value,
                ' then its Carga value.
                strSQL &= " Where tblCarga." & EJCmpVnd.NmCln_Crg.Empresa.ToString & " = ?"
                strSQL &= "   And tblCarga." & EJCmpVnd.NmCln_Crg.Codigo.ToString & "  = ?"

                If Not EJCmpVnd.PopuparDS(strSQL, myEstJaCmpVnd.dsCrg, myEstJaCmpVnd, myEstJaCmpVnd(NmCln_CmpVnd.Empresa), myEstJaCmpVnd(NmCln_CmpVnd.Carga)) Then
                    Ret = "Registro de Carga :" & myEstJaCmpVnd(NmCln_CmpVnd.Carga) & TraceName & " Inválido!"
                End If
            End If
#End Region ' dsCrg
#Region "dsTra"
            If Ret = NFeRET_Sucesso Then

                strSQL = "Select * From tblTransportador Where tblTransportador." & EJCmpVnd.NmCln_Tra.Codigo.ToString & " = ?"
                ' The carrier key comes from VlCln_Crg with NmCln_Crg.Transportador, so this block
                ' runs after the cargo lookup above.
                If Not EJCmpVnd.PopuparDS(strSQL, myEstJaCmpVnd.dsTra, myEstJaCmpVnd, myEstJaCmpVnd.VlCln_Crg(NmCln_Crg.Transportador)) Then
                    Ret = "Registro de Trnasportador :" & myEstJaCmpVnd.VlCln_Crg(NmCln_Crg.Transportador) & " na CmpVnd :" & CodEmpresa & "." & TpCmpVnd & "." & CodCmpVnd & " Inválido!"
                End If
            End If
#End Region ' dsTra  
#Region "dsCmpVndItm"
            If Ret = NFeRET_Sucesso Then
                strSQL = "Select * From tblCmpVndItem"

                ' Builds "Select * From tblCmpVndItem Inner Join tblItem On tblCmpVndItem.Item =
                ' tblItem.Codigo", so an item line whose Item has no tblItem row is left out of
                ' dsCmpVndItm.
                strSQL &= " Inner Join tblItem" & " On tblCmpVndItem." & EJCmpVnd.NmCln_CmpVndItm.Item.ToString & " = tblItem." & EJCmpVnd.NmCln_Item.Codigo.ToString

                strSQL &= " Where tblCmpVndItem." & EJCmpVnd.NmCln_CmpVndItm.Empresa.ToString & " = ?"
                strSQL &= " And   tblCmpVndItem." & EJCmpVnd.NmCln_CmpVndItm.Tipo.ToString & "    = ?"
                strSQL &= " And   tblCmpVndItem." & EJCmpVnd.NmCln_CmpVndItm.CmpVnd.ToString & "    = ?"
                ' The result is not checked, so a record with no item lines still leaves Ret as
                ' success.
                If Not EJCmpVnd.PopuparDS(strSQL, myEstJaCmpVnd.dsCmpVndItm, myEstJaCmpVnd, myEstJaCmpVnd(NmCln_CmpVnd.Empresa), myEstJaCmpVnd(NmCln_CmpVnd.Tipo), myEstJaCmpVnd(NmCln_CmpVnd.Codigo)) Then
                End If
            End If
#End Region 'dsCmpVndItm
#Region "dsCmpVndPrc"
            If Ret = NFeRET_Sucesso Then
                strSQL = "Select * From tblCmpVndParcela"

                ' The clauses use names from NmCln_CmpVndItm, which give "Empresa", "Tipo" and
                ' "CmpVnd"; tblCmpVndParcela is filtered on those three columns.
                strSQL &= " Where tblCmpVndParcela." & EJCmpVnd.NmCln_CmpVndItm.Empresa.ToString & " = ?"
                strSQL &= " And   tblCmpVndParcela." & EJCmpVnd.NmCln_CmpVndItm.Tipo.ToString & "    = ?"
                strSQL &= " And   tblCmpVndParcela." & EJCmpVnd.NmCln_CmpVndItm.CmpVnd.ToString & "    = ?"
                ' As with the items, an empty installment result does not change Ret.
                If Not EJCmpVnd.PopuparDS(strSQL, myEstJaCmpVnd.dsCmpVndPrc, myEstJaCmpVnd, myEstJaCmpVnd(NmCln_CmpVnd.Empresa), myEstJaCmpVnd(NmCln_CmpVnd.Tipo), myEstJaCmpVnd(NmCln_CmpVnd.Codigo)) Then
                End If
            End If
#End Region 'dsCmpVndPrc

            ' The connection is closed and disposed here on every path that returns normally, so
            ' the datasets keep their rows but the instance no longer holds an open connection.
            myEstJaCmpVnd.MyDbConn.Close()
            myEstJaCmpVnd.MyDbConn.Dispose()

            ' Logs one entry per call; the key is the method path plus TraceName, and the value is
            ' Ret, either the success constant or the error text.
            myEstJaCmpVnd.MyLogOcorrencia.Add("Ixtato.RdiNFe.NFeIxtato.SetarCmpVndReg" & TraceName, Ret)
            Return Ret

        End Function


        ''' <summary>
        ''' Runs SqlString with no parameters, so any values must already be in the text. Returns
        ''' True only when the connection is open and the first table has at least one row. When the
        ''' connection is not open, retDataSet is left as it was and False is returned.
        ''' </summary>
        Public Shared Function PopuparDS(ByVal SqlString As String, ByRef retDataSet As DataSet, ByRef myEstJaCmpVnd As EJCmpVnd) As Boolean
            Dim Ret As Boolean = False
            If myEstJaCmpVnd.MyDbConn.State = ConnectionState.Open Then
                Dim myAdapter As IDataAdapter

                myAdapter = New OleDb.OleDbDataAdapter(SqlString, myEstJaCmpVnd.MyDbConn)
                ' A new DataSet replaces the caller's reference through ByRef, so rows from an
                ' earlier call are not mixed with the new ones.
                retDataSet = New Data.DataSet()
                myAdapter.Fill(retDataSet)
                ' The loop only tests whether a first row exists and stops at once; row contents
                ' are not checked.
                For Each theRow As DataRow In retDataSet.Tables(0).Rows
                    Ret = True
                    Exit For
                Next

            End If
            Return Ret
        End Function

        ''' <summary>
        ''' The parameterized form used by SetarCmpVndReg. Each value in Valores is bound to the
        ''' next ? marker in order, so the count and order of values must match the markers in
        ''' SqlString. The return value follows the same rule as the other overload: True only when
        ''' the connection is open and a row was found.
        ''' </summary>
        Private Shared Function PopuparDS(ByVal SqlString As String, ByRef retDataSet As DataSet, ByRef myEstJaCmpVnd As EJCmpVnd, ByVal ParamArray Valores() As String) As Boolean
            Dim Ret As Boolean = False
            If myEstJaCmpVnd.MyDbConn.State = ConnectionState.Open Then
                Dim myCommand As New OleDb.OleDbCommand(SqlString, myEstJaCmpVnd.MyDbConn)
                For Each Valor As String In Valores
                    ' OLE DB matches parameters by position, not by name, so "?" works as the name
                    ' for each one. A Nothing value is bound as an empty string, so a missing key
                    ' matches rows with an empty column rather than raising an error.
                    myCommand.Parameters.AddWithValue("?", If(Valor, String.Empty))
                Next

                Dim myAdapter As IDataAdapter

                ' The adapter uses the command, so Fill runs on the connection that is already
                ' open and does not open or close it.
                myAdapter = New OleDb.OleDbDataAdapter(myCommand)
                retDataSet = New Data.DataSet()
                myAdapter.Fill(retDataSet)
                For Each theRow As DataRow In retDataSet.Tables(0).Rows
                    Ret = True
                    Exit For
                Next

            End If
            Return Ret
        End Function

        ''' <summary>
        ''' The disposedValue flag makes the body run only once. The disposing branch is empty, so
        ''' the connection is closed and _CNN cleared whether or not disposing is True.
        ''' </summary>
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            If (Not Me.disposedValue) Then
                If (disposing) Then
                End If
                MyDbConn.Close()
                _CNN = Nothing
                Me.disposedValue = True
            End If
        End Sub
        ''' <summary>
        ''' Public entry of the IDisposable pattern; it delegates to the overload with True.
        ''' </summary>
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Não altere este código. Coloque o código de limpeza em Dispose(ByVal disposing As Boolean).
            Dispose(True)
            ' Tells the runtime it does not need to run a finalizer for this instance, since
            ' cleanup has already been done here.
            GC.SuppressFinalize(Me)
        End Sub

    End Class

    ''' <summary>
    ''' Signature for handlers told of a new log entry; the entry is passed ByRef, so a handler can
    ''' replace the caller's reference.
    ''' </summary>
    Public Delegate Sub OcorrenciaAdionadaEventHandler(ByRef NewOcorrencia As NFeIxtato.LogOcorrencias.Ocorrencia)

    Private Enum PrefixosNomesXmls
        NFEnAs
        NFeAss
        NFeVld
    End Enum

End Class
