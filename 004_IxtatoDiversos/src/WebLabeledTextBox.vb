' Builds a web form field made of a disabled LinkButton caption, a TextBox, a trailing break label
' and, when requested or when the field type is Objeto, a DropDownList or three file buttons. The
' constructor creates and sizes these controls first, then Aparentar adds them to a Panel in an
' order chosen by MinhaDisposicao. MyPanel and MyPage depend on Aparentar having run, either from
' the constructor or from a later call. The drop-down's selection and the Insert button both write
' back into the TextBox, and FormatarCaixaTexto normalises its text through the base class.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls
<Serializable()> Public Class WebLabeledTextBox
	Inherits Ixtato.Diversos.BaseLabeledTextBox
#Region "Metodos Construtores"
    Public Sub New(ByVal tipoCampo As Metodos.TipoDado, ByVal valorDefaultQuandoVazio As Boolean, ByVal rotulo As String, ByVal disposicaoInicial As Disposicao, ByRef controleConteiner As Panel, ByVal mostrarComboBox As Boolean, ByVal AparentarControles As Boolean)
        ' Same as the full constructor, with String.Empty as the control name.
        Me.New(tipoCampo, valorDefaultQuandoVazio, rotulo, String.Empty, disposicaoInicial, controleConteiner, mostrarComboBox, AparentarControles)
    End Sub
    Public Sub New(ByVal tipoCampo As Metodos.TipoDado, ByVal valorDefaultQuandoVazio As Boolean, ByVal rotulo As String, ByVal nomeControle As String, ByVal disposicaoInicial As Disposicao, ByRef controleConteiner As Panel, ByVal mostrarComboBox As Boolean, ByVal AparentarControles As Boolean)
        MyBase.New(tipoCampo, valorDefaultQuandoVazio)
        ' Set before any control exists, because MontarDropDownList and the width logic below read
        ' it to decide whether the caption is widened.
        MinhaDisposicao = disposicaoInicial
        Name = nomeControle

        _lblValor = New LinkButton
        _txtValor = New TextBox
        m_Rotulo = rotulo
        ' The caption is disabled, so it shows m_Rotulo but cannot be clicked.
        With lblValor
            .Font.Name = "Courier New"
            .Text = m_Rotulo
            .BorderStyle = BorderStyle.Outset
            .Enabled = False
        End With
        ' Added by Aparentar after every other control, so the group ends with sBr.
        _lblQuebra = New Label
        With _lblQuebra

            .Enabled = False
            .Text = sBr
        End With
        With txtValor
            .Font.Name = lblValor.Font.Name
        End With

        ' Runs before the type-based widths below, so a Data or DataHora field with a drop-down
        ' ends with a 440 text box, overriding the 300 set here.
        If mostrarComboBox Then
            MontarDropDownList()
        End If
        If TemDateTimePicker Then
            _dtpValor = New Calendar
            With dtpValor
                .Width = 220
                If Me.MinhaDisposicao = Disposicao.TextBoxOnLabel Or Me.MinhaDisposicao = Disposicao.TextBoxUnderLabel Then
                    lblValor.Width = .Width
                    txtValor.Width = .Width
                End If
            End With
        End If
        'configurar tamanhos inicias dos textBox's de acordo com o tipo do campo
        Select Case MeuTipo
            Case Metodos.TipoDado.Data
                txtValor.Width = 440
            Case Metodos.TipoDado.DataHora
                txtValor.Width = 440
            ' The three buttons are created through their fields and then configured through the
            ' wrapper properties, which return those same fields. Insert is 120 wide and the
            ' others copy it. Heights copy txtValor.Height, which this constructor never sets.
            Case Metodos.TipoDado.Objeto
                btnInserirArquivo = New Button
                btnExcluirArquivo = New Button
                btnVisualizarArquivo = New Button
                With btnArquivoInserir
                    .Text = "Inserir Arquivo"
                    .Width = 120
                    .Height = txtValor.Height
                End With
                With btnArquivoExcluir
                    .Text = "Excluir Arquivo"
                    .Width = Me.btnArquivoInserir.Width
                    .Height = txtValor.Height
                End With
                With btnArquivoVisualizar
                    .Text = "Visuazar Arquivo"
                    .Width = Me.btnArquivoInserir.Width
                    .Height = txtValor.Height
                End With

        End Select
        ' When False, the caller must call Aparentar itself; until then Aparentado is False and
        ' MyPanel is Nothing.
        If AparentarControles Then Aparentar(controleConteiner)
    End Sub
#End Region
    ''' <summary>
    ''' Creates the drop-down at width 300 and hides the text box, which keeps the same width. The
    ''' caption is widened only for TextBoxOnLabel and TextBoxUnderLabel, where it sits on its own
    ''' line. Calling this again replaces _ddlValor; because the field is WithEvents, the
    ''' SelectedIndexChanged handler moves to the new instance.
    ''' </summary>
    Public Sub MontarDropDownList()
        _ddlValor = New DropDownList
        _ddlValor.Width = 300
        txtValor.Width = ddlValor.Width
        txtValor.Visible = False
        If Me.MinhaDisposicao = Disposicao.TextBoxOnLabel Or Me.MinhaDisposicao = Disposicao.TextBoxUnderLabel Then lblValor.Width = ddlValor.Width
    End Sub
#Region "Eventos da Classe"
    Public Event ddlValor_IndiceSelecionadoMudou(ByVal NovoValor As String)
    ''' <summary>
    ''' The text box receives the selected index as text (index 2 gives "2"). Subscribers receive
    ''' ddlValor.Text, which for a ListControl is the selected value, not the index.
    ''' </summary>
    Private Sub ddlValor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _ddlValor.SelectedIndexChanged
        txtValor.Text = ddlValor.SelectedIndex
        RaiseEvent ddlValor_IndiceSelecionadoMudou(ddlValor.Text)
    End Sub
#End Region

    ''' <summary>
    ''' Rewrites the text box with the base FormatarValor result, using this field's type,
    ''' default-when-empty flag, domain bounds, decimals and casing. Inteiro, Numerico and Moeda
    ''' values also go through Metodos.chrEsq with MaxLength and a space character. MaxLength 0
    ''' means no limit in ASP.NET, so that step is skipped. The final text is returned.
    ''' </summary>
    Public Function FormatarCaixaTexto() As String
        txtValor.Text = FormatarValor(txtValor.Text, Me.MeuTipo, AssumirValorDefaultQuandoVazio, Me.TemDominio, DominioNumericoInferior, DominioNumericoSuperior, DecimaisNumericas, Me.CharCasing)
        Select Case MeuTipo
            Case Metodos.TipoDado.Inteiro, Metodos.TipoDado.Numerico, Metodos.TipoDado.Moeda
                If txtValor.MaxLength <> 0 Then
                    txtValor.Text = Metodos.chrEsq(txtValor.Text, txtValor.MaxLength, " ")
                End If
            Case Else

        End Select
        Return txtValor.Text
    End Function

    Public ReadOnly Property TemControlesAdicionas() As Boolean
        Get
            ' True if any of the three optional control kinds is present.
            Return TemDateTimePicker Or TemDropDownList Or TemBotoes
        End Get
    End Property

    Public ReadOnly Property TemBotoes() As Boolean
        Get
            Return MeuTipo = Metodos.TipoDado.Objeto
        End Get
    End Property

    Public ReadOnly Property TemDateTimePicker() As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property TemDropDownList() As Boolean
        Get
            ' Becomes True only once MontarDropDownList has run.
            Return Not IsNothing(_ddlValor)
        End Get
    End Property

    ''' <summary>
    ''' Assigned only by Aparentar.
    ''' </summary>
    Dim myConteiner As Panel

    Public ReadOnly Property MyPanel() As System.Web.UI.WebControls.Panel
        Get
            Return myConteiner
        End Get
    End Property
    Public ReadOnly Property MyPage() As System.Web.UI.Page
        Get
            ' Reads .Page through MyPanel, so it throws a NullReferenceException before Aparentar
            ' has run.
            Return MyPanel.Page
        End Get
    End Property
    Private Sub LancarException(ByVal msgException As String)
        Throw New Exception(msgException)
    End Sub
#Region "Declaração de variaveis"
    'Propriedades para as caixas de texto
    Public Const sBr As String = "</br>"
    Dim _Name As String = ""
    Protected WithEvents _lblValor As LinkButton
    Protected WithEvents _lblQuebra As Label
    Protected WithEvents _txtValor As TextBox
    Protected WithEvents _dtpValor As Calendar
    Protected WithEvents _ddlValor As DropDownList
    Dim _disp As Disposicao
    Dim _Aparentado As Boolean = False
    Dim m_Rotulo As String
    Protected WithEvents btnInserirArquivo As Button
    Protected WithEvents btnExcluirArquivo As Button
    Protected WithEvents btnVisualizarArquivo As Button
    Dim _processandoTecla As Boolean = False
    Private Const excp_AindaNaoAparentado As String = "Objeto ainda não aparentado a algum objeto Conteiner"
#End Region

    Protected Property ProcessandoTecla() As Boolean
        Get
            Return _processandoTecla
        End Get
        Set(ByVal value As Boolean)
            _processandoTecla = value
        End Set
    End Property
    ''' <summary>
    ''' Values start at 1, so an unset _disp (0) matches no case in Aparentar, and only _lblQuebra
    ''' would be added.
    ''' </summary>
    Public Enum Disposicao
        'Determina a disposição inicial de como os objetos serão criados
        TextBoxAfterLabel = 1
        TextBoxBeforeLabel = 2
        TextBoxOnLabel = 3
        TextBoxUnderLabel = 4
    End Enum
    Protected Enum Teclas
        TAB
        ShiftTAB
    End Enum
    ''' <summary>
    ''' After and Under add: caption, then (Under only) a break, then text box, drop-down and
    ''' buttons. Before and On add text box, drop-down and buttons, then (On only) a break, then the
    ''' caption. Every case ends with _lblQuebra and marks the object as Aparentado.
    ''' </summary>
    Public Sub Aparentar(ByRef ControleConteiner As Panel)
        myConteiner = ControleConteiner
        Select Case MinhaDisposicao
            Case Disposicao.TextBoxAfterLabel, Disposicao.TextBoxUnderLabel
                ControleConteiner.Controls.Add(lblValor)
                ' A new Label is created here because _lblQuebra is already placed at the end, and
                ' one control instance cannot occupy two places in the collection.
                If Me.MinhaDisposicao = Disposicao.TextBoxUnderLabel Then ControleConteiner.Controls.Add(New Label With {.Enabled = False, .Text = sBr})
                ControleConteiner.Controls.Add(txtValor)
                If Me.TemDateTimePicker Then ControleConteiner.Controls.Add(dtpValor)
                If Me.TemDropDownList Then ControleConteiner.Controls.Add(ddlValor)
                If Me.TemBotoes Then
                    ControleConteiner.Controls.Add(btnArquivoInserir)
                    ControleConteiner.Controls.Add(btnArquivoExcluir)
                    ControleConteiner.Controls.Add(btnArquivoVisualizar)
                End If
            Case Disposicao.TextBoxBeforeLabel, Disposicao.TextBoxOnLabel
                ControleConteiner.Controls.Add(txtValor)
                If Me.TemDateTimePicker Then ControleConteiner.Controls.Add(dtpValor)
                If Me.TemDropDownList Then ControleConteiner.Controls.Add(ddlValor)
                If Me.TemBotoes Then
                    ControleConteiner.Controls.Add(btnArquivoInserir)
                    ControleConteiner.Controls.Add(btnArquivoExcluir)
                    ControleConteiner.Controls.Add(btnArquivoVisualizar)
                End If
                If Me.MinhaDisposicao = Disposicao.TextBoxOnLabel Then ControleConteiner.Controls.Add(New Label With {.Enabled = False, .Text = sBr})
                ControleConteiner.Controls.Add(lblValor)
        End Select
        ControleConteiner.Controls.Add(_lblQuebra)
        _Aparentado = True

    End Sub
#Region "Urilzações"
    ''' <summary>
    ''' Clicking Insert reformats the text box in place; the returned string is discarded.
    ''' </summary>
    Protected Sub btnInserirArquivo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnInserirArquivo.Click
        FormatarCaixaTexto()
    End Sub

#End Region

    Public ReadOnly Property Aparentado() As Boolean
        Get
            Return _Aparentado
        End Get
    End Property
    Public Property MinhaDisposicao() As Disposicao
        Get
            Return _disp
        End Get
        Set(ByVal value As Disposicao)
            _disp = value
        End Set
    End Property
    Public Property lblValor() As LinkButton
        Get
            Return _lblValor
        End Get
        Set(ByVal value As LinkButton)
            _lblValor = value

        End Set
    End Property

    Public Property txtValor() As TextBox
        Get
            Return _txtValor
        End Get
        Set(ByVal value As TextBox)
            _txtValor = value
        End Set
    End Property


    Public Property dtpValor() As Calendar
        Get
            Return _dtpValor
        End Get
        Set(ByVal value As Calendar)
            _dtpValor = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only; the drop-down is created only by MontarDropDownList.
    ''' </summary>
    Public ReadOnly Property ddlValor() As DropDownList
        Get
            Return _ddlValor
        End Get
    End Property

    ''' <summary>
    ''' The button properties wrap WithEvents fields, so assigning a new Button reattaches the
    ''' handlers declared with Handles on that field, such as btnInserirArquivo_Click.
    ''' </summary>
    Public Property btnArquivoInserir() As Button
        Get
            Return btnInserirArquivo
        End Get
        Set(ByVal value As Button)
            btnInserirArquivo = value
        End Set
    End Property

    Public Property btnArquivoExcluir() As Button
        Get
            Return btnExcluirArquivo
        End Get
        Set(ByVal value As Button)
            btnExcluirArquivo = value
        End Set
    End Property

    Public Property btnArquivoVisualizar() As Button
        Get
            Return btnVisualizarArquivo
        End Get
        Set(ByVal value As Button)
            btnVisualizarArquivo = value
        End Set
    End Property


    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property


End Class
