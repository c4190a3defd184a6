Imports Ixtato.RdiNFe

''' <summary>
''' 005 as 001's frmMain calls it: New NFeIxtato(empresa, venda, db), SetarRegVenda, then the
''' Xml0N steps, on the sample sale of tests/dados/venda.sql.
''' </summary>
Public Class NFeTests

    Private ReadOnly pasta As String = NovaPasta()

    Private Function NovaNFe(ParamArray ajustes() As String) As NFeIxtato
        Dim banco As String = CriarBancoERP(Path.Combine(pasta, "Gerentao.mdb"), {File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dados", "venda.sql"))}.Concat(ajustes).ToArray())
        Dim nfe As New NFeIxtato("1", "25", banco)
        nfe.Pasta_ME = pasta
        nfe.strXsdPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dados", "nfe_v3.10.xsd")
        Return nfe
    End Function

    <Fact>
    Public Sub Xml01_produz_o_XML_da_venda()
        Dim nfe As NFeIxtato = NovaNFe()
        Assert.Equal("Sucesso", nfe.Gnt24CmpVnd.SetarRegVenda())
        Assert.True(NFeIxtato.Xml01_ProduzirGnt24(nfe, nfe.Gnt24CmpVnd))
        Dim xml As String = File.ReadAllText(nfe.strXmlNaoAssinadoPath)
        Console.WriteLine(xml)
    End Sub

End Class
