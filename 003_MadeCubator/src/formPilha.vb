' Lets the user edit one pile of timber units inside a GroupBox that the caller hosts. The
' constructor builds every child control by code and lays each one out relative to another. It
' fills the fixed dimensions from the pile and loads the ERP item list. Adding, editing and
' deleting units change the pile's lstPCs list, and RefreListBOX then redraws the list box, which
' reads the header row as row 0. FormatarValorControles runs after most actions to normalise the
' fields, keep the item combo in line with the typed code and rebuild the group title with the
' pile's totals. The Add and Edit buttons' texts double as the edit state, and the handlers branch
' on them.
Imports Ixtato.Diversos

Public Class formPilha
    ''' <summary>
    ''' The pile this panel shows and edits. Every add, edit and delete works on its lstPCs list,
    ''' and its fixed values and decimals drive the fields.
    ''' </summary>
    Dim MyCubMadPilha As PilhaMad = Nothing

    ''' <summary>
    ''' The owning romaneio form. grpPilha_Enter copies this pile's settings into that form's entry
    ''' fields.
    ''' </summary>
    WithEvents frmROMAtual As frmRomaneio
    ''' <summary>
    ''' The only public control. Every other control is added to it, so hosting it shows the whole
    ''' panel.
    ''' </summary>
    Public WithEvents grpPilha As New GroupBox

    Private WithEvents ltbUNDs As New ListBox

    Private WithEvents lblERP_Item As New Label
    Private WithEvents txtERP_Item As New TextBox
    Private WithEvents cboERP_Item As New ComboBox

    Private WithEvents lblESP As New Label, txtESP As New TextBox
    Private WithEvents lblLRG As New Label, txtLRG As New TextBox
    Private WithEvents lblCMP As New Label, txtCMP As New TextBox
    Private WithEvents lblQnt As New Label, txtQnt As New TextBox
    Private WithEvents lblPcp As New Label, txtPcP As New TextBox
    Private WithEvents lblNmP As New Label, txtNmP As New TextBox
    Private WithEvents btnAddUND As New Button
    Private WithEvents btnDelUND As New Button
    Private WithEvents btnEdtUND As New Button
    Private WithEvents btnDelPLH As New Button

    ''' <summary>
    ''' These constants give all label and text-box pairs the same look and size through
    ''' PreperLabelTextBox.
    ''' </summary>
    Private Const txtALIGN As HorizontalAlignment = HorizontalAlignment.Right
    Private Const brdSTYLE As BorderStyle = BorderStyle.Fixed3D
    Private Const iTxtWidth As Integer = 70
    Private Const iLblWidth As Integer = 140
    Private Const iCtrHeight As Integer = 21

    ''' <summary>
    ''' These captions act as state. btnADD_Click and Edt_Und compare the current button Text with
    ''' them to decide what a click does, so a caption can't change without changing the comparisons
    ''' too.
    ''' </summary>
    Private sbtnAddUND_Text_AddAdding As String = "Adicionar"
    Private sbtnAddUND_Text_AddCancelEDT As String = "Cancelar"

    Private sbtnEdtUND_Text_EdtStart As String = "Editar.Linha"
    Private sbtnEdtUND_Text_EdtFinsh As String = "Gravar.UND"

    ''' <summary>
    ''' The steps run in order. Controls are added, then laid out, then given the pile's values. The
    ''' ERP items load before FormatarValorControles so the typed code can be matched to a combo
    ''' item. ResizeControls runs after the list box has its final Top.
    ''' </summary>
    Sub New(ByRef cubMadPilha As PilhaMad, ByRef MyFrmROM As frmRomaneio)
        MyCubMadPilha = cubMadPilha
        frmROMAtual = MyFrmROM
        With grpPilha.Controls
            .Add(lblERP_Item)
            .Add(txtERP_Item)
            .Add(cboERP_Item)

            .Add(lblESP)
            .Add(txtESP)

            .Add(lblLRG)
            .Add(txtLRG)

            .Add(lblCMP)
            .Add(txtCMP)


            .Add(lblQnt)
            .Add(txtQnt)
            .Add(lblPcp)
            .Add(txtPcP)
            .Add(lblNmP)
            .Add(txtNmP)

            .Add(btnAddUND)
            .Add(btnDelPLH)
            .Add(btnEdtUND)
            .Add(btnDelUND)
            .Add(ltbUNDs)
        End With

        ' Every other control is placed by chaining from this label, directly or through others.
        ' With 140-wide labels and 70-wide text boxes, txtESP sits at Left 145, lblLRG at 215,
        ' txtCMP at 565 and btnAddUND at 635.
        lblERP_Item.Left = 5 : lblERP_Item.Top = 15
        PreperLabelTextBox(lblERP_Item, txtERP_Item, Nothing, Nothing, "Cod.Item")
        porMePraDireita(txtERP_Item, cboERP_Item)

        cboERP_Item.Width = lblERP_Item.Width * 2 + txtERP_Item.Width * 2 + btnAddUND.Width * 2

        ' The item code controls start disabled, so the code can only change through the combo or
        ' the edit fields filled from a selected unit.
        lblERP_Item.Enabled = False : txtERP_Item.Enabled = lblERP_Item.Enabled : cboERP_Item.Enabled = lblERP_Item.Enabled

        PreperLabelTextBox(lblESP, txtESP, lblERP_Item, Nothing, "Espessura em " & PilhaMad.enumLinearToSigla(MyCubMadPilha.GrandzEsp))

        PreperLabelTextBox(lblLRG, txtLRG, Nothing, txtESP, "Largura em " & PilhaMad.enumLinearToSigla(MyCubMadPilha.GrandzLrg))
        PreperLabelTextBox(lblCMP, txtCMP, Nothing, txtLRG, "Comprimento em " & PilhaMad.enumLinearToSigla(MyCubMadPilha.GrandzCmp))
        PreperLabelTextBox(lblQnt, txtQnt, lblESP, Nothing, "Quantidade")
        PreperLabelTextBox(lblPcp, txtPcP, Nothing, txtQnt, "Peças/Pacote")
        PreperLabelTextBox(lblNmP, txtNmP, Nothing, txtPcP, "nº Pacote")

        With btnAddUND
            .Text = sbtnAddUND_Text_AddAdding
            .Height = lblESP.Height * 1
            .Width = 80
            porMePraDireita(txtCMP, btnAddUND)
        End With

        With btnEdtUND
            .Text = sbtnEdtUND_Text_EdtStart
            .Height = btnAddUND.Height
            .Width = btnAddUND.Width
            porMePraBaixo(btnAddUND, btnEdtUND)
        End With

        With btnDelPLH
            .Text = "Excluir.PILHA"
            .Height = lblCMP.Height
            .Width = btnAddUND.Width
            porMePraDireita(btnAddUND, btnDelPLH)
        End With

        With btnDelUND
            .Text = "Excluir.Linha"
            .Height = lblCMP.Height
            .Width = btnAddUND.Width
            porMePraBaixo(btnDelPLH, btnDelUND)
        End With

        With ltbUNDs
            .Height = btnAddUND.Height
            .Width = btnAddUND.Width
            ' 140*3 + 70*3 + 80*2 = 790 pixels. From Left 5 this reaches 795, the right edge of
            ' btnDelPLH (715 + 80).
            .Width = (lblESP.Width * 3 + txtESP.Width * 3 + btnAddUND.Width * 2)
            porMePraBaixo(lblQnt, ltbUNDs)
            ' A monospaced font keeps the fixed-width columns built by RefreListBOX lined up under
            ' the header row.
            .Font = New Drawing.Font("Courier New", 8)
        End With

        With grpPilha
            ' Setting the height raises grpPilha.Resize, which runs ResizeControls.
            .Height = 160
        End With

        With MyCubMadPilha

            txtESP.Text = .DimensaoFixaESP.ToString
            txtLRG.Text = .DimensaoFixaLRG.ToString
            txtCMP.Text = .DimensaoFixaCMP.ToString
            txtPcP.Text = .FixasPecasPorPacote.ToString

            ' A non-zero fixed dimension on the pile is imposed. Its text box shows the value and
            ' is disabled, and only a zero leaves the field open for input.
            txtESP.Enabled = (.DimensaoFixaESP = 0) : txtLRG.Enabled = (.DimensaoFixaLRG = 0) : txtCMP.Enabled = (.DimensaoFixaCMP = 0)
            txtPcP.Enabled = (.FixasPecasPorPacote = 0)

        End With

        ERP_PopuparItem()

        ResizeControls()
        FormatarValorControles()
        RefreListBOX()

    End Sub


    ''' <summary>
    ''' Sizes the label and text box. The label goes below ctrRefrAcima or right of ctrRefrEsquerda.
    ''' When both are given, the right-of call runs last and sets both Left and Top. The text box
    ''' then sits right of its label. For example, lblLRG goes right of txtESP (145 + 70 = 215), and
    ''' txtLRG goes at 215 + 140 = 355.
    ''' </summary>
    Private Shared Sub PreperLabelTextBox(ByRef lblAlvo As Label, ByRef txtAlvo As TextBox, ByRef ctrRefrAcima As Control, ByRef ctrRefrEsquerda As Control, ByVal tituloLabel As String)
        With lblAlvo
            .Text = tituloLabel
            .BorderStyle = brdSTYLE
            .Height = iCtrHeight
            .Width = iLblWidth

            If Not IsNothing(ctrRefrAcima) Then porMePraBaixo(ctrRefrAcima, lblAlvo)
            If Not IsNothing(ctrRefrEsquerda) Then porMePraDireita(ctrRefrEsquerda, lblAlvo)
        End With


        With txtAlvo
            .BorderStyle = brdSTYLE
            .TextAlign = txtALIGN
            .Height = iCtrHeight
            .Width = iTxtWidth

            porMePraDireita(lblAlvo, txtAlvo)
            porMePraDireita(lblAlvo, txtAlvo)
        End With

    End Sub
    ''' <summary>
    ''' Puts the control right after the reference's right edge, on the same Top.
    ''' </summary>
    Private Shared Sub porMePraDireita(ByRef controleReferencia As Control, ByRef controlePosicionar As Control)
        With controlePosicionar
            .Left = controleReferencia.Left + controleReferencia.Width
            .Top = controleReferencia.Top
        End With
    End Sub
    ''' <summary>
    ''' Puts the control directly under the reference, on the same Left.
    ''' </summary>
    Private Shared Sub porMePraBaixo(ByRef controleReferencia As Control, ByRef controlePosicionar As Control)
        With controlePosicionar
            .Left = controleReferencia.Left
            .Top = controleReferencia.Top + controleReferencia.Height
        End With
    End Sub

    ''' <summary>
    ''' Stretches the list box to 5 pixels above the group's bottom. With labels 21 high starting at
    ''' Top 15, the list box Top is 78, so a group height of 160 gives 160 - 78 - 5 = 77.
    ''' </summary>
    Sub ResizeControls()
        With ltbUNDs
            .Height = grpPilha.Height - .Top - 5
        End With
    End Sub

#Region " Codigo do Item "
    Private Sub ERP_PopuparItem()
        With cboERP_Item
            .Font = ltbUNDs.Font
            .DropDownStyle = ComboBoxStyle.DropDownList

            ' Asks the ERP definition to load its item list from the issuer's database path. The
            ' result says whether the load worked, and the items themselves are then read from
            ' MyListaItens.
            Dim myFunctReg As FunctionReg = MyCubMadPilha.MyRom.MyERPdef.PopularListaITEM(MyCubMadPilha.MyRom.MeuEmissor.ERP_Gnt_CaminhoDB)

            If Not myFunctReg.MyReturnIsSucess Then
                .Visible = True
                lblERP_Item.Visible = .Visible
                ' A drop-down list shows no text outside its items, so the combo takes free text.
                .DropDownStyle = ComboBoxStyle.DropDown
                ' On failure the combo shows the returned message instead of items.
                .Text = myFunctReg.MyComment
            Else
                With .Items
                    .Clear()
                    For Each ITEM As ERP_Auxiliar.ERP_Item In MyCubMadPilha.MyRom.MyERPdef.MyListaItens
                        ' Each entry ends with the item ID. cboERP_Item_RetCod depends on this,
                        ' because it takes the code from the end of the text.
                        .Add(ITEM.Nome & " - " & ITEM.ID)
                    Next
                End With
                .Sorted = True
                ' With no items, the combo and its label and text box stay hidden.
                .Visible = (.Items.Count > 0)
                lblERP_Item.Visible = .Visible
                txtERP_Item.Visible = .Visible
            End If

        End With
    End Sub
    ''' <summary>
    ''' Tag keeps the code taken from the chosen entry. The text box is overwritten only when a code
    ''' could be taken, so an ERP type that gives no code leaves the typed value alone.
    ''' </summary>
    Private Sub cboERP_Item_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboERP_Item.SelectedIndexChanged
        With Me
            .txtERP_Item.Tag = .cboERP_Item_RetCod(.cboERP_Item.Text)
            If Not .txtERP_Item.Tag = String.Empty Then .txtERP_Item.Text = .txtERP_Item.Tag
        End With
    End Sub
    ''' <summary>
    ''' Returns the item code held in a combo entry's text, or an empty string. Only Gerentao gives
    ''' a code: the last FieldCodItemSize characters. For example, with a size of 6, "Tábua -
    ''' 000123" gives "000123". A text shorter than the size makes Substring throw.
    ''' </summary>
    Private Function cboERP_Item_RetCod(ByVal cboERPitemTEXT As String) As String
        Dim Retorno As String = String.Empty
        If Not cboERPitemTEXT = String.Empty Then

            Select Case MyCubMadPilha.MyRom.MyERPdef.TipoERP
                Case ERP_Auxiliar.ERPsIxtaTo.ERPratico
                Case ERP_Auxiliar.ERPsIxtaTo.Gerentao
                    Retorno = cboERPitemTEXT.Substring(cboERPitemTEXT.Length - MyCubMadPilha.MyRom.MyERPdef.FieldCodItemSize, MyCubMadPilha.MyRom.MyERPdef.FieldCodItemSize)

                Case Else

            End Select
        End If
        Return Retorno
    End Function
    ''' <summary>
    ''' Scans the combo for the first entry whose code equals the text box and selects it. Selecting
    ''' raises SelectedIndexChanged, which writes the same code back. It returns False when no entry
    ''' matches, and then the selection is left as it was.
    ''' </summary>
    Private Function cboERP_Item_SetCod() As Boolean
        Dim sAchou As Boolean = False
        For iCbo As Integer = 0 To cboERP_Item.Items.Count - 1
            With txtERP_Item
                If .Text = cboERP_Item_RetCod(cboERP_Item.Items(iCbo).ToString) Then
                    cboERP_Item.SelectedIndex = iCbo
                    sAchou = True
                    Exit For
                End If
            End With
        Next
        Return sAchou
    End Function
#End Region


    ''' <summary>
    ''' Rebuilds the list box from scratch. A header row goes first, then one row per unit in lstPCs
    ''' order, so list row n is unit n - 1. Each column is 10 characters wide and ends with "|". The
    ''' last three columns show the unit's computed length, area and volume, using the pile's output
    ''' decimals.
    ''' </summary>
    Protected Friend Sub RefreListBOX()
        Dim sLinha As String = String.Empty
        sLinha = String.Empty
        sLinha += chrEsq("nº Pacote", 10) & "|"
        sLinha += chrEsq("Pcs/PCT", 10) & "|"
        sLinha += chrEsq("Peças/UNDs", 10) & "|"
        sLinha += chrEsq("Espessura", 10) & "|"
        sLinha += chrEsq("Largura", 10) & "|"
        sLinha += chrDir("Comprimento", 10) & "|"
        sLinha += chrEsq("Linear", 10) & "|"
        sLinha += chrEsq("Área", 10) & "|"
        sLinha += chrEsq("Volume", 10) & "|"
        With ltbUNDs.Items
            .Clear()
            .Add(sLinha)
            For Each UND As CubMadUnd In MyCubMadPilha.lstPCs
                sLinha = String.Empty
                With UND
                    sLinha += chrEsq(.NumeroPacote, 10) & "|"
                    sLinha += FormatNum(.PecasPorPacote, 0, 10) & "|"
                    sLinha += FormatNum(.QuantidadeUNDs, 0, 10) & "|"
                    sLinha += FormatNum(.ValorEsp, MyCubMadPilha.DecESP, 10) & "|"
                    sLinha += FormatNum(.ValorLrg, MyCubMadPilha.DecLRG, 10) & "|"
                    sLinha += FormatNum(.ValorCmp, MyCubMadPilha.DecCMP, 10) & "|"

                    sLinha += FormatNum(.MeuComprimento, MyCubMadPilha.DecComprimentoSaida, 10) & "|"
                    sLinha += FormatNum(.MinhaArea, MyCubMadPilha.DecAreaSaida, 10) & "|"
                    sLinha += FormatNum(.MeuVolume, MyCubMadPilha.DecVolumeSaida, 10) & "|"
                End With
                .Add(sLinha)
            Next
        End With

        ' Refreshes the field formats and the group title totals, which change whenever the unit
        ' list changes.
        FormatarValorControles()

    End Sub

    ''' <summary>
    ''' Normalises every input field and rebuilds the group title. Many places call it: before
    ''' validation, after a list refresh, after a unit is loaded into the fields, and when focus
    ''' enters the group.
    ''' </summary>
    Protected Friend Sub FormatarValorControles()
        Select Case MyCubMadPilha.MyRom.MyERPdef.TipoERP
            Case ERP_Auxiliar.ERPsIxtaTo.Gerentao
                With MyCubMadPilha.MyRom.MyERPdef
                    ' For Gerentao, chrEsq brings the code to the code field size with "0" as
                    ' filler, so it can match the suffix that cboERP_Item_RetCod takes from combo
                    ' entries.
                    txtERP_Item.Text = chrEsq(txtERP_Item.Text, .FieldCodItemSize, "0")
                End With
            Case ERP_Auxiliar.ERPsIxtaTo.ERPratico
                txtERP_Item.Text = chrEsq(txtERP_Item.Text, MyCubMadPilha.MyRom.MyERPdef.FieldCodItemSize, "").Trim
        End Select


        ' Keeps the combo in step with a code typed or loaded into the text box.
        If Not txtERP_Item.Text = cboERP_Item_RetCod(cboERP_Item.Text) Then
            cboERP_Item_SetCod()
        End If

        ' A quantity that is non-numeric, zero or negative becomes "1", so validation never fails
        ' on the quantity field.
        If IsNumeric(txtQnt.Text) Then
            If txtQnt.Text <= 0 Then txtQnt.Text = "1"
        Else
            txtQnt.Text = "1"
        End If

        ' Dimensions are formatted with the pile's own decimal counts. Quantity and pieces per
        ' package are formatted as whole numbers.
        txtESP.Text = FormatNum(txtESP.Text, MyCubMadPilha.DecESP)
        txtLRG.Text = FormatNum(txtLRG.Text, MyCubMadPilha.DecLRG)
        txtCMP.Text = FormatNum(txtCMP.Text, MyCubMadPilha.DecCMP)

        txtQnt.Text = FormatNum(txtQnt.Text, 0)
        txtPcP.Text = FormatNum(txtPcP.Text, 0)
        txtNmP.Text = txtNmP.Text.ToUpper.Trim

        Dim sTextoGrpPilha As String = String.Empty

        With MyCubMadPilha
            If Not .FixoEspecie = String.Empty Then
                sTextoGrpPilha += " " & .FixoEspecie
            End If
            ' The title lists the species if set, then volume, area and length with their output
            ' units, then the total piece count.
            sTextoGrpPilha += " (" & FormatNum(.MeuVolume.ToString, .DecVolumeSaida) & " " & .GrandezaVolumeSaida.ToString & ")"
            sTextoGrpPilha += " (" & FormatNum(.MinhaArea.ToString, .DecAreaSaida) & " " & .GrandezaAreaSaida.ToString & ")"
            sTextoGrpPilha += " (" & FormatNum(.MeuComprimento.ToString, .DecComprimentoSaida) & " " & .GrandezaLinearSaida.ToString & ")"

            sTextoGrpPilha += " (" & FormatNum(.MinhasPecasTotais.ToString, 0) & " Peças.Totais)"
        End With
        grpPilha.Text = (sTextoGrpPilha & " ")

    End Sub
    Private Sub grpPilhas_Text()

    End Sub

#Region " Codigo ADD / EDT / DEL Unidade de Medida "
    ''' <summary>
    ''' Normalises the fields first, then checks them in screen order and shows the message for the
    ''' first value that is not above zero. Success is set only when all five values pass. On
    ''' failure, focus moves to the first open field.
    ''' </summary>
    Private Function ValidarNovaUnd() As FunctionReg
        Dim myReturn As New FunctionReg

        FormatarValorControles()
        If txtESP.Text <= 0 Then
            MessageBox.Show("ESPESSURA com valor incorreto!")
        ElseIf txtLRG.Text <= 0 Then
            MessageBox.Show("LARGURA com valor incorreto!")
        ElseIf txtCMP.Text <= 0 Then
            MessageBox.Show("COMPRIMENTO com valor incorreto!")
        ElseIf txtQnt.Text <= 0 Then
            MessageBox.Show("QUANTIDADE com valor incorreto!")
        ElseIf txtPcP.Text <= 0 Then
            MessageBox.Show("PEÇAS por PACOTE com valor incorreto!")
        Else
            myReturn.MyReturn = FunctionReg.RETs.Success
        End If
        If Not myReturn.MyReturnIsSucess Then FocarControlLista()
        Return myReturn
    End Function

    ''' <summary>
    ''' Overload with no preferred target, so focus goes to the first field in the fixed order that
    ''' can take it.
    ''' </summary>
    Public Function FocarControlLista() As Boolean
        Dim ctrAlvo As Control = Nothing
        Return FocarControlLista(ctrAlvo)
    End Function

    ''' <summary>
    ''' Tries the preferred control, then each field in screen order, then the list box. It stops at
    ''' the first control that actually takes focus. Fixed, disabled fields are skipped because
    ''' FocarControl refuses them.
    ''' </summary>
    Private Function FocarControlLista(ByRef ctrAlvo As Control) As Boolean
        Dim Acerto As Boolean = False

        If Not Acerto Then Acerto = FocarControl(ctrAlvo)
        If Not Acerto Then Acerto = FocarControl(txtESP)
        If Not Acerto Then Acerto = FocarControl(txtLRG)
        If Not Acerto Then Acerto = FocarControl(txtCMP)
        If Not Acerto Then Acerto = FocarControl(txtQnt)
        If Not Acerto Then Acerto = FocarControl(txtPcP)
        If Not Acerto Then Acerto = FocarControl(txtNmP)
        If Not Acerto Then Acerto = FocarControl(ltbUNDs)

        Return Acerto
    End Function
    ''' <summary>
    ''' Focuses only a control that exists, is enabled and is visible, and returns the result of
    ''' Focus.
    ''' </summary>
    Private Function FocarControl(ByRef ctrAlvo As Control) As Boolean
        Dim bFocou As Boolean = False
        If Not ctrAlvo Is Nothing Then
            If ctrAlvo.Enabled Then
                If ctrAlvo.Visible Then
                    bFocou = ctrAlvo.Focus()
                End If
            End If
        End If
        Return bFocou
    End Function

    Private Sub Add_Und()
        If ValidarNovaUnd.MyReturnIsSucess Then
            ' The fields have just been normalised and validated, so the conversions here work on
            ' formatted positive values. The pile builds the unit and reports success or failure.
            Dim myFT As FunctionReg = MyCubMadPilha.AddCumMadUND(txtQnt.Text, CDbl(txtESP.Text), CDbl(txtLRG.Text), CDbl(txtCMP.Text), CDbl(txtPcP.Text), txtNmP.Text, txtERP_Item.Text)
            If myFT.MyReturnIsSucess Then
                RefreListBOX()
            Else
                MessageBox.Show("Unidade não Adicionada!" & vbNewLine & vbNewLine & myFT.MyComment)
            End If
            ' Focus goes back to the fields whether the add worked or not, ready for the next
            ' entry.
            FocarControlLista()
        End If
    End Sub

    ''' <summary>
    ''' Acts by the caption passed in, and only when a valid unit row is selected. Without a
    ''' selection, even Cancel does nothing. Starting an edit disables the list box, so the row
    ''' chosen at the start is still the target when the edit is saved.
    ''' </summary>
    Private Sub Edt_Und(ByVal sAction As String)
        Dim iIdxMadUND_Alvo As Integer = retIdxMadUND_FromListBox(False)
        If iIdxMadUND_Alvo < 0 Then
        ElseIf iIdxMadUND_Alvo > MyCubMadPilha.lstPCs.Count - 1 Then
        Else
            With Me

                Select Case sAction
                    Case .sbtnAddUND_Text_AddAdding

                    Case .sbtnAddUND_Text_AddCancelEDT
                        .Edt_Und_EnablingContros(True)
                    Case .sbtnEdtUND_Text_EdtStart
                        .Edt_Und_EnablingContros(False)

                    ' The fields pass the checks of a new unit, then the unit is overwritten from
                    ' them and the buttons return to their normal state. The list and totals are
                    ' then rebuilt, and the pilha raises its change event so the rest of the
                    ' screen can update.
                    Case .sbtnEdtUND_Text_EdtFinsh
                        ' If validation fails, Exit Select leaves edit mode on, so the user can
                        ' correct the fields and save again.
                        If Not ValidarNovaUnd.MyReturnIsSucess Then Exit Select
                        With .MyCubMadPilha
                            ' Each field's text is converted to the property's type on assignment.
                            .lstPCs.Item(iIdxMadUND_Alvo).ValorEsp = txtESP.Text
                            .lstPCs.Item(iIdxMadUND_Alvo).ValorLrg = txtLRG.Text
                            .lstPCs.Item(iIdxMadUND_Alvo).ValorCmp = txtCMP.Text
                            .lstPCs.Item(iIdxMadUND_Alvo).QuantidadeUNDs = txtQnt.Text
                            .lstPCs.Item(iIdxMadUND_Alvo).PecasPorPacote = txtPcP.Text
                            .lstPCs.Item(iIdxMadUND_Alvo).NumeroPacote = txtNmP.Text
                            .lstPCs.Item(iIdxMadUND_Alvo).ERP_CodItem = txtERP_Item.Text
                            Edt_Und_EnablingContros(True)
                            RefreListBOX()
                            .RaiseEvent_ListaUnidadesDaPilhasMudou()
                        End With
                End Select

            End With
        End If
    End Sub
    ''' <summary>
    ''' True gives the normal state. False gives edit mode: the list and both delete buttons are
    ''' locked, and the Add and Edit buttons show Cancel and Save.
    ''' </summary>
    Private Sub Edt_Und_EnablingContros(ByVal bEnabled As Boolean)
        With Me
            .ltbUNDs.Enabled = bEnabled

            .btnDelPLH.Enabled = bEnabled
            .btnDelUND.Enabled = bEnabled
            If bEnabled Then
                .btnAddUND.Text = .sbtnAddUND_Text_AddAdding
                .btnEdtUND.Text = .sbtnEdtUND_Text_EdtStart
            Else
                .btnAddUND.Text = .sbtnAddUND_Text_AddCancelEDT
                .btnEdtUND.Text = .sbtnEdtUND_Text_EdtFinsh
            End If
        End With
    End Sub
    Private Sub Del_Und()
        Dim iIdxMadUND_Alvo As Integer = retIdxMadUND_FromListBox(False)
        ' Header and out-of-range rows are ignored. A delete happens only after the user confirms,
        ' and then the list is rebuilt and the pile raises its change event.
        If iIdxMadUND_Alvo < 0 Or iIdxMadUND_Alvo > MyCubMadPilha.lstPCs.Count - 1 Then
        ElseIf MsgBox("Excluir item selecionado ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            With MyCubMadPilha
                .lstPCs.RemoveAt(iIdxMadUND_Alvo)
                RefreListBOX()
                .RaiseEvent_ListaUnidadesDaPilhasMudou()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Maps the list box selection to a unit index by skipping the header row. For example, row 3
    ''' gives unit 2, and row 0 or no selection gives -1. When bPreencherForm is set, the unit's
    ''' values are copied into the fields and normalised, ready for editing.
    ''' </summary>
    Private Function retIdxMadUND_FromListBox(ByVal bPreencherForm As Boolean) As Integer
        Dim Retorno As Integer = -1

        If ltbUNDs.SelectedIndex > 0 Then
            If Not ltbUNDs.SelectedIndex > MyCubMadPilha.lstPCs.Count Then
                Retorno = ltbUNDs.SelectedIndex - 1
                If bPreencherForm Then
                    txtESP.Text = MyCubMadPilha.lstPCs.Item(Retorno).ValorEsp
                    txtLRG.Text = MyCubMadPilha.lstPCs.Item(Retorno).ValorLrg
                    txtCMP.Text = MyCubMadPilha.lstPCs.Item(Retorno).ValorCmp
                    txtQnt.Text = MyCubMadPilha.lstPCs.Item(Retorno).QuantidadeUNDs
                    txtPcP.Text = MyCubMadPilha.lstPCs.Item(Retorno).PecasPorPacote
                    txtNmP.Text = MyCubMadPilha.lstPCs.Item(Retorno).NumeroPacote
                    txtERP_Item.Text = MyCubMadPilha.lstPCs.Item(Retorno).ERP_CodItem
                    FormatarValorControles()
                End If
            End If
        End If
        Return Retorno
    End Function
#End Region

#Region " Controles "

    Private Sub btnADD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddUND.Click
        ' The caption decides the action: add a new unit, or cancel an edit in progress.
        Select Case btnAddUND.Text
            Case sbtnAddUND_Text_AddAdding : Add_Und()
            Case sbtnAddUND_Text_AddCancelEDT : Edt_Und(btnAddUND.Text)
        End Select
    End Sub
    Private Sub btnEdtUND_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdtUND.Click
        Edt_Und(btnEdtUND.Text)
    End Sub
    Private Sub btnDelPLH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelPLH.Click
        ' The prompt shows the package number field's current text.
        If MsgBox("Excluir Pilha Atual:" & txtNmP.Text & " ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            With MyCubMadPilha.MyRom.lstPILHAS
                ' Searches by reference for this pile in the romaneio list, removes it and raises
                ' the list-changed event. Exit For stops the loop right after the removal.
                For idxPilha As Integer = 0 To .Count - 1
                    If .Item(idxPilha) Is MyCubMadPilha Then
                        .Remove(MyCubMadPilha)
                        MyCubMadPilha.MyRom.RaiseEvent_ListaPilhasMudou()
                        Exit For
                    End If
                Next
            End With
        End If
    End Sub
    Private Sub btnDelUND_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelUND.Click
        Del_Und()
    End Sub

    Private Sub ltbUNDs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ltbUNDs.SelectedIndexChanged
        ' Choosing a row loads that unit into the fields. The returned index is not needed here.
        retIdxMadUND_FromListBox(True)

    End Sub

    Private Sub ltbUNDs_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ltbUNDs.DoubleClick
        ' Double-clicking a row passes the Edit button's current caption to Edt_Und. In the normal
        ' state that starts editing the selected row.
        Edt_Und(btnEdtUND.Text)

    End Sub

    Private Sub grpPILHA_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpPilha.Resize
        ResizeControls()
    End Sub

    ''' <summary>
    ''' When focus enters this panel and the pile has units, the romaneio form's entry fields take
    ''' this pile's species, fixed values, units of measure and item code. This keeps the next entry
    ''' there consistent with the active pile.
    ''' </summary>
    Private Sub grpPilha_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpPilha.Enter
        FormatarValorControles()
        If MyCubMadPilha.lstPCs.Count > 0 Then
            With frmROMAtual
                .txtENT_Especie.Text = MyCubMadPilha.FixoEspecie
                .txtENT_PecasPorPacote.Text = MyCubMadPilha.FixasPecasPorPacote
                .txtENT_NumeroPacote.Text = MyCubMadPilha.FixoNumeroPacote
                .cboGrndzENT_Esp.SelectedItem = MyCubMadPilha.GrandzEsp.ToString
                .cboGrndzENT_Lrg.SelectedItem = MyCubMadPilha.GrandzLrg.ToString
                .cboGrndzENT_Cmp.SelectedItem = MyCubMadPilha.GrandzCmp.ToString

                .cboGrndzSAD_Volume.SelectedItem = MyCubMadPilha.GrandezaVolumeSaida.ToString

                .txtGrndzENT_Esp.Text = MyCubMadPilha.DimensaoFixaESP
                .txtGrndzENT_Lrg.Text = MyCubMadPilha.DimensaoFixaLRG
                .txtGrndzENT_Cmp.Text = MyCubMadPilha.DimensaoFixaCMP
                .txtENT_CodItem.Text = txtERP_Item.Text
                .cboERP_Item_SetCod()
                .FormatarCampos()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking an input clears it for fresh typing. The next formatting pass normalises the
    ''' empty text, and an empty quantity becomes "1".
    ''' </summary>
    Private Sub txtESP_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtESP.DoubleClick
        txtESP.Text = String.Empty
    End Sub
    Private Sub txtLRG_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLRG.DoubleClick
        txtLRG.Text = String.Empty
    End Sub
    Private Sub txtCMP_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCMP.DoubleClick
        txtCMP.Text = String.Empty
    End Sub
    Private Sub txtQnt_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQnt.DoubleClick
        txtQnt.Text = String.Empty
    End Sub
    Private Sub txtPcP_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPcP.DoubleClick
        txtPcP.Text = String.Empty
    End Sub
    Private Sub txtNmP_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNmP.DoubleClick
        txtNmP.Text = String.Empty
    End Sub
#End Region
End Class
