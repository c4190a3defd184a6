''' <summary>
''' Example of 004's FormLabeledTextBox: one window with a field of each kind.
''' </summary>
Module Programa

    Public Sub Main()
        ' Application.Run shows the window built by CriarJanela and returns only when that window
        ' is closed.
        Application.Run(CriarJanela())
    End Sub

    ''' <summary>
    ''' Returns the window without showing it; Main is what runs it.
    ''' </summary>
    Public Function CriarJanela() As Form
        Dim janela As New Form With {.Text = "IxtatoDiversos - FormLabeledTextBox", .Width = 720, .Height = 330, .Icon = Metodos.IxtatoIcon()}
        ' Each field is given the window and an x, y position; the rows sit 40 pixels apart, from
        ' y 10 down to y 210.
        Dim nome As New FormLabeledTextBox(Metodos.TipoDado.Texto, False, "Nome", janela, 10, 10)
        nome.CharCasing = CharacterCasing.Upper
        Dim quantidade As New FormLabeledTextBox(Metodos.TipoDado.Inteiro, True, "Quantidade", janela, 10, 50)
        Dim valor As New FormLabeledTextBox(Metodos.TipoDado.Moeda, True, "Valor", janela, 10, 90)
        Dim emissao As New FormLabeledTextBox(Metodos.TipoDado.Data, True, "Emissão", janela, 10, 130)
        ' This longer overload also takes a control name and a layout, and its cboValor is the
        ' combo filled on the next line.
        Dim pessoa As New FormLabeledTextBox(Metodos.TipoDado.Texto, False, "Pessoa", "cboPessoa", FormLabeledTextBox.disposicao.TextBoxAfterLabel, janela, 10, 170, True, True)
        FormLabeledTextBox.PreEncherComboComType(pessoa.cboValor, GetType(Metodos.TipoPessoa), 0)
        Dim anexo As New FormLabeledTextBox(Metodos.TipoDado.Objeto, False, "Anexo", janela, 10, 210)
        Return janela
    End Function

End Module
