Imports Ixtato.Diversos
Imports Wc = System.Web.UI.WebControls

''' <summary>
''' 004's labeled text boxes: the ASP.NET one in a Panel, the Windows Forms one in a shown window
''' (tests/run.sh runs the tests under Xvfb).
''' </summary>
Public Class CaixasRotuladasTests

    <Fact>
    Public Sub WebLabeledTextBox_monta_no_Panel_e_formata()
        Dim painel As New Wc.Panel
        ' The integer box uses the TextBoxUnderLabel layout. The index checks below expect it to
        ' add its own label, then another Label, then its text box, as the first three controls of
        ' the panel.
        Dim qtd As New WebLabeledTextBox(Metodos.TipoDado.Inteiro, True, "Qtd", "txtQtd", WebLabeledTextBox.Disposicao.TextBoxUnderLabel, painel, False, True)
        Dim obj As New WebLabeledTextBox(Metodos.TipoDado.Objeto, False, "Anexo", WebLabeledTextBox.Disposicao.TextBoxBeforeLabel, painel, True, True)
        Assert.Same(qtd.lblValor, painel.Controls(0))
        Assert.IsType(Of Wc.Label)(painel.Controls(1))
        Assert.Same(qtd.txtValor, painel.Controls(2))
        Assert.IsType(Of Wc.Label)(painel.Controls(3))
        Assert.Same(obj.txtValor, painel.Controls(4))
        Assert.True(obj.TemBotoes And obj.TemDropDownList)
        ' This is the total for both boxes together: the five controls checked by index above,
        ' plus six more.
        Assert.Equal(11, painel.Controls.Count)
        ' The text uses the pt-BR decimal comma. The integer type rounds 1234,6 to 1235, which is
        ' shown with the thousands dot as 1.235.
        qtd.txtValor.Text = "1234,6"
        Assert.Equal("1.235", qtd.FormatarCaixaTexto())
    End Sub

    <Fact>
    Public Sub FormLabeledTextBox_data_combo_e_objeto_numa_janela()
        Using janela As New Form
            Dim emissao As New FormLabeledTextBox(Metodos.TipoDado.Data, False, "Emissão", janela, 10, 10)
            Dim pessoa As New FormLabeledTextBox(Metodos.TipoDado.Inteiro, False, "Pessoa", "cboPessoa", FormLabeledTextBox.disposicao.TextBoxAfterLabel, janela, 10, 50, True, True)
            Dim anexo As New FormLabeledTextBox(Metodos.TipoDado.Objeto, False, "Anexo", janela, 10, 90)
            janela.Show()
            Assert.True(emissao.TemDateTimePicker)
            ' Eight digits are read as ddMMyyyy, so 01022024 becomes 01/02/2024. The date picker
            ' is expected to follow the text box and hold 1 February 2024.
            emissao.txtValor.Text = "01022024"
            Assert.Equal("01/02/2024", emissao.FormatarCaixaTexto())
            Assert.Equal(New Date(2024, 2, 1), emissao.dtpValor.Value.Date)

            ' The box is declared Inteiro, but because it is given a combo name, it is expected to
            ' report Texto and to use a ComboBox in place of a text box.
            Assert.Equal(Metodos.TipoDado.Texto, pessoa.MeuTipo)
            Assert.True(pessoa.TemComboBox)
            Assert.False(pessoa.TemCaixaTexto)
            ' The combo is filled from the TipoPessoa enum with index 1 selected, and the test
            ' expects that member's name, Juridica.
            FormLabeledTextBox.PreEncherComboComType(pessoa.cboValor, GetType(Metodos.TipoPessoa), 1)
            Assert.Equal("Juridica", pessoa.cboValor.Text)

            Assert.True(anexo.TemBotoes)
        End Using
    End Sub

    <Fact>
    Public Sub ExtrairCodigo_do_item_escolhido_nos_combos_Forms_e_Web()
        Using cbo As New ComboBox
            ' Each item ends in " - " and an eight-digit code. Selecting index 1 should yield 2,
            ' with the leading zeros dropped.
            cbo.Items.AddRange({"MADEIREIRA ALFA - 00000001", "SERRARIA BETA - 00000002"})
            cbo.SelectedIndex = 1
            Assert.Equal(2, BaseLabeledTextBox.ExtrairCodigoFormListControl(cbo))
        End Using
        Dim ddl As New Wc.DropDownList
        ' The same extraction on an ASP.NET DropDownList: "00000011" gives 11.
        ddl.Items.Add("CAIBRO - 00000011")
        ddl.SelectedIndex = 0
        Assert.Equal(11, BaseLabeledTextBox.ExtrairCodigoWebListControl(ddl))
    End Sub

End Class
