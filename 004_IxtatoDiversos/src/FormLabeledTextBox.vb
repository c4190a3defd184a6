''' <summary>
''' A composite WinForms control that pairs a caption label with one value editor: a text box, a
''' result label, a combo box, a date picker or a row of three buttons. The owned BaseLabeledTextBox
''' stores the data type, the domain, the casing and the empty-value rule, and the type decides
''' which editors are visible. Every visibility or type change runs VisibilidadeControles. That call
''' sets text alignment, lays the visible children out in the chosen disposicao, resizes the control
''' to fit them and reformats the text. Key handlers on the children format the value and then turn
''' Enter and Up into Tab or Shift+Tab through SendKeys.
''' </summary>
<Serializable()> Public Class FormLabeledTextBox

  Dim _UCBO As Boolean = False 'Para definir se os objetos filhos deste controle terão o mesmo BoxStyle deste controle, este propriedade necessita ser parametrizada dentro de OnLayout do controle pai.

  ''' <summary>
  ''' Returns False for Up and Tab, and for Return only when bFilterReturn is True; any other key
  ''' returns True. For example, Keys.Down gives True, and Keys.Return gives True when bFilterReturn
  ''' is False.
  ''' </summary>
  Public Shared Function FreeNvgCtrl(iKeyCode As System.Windows.Forms.Keys, bFilterReturn As Boolean) As Boolean
    Dim bFree As Boolean = True
    If iKeyCode = Keys.Up Then bFree = False
    If iKeyCode = Keys.Tab Then bFree = False
    If bFilterReturn And iKeyCode = Keys.Return Then bFree = False
    Return bFree
  End Function
  ''' <summary>
  ''' The two navigation keys DispararUmaTecla can send: TAB moves focus forward and ShiftTAB moves
  ''' it back.
  ''' </summary>
  Public Enum Teclas
    TAB
    ShiftTAB
  End Enum
#Region " Sub New() "
  Public Sub New()

    ' chamada necessária para o designer.
    InitializeComponent()

    ' Runs the first layout and formatting pass right after the designer creates the children, so
    ' even a bare instance has a size that matches its default layout.
    VisibilidadeControles()

  End Sub

  Public Sub New(
                 tipocampo As Metodos.TipoDado,
                 ValorDefaultQuandoVazio As Boolean,
                 Rotulo As String,
                 ByRef ControleConteiner As Control,
                 LeftInicial As Integer,
                 TopInicial As Integer
                )
    ' Shortcut with an empty name, label-then-textbox layout, no combo box, and positioning at the
    ' given coordinates once the control is added to the container.
    Me.New(tipocampo, ValorDefaultQuandoVazio, Rotulo, "", disposicao.TextBoxAfterLabel, ControleConteiner, LeftInicial, TopInicial, False, True)
  End Sub

  Public Sub New(
                 tipocampo As Metodos.TipoDado,
                 ValorDefaultQuandoVazio As Boolean,
                 Rotulo As String,
                 NomeControle As String,
                 disposicaoInicial As disposicao,
                 ByRef ControleConteiner As Control,
                 LeftInicial As Integer,
                 TopInicial As Integer,
                 mostrarComboBox As Boolean,
                 PosicionarLogo As Boolean
                )

    ' The parameterless constructor must run first, because every assignment below reaches child
    ' controls that InitializeComponent creates.
    Me.New()
    Me.Name = NomeControle
    Me.lblValor.Text = Rotulo
    ' The order matters. Setting the type can switch on the date picker or the buttons, and the
    ' combo flag on the next line can override the type. So tipocampo Data with mostrarComboBox
    ' True ends as Texto with only the combo box visible.
    Me.MeuTipo = tipocampo
    Me.TemComboBox = mostrarComboBox
    Me.MeuCampoBase.AssumirValorDefaultQuandoVazio = ValorDefaultQuandoVazio
    ' The setter relays out only when the value differs from the default TextBoxAfterLabel,
    ' because New() has already laid out in that arrangement.
    Me.MinhaDisposicao = disposicaoInicial
    ' Adds the control to the container last, once the type, children and layout are final. The
    ' coordinates are applied only when PosicionarLogo is True.
    Me.Aparentar(ControleConteiner, LeftInicial, TopInicial, PosicionarLogo)

  End Sub

#End Region

#Region " Currency Manager e Eventos "
#Region " VisibilidadeControles "


  ''' <summary>
  ''' Runs the visibility pass again on Load, after properties set at design time have been applied,
  ''' so alignment and layout reflect them.
  ''' </summary>
  Private Sub FormLabeledTextBox_Load(sender As Object, e As EventArgs) Handles Me.Load
    VisibilidadeControles()
  End Sub
  ''' <summary>
  ''' Central refresh called by every Tem* setter and by the MeuTipo setter. It aligns the text for
  ''' the type, repositions the children (which also resizes the control) and reformats the text.
  ''' Chained setters therefore run it several times in a row.
  ''' </summary>
  Public Sub VisibilidadeControles()

    'TextAlign
    Select Case MeuTipo
      Case Metodos.TipoDado.Texto
        txtValor.TextAlign = HorizontalAlignment.Left
      Case Metodos.TipoDado.Inteiro, Metodos.TipoDado.Numerico, Metodos.TipoDado.Moeda
        txtValor.TextAlign = HorizontalAlignment.Right
      ' Only the Objeto case changes ReadOnly, and Data, DataHora and Hora keep whatever alignment
      ' the text box already has.
      Case Metodos.TipoDado.Objeto
        txtValor.ReadOnly = True
    End Select

    'Volta todos os Controles filhos para a disposição original
    Me.PosicionarControles()

    ' Formatting runs after layout so the text box shows the value in the form the current type
    ' and field rules give it.
    Me.FormatarCaixaTexto()

  End Sub

#End Region
#End Region

#Region " Disposição X Dimenção "
  Dim _Aparentado As Boolean = False
  ''' <summary>
  ''' Backing store for ProcessandoTecla, which stops a key from being handled while a previous one
  ''' is still being processed.
  ''' </summary>
  Dim _processandoTecla As Boolean = False
  ''' <summary>
  ''' Child arrangement: After and Before line the parts up horizontally, while OnLabel and
  ''' UnderLabel stack them vertically. The values start at 1, so a zero value matches no layout
  ''' case and leaves the children where they are.
  ''' </summary>
  Public Enum disposicao As Integer
    TextBoxAfterLabel = 1
    TextBoxBeforeLabel = 2
    TextBoxOnLabel = 3
    TextBoxUnderLabel = 4
  End Enum
#Region " PosicionarControles() "
  ''' <summary>
  ''' Relays out at the control's current Left and Top, so the control keeps its place in the parent
  ''' while only its children move.
  ''' </summary>
  Public Sub PosicionarControles()
    Me.PosicionarControles(Left, Top)
  End Sub

  ''' <summary>
  ''' Moves the control to (xLeft, yTop) and places each visible child relative to it in the order
  ''' of the current disposicao. Hidden parts are skipped and take no space, and the caption label
  ''' is always placed. The closing DimensionarMe keeps the control's size in step with the new
  ''' positions.
  ''' </summary>
  Public Sub PosicionarControles(xLeft As Integer, yTop As Integer)

    ' In this method linhaAtual is the running X offset and colunaAtual the running Y offset.
    ' Horizontal layouts advance only the first, and vertical layouts advance only the second.
    Dim linhaAtual As Integer = 0
    Dim colunaAtual As Integer = 0
    Me.Location = New Point(xLeft, yTop)
   Select Case MinhaDisposicao

      ' Left to right: label, text box, result label, combo box, date picker, then the three
      ' buttons side by side.
      Case disposicao.TextBoxAfterLabel
        lblValor.Location = New Point(
                                 linhaAtual,
                                 colunaAtual
                                  )
        linhaAtual = lblValor.Left + lblValor.Width
        If TemCaixaTexto Then
          txtValor.Location = New Point(linhaAtual + colunaAtual)
          linhaAtual = txtValor.Left + txtValor.Width
        End If

        If TemRetorno Then
          lblRetorno.Location = New Point(
                                 linhaAtual,
                                 colunaAtual
                                  )
          linhaAtual = lblRetorno.Left + lblRetorno.Width
        End If

        If TemComboBox Then
          cboValor.Location = New Point(
                                       linhaAtual,
                                       colunaAtual
                                       )
          linhaAtual = cboValor.Left + cboValor.Width
        End If

        If TemDateTimePicker Then
          dtpValor.Location = New Point(
                                       linhaAtual,
                                       colunaAtual
                                       )
          linhaAtual = dtpValor.Left + dtpValor.Width
        End If

        If TemBotoes Then
          btnArquivoInserir.Location = New Point(
                                       linhaAtual,
                                        colunaAtual
                                       )

          btnArquivoVisualizar.Location = New Point(
                                       btnArquivoInserir.Left + btnArquivoInserir.Width,
                                       colunaAtual
                                       )

          btnArquivoExcluir.Location = New Point(
                                       btnArquivoVisualizar.Left + btnArquivoVisualizar.Width,
                                       colunaAtual
                                       )
          linhaAtual = btnArquivoExcluir.Left + btnArquivoExcluir.Width
        End If

      ' The mirror of the previous case, with the buttons first and the label last. For example,
      ' if only the 120-wide text box is visible, it sits at X 0 and the label at X 120.
      Case disposicao.TextBoxBeforeLabel
        If TemBotoes Then
          btnArquivoInserir.Location = New Point(
                                       linhaAtual,
                                        colunaAtual
                                       )

          btnArquivoVisualizar.Location = New Point(
                                       btnArquivoInserir.Left + btnArquivoInserir.Width,
                                       colunaAtual
                                       )

          btnArquivoExcluir.Location = New Point(
                                       btnArquivoVisualizar.Left + btnArquivoVisualizar.Width,
                                       colunaAtual
                                       )
          linhaAtual = btnArquivoExcluir.Left + btnArquivoExcluir.Width
        End If

        If TemDateTimePicker Then
          dtpValor.Location = New Point(
                                       linhaAtual,
                                       colunaAtual
                                       )
          linhaAtual = dtpValor.Left + dtpValor.Width
        End If

        If TemComboBox Then
          cboValor.Location = New Point(
                                       linhaAtual,
                                       colunaAtual
                                       )
          linhaAtual = cboValor.Left + cboValor.Width
        End If

        If TemRetorno Then
          lblRetorno.Location = New Point(
                                 linhaAtual,
                                 colunaAtual
                                  )
          linhaAtual = lblRetorno.Left + lblRetorno.Width
        End If

        If TemCaixaTexto Then
          txtValor.Location = New Point(linhaAtual, colunaAtual)
          linhaAtual = txtValor.Left + txtValor.Width
        End If

        ' The label is placed even when every other part is hidden, so it always ends the row.
        lblValor.Location = New Point(
                                 linhaAtual,
                                 colunaAtual
                                  )
        linhaAtual = lblValor.Left + lblValor.Width


      ' Stacks from top to bottom: buttons, date picker, combo box, result label, text box, and
      ' the label at the bottom. The editor therefore sits above its caption.
      Case disposicao.TextBoxOnLabel
        If TemBotoes Then
          btnArquivoInserir.Location = New Point(
                                       linhaAtual,
                                        colunaAtual
                                       )

          btnArquivoVisualizar.Location = New Point(
                                       btnArquivoInserir.Left + btnArquivoInserir.Width,
                                       colunaAtual
                                       )

          btnArquivoExcluir.Location = New Point(
                                       btnArquivoVisualizar.Left + btnArquivoVisualizar.Width,
                                       colunaAtual
                                       )

          ' The three buttons share one row, so the next part starts below the bottom of the last
          ' button.
          colunaAtual = btnArquivoExcluir.Top + btnArquivoExcluir.Height
        End If

        If TemDateTimePicker Then
          dtpValor.Location = New Point(
                                       linhaAtual,
                                       colunaAtual
                                       )
          colunaAtual = dtpValor.Top + dtpValor.Height
        End If

        If TemComboBox Then
          cboValor.Location = New Point(
                                       linhaAtual,
                                       colunaAtual
                                       )
          colunaAtual = cboValor.Top + cboValor.Height
        End If

        If TemRetorno Then
          lblRetorno.Location = New Point(
                                 linhaAtual,
                                 colunaAtual
                                  )
          colunaAtual = lblRetorno.Top + lblRetorno.Height
        End If

        If TemCaixaTexto Then
          txtValor.Location = New Point(linhaAtual, colunaAtual)
          colunaAtual = txtValor.Top + txtValor.Height
        End If

        lblValor.Location = New Point(
                                 linhaAtual,
                                 colunaAtual
                                  )
        colunaAtual = lblValor.Top + lblValor.Height

      ' Label on top and editors beneath, in the same order as the horizontal After layout.
      Case disposicao.TextBoxUnderLabel


        lblValor.Location = New Point(
                                 linhaAtual,
                                 colunaAtual
                                  )
        colunaAtual = lblValor.Top + lblValor.Height

        If TemCaixaTexto Then
          txtValor.Location = New Point(linhaAtual, colunaAtual)
          colunaAtual = txtValor.Top + txtValor.Height
        End If

        If TemRetorno Then
          lblRetorno.Location = New Point(
                                 linhaAtual,
                                 colunaAtual
                                  )
          colunaAtual = lblRetorno.Top + lblRetorno.Height
        End If
        If TemComboBox Then
          cboValor.Location = New Point(
                                       linhaAtual,
                                       colunaAtual
                                       )
          colunaAtual = cboValor.Top + cboValor.Height
        End If

        If TemDateTimePicker Then
          dtpValor.Location = New Point(
                                       linhaAtual,
                                       colunaAtual
                                       )
          colunaAtual = dtpValor.Top + dtpValor.Height
        End If

        If TemBotoes Then
          btnArquivoInserir.Location = New Point(
                                       linhaAtual,
                                        colunaAtual
                                       )

          btnArquivoVisualizar.Location = New Point(
                                       btnArquivoInserir.Left + btnArquivoInserir.Width,
                                       colunaAtual
                                       )

          btnArquivoExcluir.Location = New Point(
                                       btnArquivoVisualizar.Left + btnArquivoVisualizar.Width,
                                       colunaAtual
                                       )
          colunaAtual = btnArquivoExcluir.Top + btnArquivoExcluir.Height
        End If

    End Select

    ' Sizing must follow placement because the vertical branches of DimensionarMe read the child
    ' sizes that the layout just used.
    Me.DimensionarMe()

  End Sub
#End Region

#Region " DimensionarMe() "
  ''' <summary>
  ''' Computes the control's size from its children. In this method linhaAtual accumulates height
  ''' and colunaAtual accumulates width, which is the reverse of their roles in PosicionarControles.
  ''' </summary>
  Public Sub DimensionarMe()
    Dim linhaAtual As Integer = 0
    Dim colunaAtual As Integer = 0

    Select Case MinhaDisposicao
      ' Horizontal layouts take the height of the tallest child and the sum of the widths of the
      ' visible children.
      Case disposicao.TextBoxAfterLabel, disposicao.TextBoxBeforeLabel
        For Each filho As Control In MyBase.Controls
          ' The height check runs before the Visible test, so a taller hidden child still sets the
          ' height. For example, a visible label of 100x13 and text box of 120x20 next to a hidden
          ' 21-high combo box give a height of 21.
          If linhaAtual < filho.Height Then
            linhaAtual = filho.Height
          End If
          If filho.Visible Then
            colunaAtual += filho.Width
          End If
        Next

      ' Vertical layouts add up the heights of the label and each visible part and keep the widest
      ' one. A 100x13 label over a 120x20 text box gives Size(122, 35) after the 2-pixel margin.
      Case disposicao.TextBoxOnLabel, disposicao.TextBoxUnderLabel
        linhaAtual += lblValor.Height
        If colunaAtual < lblValor.Width Then
          colunaAtual = lblValor.Width
        End If
        If TemCaixaTexto Then
          linhaAtual += txtValor.Height
          If colunaAtual < txtValor.Width Then
            colunaAtual = txtValor.Width
          End If
        End If

        If TemRetorno Then
          linhaAtual += lblRetorno.Height
          If colunaAtual < lblRetorno.Width Then
            colunaAtual = lblRetorno.Width
          End If
        End If

        If TemComboBox Then
          linhaAtual += cboValor.Height
          If colunaAtual < cboValor.Width Then
            colunaAtual = cboValor.Width

          End If
        End If

        If TemDateTimePicker Then
          linhaAtual += dtpValor.Height
          If colunaAtual < dtpValor.Width Then
            colunaAtual = dtpValor.Width
          End If
        End If

        ' The buttons count as one row: the tallest of the three adds to the height, and their
        ' combined width competes for the widest.
        If TemBotoes Then
          Dim Altbtns As Integer = btnArquivoInserir.Height
          If Altbtns < btnArquivoVisualizar.Height Then
            Altbtns = btnArquivoVisualizar.Height
          End If
          If Altbtns < btnArquivoExcluir.Height Then
            Altbtns = btnArquivoExcluir.Height
          End If
          linhaAtual += Altbtns
          If colunaAtual < (btnArquivoInserir.Width + btnArquivoVisualizar.Width + btnArquivoExcluir.Width) Then
            colunaAtual = (btnArquivoInserir.Width + btnArquivoVisualizar.Width + btnArquivoExcluir.Width)
          End If
        End If

    End Select
    ' Size takes width first, so colunaAtual goes first. The extra 2 pixels leave a margin around
    ' the children.
    Me.Size = New Size(colunaAtual + 2, linhaAtual + 2)
  End Sub

#End Region
#End Region

#Region " Membros Publicos "

#Region " Aparentar(ByRef ControleConteiner As Windows.Forms.Control, valorLeft As Integer, valorTop As Integer) "
  ''' <summary>
  ''' Adds the control to the container's Controls. When ControleConteiner is Nothing, nothing
  ''' happens and _Aparentado stays False. When PosicionarLogo is False, valorLeft and valorTop are
  ''' ignored and the control keeps its current Location.
  ''' </summary>
  Public Sub Aparentar(ByRef ControleConteiner As Windows.Forms.Control, valorLeft As Integer, valorTop As Integer, PosicionarLogo As Boolean)
    If Not IsNothing(ControleConteiner) Then
      ControleConteiner.Controls.Add(Me)
      _Aparentado = True
      If PosicionarLogo Then
        PosicionarControles(valorLeft, valorTop)
      End If
    End If
  End Sub
#End Region

#Region " MinhaDisposicao "
  Dim _disp As disposicao = disposicao.TextBoxAfterLabel
  ''' <summary>
  ''' Layout arrangement, TextBoxAfterLabel by default. The setter compares the old and new values
  ''' and relays out only on a real change, so assigning the same value again costs nothing.
  ''' </summary>
  Public Property MinhaDisposicao As disposicao
    Get
      Return _disp
    End Get
    Set(value As disposicao)
      Dim valorAnterior As disposicao = MinhaDisposicao
      _disp = value
      If Not value = valorAnterior Then
        Me.PosicionarControles(Left, Top)
      End If
    End Set
  End Property
#End Region

#Region " FormatarCaixaTexto() "
  ''' <summary>
  ''' Rewrites txtValor with the value that BaseLabeledTextBox.FormatarValor builds from the current
  ''' text and the field's rules, then returns that text. Leave, Enter/Up navigation, date changes
  ''' and combo selection all call it.
  ''' </summary>
  Public Function FormatarCaixaTexto() As String
    ' The numeric domain is stored as Double but passed through CInt, which rounds half to even. A
    ' lower limit of 2.5 therefore reaches the formatter as 2, and 3.5 as 4.
    txtValor.Text = BaseLabeledTextBox.FormatarValor(txtValor.Text, MeuTipo, MeuCampoBase.AssumirValorDefaultQuandoVazio, MeuCampoBase.TemDominio, CInt(MeuCampoBase.DominioNumericoInferior), CInt(MeuCampoBase.DominioNumericoSuperior), MeuCampoBase.DecimaisNumericas, MeuCampoBase.CharCasing)

    ' Syncs the picker only when its first 10 characters read as a date. Assigning Value raises
    ' dtpValor_ValueChanged when the date differs, and that handler writes the date back and
    ' formats again.
    If TemDateTimePicker Then
      If IsDate(Strings.Left(txtValor.Text, 10)) Then
        dtpValor.Value = CDate(txtValor.Text)
      End If
    End If
    Return txtValor.Text
  End Function
#End Region

#End Region

#Region " Membros Protegidos "
#Region " Trata Teclado "
  Protected Property ProcessandoTecla As Boolean
    Get
      Return _processandoTecla
    End Get
    Set(value As Boolean)
      _processandoTecla = value
    End Set
  End Property

  ''' <summary>
  ''' Overridable hook that all child KeyUp handlers share. It passes this instance and its
  ''' processing flag to the shared routine.
  ''' </summary>
  Protected Overridable Sub TeclaPressionada(e As KeyEventArgs, Tratar_KeyUp As Boolean)
    Ixtato.Diversos.FormLabeledTextBox.TeclaFoiPressionada(Me, e, Tratar_KeyUp, ProcessandoTecla)
  End Sub
  ''' <summary>
  ''' Shared key logic. Nothing as e means "just format", and that form is used after a combo
  ''' selection. Enter submits by moving to the next control, and Up with Tratar_KeyUp moves to the
  ''' previous one. Because a property is passed ByRef, VB writes the final flag value back to
  ''' ProcessandoTecla after the call returns.
  ''' </summary>
  Public Shared Sub TeclaFoiPressionada(ByRef formLabelColuna As Ixtato.Diversos.FormLabeledTextBox, e As KeyEventArgs, Tratar_KeyUp As Boolean, ByRef ProcessandoTecla As Boolean)
    ' When the flag is already True the call does nothing at all.
    If ProcessandoTecla Then
    Else
      ProcessandoTecla = True
      If e Is Nothing Then
        formLabelColuna.FormatarCaixaTexto()
      Else
        Select Case e.KeyCode
          Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Return
            ' Multiline boxes keep Enter and Up for editing text, so those keys are not turned
            ' into focus moves there.
            If Not formLabelColuna.txtValor.Multiline Then
              FormLabeledTextBox.DispararTecla(FormLabeledTextBox.Teclas.TAB, formLabelColuna, True)
            End If

          Case System.Windows.Forms.Keys.Up
            If Not formLabelColuna.txtValor.Multiline Then
              If Tratar_KeyUp Then
                FormLabeledTextBox.DispararTecla(FormLabeledTextBox.Teclas.ShiftTAB, formLabelColuna, True)
              End If
            End If
        End Select
      End If
      ProcessandoTecla = False
    End If
  End Sub

  ''' <summary>
  ''' Formats first so the value is normalized before focus leaves the control and the next control
  ''' receives it.
  ''' </summary>
  Protected Shared Sub DispararTecla(Tecla As Teclas, ByRef formLabelColuna As Ixtato.Diversos.FormLabeledTextBox, formatarCaixasDeTexto As Boolean)
    If formatarCaixasDeTexto Then
      formLabelColuna.FormatarCaixaTexto()
    End If
    FormLabeledTextBox.DispararUmaTecla(Tecla)
  End Sub
  ''' <summary>
  ''' Queues the keystroke through SendKeys, where "+" is the Shift modifier. The active window
  ''' receives it as if the user had typed it, so focus follows the container's tab order.
  ''' </summary>
  Public Shared Sub DispararUmaTecla(Tecla As Teclas)
    Select Case Tecla
      Case Teclas.TAB
        System.Windows.Forms.SendKeys.Send("{TAB}")
      Case Teclas.ShiftTAB
        System.Windows.Forms.SendKeys.Send("+{TAB}")
    End Select
  End Sub


#End Region


  Public Shared Function PreEncherComboComType(ByRef combo As ComboBox, typeEnum As System.Type) As Boolean
    Return PreEncherComboComType(combo, typeEnum, -1)
  End Function

  ''' <summary>
  ''' Appends the items to those already in the combo box without clearing them, so calling it twice
  ''' lists every item twice. A DefaultIndex of -1 leaves the selection untouched, and any other
  ''' index must exist or ComboBox raises an ArgumentOutOfRangeException. It always returns True.
  ''' </summary>
  Public Shared Function PreEncherComboComType(ByRef combo As ComboBox, typeEnum As System.Type, DefaultIndex As Integer) As Boolean
    'Chamar no LOAD da tela 
    'Adiciona os itens da Enum digitada no Combo Digitado
    For Each item As String In Metodos.ExtrairElementosEnum(typeEnum)
      combo.Items.Add(item)
    Next

    If Not CInt(DefaultIndex) = -1 Then
      combo.SelectedIndex = DefaultIndex
    End If
    Return True
  End Function


#End Region

#Region " Controles "
#Region " Visibilidade dos Controles "
  ''' <summary>
  ''' Visibility of the text box. Setting it always runs the full layout and formatting pass.
  ''' </summary>
  Public Property TemCaixaTexto As Boolean
    Get
      Return txtValor.Visible
    End Get
    Set(value As Boolean)
      txtValor.Visible = value
      VisibilidadeControles()
    End Set
  End Property

  ''' <summary>
  ''' True only when all three buttons are visible. Unlike the other Tem* setters, this one does not
  ''' hide any other part or change the type.
  ''' </summary>
  Public Property TemBotoes As Boolean
    Get
      Return btnArquivoInserir.Visible And btnArquivoVisualizar.Visible And btnArquivoExcluir.Visible
    End Get
    Set(value As Boolean)
      btnArquivoInserir.Visible = value
      btnArquivoVisualizar.Visible = value
      btnArquivoExcluir.Visible = value
      VisibilidadeControles()
    End Set
  End Property

  ''' <summary>
  ''' Turning the picker on forces a date type, keeps Data if already set and otherwise switches to
  ''' DataHora. It then shows the text box and hides the result label, combo box and buttons.
  ''' Turning it off only hides the picker.
  ''' </summary>
  Public Property TemDateTimePicker As Boolean
    Get
      Return dtpValor.Visible
    End Get
    Set(value As Boolean)
      If value Then
        If MeuTipo = Metodos.TipoDado.DataHora Or MeuTipo = Metodos.TipoDado.Data Then

        Else
          MeuTipo = Metodos.TipoDado.DataHora
        End If
        ' These calls run before dtpValor becomes visible. When they reach VisibilidadeControles,
        ' TemDateTimePicker still reads False, so the picker is placed and sized only by the final
        ' call below.
        TemCaixaTexto = True
        TemRetorno = False
        TemComboBox = False
        TemBotoes = False
      End If
      dtpValor.Visible = value
      VisibilidadeControles()
    End Set
  End Property

  Public Property TemComboBox As Boolean
    Get
      Return cboValor.Visible
    End Get
    Set(value As Boolean)
      ' Turning the combo box on forces Texto and hides every other editor, including the text
      ' box. The combo box then stands alone beside the label, and txtValor keeps the selected
      ' index behind it.
      If value Then
        If Not MeuTipo = Metodos.TipoDado.Texto Then
          MeuTipo = Metodos.TipoDado.Texto
        End If

        TemRetorno = False
          TemDateTimePicker = False
          TemBotoes = False
          TemCaixaTexto = False

      End If
      cboValor.Visible = value
      VisibilidadeControles()
    End Set
  End Property

  Public Property TemRetorno As Boolean
    Get
      Return lblRetorno.Visible
    End Get
    Set(value As Boolean)
      ' Turning the result label on forces Inteiro, shows the text box beside it and hides the
      ' combo box, picker and buttons.
      If value Then
        If Not MeuTipo = Metodos.TipoDado.Inteiro Then
          MeuTipo = Metodos.TipoDado.Inteiro
        End If
        TemCaixaTexto = True
        TemComboBox = False
        TemDateTimePicker = False
        TemBotoes = False
      End If
      lblRetorno.Visible = value
      VisibilidadeControles()
    End Set
  End Property
#End Region
  ''' <summary>
  ''' Owned field model that keeps the type, domain, decimals, casing, column name and empty-value
  ''' rule. It starts as Texto with no default for empty values, and every Meu*, Dominio*,
  ''' CharCasing and NomeColuna property reads through it.
  ''' </summary>
  Private WithEvents _campoBase As New BaseLabeledTextBox(Metodos.TipoDado.Texto, False)

  ''' <summary>
  ''' Replacing the model changes at once the type and rules that formatting uses. The visible
  ''' children are not refreshed until the next VisibilidadeControles.
  ''' </summary>
  Public Property MeuCampoBase As BaseLabeledTextBox
    Get
      Return _campoBase
    End Get
    Set(value As BaseLabeledTextBox)
      _campoBase = value
    End Set
  End Property

  ''' <summary>
  ''' The type lives in MeuCampoBase. Data or DataHora switches the picker on, and Objeto shows the
  ''' buttons. Other types leave the current visibility as it is and only refresh.
  ''' </summary>
  Public Property MeuTipo As Metodos.TipoDado
    Get
      Return MeuCampoBase.MeuTipo
    End Get
    Set(value As Metodos.TipoDado)
      MeuCampoBase.MeuTipo = value
      Select Case MeuTipo
        Case Metodos.TipoDado.Texto, Metodos.TipoDado.Inteiro, Metodos.TipoDado.Numerico, Metodos.TipoDado.Moeda, Metodos.TipoDado.Hora
        Case Metodos.TipoDado.Data, Metodos.TipoDado.DataHora
          TemDateTimePicker = True
        Case Metodos.TipoDado.Objeto
          TemBotoes = True
      End Select
      VisibilidadeControles()
    End Set
  End Property

  Public Property DominioNumericoSuperior As Double
    Get
      Return MeuCampoBase.DominioNumericoSuperior
    End Get
    Set(value As Double)
      MeuCampoBase.DominioNumericoSuperior = value
    End Set
  End Property

  ''' <summary>
  ''' Lower numeric limit, stored as Double in MeuCampoBase and converted with CInt when the text is
  ''' formatted.
  ''' </summary>
  Public Property DominioNumericoInferior As Double
    Get
      Return MeuCampoBase.DominioNumericoInferior
    End Get
    Set(value As Double)
      MeuCampoBase.DominioNumericoInferior = value
    End Set
  End Property

  Public Property CharCasing As CharacterCasing
    Get
      Return MeuCampoBase.CharCasing
    End Get
    Set(value As CharacterCasing)
      MeuCampoBase.CharCasing = value
    End Set
  End Property

  ''' <summary>
  ''' Column name kept in MeuCampoBase. It is Overridable so a derived control can map it to
  ''' something else.
  ''' </summary>
  Public Overridable Property NomeColuna As String
    Get
      Return MeuCampoBase.NomeMeuCampo
    End Get
    Set(value As String)
      MeuCampoBase.NomeMeuCampo = value
    End Set
  End Property
#End Region

#Region " Trata Eventos de Teclado nos Controles "
#Region " Trata txtValor_KeyUp "
  Private Sub txtValor_KeyUp(sender As Object, e As KeyEventArgs) Handles _txtValor.KeyUp
    TeclaPressionada(e, True)

  End Sub
  ''' <summary>
  ''' Leaving the text box normalizes whatever was typed, even when the user leaves with the mouse
  ''' instead of Enter.
  ''' </summary>
  Private Sub txtValor_Leave(sender As Object, e As EventArgs) Handles _txtValor.Leave
    FormatarCaixaTexto()
  End Sub
#End Region

#Region " Trata dtpValores_changed"
  ''' <summary>
  ''' The combo box and the date picker share the text box's key handling, so Enter and Up move
  ''' focus from them too.
  ''' </summary>
  Private Sub cboValor_KeyUp(sender As Object, e As KeyEventArgs) Handles _cboValor.KeyUp
    TeclaPressionada(e, True)
  End Sub
  Private Sub dtpValor_KeyUp(sender As Object, e As KeyEventArgs) Handles _dtpValor.KeyUp
    TeclaPressionada(e, True)
  End Sub
  ''' <summary>
  ''' The date goes into the text box through VB's Date-to-String conversion and is then reformatted
  ''' for the field's type.
  ''' </summary>
  Private Sub dtpValor_ValueChanged(sender As Object, e As EventArgs) Handles _dtpValor.ValueChanged
    txtValor.Text = dtpValor.Value

    FormatarCaixaTexto()
  End Sub

#End Region
#Region " Trata Resize"
#Region " Trata txtValor_Resize"
  ''' <summary>
  ''' Resize handlers relay out the control, so changing a child's width through the *_Width
  ''' properties moves its neighbours and resizes the whole control.
  ''' </summary>
  Private Sub txtValor_Resize(sender As Object, e As System.EventArgs) Handles _txtValor.Resize
    PosicionarControles()
  End Sub
  Private Sub lblValor_Resize(sender As Object, e As System.EventArgs)
    PosicionarControles()
  End Sub
  Private Sub lblRetorno_Resize(sender As Object, e As System.EventArgs) Handles _lblRetorno.Resize
    PosicionarControles()
  End Sub
  Private Sub cboValor_Resize(sender As Object, e As System.EventArgs) Handles _cboValor.Resize
    PosicionarControles()
  End Sub

#End Region
  ''' <summary>
  ''' Order: store the index in the text box, format it through the shared key routine (Nothing
  ''' means no key), and then tell listeners.
  ''' </summary>
  Private Sub cboValor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _cboValor.SelectedIndexChanged
    cboValor_SelectedIndexChanged()
    TeclaPressionada(Nothing, True)
    ' Listeners receive the combo's displayed text, not the index. Selecting the third item,
    ' "Blue", puts "2" in txtValor but sends "Blue".
    RaiseEvent cboValor_IndiceSelecionadoMudou(cboValor.Text)        'RaiseEvent me diz que aconteceu uma mudança.
  End Sub
  'aqui eu disponho para o usuario uma forma de detectar que a mudança aconteceu
  Public Overridable Sub cboValor_SelectedIndexChanged()
    ' The zero-based index is what ends up in txtValor. Setting Modified lets code that checks
    ' TextBox.Modified see the change even though the user did not type it. Derived controls can
    ' override this to store something else.
    txtValor.Text = cboValor.SelectedIndex.ToString
    txtValor.Modified = True
  End Sub
  ' basta eu disparar (Raising) o evento na hora em que ocorrer uma alteração
  Public Event cboValor_IndiceSelecionadoMudou(ByVal NovoValor As String)

  Private Sub btnArquivoExcluir_Resize(sender As Object, e As EventArgs) Handles _btnArquivoExcluir.Resize
    PosicionarControles()
  End Sub

  Private Sub btnArquivoInserir_Resize(sender As Object, e As EventArgs) Handles _btnArquivoInserir.Resize
    PosicionarControles()
  End Sub


  Private Sub btnArquivoVisualizar_Resize(sender As Object, e As EventArgs) Handles _btnArquivoVisualizar.Resize
    PosicionarControles()
  End Sub

#End Region
#End Region

#Region " Propriedades dos Controles Filhos "

  ''' <summary>
  ''' Exposes the designer's label field. Assigning a new Label only replaces the reference; it is
  ''' not added to this control's Controls.
  ''' </summary>
  Public Property lblValor As Label
    Get
      Return _lblValor
    End Get
    Set(value As Label)
      _lblValor = value
    End Set
  End Property

  ''' <summary>
  ''' Caption text. Changing it does not relay out the control by itself.
  ''' </summary>
  Public Property Rotulo As String
      Get
      Return lblValor.Text
    End Get
    Set(value As String)
      lblValor.Text = value
    End Set
  End Property

  Public Property lblValor_Width As Integer
    Get
      Return lblValor.Width
    End Get
    Set(value As Integer)
      lblValor.Width = value
    End Set
  End Property

  ''' <summary>
  ''' Because _txtValor is declared WithEvents, assigning another TextBox rebinds the Handles
  ''' _txtValor handlers to it. The new box is not added to Controls.
  ''' </summary>
  Public Property txtValor As TextBox
    Get
      Return _txtValor
    End Get
    Set(value As TextBox)
      _txtValor = value
    End Set
  End Property

  ''' <summary>
  ''' Raw access to the text box; setting it does not format. Formatting happens on Leave or through
  ''' FormatarCaixaTexto.
  ''' </summary>
  Public Property Texto As String
    Get
      Return txtValor.Text
    End Get
    Set(value As String)
      txtValor.Text = value
    End Set
  End Property


  ''' <summary>
  ''' Setting the width fires txtValor_Resize, which relays out the control and resizes it.
  ''' </summary>
  Public Property txtValor_Width As Integer
    Get
      Return txtValor.Width
    End Get
    Set(value As Integer)
      txtValor.Width = value
    End Set
  End Property

  Public Property lblRetorno As Label
    Get
      Return _lblRetorno
    End Get
    Set(value As Label)
      _lblRetorno = value
    End Set
  End Property

  Public Property lblRetorno_Width As Integer
    Get
      Return lblRetorno.Width
    End Get
    Set(value As Integer)
      lblRetorno.Width = value
    End Set
  End Property

  Public Property cboValor As ComboBox
    Get
      Return _cboValor
    End Get
    Set(value As ComboBox)
      _cboValor = value
    End Set
  End Property


  Public Property cboValor_Width As Integer
    Get
      Return cboValor.Width
    End Get
    Set(value As Integer)
      cboValor.Width = value
    End Set
  End Property


  Public Property dtpValor As DateTimePicker
    Get
      Return _dtpValor
    End Get
    Set(value As DateTimePicker)
      _dtpValor = value
    End Set
  End Property

  Public Property dtpValor_Width As Integer
    Get
      Return dtpValor.Width
    End Get
    Set(value As Integer)
      dtpValor.Width = value
    End Set
  End Property

  ''' <summary>
  ''' The three button properties work like the other child accessors. TemBotoes reads and sets the
  ''' Visible flag on all three together.
  ''' </summary>
  Public Property btnArquivoInserir As Button
    Get
      Return _btnArquivoInserir
    End Get
    Set(value As Button)
      _btnArquivoInserir = value
    End Set
  End Property


  Public Property btnArquivoVisualizar As Button

    Get
      Return _btnArquivoVisualizar
    End Get
    Set(value As Button)
      _btnArquivoVisualizar = value
    End Set
  End Property

  Public Property btnArquivoExcluir As Button
    Get
      Return _btnArquivoExcluir
    End Get
    Set(value As Button)
      _btnArquivoExcluir = value
    End Set
  End Property

#End Region


End Class
