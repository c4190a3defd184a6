Imports MadeCubator
Imports Ixtato.RdiNFe

''' <summary>
''' The ERP's Access database read through the Jet stand-in (stubs/Jet), by 003's ERP_Auxiliar.
''' </summary>
Public Class ERPTests

    ''' <summary>
    ''' Each test gets its own instance of the class, so each test writes its databases to a fresh
    ''' folder from NovaPasta.
    ''' </summary>
    Private ReadOnly pasta As String = NovaPasta()

    <Fact>
    Public Sub PopularListas_ordenam_por_nome_e_deixam_fora_linhas_sem_codigo_ou_nome()
        ' The rows with an empty code and with a blank name must both be left out. Trailing spaces
        ' are trimmed, so 'SERRARIA BETA  ' comes back as 'SERRARIA BETA'. The list is sorted by
        ' name rather than by code or insert order.
        Dim banco As String = CriarBancoERP(Path.Combine(pasta, "Gerentao.mdb"),
            "INSERT INTO tblCliente(Codigo, Nome) VALUES ('00000002', 'SERRARIA BETA  '), ('00000001', 'MADEIREIRA ALFA'), ('', 'SEM CODIGO'), ('00000009', ' ')",
            "INSERT INTO tblItem(Codigo, Nome) VALUES ('00000010', 'TABUA DE PINUS'), ('00000011', 'CAIBRO')")
        Dim erp As New ERP_Auxiliar(ERP_Auxiliar.ERPsIxtaTo.Gerentao)
        Assert.True(erp.PopularListaCliente(banco).MyReturnIsSucess)
        ' Sorting by name puts MADEIREIRA ALFA first, so the IDs below come out as 00000001 then
        ' 00000002, even though the inserts are in the opposite order.
        Assert.Equal({"MADEIREIRA ALFA", "SERRARIA BETA"}, erp.MyListaClientes.Select(Function(c) c.Nome))
        Assert.Equal({"00000001", "00000002"}, erp.MyListaClientes.Select(Function(c) c.ID))
        Assert.True(erp.PopularListaITEM(banco).MyReturnIsSucess)
        Assert.Equal({"CAIBRO", "TABUA DE PINUS"}, erp.MyListaItens.Select(Function(c) c.Nome))
    End Sub

    <Fact>
    Public Sub PopularListas_falham_com_tabela_vazia_ou_arquivo_ausente()
        Dim erp As New ERP_Auxiliar(ERP_Auxiliar.ERPsIxtaTo.Gerentao)
        ' A database with the tables but no client rows counts as a failure and leaves the list
        ' empty.
        Dim vazio As Ixtato.Diversos.FunctionReg = erp.PopularListaCliente(CriarBancoERP(Path.Combine(pasta, "Vazio.mdb")))
        Assert.False(vazio.MyReturnIsSucess)
        Assert.Empty(erp.MyListaClientes)

        ' A missing file does not throw here. PopularListaITEM returns a failed FunctionReg that
        ' carries a non-empty explanation.
        Dim ausente As Ixtato.Diversos.FunctionReg = erp.PopularListaITEM(Path.Combine(pasta, "NaoExiste.mdb"))
        Assert.False(ausente.MyReturnIsSucess)
        Assert.NotEmpty(ausente.MyComment)
    End Sub

    ''' <summary>
    ''' Builds the sample sale database, runs the given SQL statements against it, and returns the
    ''' sale record for company "1", sale "25".
    ''' </summary>
    Private Function Venda(ParamArray ajustes() As String) As NFeIxtato.EJCmpVnd
        Dim banco As String = CriarBancoVenda(pasta, ajustes)
        Return New NFeIxtato("1", "25", banco).Gnt24CmpVnd
    End Function

    <Fact>
    Public Sub SetarRegVenda_le_a_venda_inteira_com_itens_unidos_aos_produtos()
        Dim v As NFeIxtato.EJCmpVnd = Venda()
        Assert.Equal("Sucesso", v.SetarRegVenda())
        ' Index 1 in the item accessors is the second item row, whose Codigo is "2". The sale row
        ' and the product joined to it keep separate prices: 600 on the item against 800 on the
        ' product.
        Assert.Equal("00000002", v(NFeIxtato.EJCmpVnd.NmCln_CmpVnd.Sacado))
        Assert.Equal("MADEIREIRA MODELO LTDA", v.VlCln_Emp(NFeIxtato.EJCmpVnd.NmCln_Emp.Nome))
        Assert.Equal("CONSTRUTORA CLIENTE SA", v.VlCln_Cli(NFeIxtato.EJCmpVnd.NmCln_Cli.Nome))
        Assert.Equal("VENDEDOR UM", v.VlCln_Ven(NFeIxtato.EJCmpVnd.NmCln_Ven.Nome))
        Assert.Equal("4", v.VlCln_Crg(NFeIxtato.EJCmpVnd.NmCln_Crg.Transportador))
        Assert.Equal("ABC1234", v.VlCln_Tra(NFeIxtato.EJCmpVnd.NmCln_Tra.Placa))
        Assert.Equal(2, v.CmpVndItmRows)
        Assert.Equal("2", v.VlCln_CmpVndItm(NFeIxtato.EJCmpVnd.NmCln_CmpVndItm.Codigo, 1))
        Assert.Equal("600", v.VlCln_CmpVndItm(NFeIxtato.EJCmpVnd.NmCln_CmpVndItm.PrCusto, 1))
        Assert.Equal("00000011", v.VlCln_CmpVndItmPRO(NFeIxtato.EJCmpVnd.NmCln_Item.Codigo, 1))
        Assert.Equal("800", v.VlCln_CmpVndItmPRO(NFeIxtato.EJCmpVnd.NmCln_Item.PrCusto, 1))
        Assert.Equal("CAIBRO DE MACARANDUBA 5X6CM", v.VlCln_CmpVndItmPRO(NFeIxtato.EJCmpVnd.NmCln_Item.I04_Descricao, 1))
        Assert.Equal(1, v.CmpVndPrcRows)
        Assert.Equal("4650", v.VlCln_CmpVndPrc(NFeIxtato.EJCmpVnd.NmCln_CmpVndPrc.Valor))
    End Sub

    ''' <summary>
    ''' Each deleted table makes SetarRegVenda return, rather than throw, a message naming the
    ''' missing record and its key, followed by the sale key 1.V.25. When the sale itself is gone,
    ''' only the sale part remains, after a leading space.
    ''' </summary>
    <Theory>
    <InlineData("DELETE FROM tblCmpVnd", " Registro de CmpVnd :1.V.25 Inválido!")>
    <InlineData("DELETE FROM tblEmpresa", "Registro de Empresa :1 Registro de CmpVnd :1.V.25 Inválido!")>
    <InlineData("DELETE FROM tblCliente", "Registro de Forn/Clin :00000002 Registro de CmpVnd :1.V.25 Inválido!")>
    <InlineData("DELETE FROM tblCarga", "Registro de Carga :5 Registro de CmpVnd :1.V.25 Inválido!")>
    <InlineData("DELETE FROM tblTransportador", "Registro de Trnasportador :4 na CmpVnd :1.V.25 Inválido!")>
    Public Sub SetarRegVenda_diz_qual_registro_falta(sql As String, mensagem As String)
        Dim v As NFeIxtato.EJCmpVnd = Venda(sql)
        Assert.Equal(mensagem, v.SetarRegVenda())
    End Sub

    <Fact>
    Public Sub SetarRegVenda_sem_arquivo_lanca_excecao()
        ' Unlike PopularLista, which turns a missing file into a failed result, SetarRegVenda lets
        ' the error escape as an exception.
        Dim v As NFeIxtato.EJCmpVnd = New NFeIxtato("1", "25", Path.Combine(pasta, "NaoExiste.mdb")).Gnt24CmpVnd
        Assert.ThrowsAny(Of Exception)(Function() v.SetarRegVenda())
    End Sub

End Class
