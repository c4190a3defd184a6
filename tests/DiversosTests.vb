Imports Ixtato.Diversos
Imports Ixtato.Diversos.Metodos

''' <summary>
''' 004 IxtatoDiversos: the rules its callers rest on, run in pt-BR as tests/run.sh sets.
''' </summary>
Public Class DiversosTests

    <Fact>
    Public Sub CPF_e_CNPJ_validam_digitos_e_formatam()
        ' The second value changes the last check digit, so it must fail. The third value has ten
        ' digits, one short of a CPF.
        Assert.True(ValidoCPF("529.982.247-25"))
        Assert.False(ValidoCPF("529.982.247-24"))
        Assert.False(ValidoCPF("5299822472"))
        Assert.True(ValidoCNPJ("11222333000181"))
        Assert.False(ValidoCNPJ("11222333000182"))
        ' Eleven bare digits are masked as a CPF, and an already masked valid CNPJ comes back
        ' unchanged. A CNPJ whose check digit fails gives an empty string, not the input.
        Assert.Equal("529.982.247-25", FormatarCPFeCNPJ("52998224725"))
        Assert.Equal("11.222.333/0001-81", FormatarCPFeCNPJ("11.222.333/0001-81"))
        Assert.Equal("", FormatarCPFeCNPJ("11222333000182"))
    End Sub

    <Fact>
    Public Sub Numeros_formatam_no_padrao_NFe_e_no_local()
        ' The NF-e format uses a dot and a fixed number of decimals: 1234,5 with 2 places gives
        ' 1234.50, and 7,12345 rounded to 4 places gives 7.1235.
        Assert.Equal("1234.50", FormatNFeNumero("1234,5", 2, False))
        Assert.Equal("7.1235", FormatNFeNumero("7,12345", 4, False))
        ' Unparsable input gives 0.00, with two decimals even though three were asked for.
        Assert.Equal("0.00", FormatNFeNumero("abc", 3, False))
        ' With a place count, FormatNum pads the decimals. Without one, it keeps the input's own
        ' decimals, so 1234,5 gives 1.234,5 and 12 gives 12.
        Assert.Equal("1.234,50", FormatNum("1234,5", 2))
        Assert.Equal("1.234,5", FormatNum("1234,5"))
        Assert.Equal("12", FormatNum("12"))
        Assert.Equal("512Bytes", retCapacidadeBytes(512))
        ' The third argument is a total width of 9, which is filled with leading spaces.
        Assert.Equal("    12,00", FormatNum("12", 2, 9))
        Assert.Equal("1.234,50", FormatMoeda(1234.5))
        ' A non-numeric value gives 0,00 instead of an error.
        Assert.Equal("0,00", FormatMoeda("x"))
    End Sub

    <Fact>
    Public Sub chrEsq_e_chrDir_cortam_e_completam()
        ' chrEsq right-aligns: it pads on the left with spaces and, when the text is too long,
        ' keeps the rightmost characters. chrDir left-aligns: it pads on the right with the given
        ' character and keeps the leftmost characters.
        Assert.Equal("  abc", chrEsq("abc", 5))
        Assert.Equal("def", chrEsq("abcdef", 3))
        Assert.Equal("abc00", chrDir("abc", 5, "0"))
        Assert.Equal("abc", chrDir("abcdef", 3))
    End Sub

    <Fact>
    Public Sub Datas_e_horas_montadas_dos_digitos()
        ' The digits are read as ddMMyyyy. Empty input, or an impossible date such as 31 February,
        ' gives an empty string unless both flags are True, in which case empty input gives today.
        Assert.Equal("15/01/2024", MontarData("15012024"))
        Assert.Equal("", MontarData(""))
        Assert.Equal("", MontarData("31022024"))
        Assert.Equal(Today.ToString("dd/MM/yyyy"), MontarData("", True, True))
        ' 1230 is read as HHmm, and the seconds are filled in as 00.
        Assert.Equal("12:30:00", MontarHora("1230", False, False))
        Assert.Equal("15/01/2024 12:30:00", MontarDataHora("15012024 1230", False, False))
        ' When the time is left out and the last flag is True, the time is expected to be
        ' 23:59:59, the end of that day.
        Assert.Equal("15/01/2024 23:59:59", MontarDataHora("15012024", False, True))
    End Sub

    <Fact>
    Public Sub CodDecod_volta_ao_texto_e_recusa_chave_fora_da_faixa()
        Dim texto As String = "Senha do Usuário 123"
        ' Encrypting with key 5 must change the text, and decrypting with the same key must
        ' restore it. The Rnd pair round-trips without a key.
        Assert.NotEqual(texto, CodDecod.EnCriptarString(texto, 5))
        Assert.Equal(texto, CodDecod.DeCriptarString(CodDecod.EnCriptarString(texto, 5), 5))
        Assert.Equal("abc", CodDecod.DeCriptarString(CodDecod.EnCriptarString("abc")))
        Assert.Equal(texto, CodDecod.DeCriptarStringRnd(CodDecod.EnCriptarStringRnd(texto)))
        ' A one-character input is expected to decrypt to an empty string rather than throw.
        Assert.Equal("", CodDecod.DeCriptarStringRnd("x"))
        ' Key 21 must throw. Assert.Throws accepts only the exact type System.Exception, not a
        ' subclass.
        Assert.Throws(Of Exception)(Function() CodDecod.EnCriptarString(texto, 21))
    End Sub

    <Fact>
    Public Sub Listas_pacotes_e_enums()
        ' Splitting on ";" keeps empty entries. An empty string gives an empty list, not a list
        ' with one empty item.
        Assert.Equal({"a", "", "b"}, retLstString("a;;b"))
        Assert.Empty(retLstString(""))

        Dim pct As New PacoteMisto
        pct.SetPct("nome", "um")
        ' Setting an existing name replaces its value instead of adding a second package, so two
        ' packages remain. A name that is missing reads as an empty string.
        pct.SetPct("nome", "dois")
        pct.SetPct("outro", "x")
        Assert.Equal("dois", pct.GetPct("nome"))
        Assert.Equal(2, pct.ListaPacotes.Count)
        Assert.Equal("", pct.GetPct("falta"))

        ' Looks up an enum member's index by its name: Data is expected at index 4, and an unknown
        ' name gives -1.
        Assert.Equal(4, StringToIndexEnum("Data", GetType(TipoDado)))
        Assert.Equal(-1, StringToIndexEnum("Nada", GetType(TipoDado)))
    End Sub

    <Fact>
    Public Sub FormatarValor_por_tipo_e_dominio()
        ' With the fourth argument True and bounds 1 and 10, the value 15 is clamped to 10 and -3
        ' is clamped to 1.
        Assert.Equal("10", BaseLabeledTextBox.FormatarValor("15", TipoDado.Inteiro, False, True, 1, 10, 0, CharacterCasing.Normal))
        Assert.Equal("1", BaseLabeledTextBox.FormatarValor("-3", TipoDado.Inteiro, False, True, 1, 10, 0, CharacterCasing.Normal))
        Assert.Equal("0,00", BaseLabeledTextBox.FormatarValor("abc", TipoDado.Moeda, False, False, 0, 0, 0, CharacterCasing.Normal))
        ' Three decimal places turn 2,5 into 2,500.
        Assert.Equal("2,500", BaseLabeledTextBox.FormatarValor("2,5", TipoDado.Numerico, False, False, 0, 0, 3, CharacterCasing.Normal))
        Assert.Equal("ABC", BaseLabeledTextBox.FormatarValor("abc", TipoDado.Texto, False, False, 0, 0, 0, CharacterCasing.Upper))
        Assert.Equal("01/02/2024", BaseLabeledTextBox.FormatarValor("01022024", TipoDado.Data, False, False, 0, 0, 0, CharacterCasing.Normal))
    End Sub

    <Fact>
    Public Sub SalvarInfo_e_LerInfo_pelo_registro()
        ' A GUID makes the application name new on every run, so the first read finds nothing
        ' stored and must give an empty string.
        Dim app As String = "Teste" & Guid.NewGuid.ToString("N")
        Assert.Equal("", LerInfo(app, "Secao", "Chave"))
        Assert.True(SalvarInfo(app, "Secao", "Chave", "valor 1"))
        SalvarInfo(app, "Secao", "Chave", "valor 2")
        Assert.Equal("valor 2", LerInfo(app, "Secao", "Chave"))

        Using janela As New Form With {.Name = "frmTeste", .Width = 300, .Height = 200}
            ' Nothing has been saved for this form under the new name, so reading its settings is
            ' expected to leave the size as it was set.
            Form_Configs_Ler(janela, app, "Janelas", True, True, True, True, True)
            Assert.Equal(300, janela.Width)
            Assert.Equal(200, janela.Height)
        End Using
    End Sub

    <Fact>
    Public Sub IxtatoXML_grava_e_le_nos()
        Dim arq As String = Path.Combine(NovaPasta(), "config.xml")
        ' Reading from a file that does not exist yet gives an empty string. The first save
        ' creates the file, a second save of Banco overwrites it, and the Usuario node is kept.
        Assert.Equal("", IxtatoXML.NodeRead(arq, "Banco"))
        Assert.True(IxtatoXML.NodeSave(arq, "Banco", "/dados/erp.mdb"))
        IxtatoXML.NodeSave(arq, "Usuario", "ana")
        IxtatoXML.NodeSave(arq, "Banco", "/dados/outro.mdb")
        Assert.Equal("/dados/outro.mdb", IxtatoXML.NodeRead(arq, "Banco"))
        Assert.Equal("ana", IxtatoXML.NodeRead(arq, "Usuario"))
        Assert.Equal("", IxtatoXML.NodeRead(arq, "Falta"))
    End Sub

    <Fact>
    Public Sub MadeMail_envia_pelo_servidor_SMTP()
        Dim anexo As String = Path.Combine(NovaPasta(), "nota.txt")
        File.WriteAllText(anexo, "anexo")
        Dim assunto As String = "Diversos_" & Guid.NewGuid.ToString("N")
        Assert.True(MadeMail.smtpSendMail("127.0.0.1", PortaSMTP, False, "u", "s", "de@empresa.example", "", assunto, "corpo", False, "para@cliente.example", anexo))
        ' The received message is found by its unique subject, and its text must show both the
        ' recipient and the attachment's file name.
        Dim msg As String = MensagensRecebidas().Last(Function(m) m.Contains(assunto))
        Assert.Contains("para@cliente.example", msg)
        Assert.Contains("nota.txt", msg)
        ' Opening the attachment with FileShare.None succeeds only if smtpSendMail has released
        ' the file. This is checked after the successful send and again after the failed one.
        Using New FileStream(anexo, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
        ' Port 1 is expected to refuse the connection, so the send reports False instead of
        ' throwing.
        Assert.False(MadeMail.smtpSendMail("127.0.0.1", 1, False, "u", "s", "de@empresa.example", "", assunto, "corpo", False, "para@cliente.example", anexo))
        Using New FileStream(anexo, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
    End Sub

    <Fact>
    Public Sub ConteudoTextoArquivo_le_acentos_entre_blocos_e_arquivo_aberto_por_outro()
        Dim arq As String = Path.Combine(NovaPasta(), "texto.txt")
        ' After 1024 ASCII characters come accented ones, whose UTF-8 encoding takes two bytes
        ' each and falls past the 1024-byte mark. The file is held open with FileShare.Read, so
        ' the read must not ask for write or exclusive access.
        Dim texto As String = New String("a"c, 1024) & "ção"
        File.WriteAllText(arq, texto)
        Using New FileStream(arq, FileMode.Open, FileAccess.Read, FileShare.Read)
            Assert.Equal(texto, ConteudoTextoArquivo(arq))
        End Using
    End Sub

    <Fact>
    Public Sub HtmlFont_diz_se_veio_de_um_padrao()
        ' A font built from a preset reports that it came from one, while a font made with the
        ' default constructor does not.
        Assert.True(IxtatoHtml.HtmlFont.retornarHtmlFont(IxtatoHtml.HtmlFont.HtmlFontPRE.CourNw_A4_Prtt_Sze1_BldN_ItcN_UndN_StkN_176x130).TemHtmlFontPRE)
        Assert.False(New IxtatoHtml.HtmlFont().TemHtmlFontPRE)
    End Sub

    <Fact>
    Public Sub ConsultaCEP_pelo_servico_de_CEP()
        ' The street type Avenida and the street name Paulista are expected to come back as
        ' separate fields.
        Dim c As ConsultaCEP = ConsultaCEP.ConsultarCEP("01310100")
        Assert.Equal("Paulista", c.Logradouro)
        Assert.Equal("Avenida", c.Tipo_Logradouro)
        Assert.Equal("Bela Vista", c.Bairro)
        Assert.Equal("São Paulo", c.Cidade)
        Assert.Equal("SP", c.UF)
    End Sub

End Class
