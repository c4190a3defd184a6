' Windows Forms editor for one romaneio, held in the Romaneio object _MyRom. It opens or creates
' the document, copies header fields between text boxes and that object, lists ERP clients and
' items in combos, and lets the user add piles (PilhaMad), each shown by a formPilha whose group
' box is stacked inside grpPILHAs. On save, data goes from the form through Form_To_objRom (which
' first normalizes every field with FormatarCampos) into MyRom and then to the XML file; on open,
' it goes from the file through XmlDoc_Abrir and Form_From_objRom into the text boxes. The form
' also reacts to Romaneio events: ListaPilhasMudou rebuilds the pile layout and
' ListaUndAlgumaPilhaMudou rewrites the totals header. The shared factories fill the object before
' Show, because Show raises Load, which fills the combos and selects the entries that match codes
' already in the text boxes.
Option Compare Binary
Option Explicit On

Imports Ixtato.Diversos
Imports MadeCubator.Romaneio

Public Class frmRomaneio

    ''' <summary>
    ''' Each form creates and owns its own Romaneio. WithEvents lets AtualizarCab and
    ''' grpPILHAs_Controls_Refresh handle its ListaUndAlgumaPilhaMudou and ListaPilhasMudou events.
    ''' </summary>
    Private WithEvents _MyRom As New Romaneio
    Public Property MyRom() As Romaneio
        Get
            Return Me._MyRom
        End Get
        Private Set(ByVal Value As Romaneio)
            Me._MyRom = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens with no preset path. The empty string never exists as a file, so the overload below
    ''' always shows the open dialog.
    ''' </summary>
    Public Shared Function retMeOpen(ByRef myMDIform As Form) As frmRomaneio
        Return retMeOpen(myMDIform, String.Empty)
    End Function

    ''' <summary>
    ''' Returns Nothing when neither the given path nor the path picked in the dialog points to an
    ''' existing file, including when the dialog is cancelled. So callers must test the result
    ''' before using it.
    ''' </summary>
    Public Shared Function retMeOpen(ByRef myMDIform As Form, ByVal sCaminhoArquivoRomaneio As String) As frmRomaneio
        retMeOpen = Nothing

        Dim myPathFile As String = sCaminhoArquivoRomaneio
        If Not IO.File.Exists(myPathFile) Then
            myPathFile = retOpenFilePath()
        End If
        If IO.File.Exists(myPathFile) Then

            retMeOpen = New frmRomaneio
            With retMeOpen
                ' The file is loaded into MyRom before its fields are copied to the text boxes.
                ' The copy must also come before Show, because Load (raised by Show) matches the
                ' client code in txtERP_Cliente against the ERP combo.
                Romaneio.XmlDoc_Abrir(.MyRom, myPathFile)
                Form_From_objRom(retMeOpen)
                If Not myMDIform Is Nothing Then .MdiParent = myMDIform
                .Show()
            End With 'frmRM
            ' The opened event is raised only after the form is visible, and it carries the path
            ' actually used, which may be the one chosen in the dialog.
            retMeOpen.RAISE_RomaneioAberto(myPathFile)
        End If
    End Function

    ''' <summary>
    ''' Creates an empty romaneio. The emitter is set before Show because Load reads
    ''' MeuEmissor.ERP_Gnt_CaminhoDB to fill the client and item combos.
    ''' </summary>
    Public Shared Function retMe(ByRef myMDIform As Form, ByVal meuEmissor As Emissor) As frmRomaneio
        Dim frmNovo As New frmRomaneio
        frmNovo.MyRom.MeuEmissor = meuEmissor
        If Not myMDIform Is Nothing Then frmNovo.MdiParent = myMDIform
        frmNovo.Show()
        Return frmNovo
    End Function

    Private Sub frmRomaneio_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PrepararControles()
    End Sub

    ''' <summary>
    ''' Order matters here. The ERP lists are filled before the SetCod calls, so any code already in
    ''' the text boxes can select its combo entry. Each unit combo gets a header text at index 0,
    ''' which ValidarNovaPilha treats as "nothing chosen." The remaining items are the enum names
    ''' that CriarPilhaMadeira parses back with StringToIndexEnum.
    ''' </summary>
    Private Sub PrepararControles()
        'PrepararControles:
        '¦   _Pré-configura textBox/combo Romaneio>Cliente de acordo com os ERPs 
        '¦   _Pré-configura os combos das grandezas com: Grandezas * unidades 

        '0001_Pré-configura os combos dos Clientes
        '0002_Pré-configura os combos dos Itens/Mercadorias
        ERP_PopuparClientes()
        ' After this call, both combos hold "Nome - ID" entries, or the error text if the ERP list
        ' could not be loaded.
        ERP_PopuparItens()
        '====================================================================
        cboERP_Cliente_SetCod()
        ' Selecting an entry raises the combo's SelectedIndexChanged, which writes the extracted
        ' code back into the matching text box.
        cboERP_Item_SetCod()
        '====================================================================

        '====================================================================
        '0003_Pré-configura os combos das grandezas com: Grandezas * unidades
        '0004_Pré-configura os combos das grandezas com: Grandezas * unidades
        '0005_Pré-configura os combos das grandezas com: Grandezas * unidades
        '0006_Pré-configura os combos das grandezas com: Grandezas * unidades

        With Me.cboGrndzENT_Esp.Items
            ' Clear keeps the combo from holding duplicate entries if this routine runs more than
            ' once on the same form.
            .Clear()
            .Add(" === Espessura de Entrada")
            .Add(PilhaMad.GrandezaLinear.Centimetros_Lineares.ToString)
            .Add(PilhaMad.GrandezaLinear.Metros_Lineares.ToString)
            .Add(PilhaMad.GrandezaLinear.Pes_Lineares.ToString)
            .Add(PilhaMad.GrandezaLinear.Polegas_Lineares.ToString)
        End With 'end Me.cboGrndzENT_Esp.Items
        ' Index 0 is the header, so a new form starts with no unit chosen, and validation blocks
        ' pile creation until the user picks one.
        Me.cboGrndzENT_Esp.SelectedIndex = 0

        '====================================================================
        With Me.cboGrndzENT_Lrg.Items
            .Clear()
            .Add(" === Largura de Entrada")
            .Add(PilhaMad.GrandezaLinear.Centimetros_Lineares.ToString)
            .Add(PilhaMad.GrandezaLinear.Metros_Lineares.ToString)
            .Add(PilhaMad.GrandezaLinear.Pes_Lineares.ToString)
            .Add(PilhaMad.GrandezaLinear.Polegas_Lineares.ToString)
        End With 'end Me.cboGrndzENT_Lrg.Items
        Me.cboGrndzENT_Lrg.SelectedIndex = 0

        '====================================================================
        With Me.cboGrndzENT_Cmp.Items
            .Clear()
            .Add(" === Comprimento de Entrada")
            .Add(PilhaMad.GrandezaLinear.Centimetros_Lineares.ToString)
            .Add(PilhaMad.GrandezaLinear.Metros_Lineares.ToString)
            .Add(PilhaMad.GrandezaLinear.Pes_Lineares.ToString)
            .Add(PilhaMad.GrandezaLinear.Polegas_Lineares.ToString)
        End With 'end Me.cboGrndzENT_Cmp.Items
        Me.cboGrndzENT_Cmp.SelectedIndex = 0

        '====================================================================
        With Me.cboGrndzSAD_Volume.Items
            .Clear()
            .Add(" === Volume de Saída ")
            .Add(PilhaMad.GrandezaCubica.Centimentros_Cubicos.ToString)
            .Add(PilhaMad.GrandezaCubica.Metros_Cubicos.ToString)
            .Add(PilhaMad.GrandezaCubica.Pes_Cubicos.ToString)
            .Add(PilhaMad.GrandezaCubica.Polegadas_Cubicas.ToString)
        End With 'end Me.cboGrndzSAD_Volume.Items
        Me.cboGrndzSAD_Volume.SelectedIndex = 0
        '====================================================================

        FormatarCampos()
        ' Lays out the piles already in MyRom, for example those loaded from a file. When this is
        ' a new romaneio with no piles, the group box ends up hidden.
        grpPILHAs_Controls_Refresh()

    End Sub

    ''' <summary>
    ''' Keyboard shortcuts for the whole form. Enter moves to the next field and Up to the previous
    ''' one, after the fields are normalized. F4 opens the HTML in an external browser, F9 sends
    ''' Alt+P, and F10 saves. Escape is matched but does nothing, and keyPressedWithShift is not
    ''' read.
    ''' </summary>
    Private Sub AcaoTecla(ByVal keyPressed As System.Windows.Forms.Keys, _
                          ByVal keyPressedWithShift As Boolean)
        Select Case keyPressed 'keyPressed
            Case Keys.Enter 'Toda tecla do Enter 
                If AcaoTecla_ReturnUp(keyPressed) Then
                    ' Sends a TAB to move focus forward. Up sends Shift+TAB ("+{TAB}") to move
                    ' back.
                    SendKeys.Send("{TAB}")
                End If

            Case Keys.Up
                If AcaoTecla_ReturnUp(keyPressed) Then
                    SendKeys.Send("+{TAB}")
                End If

            Case Keys.Escape

            Case Keys.F4
                Me.ExporMeuHTML()

            Case Keys.F9
                SendKeys.Send("%{P}")

            Case Keys.F10
                Me.SalvarRomaneio()
        End Select

    End Sub

    ''' <summary>
    ''' Runs FormatarCampos before focus leaves the field, so a code typed in txtERP_Cliente or
    ''' txtENT_CodItem is normalized and then selected in its combo. It returns True in every case,
    ''' so Enter and Up always move the focus.
    ''' </summary>
    Private Function AcaoTecla_ReturnUp(ByVal keyPressed As System.Windows.Forms.Keys) As Boolean
        Dim retBoo As Boolean = True
        FormatarCampos()
        With Me
            ' Compared by control name, so only the two code text boxes trigger a combo lookup.
            ' Any other control only gets the normalization.
            Select Case .ActiveControl.Name
                Case Me.txtERP_Cliente.Name
                    Me.cboERP_Cliente_SetCod()
                Case Me.txtENT_CodItem.Name
                    Me.cboERP_Item_SetCod()
            End Select
        End With 'end Me
        Return retBoo
    End Function 'end AcaoTecla_ReturnUp

    ''' <summary>
    ''' Fills the client combo from the ERP database path of the current emitter. On failure, the
    ''' combo is made visible and editable (DropDown) so that it can show the error text in
    ''' frPopular.MyComment instead of a list.
    ''' </summary>
    Private Sub ERP_PopuparClientes()

        Dim frPopular = _
              Me.MyRom.MyERPdef.PopularListaCliente(Me.MyRom.MeuEmissor.ERP_Gnt_CaminhoDB)
        If Not frPopular.MyReturnIsSucess Then
            Me.cboERP_Cliente.Visible = True
            Me.lblERP_Cliente.Visible = Me.cboERP_Cliente.Visible
            Me.cboERP_Cliente.DropDownStyle = ComboBoxStyle.DropDown
            Me.cboERP_Cliente.Text = frPopular.MyComment
        Else
            With Me.cboERP_Cliente.Items
                .Clear()
                ' Each entry is "Nome - ID". cboERP_Cliente_RetCod later relies on the ID being
                ' the final characters of the entry text.
                For Each el As ERP_Auxiliar.ERP_Cliente In Me.MyRom.MyERPdef.MyListaClientes
                    .Add(el.Nome & " - " & el.ID)
                Next
            End With
            With Me.cboERP_Cliente
                ' Sorting by text orders clients by name. That is why SetCod must scan the entries
                ' for a code instead of using the list order.
                .Sorted = True
                ' With an empty client list, the combo, its label and the code text box are all
                ' hidden.
                .Visible = (Me.cboERP_Cliente.Items.Count > 0)
                Me.lblERP_Cliente.Visible = Me.cboERP_Cliente.Visible
                Me.txtERP_Cliente.Visible = Me.cboERP_Cliente.Visible
            End With 'end Me.ERP_Cliente
        End If
    End Sub 'end ERP_PopuparClientes

    ''' <summary>
    ''' Same scheme as ERP_PopuparClientes, for items. On failure, the error text is shown in an
    ''' editable combo; on success, sorted "Nome - ID" entries are listed, and the controls are
    ''' hidden when the list is empty.
    ''' </summary>
    Private Sub ERP_PopuparItens()
        Dim frPopular = _
              Me.MyRom.MyERPdef.PopularListaITEM(Me.MyRom.MeuEmissor.ERP_Gnt_CaminhoDB)
        If Not frPopular.MyReturnIsSucess Then
            Me.cboENT_CodItem.Visible = True
            Me.lblENT_CodItem.Visible = Me.cboENT_CodItem.Visible
            Me.cboENT_CodItem.DropDownStyle = ComboBoxStyle.DropDown
            Me.cboENT_CodItem.Text = frPopular.MyComment
        Else
            With Me.cboENT_CodItem.Items
                .Clear()
                For Each el As ERP_Auxiliar.ERP_Item In Me.MyRom.MyERPdef.MyListaItens
                    .Add(el.Nome & " - " & el.ID)
                Next
            End With 'Me.cboENT_CodItem.Items
            With Me.cboENT_CodItem
                .Sorted = True
                .Visible = (Me.cboENT_CodItem.Items.Count > 0)
                Me.lblENT_CodItem.Visible = Me.cboENT_CodItem.Visible
                Me.txtENT_CodItem.Visible = Me.cboENT_CodItem.Visible
            End With 'end Me.cboENT_CodItem
        End If
    End Sub 'end ERP_PopuparItens

    ''' <summary>
    ''' Stores the code taken from the chosen entry in the text box's Tag. The text box is updated
    ''' only when a code was found. For ERPratico the code is always empty, so the text box keeps
    ''' what the user typed.
    ''' </summary>
    Private Sub cboERP_Cliente_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboERP_Cliente.SelectedIndexChanged
        Me.txtERP_Cliente.Tag = Me.cboERP_Cliente_RetCod(Me.cboERP_Cliente.Text)
        '08/03/2011 06:29pm    Alguns combos estavam sumindo ao mudar de opcao
        If Not Me.txtERP_Cliente.Tag = String.Empty Then
            Me.txtERP_Cliente.Text = CStr(Me.txtERP_Cliente.Tag)
        End If
    End Sub 'END cboERP_Cliente_SelectedIndexChanged

    ''' <summary>
    ''' Only Gerentao extracts a code. It takes the last FieldCodClienteSize characters of the
    ''' entry. For example, with size 5, "JOAO - 00012" gives "00012". The entry text must be at
    ''' least that long or Substring throws. For ERPratico, or for empty text, the result is an
    ''' empty string.
    ''' </summary>
    Private Function cboERP_Cliente_RetCod(ByVal cboERPclienteTEXT As String) As String
        Dim strKey As String = String.Empty
        If Not cboERPclienteTEXT = String.Empty Then
            With Me.MyRom.MyERPdef
                Select Case .TipoERP
                    Case ERP_Auxiliar.ERPsIxtaTo.Gerentao
                        strKey = cboERPclienteTEXT.Substring(cboERPclienteTEXT.Length - _
                                                        Me.MyRom.MyERPdef.FieldCodClienteSize,
                                                        Me.MyRom.MyERPdef.FieldCodClienteSize)
                    Case ERP_Auxiliar.ERPsIxtaTo.ERPratico

                End Select
            End With 'end Me.MyRom.MyERPdef
        End If 'Not cboERPclienteTEXT = String.Empty
        Return strKey
    End Function 'end cboERP_Cliente_RetCod

    ''' <summary>
    ''' Linear scan for the first combo entry whose extracted code equals the text box text. Returns
    ''' True and selects that entry when found; otherwise the selection is left unchanged and it
    ''' returns False.
    ''' </summary>
    Private Function cboERP_Cliente_SetCod() As Boolean
        cboERP_Cliente_SetCod = False
        For iCom As Integer = 0 To Me.cboERP_Cliente.Items.Count - 1
            ' The text box has already been filled to the ERP field size by FormatarCampos. This
            ' lets a short typed code such as "12" match an extracted "00012" under Gerentao.
            If Me.txtERP_Cliente.Text = cboERP_Cliente_RetCod(Me.cboERP_Cliente.Items(iCom).ToString) Then
                Me.cboERP_Cliente.SelectedIndex = iCom
                cboERP_Cliente_SetCod = True
                Exit For
            End If
        Next iCom
    End Function 'end cboERP_Cliente_SetCod

    ''' <summary>
    ''' Item counterpart of the client handler: it copies the code extracted from the chosen entry
    ''' into txtENT_CodItem only when the code is not empty.
    ''' </summary>
    Private Sub cboENT_CodItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles cboENT_CodItem.SelectedIndexChanged
        Me.txtENT_CodItem.Tag = Me.cboENT_CodItem_RetCod(Me.cboENT_CodItem.Text)
        '08/03/2011 06:29pm    Alguns combos estavam sumindo ao mudar de opcao
        If Not Me.txtENT_CodItem.Tag = String.Empty Then
            Me.txtENT_CodItem.Text = CStr(Me.txtENT_CodItem.Tag)
        End If
    End Sub 'END cboENT_CodItem_SelectedIndexChanged

    ''' <summary>
    ''' Extracts the last FieldCodItemSize characters of the entry for Gerentao, so with size 4,
    ''' "PINUS - 0031" gives "0031". Entries shorter than the size make Substring throw. ERPratico
    ''' and empty text return an empty string.
    ''' </summary>
    Private Function cboENT_CodItem_RetCod(ByVal cboERPitemTEXT As String) As String
        Dim strKey As String = String.Empty
        If Not cboERPitemTEXT = String.Empty Then
            With Me.MyRom.MyERPdef
                Select Case .TipoERP
                    Case ERP_Auxiliar.ERPsIxtaTo.Gerentao
                        strKey = cboERPitemTEXT.Substring(cboERPitemTEXT.Length - _
                                                        Me.MyRom.MyERPdef.FieldCodItemSize,
                                                        Me.MyRom.MyERPdef.FieldCodItemSize)
                    Case ERP_Auxiliar.ERPsIxtaTo.ERPratico

                End Select
            End With 'end Me.MyRom.MyERPdef
        End If 'Not cboERPitemTEXT = String.Empty
        Return strKey
    End Function 'end cboENT_CodItem_RetCod

    ''' <summary>
    ''' Selects the first item entry whose code equals txtENT_CodItem.Text and returns True. Returns
    ''' False without changing the selection when no entry matches or the list is empty.
    ''' </summary>
    Public Function cboERP_Item_SetCod() As Boolean
        cboERP_Item_SetCod = False
        For iCom As Integer = 0 To Me.cboENT_CodItem.Items.Count - 1
            If Me.txtENT_CodItem.Text = cboENT_CodItem_RetCod(Me.cboENT_CodItem.Items(iCom).ToString) Then
                Me.cboENT_CodItem.SelectedIndex = iCom
                cboERP_Item_SetCod = True
                Exit For
            End If
        Next iCom
    End Function 'end cboERP_Item_SetCod

    ''' <summary>   Formatar campos do form que está sendo tratado.</summary>
    Protected Friend Sub FormatarCampos()
        ' The title is rebuilt on every call. After a save, it therefore shows the new file name,
        ' the current ID and the last update date.
        Me.Text = IO.Path.GetFileName(Me.MyRom.MyPathFile) & " - " & Me.MyRom.MyID & _
                    " LastUpDate:" & MyRom.DateLastUpDate
        With Me.MyRom.MyERPdef
            Select Case .TipoERP
                Case ERP_Auxiliar.ERPsIxtaTo.Gerentao
                    ' Calls chrEsq with the ERP field size and the fill text "0" for Gerentao, and
                    ' with an empty fill text for ERPratico, so the codes take the form the combo
                    ' lookups compare against. Only the client code is trimmed afterwards.
                    Me.txtERP_Cliente.Text = Metodos.chrEsq(Me.txtERP_Cliente.Text, Me.MyRom.MyERPdef.FieldCodClienteSize, "0").Trim
                    Me.txtENT_CodItem.Text = Metodos.chrEsq(Me.txtENT_CodItem.Text, Me.MyRom.MyERPdef.FieldCodItemSize, "0")

                Case ERP_Auxiliar.ERPsIxtaTo.ERPratico
                    Me.txtERP_Cliente.Text = Metodos.chrEsq(Me.txtERP_Cliente.Text, Me.MyRom.MyERPdef.FieldCodClienteSize, "").Trim
                    Me.txtENT_CodItem.Text = Metodos.chrEsq(Me.txtENT_CodItem.Text, Me.MyRom.MyERPdef.FieldCodItemSize, "")

            End Select
        End With 'end Me.MyRom.MyERPdef
        ' Header text fields are trimmed and upper-cased, and the entry dimensions are formatted
        ' with one decimal place. FormatarCampos runs before every read of these values, so the
        ' stored romaneio always receives the normalized text.
        Me.txtRomCliente.Text = Me.txtRomCliente.Text.Trim.ToUpper
        Me.txtRomDestino.Text = Me.txtRomDestino.Text.Trim.ToUpper
        Me.txtRomNumPedido.Text = Me.txtRomNumPedido.Text.Trim.ToUpper
        Me.txtRomDataEmissao.Text = Metodos.MontarData(Me.txtRomDataEmissao.Text)
        Me.txtGrndzENT_Esp.Text = Metodos.FormatNum(Me.txtGrndzENT_Esp.Text, 1)
        Me.txtGrndzENT_Lrg.Text = Metodos.FormatNum(Me.txtGrndzENT_Lrg.Text, 1)
        Me.txtGrndzENT_Cmp.Text = Metodos.FormatNum(Me.txtGrndzENT_Cmp.Text, 1)

        '============================================================================================
        'buscando evitar ZER0 peças por pacote, uma vez que minha (pilha/PilhaEntrada) exige PILHA 
        'com PELO MENOS UMA PEÇA 
        If IsNumeric(Me.txtENT_PecasPorPacote.Text) Then
            ' Any value below 1 becomes 1. For example, "0" or "0.5" becomes "1", while "3" is
            ' kept, and the value is then formatted with no decimals.
            If CDbl(Me.txtENT_PecasPorPacote.Text) < 1 Then
                Me.txtENT_PecasPorPacote.Text = CStr("1")
            End If
        Else
            ' Non-numeric input, including an empty box after a double-click clear, is also
            ' replaced by 1 piece.
            Me.txtENT_PecasPorPacote.Text = CStr("1")
        End If
        Me.txtENT_PecasPorPacote.Text = Metodos.FormatNum(Me.txtENT_PecasPorPacote.Text, 0)
        Me.txtENT_Especie.Text = Me.txtENT_Especie.Text.Trim.ToUpper
        Me.txtENT_NumeroPacote.Text = Me.txtENT_NumeroPacote.Text.Trim.ToUpper
        ' Normalization then moves on to the controls of every pile shown on the form.
        Me.FormatarCampos_LstPilha()
    End Sub 'end FormatarCampos

    ''' <summary>
    ''' Rebuilds the pile group caption from the romaneio totals. It lists each volume sum, then
    ''' each area sum, then each length sum, each in parentheses with its own unit name and the
    ''' number of decimals set on the romaneio for that kind of sum, and ends with the total piece
    ''' count. For example, with one volume sum and 12 pieces, the text is " (value Metros_Cubicos)
    ''' (12 Peças.Totais) ". It runs whenever any pile's unit list raises ListaUndAlgumaPilhaMudou.
    ''' </summary>
    Protected Friend Sub AtualizarCab() Handles _MyRom.ListaUndAlgumaPilhaMudou
        'Atualizar cabecera:
        '  Atualiza Volumes de saída
        '  Atualiza Areas de _saída
        '  Atualiza Comprimentos de saída
        '  Atualiza Pecas
        Dim strTexto As String
        strTexto = String.Empty

        '##############################################################################
        With Me.MyRom
            'SOMA VOLUMES&[grandeza]
            For Each xM As SomaVolume In MyRom.lstVolumes
                strTexto = strTexto & " " & _
                    "(" & Metodos.FormatNum(xM.MeValor, .DecVolumeSaida) & " " & xM.MinhaGrandeza.ToString & ")"
            Next 'end For Each xM As SomaVolume In Me.MyRom.lstVolumes
            '##############################################################################

            'SOMA AREAS&[grandeza]
            For Each xA As SomaArea In MyRom.lstAreas
                strTexto = strTexto & " " & _
                    "(" & Metodos.FormatNum(xA.MeValor, .DecAreaSaida) & " " & xA.MinhaGrandeza.ToString & ")"
            Next 'end For Each xA As SomaArea In Me.MyRom.lstAreas
            '##############################################################################

            'SOMA COMPRIMENTOS&[grandeza]
            For Each xA As SomaComprimento In MyRom.lstComprimentos
                strTexto = strTexto & " " & _
                    "(" & Metodos.FormatNum(xA.MeValor, .DecComprimentoSaida) & " " & _
                     xA.MinhaGrandeza.ToString & ")"
            Next 'end For Each xA As SomaComprimento In Me.MyRom.lstComprimentos
            '##############################################################################
            'SOMA PECAS
            strTexto = strTexto & " " & _
                       "(" & Metodos.FormatNum(.MinhasPecasTotais.ToString, 0) & " " & "Peças.Totais)"
        End With 'END WITH ME.MYROM
        '##############################################################################
        Me.grpPILHAs.Text = strTexto & " "
    End Sub 'end AtualizarCab

    Private Sub FormatarCampos_LstPilha()


        ' Piles without an interface object are skipped. grpPILHAs_Controls_Refresh creates the
        ' missing interfaces the next time the layout is rebuilt.
        For Each Pil As PilhaMad In MyRom.lstPILHAS

            '=========================================================================================
            '=========================================================================================
            If Not Pil.objInterFace Is Nothing Then

                Dim frmPIL As formPilha = retFormPilha(Pil.objInterFace)
                frmPIL.FormatarValorControles()

            End If 'Not Pil.objInterFace Is Nothing
        Next 'end  each pil as pilhamadeira
    End Sub 'end FormatarCampos_LstPilha

    ''' <summary>
    ''' Checks the four unit combos in order: thickness, width, length and output volume. It stops
    ''' at the first combo still on its header entry (index 0), shows a message and focuses that
    ''' combo. CriarPilhaMadeira creates the pile only when the returned FunctionReg reports
    ''' success.
    ''' </summary>
    Private Function ValidarNovaPilha() As FunctionReg
        'Avaliar
        Dim retValidacao As New FunctionReg

        With Me
            If .cboGrndzENT_Esp.SelectedIndex = 0 Then
                MessageBox.Show("Selecione a Grandeza de ENTRADA da ESPESSURA!")
                .cboGrndzENT_Esp.Focus()
            ElseIf Me.cboGrndzENT_Lrg.SelectedIndex = 0 Then
                MessageBox.Show("Selecione a Grandeza de ENTRADA da LARGURA!")
                .cboGrndzENT_Lrg.Focus()
            ElseIf Me.cboGrndzENT_Cmp.SelectedIndex = 0 Then
                MessageBox.Show("Selecione a Grandeza de ENTRADA dO COMPRIMENTO!")
                .cboGrndzENT_Cmp.Focus()
            ElseIf Me.cboGrndzSAD_Volume.SelectedIndex = 0 Then
                MessageBox.Show("Selecione a Grandeza de SAÍDA da VOLUME!")
                .cboGrndzSAD_Volume.Focus()
            Else
                ' Reached only when all four combos have a real unit selected.
                retValidacao.MyReturn = FunctionReg.RETs.ErroInderteminado_ER0
            End If 'end If Me.cboGrndzENT_Esp.SelectedIndex = 0
        End With
        Return retValidacao
    End Function 'end ValidarNovaPilha

    ''' <summary>
    ''' Normalizes the fields first so the CDbl conversions below read formatted numbers and a piece
    ''' count of at least 1. Then it validates the unit choices, asks MyRom to add the pile, and on
    ''' success attaches a formPilha to the new pile and focuses its list.
    ''' </summary>
    Private Sub CriarPilhaMadeira()
        FormatarCampos()
        If Not Me.ValidarNovaPilha.MyReturnIsSucess Then
            Exit Sub
        End If
        Dim retFunctionReg As FunctionReg
        With Me.MyRom
            ' Entry units are read back from the combo texts, which are enum names. Output length
            ' and area are always Metros_Lineares and Metros_Quadrados; only the output volume
            ' unit comes from the form. The piece count passes through CDbl and then CInt, so the
            ' text must be numeric.
            retFunctionReg = .AddNovaPlhaMad(Me.txtENT_Especie.Text, _
                            CType(Metodos.StringToIndexEnum(Me.cboGrndzENT_Esp.Text, GetType(PilhaMad.GrandezaLinear)), PilhaMad.GrandezaLinear), _
                            CType(Metodos.StringToIndexEnum(Me.cboGrndzENT_Lrg.Text, GetType(PilhaMad.GrandezaLinear)), PilhaMad.GrandezaLinear), _
                            CType(Metodos.StringToIndexEnum(Me.cboGrndzENT_Cmp.Text, GetType(PilhaMad.GrandezaLinear)), PilhaMad.GrandezaLinear), _
                            PilhaMad.GrandezaLinear.Metros_Lineares, _
                            PilhaMad.GrandezaArea.Metros_Quadrados, _
                            CType(Metodos.StringToIndexEnum(Me.cboGrndzSAD_Volume.Text, GetType(PilhaMad.GrandezaCubica)), PilhaMad.GrandezaCubica), _
                            CDbl(Me.txtGrndzENT_Esp.Text), _
                            CDbl(Me.txtGrndzENT_Lrg.Text), _
                            CDbl(Me.txtGrndzENT_Cmp.Text), _
                            CInt(CDbl(Me.txtENT_PecasPorPacote.Text)), _
                            Me.txtENT_NumeroPacote.Text, Me.txtENT_CodItem.Text)
        End With

        ' On failure, the romaneio's message is shown and no interface is created.
        If Not retFunctionReg.MyReturnIsSucess Then
            MessageBox.Show(retFunctionReg.MyComment)
        Else

            ' The new pile is assumed to be the last one in lstPILHAS. Its formPilha is built
            ' before the layout refresh so the refresh can place its group box.
            With Me.MyRom.lstPILHAS.Last
                .objInterFace = New formPilha(Me.MyRom.lstPILHAS.Last, Me)
                Me.grpPILHAs_Controls_Refresh()
            End With 'END WITH PILHA
            If Me.MyRom.lstPILHAS.Count > 0 Then
                retFormPilha(Me.MyRom.lstPILHAS.Last.objInterFace).FocarControlLista()
            End If
        End If 'End If NOT RETURN FUNCTION...
    End Sub 'END CriarPilhaMadeira

    ''' <summary>
    ''' Rebuilds the whole pile panel. All child controls are removed, and each pile's group box is
    ''' stacked top-down starting at 20, with each next top set to the previous top plus its height.
    ''' The panel height is 40 plus the sum of the heights. For example, two boxes of height 100 get
    ''' tops 20 and 120, and a panel height of 240.
    ''' </summary>
    Protected Friend Sub grpPILHAs_Controls_Refresh() Handles _MyRom.ListaPilhasMudou
        Me.grpPILHAs.Controls.Clear() 'apagar controles
        Dim intTOP As Integer = 20
        Dim intHeight As Integer = intTOP * 2
        For Each pil As PilhaMad In Me.MyRom.lstPILHAS
            '### BUSCANDO pil.OBJINTERFACE CASO TENHA SIDO DESTRUIDA ###################
            If pil.objInterFace Is Nothing Then
                ' Interfaces are created on demand here, which covers piles loaded from a file or
                ' piles whose interface was cleared.
                pil.objInterFace = New formPilha(pil, Me)
            End If

            '##############################################################################
            If Not pil.objInterFace Is Nothing Then
                Dim frmPIL As formPilha = retFormPilha(pil.objInterFace)
                With frmPIL.grpPilha
                    .Top = intTOP
                    .Left = 10
                    .Width = Me.grpPILHAs.Width
                    ' The caption shows the total pile count plus the box position, not the pile's
                    ' own index.
                    .Text = Me.MyRom.lstPILHAS.Count.ToString & " - " & _
                            "Top:" & CStr(.Top) & " Height:" & CStr(.Height)
                    intHeight = intHeight + .Height
                    intTOP = .Top + .Height
                End With 'frmPIL.GRPpilha
                ' The list is refreshed before the box is added to the panel, and ResizeControls
                ' runs after, once the box is a child of grpPILHAs.
                frmPIL.RefreListBOX()
                Me.grpPILHAs.Controls.Add(frmPIL.grpPilha)
                frmPIL.ResizeControls()
            End If 'Not pil.objInterFace Is Nothing
        Next 'end -> for each pil as pilham

        With Me.grpPILHAs
            .Visible = True
            .Height = intHeight
        End With 'end Me.grpPILHAS
        ' This line decides the final visibility: the panel is hidden when there are no piles,
        ' after the height has been set.
        Me.grpPILHAs.Visible = Not (Me.MyRom.lstPILHAS.Count = 0)
        Me.Refresh()
        '===========================================================================
        '============================================================================================
    End Sub 'end grpPILHAs_Controls_Refresh


    ''' <summary>
    ''' Casts a pile's interface object to formPilha. DirectCast throws if the object is of another
    ''' type and returns Nothing for Nothing.
    ''' </summary>
    Private Shared Function retFormPilha(ByRef objFromPilha As Object) As formPilha
        retFormPilha = DirectCast(objFromPilha, formPilha)
    End Function 'end retFormPilha

    ''' <summary>
    ''' Raised after a successful write to disk, with the path used. Nothing is raised when the user
    ''' cancels.
    ''' </summary>
    Public Event RomaneioSalvo(ByVal caminhoArquivoRomaneio As String)

    Public Event RomaneioAberto(ByVal caminhoArquivoRomaneio As String)

    ''' <summary>
    ''' Public so the shared retMeOpen can raise RomaneioAberto on the new instance.
    ''' </summary>
    Public Sub RAISE_RomaneioAberto(ByVal caminhoArquivoRomaneio As String)
        RaiseEvent RomaneioAberto(caminhoArquivoRomaneio)
    End Sub 'end Raise_RomaneioAberto


    Private Sub btnNewPilha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewPilha.Click
        Me.CriarPilhaMadeira()
    End Sub 'end btnNewPilha_Click

    ''' <summary>
    ''' Copies the picked date as short date text, then lets FormatarCampos rebuild it through
    ''' MontarData, so picked and typed dates end up in the same format.
    ''' </summary>
    Private Sub dtpRomDataEmissao_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpRomDataEmissao.ValueChanged
        Me.txtRomDataEmissao.Text = Me.dtpRomDataEmissao.Value.ToShortDateString
        FormatarCampos()
        Me.txtRomDataEmissao.Focus()
    End Sub 'end dtpRomDataEmissao_ValueChanged

    Private Sub frmRomaneio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Me.AcaoTecla(e.KeyCode, e.Shift)
    End Sub 'end frmRomaneio_KeyDown

    ''' <summary>
    ''' Refreshes the HTML preview each time its tab is selected, matching tabs by their caption
    ''' text. No print and no tab switch are requested, since the user is already on that tab.
    ''' </summary>
    Private Sub tabRomaneio_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabRomaneio.SelectedIndexChanged
        If Not Me.tabRomaneio.SelectedTab.Text.Trim = String.Empty Then
            Select Case Me.tabRomaneio.SelectedTab.Text
                Case Me.tabPG_html.Text
                    Me.AtualizarWebControle(False, False)
            End Select
        End If
    End Sub 'end tabRomaneio_SelectedIndexChanged 

    ''' <summary>
    ''' Double-clicking any of these fields clears it. The next FormatarCampos pass then applies
    ''' that field's rule, for example filling the piece count back to 1.
    ''' </summary>
    Private Sub txtRomCliente_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRomCliente.DoubleClick
        Me.txtRomCliente.Text = String.Empty
    End Sub 'end txtRomCliente_DoubleClick

    Private Sub txtRomDestino_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRomDestino.DoubleClick
        Me.txtRomDestino.Text = String.Empty
    End Sub 'end txtRomDestino_DoubleClick

    Private Sub txtRomDataEmissao_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRomDataEmissao.DoubleClick
        Me.txtRomDataEmissao.Text = String.Empty
    End Sub 'end txtRomDataEmissao_DoubleClick

    Private Sub txtRomNumPedido_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRomNumPedido.DoubleClick
        Me.txtRomNumPedido.Text = String.Empty
    End Sub 'end txtRomNumPedido_DoubleClick

    Private Sub txtGrndzENT_Esp_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGrndzENT_Esp.DoubleClick
        Me.txtGrndzENT_Esp.Text = String.Empty
    End Sub 'end txtGrndzENT_Esp_DoubleClick

    Private Sub txtGrndzENT_Lrg_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGrndzENT_Lrg.DoubleClick
        Me.txtGrndzENT_Lrg.Text = String.Empty
    End Sub 'end txtGrndzENT_Lrg_DoubleClick

    Private Sub txtGrndzENT_Cmp_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGrndzENT_Cmp.DoubleClick
        Me.txtGrndzENT_Cmp.Text = String.Empty
    End Sub 'end txtGrndzENT_Cmp_DoubleClick

    ''' <summary>
    ''' Once cleared, this field is not numeric, so the next normalization sets it to "1".
    ''' </summary>
    Private Sub txtENT_PecasPorPacote_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtENT_PecasPorPacote.DoubleClick
        Me.txtENT_PecasPorPacote.Text = String.Empty
    End Sub 'end txtENT_PecasPorPacote_DoubleClick

    Private Sub txtENT_NumeroPacote_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtENT_NumeroPacote.DoubleClick
        Me.txtENT_NumeroPacote.Text = String.Empty
    End Sub 'end txtENT_NumeroPacote_DoubleClick

    Private Sub txtENT_Especie_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtENT_Especie.DoubleClick
        Me.txtENT_Especie.Text = String.Empty
    End Sub 'end txtENT_Especie_DoubleClick

    ''' <summary>
    ''' Keeps the pile panel 5 pixels from the left and as wide as the form minus 7 pixels. Each
    ''' box's width is reset to the panel width on the next layout refresh.
    ''' </summary>
    Private Sub frmRomaneio_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With Me.grpPILHAs
            .Left = 5
            .Width = (Me.Width - (.Left + 2))
        End With 'Me.grpPILHAs
    End Sub 'end  frmRomaneio_Resize

    ''' <summary>
    ''' Always asks for a new path, even if the romaneio already has one. The ID is renewed before
    ''' writing, so the copy gets its own identity. MyPathFile is overwritten even when the dialog
    ''' is cancelled; it then becomes empty, and the next SalvarRomaneio will prompt for a path.
    ''' </summary>
    Public Sub SalvarComoRomaneio()

        Me.Form_To_objRom()
        With Me.MyRom
            .MyPathFile = retSaveFilePath(Me)
            If Not .MyPathFile = String.Empty Then
                .MyID_ReNew()
                .MyXmlDocument.Save(.MyPathFile)
                RaiseEvent RomaneioSalvo(.MyPathFile)
            End If 'If Not .MyPathFile = String.Empty
        End With 'end With Me.MyRom
        Me.FormatarCampos()

    End Sub 'end SalvarComoRomaneio

    ''' <summary>
    ''' Handles three cases. With no path yet, it asks for one. With a path whose file still exists,
    ''' it saves in place without asking. With a path whose file is gone, it asks whether to choose
    ''' a new location; answering No skips the save.
    ''' </summary>
    Public Sub SalvarRomaneio()
        'SalvarRomaneio: ENVELOPA E INTERAGE DIRECTO COM O usuário enquanto _
        '¦       salva o formulário depois de chamar Form_To_objRom()

        '0000_ envelopa e interaje directo com o usuário
        '0001_Chama funcao para salvar o formulario do app atual (ORIGEM )
        '0005_ Atualizar  campos na tela
        '==========================================================================================

        '===========================================================================
        'PREPARAR PARA EVENTO RomOK
        Me.Form_To_objRom()
        Dim myPathFile As String = Me.MyRom.MyPathFile

        If myPathFile = String.Empty Then
            myPathFile = retSaveFilePath(Me)
        Else
            If Not IO.File.Exists(myPathFile) Then
                Dim MsgAviso As String
                MsgAviso = String.Empty
                MsgAviso = MsgAviso & "Atenção!!!" & vbNewLine & vbNewLine
                MsgAviso = MsgAviso & "O arquivo desse Romaneio não foi encontrado!" & vbNewLine
                MsgAviso = MsgAviso & "Deseha escolher outro caminho (Novo nome ou local para o arquivo)?" & vbNewLine & vbNewLine & vbNewLine
                MsgAviso = MsgAviso & "Nome do Arquivo :" & IO.Path.GetFileName(myPathFile) & vbNewLine
                MsgAviso = MsgAviso & "Local do Arquivo :" & IO.Path.GetDirectoryName(myPathFile) & vbNewLine
                ' MsgBox returns Yes or No here; any answer other than Yes leaves the path empty
                ' so nothing is written.
                If MsgBox(MsgAviso, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    myPathFile = retSaveFilePath(Me)
                Else 'Não deseja salvar em outro lugar ou com outro nome 
                    myPathFile = String.Empty
                End If 'END If MsgBox(MsgAviso, MsgBoxStyle.YesNo)
            End If 'If Not IO.File.Exists(myPathFile)
        End If 'If myPathFile = String.Empty


        '======================================================================================
        If Not myPathFile = String.Empty Then 'If Not myPathFile = String.Empty
            ' The path is stored only when the write will happen, so the romaneio keeps its old
            ' path when the save is skipped.
            Me.MyRom.MyPathFile = myPathFile
            Me.MyRom.MyXmlDocument.Save(Me.MyRom.MyPathFile)
            RaiseEvent RomaneioSalvo(myPathFile)
        End If 'If Not myPathFile = String.Empty
        ' Runs whether or not the file was written, so the title reflects the current path and ID.
        Me.FormatarCampos()
        '==========================================================================================
    End Sub 'end SalvarRomaneio

    ''' <summary>
    ''' Normalizes first, then pushes the header fields into MyRom. Every save, HTML export and
    ''' browser refresh calls this before reading MyRom, so edits made only in the text boxes are
    ''' never lost. Pile data is not copied here; it already lives in MyRom.
    ''' </summary>
    Private Sub Form_To_objRom()
        'Form_To_objRom: TENTA SALVAR O FORMULÁRIO EM OBJ RM
        '0001_TENTA SALVAR O FORMULÁRIO EM OBJ RM
        FormatarCampos()
        Me.MyRom.ERP_CodCliente = Me.txtERP_Cliente.Text
        Me.MyRom.Cliente = Me.txtRomCliente.Text
        Me.MyRom.DataEmisao = Me.txtRomDataEmissao.Text
        Me.MyRom.Destino = Me.txtRomDestino.Text
        Me.MyRom.NumeroPedido = Me.txtRomNumPedido.Text

    End Sub 'end Form_To_objRom

    ''' <summary>
    ''' Reverse of Form_To_objRom for the same five header fields. It is shared and takes the form,
    ''' because retMeOpen calls it before the new form is shown.
    ''' </summary>
    Private Shared Sub Form_From_objRom(ByRef frmRV As frmRomaneio)
        With frmRV
            .txtRomCliente.Text = .MyRom.Cliente
            .txtRomDataEmissao.Text = .MyRom.DataEmisao
            .txtRomDestino.Text = .MyRom.Destino
            .txtRomNumPedido.Text = .MyRom.NumeroPedido
            .txtERP_Cliente.Text = .MyRom.ERP_CodCliente
        End With
    End Sub 'end Form_From_objRom

    Public Sub ExporMeuHTML()
        'ExporMeuHTML:
        '0000_Debug o formulário
        '0001_CAMINHO COMPLETO DO ARQUIVO
        '0005_ Abre o arquivo no navegador externo
        '###########################################################################
        Me.Form_To_objRom()
        ' RomHTML is read after the form data has been pushed into MyRom, so the page reflects the
        ' current fields. If no file exists at the returned path, the method returns silently.
        Dim myPathFile As String = Me.MyRom.RomHTML
        '###########################################################################
        If Not IO.File.Exists(myPathFile) Then
            Exit Sub
        End If
        '###########################################################################
        IxtatoHtml.HtmlDocument.AbrirNoBrowserExternoViaDiagnostics(myPathFile)
    End Sub 'end ExporMeuHTML

    ''' <summary>
    ''' Loads the romaneio's HTML into the embedded browser. Optionally, it first switches to the
    ''' tab at index 1 and afterwards opens the print preview. If the HTML file does not exist,
    ''' nothing changes.
    ''' </summary>
    Public Sub AtualizarWebControle(ByVal booImprimir As Boolean, _
                ByVal booSelecionarTabHTML As Boolean)
        'AtualizarWebControle:
        '0000_Debug o formulário
        '0001 Connstroi arquivo
        '0005_ Exporta html e atualiza browser (saída é temporária)
        '###########################################################################
        Me.Form_To_objRom()
        Dim myPathFile As String = Me.MyRom.RomHTML()
        '###########################################################################'
        If Not IO.File.Exists(myPathFile) Then
            Exit Sub
        End If
        With Me

            If booSelecionarTabHTML Then
                ' Checked first so the tab is not switched again when it is already selected; a
                ' switch would raise tabRomaneio_SelectedIndexChanged.
                If Not .tabRomaneio.SelectedIndex = 1 Then
                    .tabRomaneio.SelectTab(1)
                End If 'end If Not .tabRomaneio.SelectedIndex = 1
            End If

            '( ATUALIZA brOWSER
            .webROM.Navigate(myPathFile)
            '###########################################################################'

            If booImprimir Then
                .webROM.ShowPrintPreviewDialog()
            End If 'end If booImprimir
        End With 'With Me
    End Sub 'end AtualizarWebControle

    ''' <summary>
    ''' Shows a save dialog owned by the form, starting in My Documents and filtered to .msrom
    ''' files. Returns the chosen path, or an empty string on cancel. Callers treat the empty string
    ''' as "do not save."
    ''' </summary>
    Private Shared Function retSaveFilePath(ByRef frmROM As frmRomaneio) As String
        Dim strTextFile As String
        strTextFile = String.Empty

        Using SaveFileDialog As New SaveFileDialog()
            With SaveFileDialog
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                .Filter = "Romaneios IxtaTo (*.msrom)|*.msrom|Qualquer arquivo (*.*)|*.*"
                If .ShowDialog(frmROM) = DialogResult.OK Then
                    strTextFile = SaveFileDialog.FileName
                    Return strTextFile
                Else
                    Return String.Empty
                End If
            End With 'end with SaveFileDialog 
        End Using 'end Using SaveFileDialog As New SaveFileDialog()
    End Function 'end retSaveFilePath

    ''' <summary>
    ''' Parameterless form used by the shared retMeOpen, which has no form instance yet; it passes
    ''' Nothing as the form.
    ''' </summary>
    Private Shared Function retOpenFilePath() As String
        Dim frmROM As frmRomaneio = Nothing
        Return retOpenFilePath(frmROM)
    End Function 'end retOpenFilePath

    ''' <summary>
    ''' Shows an open dialog starting in My Documents with the .msrom filter. It returns the chosen
    ''' file name, or an empty string when the dialog is cancelled. retMeOpen then treats that empty
    ''' string as a missing file.
    ''' </summary>
    Private Shared Function retOpenFilePath(ByRef frmROM As frmRomaneio) As String
        Dim strTextFile As String
        strTextFile = String.Empty

        Using OpenFileDialog As New OpenFileDialog()
            With OpenFileDialog
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                .Filter = "Romaneios IxtaTo (*.msrom)|*.msrom|Qualquer arquivo (*.*)|*.*"
                If frmROM Is Nothing Then
                    If .ShowDialog(frmROM) = DialogResult.OK Then
                        strTextFile = .FileName
                    End If
                Else
                    If .ShowDialog() = DialogResult.OK Then
                        strTextFile = .FileName
                    End If
                End If
            End With 'end with OpenFileDialog 
        End Using 'end Using OpenFileDialog As New OpenFileDialog()
        Return strTextFile
    End Function 'end retOpenFilePath

End Class
