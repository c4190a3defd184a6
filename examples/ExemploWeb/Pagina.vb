''' <summary>
''' Example of 004's WebLabeledTextBox: the page builds its fields in a Panel. Served from this
''' folder (Default.aspx, bin/) by fastcgi-mono-server4 behind nginx.
''' </summary>
Public Class Pagina
    Inherits System.Web.UI.Page

    Protected WithEvents pnlCampos As Panel
    Protected WithEvents btnFormatar As Button
    Private campos As New List(Of WebLabeledTextBox)

    ''' <summary>
    ''' OnInit runs on every request, postbacks included, so the fields are built again before the
    ''' Click of btnFormatar is handled.
    ''' </summary>
    Protected Overrides Sub OnInit(e As EventArgs)
        MyBase.OnInit(e)
        ' Each label is padded with spaces to ten characters.
        campos.Add(New WebLabeledTextBox(Metodos.TipoDado.Texto, False, "Nome      ", "txtNome", WebLabeledTextBox.Disposicao.TextBoxAfterLabel, pnlCampos, False, True))
        campos.Add(New WebLabeledTextBox(Metodos.TipoDado.Inteiro, True, "Quantidade", "txtQuantidade", WebLabeledTextBox.Disposicao.TextBoxAfterLabel, pnlCampos, False, True))
        campos.Add(New WebLabeledTextBox(Metodos.TipoDado.Moeda, True, "Valor     ", "txtValor", WebLabeledTextBox.Disposicao.TextBoxUnderLabel, pnlCampos, False, True))
        campos.Add(New WebLabeledTextBox(Metodos.TipoDado.Data, False, "Emissão   ", "txtEmissao", WebLabeledTextBox.Disposicao.TextBoxAfterLabel, pnlCampos, False, True))
        ' campos(0) is the Nome field, the first one added, and its casing is set with the Windows
        ' Forms enum even on this web page.
        campos(0).CharCasing = System.Windows.Forms.CharacterCasing.Upper
    End Sub

    ''' <summary>
    ''' Uses the list filled in OnInit, which holds the fields built for the current request, and
    ''' formats them in the order they were added.
    ''' </summary>
    Private Sub btnFormatar_Click(sender As Object, e As EventArgs) Handles btnFormatar.Click
        For Each campo As WebLabeledTextBox In campos
            campo.FormatarCaixaTexto()
        Next
    End Sub

End Class
