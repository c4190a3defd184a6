Imports Ixtato.Diversos
Imports MadeCubator
Imports GL = MadeCubator.PilhaMad.GrandezaLinear
Imports GA = MadeCubator.PilhaMad.GrandezaArea
Imports GC = MadeCubator.PilhaMad.GrandezaCubica

''' <summary>
''' 003 MadeCubator through its own classes (Romaneio, PilhaMad, CubMadUnd) and its forms, shown
''' under Xvfb as tests/run.sh runs them.
''' </summary>
Public Class RomaneioTests

    ''' <summary>
    ''' Each test has its own folder for databases, .msrom files and configuration output.
    ''' </summary>
    Private ReadOnly pasta As String = NovaPasta()

    ''' <summary>
    ''' Adds a pile of species IPE with thickness and width in centimetres, length in metres, length
    ''' totals in metres, area in square metres and the given volume unit. The fixed values are
    ''' zero, with one piece per package, and the item code is 00000010.
    ''' </summary>
    Private Shared Function Pilha(rom As Romaneio, numeroPacote As String, volume As GC) As FunctionReg
        Return rom.AddNovaPlhaMad("IPE", GL.Centimetros_Lineares, GL.Centimetros_Lineares, GL.Metros_Lineares,
                                  GL.Metros_Lineares, GA.Metros_Quadrados, volume, 0, 0, 0, 1, numeroPacote, "00000010")
    End Function

    ''' <summary>
    ''' Opens a romaneio form with no owner and a fixed issuer whose database path is caminhoDB. An
    ''' empty path or a missing file still yields a usable form.
    ''' </summary>
    Private Function NovoRomaneio(caminhoDB As String) As frmRomaneio
        Return frmRomaneio.retMe(Nothing, New Romaneio.Emissor("SERRARIA TESTE", "(91) 3000-0000", "vendas@serraria.example", caminhoDB))
    End Function

    <Fact>
    Public Sub Configuracoes_salvas_e_lidas_dao_o_emissor_do_novo_romaneio_com_as_listas_do_ERP()
        ' Two clients and two items give the combo lists on the new romaneio something to show.
        Dim banco As String = CriarBancoERP(Path.Combine(pasta, "Gerentao.mdb"),
            "INSERT INTO tblCliente(Codigo, Nome) VALUES ('00000001', 'MADEIREIRA ALFA'), ('00000002', 'SERRARIA BETA')",
            "INSERT INTO tblItem(Codigo, Nome) VALUES ('00000010', 'TABUA DE IPE'), ('00000011', 'CAIBRO')")
        Dim cfg As New frmConfigs
        cfg.Show()
        ' The surrounding spaces are trimmed on save, as the EmissorNome check below requires.
        cfg.txtEmissorNome.Text = " SERRARIA TESTE "
        cfg.txtEmissorTelefone.Text = "(91) 3000-0000"
        cfg.txtEmissorEMAIL.Text = "vendas@serraria.example"
        cfg.txtERP_Gnt_CaminhoDB.Text = banco
        ' Saving through the button must persist the settings so that retEmissor, a shared call,
        ' reads them back without the form.
        cfg.btnSaveAndExit.PerformClick()
        Dim emissor As Romaneio.Emissor = frmConfigs.retEmissor()
        Assert.Equal("SERRARIA TESTE", emissor.EmissorNome)
        Assert.Equal(banco, emissor.ERP_Gnt_CaminhoDB)

        Using frm As frmRomaneio = frmRomaneio.retMe(Nothing, emissor)
            Assert.Equal("vendas@serraria.example", frm.MyRom.MeuEmissor.EmissorEMAIL)
            ' Client entries are shown as "NAME - CODE" in name order, and picking one puts its
            ' code in txtERP_Cliente.
            Assert.Equal({"MADEIREIRA ALFA - 00000001", "SERRARIA BETA - 00000002"}, frm.cboERP_Cliente.Items.Cast(Of String))
            frm.cboERP_Cliente.SelectedIndex = 1
            Assert.Equal("00000002", frm.txtERP_Cliente.Text)
            ' Typing only 11 is enough. After FormatarCampos, cboERP_Item_SetCod must find and
            ' select the item with code 00000011.
            frm.txtENT_CodItem.Text = "11"
            frm.FormatarCampos()
            Assert.True(frm.cboERP_Item_SetCod())
            Assert.Equal("CAIBRO - 00000011", frm.cboENT_CodItem.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Pilhas_e_unidades_pela_tela_atualizam_os_totais_do_grupo()
        ' The database file does not exist. Piles can still be added; the ERP lists just stay
        ' empty.
        Using frm As frmRomaneio = NovoRomaneio(Path.Combine(pasta, "SemBanco.mdb"))
            ' In the linear combos, index 1 is centimetres and index 2 metres. In the volume
            ' combo, index 2 is cubic metres.
            frm.cboGrndzENT_Esp.SelectedIndex = 1
            frm.cboGrndzENT_Lrg.SelectedIndex = 1
            frm.cboGrndzENT_Cmp.SelectedIndex = 2
            frm.cboGrndzSAD_Volume.SelectedIndex = 2
            ' The species is stored upper-cased.
            frm.txtENT_Especie.Text = "ipe"
            frm.btnNewPilha.PerformClick()
            Dim p As PilhaMad = Assert.Single(frm.MyRom.lstPILHAS)
            Assert.Equal("IPE", p.FixoEspecie)
            Assert.Equal(GL.Centimetros_Lineares, p.GrandzEsp)
            Assert.Equal(GL.Metros_Lineares, p.GrandzCmp)
            Assert.Equal(GC.Metros_Cubicos, p.GrandezaVolumeSaida)
            ' Each pile gets its own formPilha as its interface object.
            Assert.IsType(Of formPilha)(p.objInterFace)

            ' Arguments run quantity, thickness, width, length, pieces per package, package number
            ' and item code.
            Assert.True(p.AddCumMadUND(10, 2.5, 30, 4, 1, "P1", "").MyReturnIsSucess)
            Assert.True(p.AddCumMadUND(2, 5, 10, 3, 5, "P2", "").MyReturnIsSucess)
            ' First unit: 10 pieces, 10 × 0.025 × 0.30 × 4 = 0.300 m³, 10 × 0.30 × 4 = 12 m² and
            ' 40 m. Second unit: 2 × 5 = 10 pieces, giving 0.150 m³, 3 m² and 30 m. The title
            ' shows the sums with comma decimals and 3, 2 and 1 places.
            Assert.Equal(" (0,450 Metros_Cubicos) (15,00 Metros_Quadrados) (70,0 Metros_Lineares) (20 Peças.Totais) ", frm.grpPILHAs.Text)

            ' Changing a unit does not refresh the title by itself. The change event must be
            ' raised before the total drops to 0.300 (10 × 0.025 × 0.30 × 2 + 0.150).
            p.lstPCs(0).ValorCmp = 2
            p.RaiseEvent_ListaUnidadesDaPilhasMudou()
            Assert.StartsWith(" (0,300 Metros_Cubicos)", frm.grpPILHAs.Text)
            p.lstPCs.RemoveAt(1)
            p.RaiseEvent_ListaUnidadesDaPilhasMudou()
            Assert.EndsWith("(10 Peças.Totais) ", frm.grpPILHAs.Text)

            ' Once the last pile is removed and the pile event is raised, the group box is hidden.
            frm.MyRom.lstPILHAS.Remove(p)
            frm.MyRom.RaiseEvent_ListaPilhasMudou()
            Assert.False(frm.grpPILHAs.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' Runs the action and closes each message box it shows, returning their texts.
    ''' </summary>
    Private Shared Function Mensagens(acao As Action) As List(Of String)
        ' Collects the title of each message box closed while acao runs.
        Dim textos As New List(Of String)
        ' A Forms timer ticks through the message loop, which a modal box keeps running. So a box
        ' opened by acao is found and closed, and acao can return. Using stops and disposes the
        ' timer afterwards.
        Using relogio As New Timer With {.Interval = 100}
            AddHandler relogio.Tick, Sub()
                                         ' Takes a snapshot of OpenForms, because closing a form
                                         ' changes the collection while it is being walked.
                                         For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                             ' The box is recognised by its type name, and f.Text
                                             ' is its window title.
                                             If f.GetType().Name.Contains("MessageBox") Then
                                                 textos.Add(f.Text)
                                                 f.Close()
                                             End If
                                         Next
                                     End Sub
            relogio.Start()
            acao()
        End Using
        Return textos
    End Function

    <Fact>
    Public Sub Nova_pilha_exige_as_quatro_grandezas()
        Using frm As frmRomaneio = NovoRomaneio(String.Empty)
            frm.cboGrndzENT_Esp.SelectedIndex = 1
            frm.cboGrndzENT_Lrg.SelectedIndex = 1
            ' Index 0 leaves the length unit unchosen.
            frm.cboGrndzENT_Cmp.SelectedIndex = 0
            frm.cboGrndzSAD_Volume.SelectedIndex = 2
            ' A missing unit must give exactly one message, add no pile and move focus to the
            ' combo at fault.
            Dim textos As List(Of String) = Mensagens(Sub() frm.btnNewPilha.PerformClick())
            Assert.Single(textos)
            Assert.Empty(frm.MyRom.lstPILHAS)
            Assert.Same(frm.cboGrndzENT_Cmp, frm.ActiveControl)
            ' With all four units chosen, the same click adds the pile without any message.
            frm.cboGrndzENT_Cmp.SelectedIndex = 2
            Assert.Empty(Mensagens(Sub() frm.btnNewPilha.PerformClick()))
            Assert.Single(frm.MyRom.lstPILHAS)
        End Using
    End Sub

    <Fact>
    Public Sub Salvar_e_abrir_msrom_mantem_cabecalho_emissor_pilhas_e_unidades()
        Dim arquivo As String = Path.Combine(pasta, "romaneio.msrom")
        ' The file must exist beforehand. A missing save path is treated differently, as tested
        ' further below.
        File.WriteAllText(arquivo, String.Empty)
        Dim id As String
        Using frm As frmRomaneio = NovoRomaneio(String.Empty)
            frm.txtRomCliente.Text = "construtora gama"
            frm.txtRomDestino.Text = "belem"
            frm.txtRomNumPedido.Text = "p-77"
            ' Header texts are stored upper-cased, and the bare date 05032024 becomes 05/03/2024.
            frm.txtRomDataEmissao.Text = "05032024"
            Pilha(frm.MyRom, "PCT1", GC.Metros_Cubicos)
            frm.MyRom.lstPILHAS(0).AddCumMadUND(10, 2.5, 30, 4, 1, "PCT1", "00000010")
            Pilha(frm.MyRom, "PCT2", GC.Pes_Cubicos)
            frm.MyRom.lstPILHAS(1).AddCumMadUND(3, 5, 6, 2.5, 2, "PCT2", "")
            frm.MyRom.MyPathFile = arquivo
            ' Saving writes the romaneio ID too, and reopening must return the same ID.
            frm.SalvarRomaneio()
            id = frm.MyRom.MyID
        End Using
        Using aberto As frmRomaneio = frmRomaneio.retMeOpen(Nothing, arquivo)
            With aberto.MyRom
                Assert.Equal("CONSTRUTORA GAMA", .Cliente)
                Assert.Equal("BELEM", .Destino)
                Assert.Equal("P-77", .NumeroPedido)
                ' The asserts cover the header, the issuer saved inside the file and, per pile,
                ' the volume unit, every unit's measures, its package number and the item code.
                Assert.Equal("05/03/2024", .DataEmisao)
                Assert.Equal(id, .MyID)
                Assert.Equal("SERRARIA TESTE", .MeuEmissor.EmissorNome)
                Assert.Equal(2, .lstPILHAS.Count)
                Assert.Equal(GC.Pes_Cubicos, .lstPILHAS(1).GrandezaVolumeSaida)
                Dim u As CubMadUnd = .lstPILHAS(1).lstPCs.Single()
                Assert.Equal({3.0, 5.0, 6.0, 2.5, 2.0}, {u.QuantidadeUNDs, u.ValorEsp, u.ValorLrg, u.ValorCmp, u.PecasPorPacote})
                Assert.Equal("PCT2", u.NumeroPacote)
                Assert.Equal("00000010", .lstPILHAS(0).lstPCs.Single().ERP_CodItem)
            End With
            Assert.Equal("CONSTRUTORA GAMA", aberto.txtRomCliente.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Abrir_msrom_deixa_fora_a_pilha_recusada_com_suas_unidades()
        ' Builds the file straight from the Romaneio object, with no form involved, so one
        ' attribute can be spoiled before saving.
        Dim rom As New Romaneio
        Pilha(rom, "PCT1", GC.Metros_Cubicos)
        rom.lstPILHAS(0).AddCumMadUND(10, 2.5, 30, 4, 1, "PCT1", "")
        Pilha(rom, "PCT2", GC.Metros_Cubicos)
        rom.lstPILHAS(1).AddCumMadUND(3, 5, 6, 2.5, 2, "PCT2", "")
        Dim doc As Xml.XmlDocument = rom.MyXmlDocument
        ' 9 is not a linear unit, so the reader must refuse the first pile, drop its units with
        ' it, and keep loading the rest.
        CType(doc.SelectSingleNode("//Pilha"), Xml.XmlElement).SetAttribute("Pilha_Grandeza_Entrada_ESP", "9")
        Dim arquivo As String = Path.Combine(pasta, "ruim.msrom")
        doc.Save(arquivo)
        Dim aberto As New Romaneio
        Romaneio.XmlDoc_Abrir(aberto, arquivo)
        Dim p As PilhaMad = Assert.Single(aberto.lstPILHAS)
        Assert.Equal("PCT2", p.FixoNumeroPacote)
        Assert.Equal("PCT2", p.lstPCs.Single().NumeroPacote)
    End Sub

    ''' <summary>
    ''' The unit is added and then edited through the pile's own screen, not through the PilhaMad
    ''' calls used elsewhere.
    ''' </summary>
    <Fact>
    Public Sub Unidade_pela_pilha_tem_o_codigo_do_item_e_edicao_validada()
        Using frm As frmRomaneio = NovoRomaneio(Path.Combine(pasta, "SemBanco.mdb"))
            ' With a code size of 6, the typed code 11 is stored as 000011.
            frm.MyRom.MyERPdef.FieldCodItemSize = 6
            frm.cboGrndzENT_Esp.SelectedIndex = 1
            frm.cboGrndzENT_Lrg.SelectedIndex = 1
            frm.cboGrndzENT_Cmp.SelectedIndex = 2
            frm.cboGrndzSAD_Volume.SelectedIndex = 2
            frm.btnNewPilha.PerformClick()
            Dim p As PilhaMad = Assert.Single(frm.MyRom.lstPILHAS)
            Dim tela As GroupBox = CType(p.objInterFace, formPilha).grpPilha
            ' The text boxes are taken in control order. The first holds the item code and the
            ' second the thickness, where "2,5" uses a comma decimal.
            Dim campos As List(Of TextBox) = tela.Controls.OfType(Of TextBox).ToList()
            Dim botao = Function(texto As String) tela.Controls.OfType(Of Button).Single(Function(b) b.Text = texto)
            campos(0).Text = "11"
            campos(1).Text = "2,5"
            campos(2).Text = "30"
            campos(3).Text = "4"
            campos(4).Text = "10"
            campos(5).Text = "1"
            botao("Adicionar").PerformClick()
            Assert.Equal("000011", p.lstPCs.Single().ERP_CodItem)

            ' Selects the list entry at index 1, the row that Editar.Linha then loads back into
            ' the boxes.
            tela.Controls.OfType(Of ListBox).Single().SelectedIndex = 1
            botao("Editar.Linha").PerformClick()
            ' An empty thickness must make Gravar.UND show one message and leave the stored 2.5
            ' unchanged.
            campos(1).Text = String.Empty
            Assert.Single(Mensagens(Sub() botao("Gravar.UND").PerformClick()))
            Assert.Equal(2.5, p.lstPCs.Single().ValorEsp)
        End Using
    End Sub

    <Fact>
    Public Sub Salvar_com_o_arquivo_sumido_pergunta_por_outro_caminho()
        Using frm As frmRomaneio = NovoRomaneio(String.Empty)
            Dim sumido As String = Path.Combine(pasta, "sumido.msrom")
            ' The path points to a file that was never created. Saving must show a message asking
            ' for another path and write nothing there.
            frm.MyRom.MyPathFile = sumido
            Assert.Single(Mensagens(Sub() frm.SalvarRomaneio()))
            Assert.False(File.Exists(sumido))
        End Using
    End Sub

    <Fact>
    Public Sub Relatorio_HTML_tem_cabecalho_pilhas_e_totais()
        ' The constructor takes the issuer, client, destination, date and number. The number is
        ' what appears after "num:" in the report title.
        Dim rom As New Romaneio(New Romaneio.Emissor("SERRARIA TESTE", "(91) 3000-0000", "vendas@serraria.example", String.Empty), "CONSTRUTORA GAMA", "BELEM", "05/03/2024", "77")
        Pilha(rom, "PCT1", GC.Metros_Cubicos)
        rom.lstPILHAS(0).AddCumMadUND(10, 2.5, 30, 4, 1, "PCT1", "")
        ' RomHTML returns the path of the report it wrote.
        Dim html As String = File.ReadAllText(rom.RomHTML())
        ' Spaces in the report are written as "&nbsp" with no semicolon.
        Assert.Contains("SERRARIA&nbspTESTE", html)
        Assert.Contains("ROMANEIO&nbspDE&nbspMADEIRA&nbspSERRADA&nbspnum:77&nbspde:05/03/2024", html)
        Assert.Contains("[Cliente:CONSTRUTORA&nbspGAMA]", html)
        Assert.Contains("IPE", html)
        ' 10 × 0.025 × 0.30 × 4 gives 0.300 m³, 12 m² and 40 m. The "?" stands where Ç appears
        ' once the file is read back as text.
        Assert.Contains("(0,300&nbspMetros_Cubicos)&nbsp(12,00&nbspMetros_Quadrados)&nbsp(40,0&nbspMetros_Lineares)&nbsp(10&nbspPe?as.Totais)", html)
    End Sub

    <Fact>
    Public Sub AddNovaPlhaMad_recusa_grandezas_medidas_negativas_e_pacote_repetido()
        Dim rom As New Romaneio
        ' Each refusal is reported in MyComment of the returned FunctionReg, and no refused pile
        ' reaches lstPILHAS. The second fixed value is the width and the last is the pieces per
        ' package.
        Assert.Equal("Espessura.Grandeza inválida", rom.AddNovaPlhaMad("X", CType(4, GL), GL.Metros_Lineares, GL.Metros_Lineares, GL.Metros_Lineares, GA.Metros_Quadrados, GC.Metros_Cubicos, 0, 0, 0, 1, "", "").MyComment)
        Assert.Equal("Volume com Grandeza inválida", rom.AddNovaPlhaMad("X", GL.Metros_Lineares, GL.Metros_Lineares, GL.Metros_Lineares, GL.Metros_Lineares, GA.Metros_Quadrados, CType(-1, GC), 0, 0, 0, 1, "", "").MyComment)
        Assert.Equal("LARGURA.FIXA inválida", rom.AddNovaPlhaMad("X", GL.Metros_Lineares, GL.Metros_Lineares, GL.Metros_Lineares, GL.Metros_Lineares, GA.Metros_Quadrados, GC.Metros_Cubicos, 0, -1, 0, 1, "", "").MyComment)
        Assert.Equal("PEÇASporPACOTE.FIXO inválido", rom.AddNovaPlhaMad("X", GL.Metros_Lineares, GL.Metros_Lineares, GL.Metros_Lineares, GL.Metros_Lineares, GA.Metros_Quadrados, GC.Metros_Cubicos, 0, 0, 0, -1, "", "").MyComment)
        Assert.Empty(rom.lstPILHAS)
        Assert.True(Pilha(rom, "A1", GC.Metros_Cubicos).MyReturnIsSucess)
        ' An empty package number may repeat, but a filled one must be unique in the romaneio.
        Assert.True(Pilha(rom, "", GC.Metros_Cubicos).MyReturnIsSucess)
        Assert.True(Pilha(rom, "", GC.Metros_Cubicos).MyReturnIsSucess)
        Dim repetido As FunctionReg = Pilha(rom, "A1", GC.Metros_Cubicos)
        Assert.False(repetido.MyReturnIsSucess)
        Assert.Equal("NÚMEROdoPACOTE:A1 já existe no Romaneio", repetido.MyComment)
        ' The refused duplicate leaves the three accepted piles tagged 0, 1 and 2.
        Assert.Equal({"0", "1", "2"}, rom.lstPILHAS.Select(Function(p) p.TAG))
    End Sub

    <Fact>
    Public Sub AddCumMadUND_recusa_valores_nao_positivos()
        Dim rom As New Romaneio
        Pilha(rom, "", GC.Metros_Cubicos)
        Dim p As PilhaMad = rom.lstPILHAS(0)
        ' The checks run in a set order. Pieces per package is tested before quantity and
        ' thickness: in the call further below all three are zero, yet its message wins.
        Assert.Equal("Quantidade Inválida", p.AddCumMadUND(0, 1, 1, 1, 1, "", "").MyComment)
        Assert.Equal("ESPESSURA Inválida", p.AddCumMadUND(1, 0, 1, 1, 1, "", "").MyComment)
        Assert.Equal("COMPRIMENTO InválidO", p.AddCumMadUND(1, 1, 1, -2, 1, "", "").MyComment)
        Assert.Equal("PEÇAS por PACOTE Inválida", p.AddCumMadUND(0, 0, 1, 1, 0, "", "").MyComment)
        Assert.Empty(p.lstPCs)
    End Sub

    <Fact>
    Public Sub Unidades_convertem_entre_grandezas()
        Assert.Equal(100.0, CubMadUnd.convGrandzLINEAR(1, GL.Metros_Lineares, GL.Centimetros_Lineares), 9)
        ' One foot is 30.48 cm, one inch 2.54 cm, and 12 inches make a foot.
        Assert.Equal(30.48, CubMadUnd.convGrandzLINEAR(1, GL.Pes_Lineares, GL.Centimetros_Lineares), 9)
        Assert.Equal(1.0, CubMadUnd.convGrandzLINEAR(12, GL.Polegas_Lineares, GL.Pes_Lineares), 9)
        Assert.Equal(1.0, CubMadUnd.convGrandzLINEAR(2.54, GL.Centimetros_Lineares, GL.Polegas_Lineares), 9)
        Assert.Equal(1.0, CubMadUnd.convGrandzLINEAR(0.3048, GL.Metros_Lineares, GL.Pes_Lineares), 9)

        Dim rom As New Romaneio
        ' Thickness and width are in inches and length in feet. Length totals go to centimetres,
        ' area to square feet and volume to cubic feet.
        rom.AddNovaPlhaMad("", GL.Polegas_Lineares, GL.Polegas_Lineares, GL.Pes_Lineares, GL.Centimetros_Lineares, GA.Pes_Quadrados, GC.Pes_Cubicos, 0, 0, 0, 1, "", "")
        rom.lstPILHAS(0).AddCumMadUND(2, 6, 12, 10, 3, "", "")
        Dim u As CubMadUnd = rom.lstPILHAS(0).lstPCs(0)
        ' Pieces are quantity times pieces per package: 2 × 3 = 6.
        Assert.Equal(6.0, u.MinhasPecasTotais())
        ' 6 × (6/12 ft) × (12/12 ft) × 10 ft = 30 ft³.
        Assert.Equal(30.0, u.MeuVolume(), 9)
        ' Area is width times length per piece: 6 × 1 ft × 10 ft = 60 ft².
        Assert.Equal(60.0, u.MinhaArea(), 9)
        ' 6 pieces × 10 ft = 60 ft = 1828.8 cm.
        Assert.Equal(1828.8, u.MeuComprimento(), 9)
    End Sub

    <Fact>
    Public Sub SomarValoresGrandezas_agrupa_por_unidade_de_saida()
        Dim rom As New Romaneio
        Pilha(rom, "A", GC.Metros_Cubicos)
        Pilha(rom, "B", GC.Pes_Cubicos)
        Pilha(rom, "C", GC.Metros_Cubicos)
        rom.lstPILHAS(0).AddCumMadUND(10, 2.5, 30, 4, 1, "", "")
        ' In cm, cm and m, these measures are each 0.3048 m, so the unit is exactly 1 ft³.
        rom.lstPILHAS(1).AddCumMadUND(1, 30.48, 30.48, 0.3048, 1, "", "")
        ' 0.1 m × 0.1 m × 1 m gives 0.01 m³, 0.1 m² and 1 m.
        rom.lstPILHAS(2).AddCumMadUND(1, 10, 10, 1, 1, "", "")
        ' Volumes are summed per output unit, in order of first appearance: cubic metres 0.30 +
        ' 0.01 = 0.31, cubic feet 1.0.
        Assert.Equal({"Metros_Cubicos", "Pes_Cubicos"}, rom.lstVolumes.Select(Function(s) s.MinhaGrandeza.ToString))
        Assert.Equal(0.31, rom.lstVolumes(0).MeValor, 9)
        Assert.Equal(1.0, rom.lstVolumes(1).MeValor, 9)
        Assert.Single(rom.lstAreas)
        ' All three piles report area in square metres, so they share one sum: 12 + 0.3048² + 0.1
        ' = 12.19290304.
        Assert.Equal(12.19290304, rom.lstAreas(0).MeValor, 9)
        ' 40 + 0.3048 + 1 = 41.3048 m, and the pieces add up as 10 + 1 + 1 = 12.
        Assert.Equal(41.3048, rom.lstComprimentos.Single().MeValor, 9)
        Assert.Equal(12.0, rom.MinhasPecasTotais())
    End Sub

    ''' <summary>
    ''' Thickness and width are in centimetres. Equal sides give Bloco, and a 3.95 × 5 cm piece or a
    ''' zero thickness falls in no range, which gives an empty description.
    ''' </summary>
    <Theory>
    <InlineData(15, 15, "Bloco/Quadrado/Filé")>
    <InlineData(15, 16, "Viga")>
    <InlineData(1.5, 10, "Ripa")>
    <InlineData(3.9, 10, "Sarrafo")>
    <InlineData(2.5, 15, "Tabua")>
    <InlineData(4, 7.9, "Caibro")>
    <InlineData(11, 8, "Vigota")>
    <InlineData(5, 20, "Viga")>
    <InlineData(7, 25, "Prancha")>
    <InlineData(7.5, 25, "Pranchão")>
    <InlineData(3.95, 5, "")>
    <InlineData(0, 5, "")>
    Public Sub Conama_Descricao_por_faixas(espessura As Double, largura As Double, descricao As String)
        Assert.Equal(descricao, Romaneio.Conama_Descricao(espessura, largura))
    End Sub

    <Fact>
    Public Sub Conama_Descricao_converte_para_centimetros()
        ' 1 inch = 2.54 cm and 0.5 ft = 15.24 cm, which falls in the same range as the 2.5 × 15
        ' Tabua above.
        Assert.Equal("Tabua", Romaneio.Conama_Descricao(1, GL.Polegas_Lineares, 0.5, GL.Pes_Lineares))
    End Sub

End Class
