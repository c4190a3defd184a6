Imports MadeCubator

''' <summary>
''' The ERP's Access database read through the Jet stand-in (stubs/Jet), by 003's ERP_Auxilair.
''' </summary>
Public Class ERPTests

    Private ReadOnly pasta As String = NovaPasta()

    <Fact>
    Public Sub PopularListas_ordenam_por_nome_e_deixam_fora_linhas_sem_codigo_ou_nome()
        Dim banco As String = CriarBancoERP(Path.Combine(pasta, "Gerentao.mdb"),
            "INSERT INTO tblCliente(Codigo, Nome) VALUES ('00000002', 'SERRARIA BETA  '), ('00000001', 'MADEIREIRA ALFA'), ('', 'SEM CODIGO'), ('00000009', ' ')",
            "INSERT INTO tblItem(Codigo, Nome) VALUES ('00000010', 'TABUA DE PINUS'), ('00000011', 'CAIBRO')")
        Dim erp As New ERP_Auxilair(ERP_Auxilair.ERPsIxtaTo.Gerentao)
        Assert.True(erp.PopularListaCliente(banco).MyReturnIsSucess)
        Assert.Equal({"MADEIREIRA ALFA", "SERRARIA BETA"}, erp.MyListaClientes.Select(Function(c) c.Nome))
        Assert.Equal({"00000001", "00000002"}, erp.MyListaClientes.Select(Function(c) c.ID))
        Assert.True(erp.PopularListaITEM(banco).MyReturnIsSucess)
        Assert.Equal({"CAIBRO", "TABUA DE PINUS"}, erp.MyListaItens.Select(Function(c) c.Nome))
    End Sub

    <Fact>
    Public Sub PopularListas_falham_com_tabela_vazia_ou_arquivo_ausente()
        Dim erp As New ERP_Auxilair(ERP_Auxilair.ERPsIxtaTo.Gerentao)
        Dim vazio As Ixtato.Diversos.FunctionReg = erp.PopularListaCliente(CriarBancoERP(Path.Combine(pasta, "Vazio.mdb")))
        Assert.False(vazio.MyReturnIsSucess)
        Assert.Empty(erp.MyListaClientes)

        Dim ausente As Ixtato.Diversos.FunctionReg = erp.PopularListaITEM(Path.Combine(pasta, "NaoExiste.mdb"))
        Assert.False(ausente.MyReturnIsSucess)
        Assert.Contains("NaoExiste.mdb", ausente.MyComment)
    End Sub

End Class
