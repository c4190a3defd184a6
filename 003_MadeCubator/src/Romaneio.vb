' Models a lumber shipping manifest: a list of piles (PilhaMad), each holding piece units
' (CubMadUnd), with header data about the customer, the order and the issuer. Piles enter only
' through AddNovaPlhaMad, which validates them, gives each its list index as TAG and raises
' ListaPilhasMudou. When ListaUndAlgumaPilhaMudou is raised, SomarValoresGrandezas rebuilds the
' per-unit volume, area and length totals that RomHTML prints at the end of its report.
' ReDoMyXmlDOC and XmlDoc_Abrir write and read the same element and attribute names, so the two
' must change together. Conama_Descricao turns a board's thickness and width into a size-class
' name that both HTML layouts use.
Imports System.Xml
Imports Ixtato.Diversos
Imports Ixtato.Diversos.Metodos
Imports Ixtato.Diversos.IxtatoXML
Imports Ixtato.Diversos.IxtatoHtml
''' <summary>
''' Holds one manifest: the header fields, the pile list, the per-unit sums, the XML image and the
''' HTML report.
''' </summary>
<Serializable()> Public Class Romaneio
    ''' <summary>
    ''' Every constructor path ends in the five-argument constructor, so each new manifest gets a
    ''' fresh GUID in MyID.
    ''' </summary>
    Public Sub New()
        Me.New(New Emissor, String.Empty, String.Empty, String.Empty, String.Empty)
    End Sub
    Public Sub New(meuEmissor As Emissor, nomeCliente As String, destino As String, dataEmissao As String, numeroPedido As String)
        Me.MeuEmissor = meuEmissor
        ' Writes the backing field of the MyID auto-property directly; XmlDoc_Abrir later
        ' overwrites it with the GUID stored in the file.
        MyID_ReNew()
        Me.Cliente = nomeCliente
        Me.Destino = destino
        Me.DataEmisao = dataEmissao
        Me.NumeroPedido = numeroPedido
    End Sub
    ''' <summary>
    ''' Callers should add piles through AddNovaPlhaMad and not straight to this list. Adding them
    ''' directly skips validation, TAG numbering and the ListaPilhasMudou event.
    ''' </summary>
    Public lstPILHAS As New List(Of PilhaMad)

    ''' <summary>
    ''' Protected Friend so other code in the assembly can give an existing manifest a new identity,
    ''' for example when it is saved as a copy.
    ''' </summary>
    Protected Friend Sub MyID_ReNew()
        Me._MyID = Guid.NewGuid.ToString
    End Sub

    Public MyERPdef As New ERP_Auxiliar(ERP_Auxiliar.ERPsIxtaTo.Gerentao)

    ''' <summary>
    ''' Rom_FilterFindROM and Rom_FilterFindMDB use the file-dialog filter format of alternating
    ''' description and pattern, separated by pipes.
    ''' </summary>
    Public Const Rom_Extension As String = "msrom"
    Public Const Rom_FilterFindROM As String = "Romaneios IxtaTo (*.msrom)|*.msrom|Qualquer arquivo (*.*)|*.*"
    Public Const Rom_FilterFindMDB As String = "DB.Gerente (*.mdb)|*.mdb|Qualquer arquivo (*.*)|*.*"

    ''' <summary>
    ''' The five-argument constructor always assigns this field, so this initializer's Emissor is
    ''' replaced while the object is being built.
    ''' </summary>
    Protected Friend MeuEmissor As New Emissor("Ixtato", "+55(11)5555-0100", "contato@empresa.example", String.Empty)

    ''' <summary>
    ''' Validates a new pile and appends it. On any failure it returns a FunctionReg whose MyComment
    ''' names the first rule broken. In that case nothing is added and no event is raised.
    ''' XmlDoc_Abrir calls this with attribute strings that Visual Basic converts implicitly to
    ''' these enum and numeric parameters, so a non-numeric attribute raises InvalidCastException
    ''' before any check runs.
    ''' </summary>
    Public Function AddNovaPlhaMad(NomeEspecie As String, EspessuraGrandz As PilhaMad.GrandezaLinear, LarguraGrandz As PilhaMad.GrandezaLinear, ComprimentoGrandz As PilhaMad.GrandezaLinear,
      grandezaSaidaLinear As PilhaMad.GrandezaLinear,
      grandezaSaidaArea As PilhaMad.GrandezaArea,
      grandezaSaidaVolume As PilhaMad.GrandezaCubica,
      EspessuraFixa As Double, LarguraFixa As Double, ComprimentoFixo As Double, pecasPorPacoteFixo As Integer, numeroPacote As String, codERP_Item As String) As FunctionReg

        Dim r As New FunctionReg
        ' Each input unit (thickness, width, length) and the output volume unit must have an enum
        ' value from 0 to 3. Any other value jumps to the exit with a message.
        Select Case EspessuraGrandz
            Case 0 To 3
            Case Else
                r.MyComment = "Espessura.Grandeza inválida" : GoTo EXIT_Function
        End Select
        Select Case LarguraGrandz
            Case 0 To 3
            Case Else
                r.MyComment = "Largura.Grandeza inválida" : GoTo EXIT_Function
        End Select
        Select Case ComprimentoGrandz
            Case 0 To 3
            Case Else
                r.MyComment = "Comprimento.Grandeza inválida" : GoTo EXIT_Function
        End Select
        Select Case grandezaSaidaVolume
            Case 0 To 3
            Case Else
                r.MyComment = "Volume com Grandeza inválida" : GoTo EXIT_Function
        End Select
        ' A fixed value of zero passes. RomHTML_Pilhas01 treats zero as not fixed and prints the
        ' unit name instead of a value.
        If EspessuraFixa < 0.0 Then r.MyComment = "ESPESURA.FIXA inválida" : GoTo EXIT_Function
        If LarguraFixa < 0.0 Then r.MyComment = "LARGURA.FIXA inválida" : GoTo EXIT_Function
        If ComprimentoFixo < 0.0 Then r.MyComment = "COMPRIMENTO.FIXO inválido" : GoTo EXIT_Function
        If pecasPorPacoteFixo < 0 Then r.MyComment = "PEÇASporPACOTE.FIXO inválido" : GoTo EXIT_Function
        ' An empty package number skips the check, so many piles may share it. A non-empty one
        ' must not match any existing pile's FixoNumeroPacote: adding "P7" twice refuses the
        ' second with "NÚMEROdoPACOTE:P7 já existe no Romaneio".
        If numeroPacote = String.Empty Then ' OK
        Else
            For Each plhE As PilhaMad In lstPILHAS
                If numeroPacote = plhE.FixoNumeroPacote Then r.MyComment = "NÚMEROdoPACOTE:" & numeroPacote & " já existe no Romaneio" : GoTo EXIT_Function
            Next
        End If

        ' Every failed check jumps past this block, so MyComment is still empty here only when all
        ' checks passed.
        If r.MyComment = String.Empty Then
            lstPILHAS.Add(New PilhaMad(Me, NomeEspecie, EspessuraGrandz, LarguraGrandz, ComprimentoGrandz, grandezaSaidaLinear, grandezaSaidaArea, grandezaSaidaVolume, EspessuraFixa, LarguraFixa, ComprimentoFixo, pecasPorPacoteFixo, numeroPacote, codERP_Item))
            ' TAG receives the pile's position in the list: 0 for the first pile, 1 for the
            ' second, and so on.
            lstPILHAS.Last.TAG = lstPILHAS.IndexOf(lstPILHAS.Last)
            r.MyReturn = Ixtato.Diversos.FunctionReg.RETs.Sucesso
        End If

        ' Only a successful add raises ListaPilhasMudou. This does not raise
        ' ListaUndAlgumaPilhaMudou, so the per-unit sums are rebuilt only when that event is
        ' raised.
        If r.MyReturnIsSucess Then
            RaiseEvent_ListaPilhasMudou()
        End If
' Target of every failed check; r comes back with MyComment set and MyReturn left as the
' FunctionReg default.
EXIT_Function:
        Return r
    End Function

    Public Property ERP_CodCliente As String
    Public Property Cliente As String = String.Empty
    Public Property Destino As String = String.Empty
    Public Property DataEmisao As String = String.Empty
    Public Property NumeroPedido As String = String.Empty
    Public Property Apontador As String = String.Empty

    Public Property MyID As String
    Public Property MyPathFile As String
    Public Property DateLastUpDate As String
        Get
            Return _DtLastUpDate
        End Get
        Set(value As String)
            _DtLastUpDate = value
        End Set
    End Property
    Private _DtLastUpDate As String


    ''' <summary>
    ''' Raised only after AddNovaPlhaMad adds a pile successfully; listeners can refresh views of
    ''' the pile list.
    ''' </summary>
    Public Event ListaPilhasMudou()
    Protected Friend Sub RaiseEvent_ListaPilhasMudou()
        RaiseEvent ListaPilhasMudou()
    End Sub

    ''' <summary>
    ''' Raised through RaiseEvent_ListaUndAlgumaPilhaMudou. Because this class handles it with
    ''' SomarValoresGrandezas, raising it keeps the per-unit totals in step with the piles.
    ''' </summary>
    Public Event ListaUndAlgumaPilhaMudou()
    Protected Friend Sub RaiseEvent_ListaUndAlgumaPilhaMudou()
        RaiseEvent ListaUndAlgumaPilhaMudou()
    End Sub
    ''' <summary>
    ''' Rebuilds the three total lists from scratch, so they reflect only the piles currently
    ''' present. Each pile adds to the entry for its own output unit. Two piles with volumes 2.0 and
    ''' 1.5 in the same cubic unit give a single entry of 3.5; a third pile in a different unit adds
    ''' a second entry.
    ''' </summary>
    Public Sub SomarValoresGrandezas() Handles Me.ListaUndAlgumaPilhaMudou
        ' Clearing first keeps repeated runs from counting a pile twice.
        lstVolumes.Clear()
        lstAreas.Clear()
        lstComprimentos.Clear()
        For Each plhE As PilhaMad In Me.lstPILHAS
            Romaneio.SomaVolume.Incrementar_ListaVolumes(lstVolumes, plhE.MeuVolume, plhE.GrandezaVolumeSaida)
            Romaneio.SomaArea.Incrementar_ListaAreas(lstAreas, plhE.MinhaArea, plhE.GrandezaAreaSaida)
            Romaneio.SomaComprimento.Incrementar_ListaComprimentos(lstComprimentos, plhE.MeuComprimento, plhE.GrandezaLinearSaida)
        Next
    End Sub
    ''' <summary>
    ''' Adds each pile's value as it is, without grouping by unit. The same holds for
    ''' MeuComprimento, MinhaArea and MeuVolume below, unlike the Soma lists.
    ''' </summary>
    Public Function MinhasPecasTotais() As Double
        Dim r As Double = 0.0
        For Each grpE As PilhaMad In lstPILHAS
            r = r + grpE.MinhasPecasTotais
        Next
        Return r
    End Function
    Public Function MeuComprimento() As Double
        Dim r As Double = 0.0
        For Each grpE As PilhaMad In lstPILHAS
            r = r + grpE.MeuComprimento
        Next
        Return r
    End Function
    Public Function MinhaArea() As Double
        Dim r As Double = 0.0
        For Each grpE As PilhaMad In lstPILHAS
            r = r + grpE.MinhaArea
        Next
        Return r
    End Function
    Public Function MeuVolume() As Double
        Dim r As Double = 0.0
        For Each grpE As PilhaMad In lstPILHAS
            r = r + grpE.MeuVolume
        Next
        Return r
    End Function

    ''' <summary>
    ''' Decimal places for fixed thickness, width and length; RomHTML_Pilhas01 passes DecESP to
    ''' FormatNum for all three piece dimensions.
    ''' </summary>
    Public ReadOnly Property DecESP As Double
        Get
            Return _DecESP
        End Get
    End Property
    Private _DecESP As Double = 2
    Public ReadOnly Property DecLRG As Double
        Get
            Return _DecLRG
        End Get
    End Property
    Private _DecLRG As Double = 2
    Public ReadOnly Property DecCMP As Double
        Get
            Return _DecCMP
        End Get
    End Property
    Private _DecCMP As Double = 2
    ''' <summary>
    ''' Fixed decimal places used to format the length, area and volume totals: 1, 2 and 3
    ''' respectively.
    ''' </summary>
    Public ReadOnly Property DecComprimentoSaida As Double
        Get
            Return 1
        End Get
    End Property
    Public ReadOnly Property DecAreaSaida As Double
        Get
            Return 2
        End Get
    End Property
    Public ReadOnly Property DecVolumeSaida As Double
        Get
            Return 3
        End Get
    End Property

    ''' <summary>
    ''' Filled only by SomarValoresGrandezas and read by RomHTML's totals line, which prints
    ''' whatever the last rebuild left here.
    ''' </summary>
    Protected Friend lstVolumes As New List(Of SomaVolume)
    Protected Friend lstAreas As New List(Of SomaArea)
    Protected Friend lstComprimentos As New List(Of SomaComprimento)

    ''' <summary>
    ''' One running total for one cubic unit. The unit is fixed at construction, and MeValor grows
    ''' as more piles are added.
    ''' </summary>
    Public Class SomaVolume
        Public Sub New(grandezaCubica As PilhaMad.GrandezaCubica, meuValor As Double)
            Me._Grndza = grandezaCubica
            Me.MeValor = meuValor
        End Sub
        Public Property MeValor As Double = 0.0
        Public ReadOnly Property MinhaGrandeza As PilhaMad.GrandezaCubica
            Get
                Return Me._Grndza
            End Get
        End Property
        Private _Grndza As PilhaMad.GrandezaCubica = PilhaMad.GrandezaCubica.Centimentros_Cubicos

        ''' <summary>
        ''' Adds dblValor to the first entry with the same unit and stops; if there is none, it
        ''' appends a new entry. Each unit therefore appears at most once in the list. SomaArea and
        ''' SomaComprimento below follow the same pattern for area and length.
        ''' </summary>
        Public Shared Sub Incrementar_ListaVolumes(ByRef lstVOLs As List(Of SomaVolume), dblValor As Double, NovaGrandeza As PilhaMad.GrandezaCubica)
            For Each grupoE As SomaVolume In lstVOLs
                If grupoE.MinhaGrandeza = NovaGrandeza Then
                    grupoE.MeValor = grupoE.MeValor + dblValor
                    Exit Sub
                End If
            Next
            lstVOLs.Add(New SomaVolume(NovaGrandeza, dblValor))
        End Sub
    End Class
    Public Class SomaArea
        Public Sub New(grandezaArea As PilhaMad.GrandezaArea, meuValor As Double)
            Me._Grndza = grandezaArea
            Me.MeValor = meuValor
        End Sub
        Public ReadOnly Property MinhaGrandeza As PilhaMad.GrandezaArea
            Get
                Return Me._Grndza
            End Get
        End Property
        Private _Grndza As PilhaMad.GrandezaArea = PilhaMad.GrandezaArea.Centimentros_Quadrados
        Public Property MeValor As Double = 0.0
        Public Shared Sub Incrementar_ListaAreas(ByRef lstAREAs As List(Of SomaArea), dblValor As Double, NovaGrandeza As PilhaMad.GrandezaArea)
            For Each grupoE As SomaArea In lstAREAs
                If grupoE.MinhaGrandeza = NovaGrandeza Then grupoE.MeValor = grupoE.MeValor + dblValor : Exit Sub
            Next
            lstAREAs.Add(New SomaArea(NovaGrandeza, dblValor))
        End Sub
    End Class
    Public Class SomaComprimento
        Public Sub New(grandezaLinear As PilhaMad.GrandezaLinear, meuValor As Double)
            Me._Grndza = grandezaLinear
            Me.MeValor = meuValor
        End Sub
        Public ReadOnly Property MinhaGrandeza As PilhaMad.GrandezaLinear
            Get
                Return Me._Grndza
            End Get
        End Property
        Private _Grndza As PilhaMad.GrandezaLinear = PilhaMad.GrandezaLinear.Centimetros_Lineares
        Public Property MeValor As Double = 0.0
        Public Shared Sub Incrementar_ListaComprimentos(ByRef lstCOMPs As List(Of SomaComprimento), dblValor As Double, NovaGrandeza As PilhaMad.GrandezaLinear)
            For Each grupoE As SomaComprimento In lstCOMPs
                If grupoE.MinhaGrandeza = NovaGrandeza Then grupoE.MeValor = grupoE.MeValor + dblValor : Exit Sub
            Next
            lstCOMPs.Add(New SomaComprimento(NovaGrandeza, dblValor))
        End Sub
    End Class
    ''' <summary>
    ''' These names form the saved file's layout. ReDoMyXmlDOC writes them and XmlDoc_Abrir reads
    ''' the same constants, so renaming one changes the format in both directions.
    ''' </summary>
    Private Const NmRomNode As String = "xmlIxtatoRomaneio"
    Private Const NmPlnNode As String = "Pilha"
    Private Const NmPlnUndNode As String = "PilhaUnd"
    Private Const NmAttROM_ERP_CodCliente As String = "ROM_ERP_CodCliente"
    Private Const NmAttROM_Cliente As String = "ROM_Cliente"
    Private Const NmAttROM_DtEmsao As String = "ROM_DtEmissao"
    Private Const NmAttROM_Destino As String = "ROM_Destino"
    Private Const NmAttROM_nPedido As String = "ROM_nPedido"
    Private Const NmAttROM_Apntdor As String = "ROM_Apontador"
    Private Const NmAttROM_MyGuiID As String = "ROM_GuiID"
    Private Const NmAttROM_MyPathF As String = "ROM_PathF"
    Private Const NmNdeROM_DtLastUpDate As String = "ROM_DtLastUpDate"

    ''' <summary>
    ''' Attributes of each Pilha element; each holds one of AddNovaPlhaMad's parameters so the pile
    ''' can be rebuilt on load.
    ''' </summary>
    Private Const NmAttPLH_GrandzEntrdESP As String = "Pilha_Grandeza_Entrada_ESP"
    Private Const NmAttPLH_GrandzEntrdLRG As String = "Pilha_Grandeza_Entrada_LRG"
    Private Const NmAttPLH_GrandzEntrdCMP As String = "Pilha_Grandeza_Entrada_CMP"
    Private Const NmAttPLH_GrandzSaidaLnar As String = "Pilha_Grandeza_Saida_Lnar"
    Private Const NmAttPLH_GrandzSaidaArea As String = "Pilha_Grandeza_Saida_Area"
    Private Const NmAttPLH_GrandzSaidaVolm As String = "Pilha_Grandeza_Saida_Volm"
    Private Const NmAttPLH_DimsFxESP As String = "Pilha_DimensaoFixaESP"
    Private Const NmAttPLH_DimsFxLRG As String = "Pilha_DimensaoFixaLRG"
    Private Const NmAttPLH_DimsFxCMP As String = "Pilha_DimensaoFixaCMP"
    Private Const NmAttPLH_FixoPcP As String = "Fixo_Pecas_por_Pacote"
    Private Const NmAttPLH_FixoNmP As String = "Fixo_Numero_do_Pacote"
    Private Const NmAttPLH_FixoEspecie As String = "Fixo_Especie"
    Private Const NmAttPLH_ERP_CodItem As String = "ERP_CodItem"

    ''' <summary>
    ''' Calculated totals, written on both Pilha and PilhaUnd elements. XmlDoc_Abrir does not read
    ''' them back.
    ''' </summary>
    Private Const NmAttPLH_Clc_MinhasPecas As String = "Calc_MinhasPecas"
    Private Const NmAttPLH_Clc_MeuComprt As String = "Calc_MeuComprimento"
    Private Const NmAttPLH_Clc_MinhaArea As String = "Calc_MinhaArea"
    Private Const NmAttPLH_Clc_MeuVolume As String = "Calc_MeuVolume"

    ''' <summary>
    ''' Attributes of each PilhaUnd element; each holds one of AddCumMadUND's arguments, in the
    ''' order XmlDoc_Abrir reads them.
    ''' </summary>
    Private Const NmAttPlnUND_ESP As String = "plhUnd_ESP"
    Private Const NmAttPlnUND_Lrg As String = "plhUnd_LRG"
    Private Const NmAttPlnUND_Cmp As String = "plhUnd_CMP"
    Private Const NmAttPlnUND_Qnt As String = "plhUnd_QNT"
    Private Const NmAttPlnUND_PcP As String = "plhUnd_PCP"
    Private Const NmAttPlnUND_NmP As String = "plhUnd_NMP"
    Private Const NmAttPlnUND_ERP_CodItem As String = "plhUnd_ERP_CodItem"

    Private WithEvents MyXmlDoc As XmlDocument

    ''' <summary>
    ''' Replaced by a new document on every RomHTML call, so the report never carries over content
    ''' from an earlier run.
    ''' </summary>
    Public MyHtmlDOC As New Ixtato.Diversos.IxtatoHtml.HtmlDocument(String.Empty)
    ''' <summary>
    ''' Issuer details shown at the top of the report and saved as child elements (not attributes)
    ''' of the root.
    ''' </summary>
    Public Class Emissor
        Public Sub New()
            Me.New(String.Empty, String.Empty, String.Empty, String.Empty)
        End Sub
        Public Sub New(EmissorNome As String, emissorTelefone As String, emissorEMAIL As String, ERP_Gerentao_CaminhoDB As String)
            Me.EmissorNome = EmissorNome
            Me.EmissorTelefone = emissorTelefone
            Me.EmissorEMAIL = emissorEMAIL
            Me.ERP_Gnt_CaminhoDB = ERP_Gerentao_CaminhoDB
        End Sub
        ''' <summary>
        ''' Element names shared by ReDoMyXmlDOC and XmlDoc_Abrir for the issuer fields.
        ''' </summary>
        Public Const DscXML_EmissorNome As String = "ROM_EmissorNome"
        Public Const DscXML_EmissorTelefone As String = "ROM_EmissorTelefone"
        Public Const DscXML_EmissorEmail As String = "ROM_EmissorEMAIL"
        Public Const DscXML_EmissorERP_Gnt_CaminhoDB As String = "ROM_ERP_Gnt_CaminhoDB"

        Property EmissorNome As String
        Property EmissorTelefone As String
        Property EmissorEMAIL As String
        Property ERP_Gnt_CaminhoDB As String
    End Class
    ''' <summary>
    ''' Each read rebuilds the XML from the current state. As a side effect it also sets
    ''' DateLastUpDate to the current time, so two reads can give different timestamps.
    ''' </summary>
    Public ReadOnly Property MyXmlDocument As XmlDocument
        Get
            ReDoMyXmlDOC(Me)
            Return MyXmlDoc
        End Get
    End Property
    ''' <summary>
    ''' Fills meuRom from a saved manifest. Load raises an exception for a missing file or malformed
    ''' XML before anything in meuRom changes. XmlResolver is set to Nothing so DTDs and external
    ''' entities referenced by the file are not fetched. Returns Sucesso when every pile and unit
    ''' of the file was added; otherwise MyComment holds the message of each one refused.
    ''' </summary>
    Protected Friend Shared Function XmlDoc_Abrir(ByRef meuRom As Romaneio, caminhoArqXML As String) As FunctionReg
        ' MyComment collects the messages for every refused pile and unit, one per line; Sucesso
        ' is set at the end only if none were refused.
        Dim r As New FunctionReg

        Dim MyXmlDoc As New XmlDocument
        MyXmlDoc.XmlResolver = Nothing
        MyXmlDoc.Load(caminhoArqXML)
        'Set the first child of the document as the root node
        Dim rootNode As XmlNode = MyXmlDoc.FirstChild
        ' Header attributes are copied before any pile is read. An exception later in the loop
        ' leaves meuRom with the new header but only some of its piles.
        With meuRom
            .ERP_CodCliente = IxtatoXML.AttribValueGet(rootNode, NmAttROM_ERP_CodCliente)
            .Cliente = IxtatoXML.AttribValueGet(rootNode, NmAttROM_Cliente)
            .DataEmisao = IxtatoXML.AttribValueGet(rootNode, NmAttROM_DtEmsao)
            .Destino = IxtatoXML.AttribValueGet(rootNode, NmAttROM_Destino)
            .NumeroPedido = IxtatoXML.AttribValueGet(rootNode, NmAttROM_nPedido)
            .Apontador = IxtatoXML.AttribValueGet(rootNode, NmAttROM_Apntdor)
            .MyID = IxtatoXML.AttribValueGet(rootNode, NmAttROM_MyGuiID)
            .MyPathFile = IxtatoXML.AttribValueGet(rootNode, NmAttROM_MyPathF)

            ' Writes the field, not the property, so loading sets the stored timestamp exactly as
            ' it was saved.
            meuRom._DtLastUpDate = IxtatoXML.XMLnodeRetInnerText(rootNode, NmNdeROM_DtLastUpDate)
            With meuRom.MeuEmissor
                .EmissorNome = IxtatoXML.XMLnodeRetInnerText(rootNode, Emissor.DscXML_EmissorNome)
                .EmissorTelefone = IxtatoXML.XMLnodeRetInnerText(rootNode, Emissor.DscXML_EmissorTelefone)
                .EmissorEMAIL = IxtatoXML.XMLnodeRetInnerText(rootNode, Emissor.DscXML_EmissorEmail)
                .ERP_Gnt_CaminhoDB = IxtatoXML.XMLnodeRetInnerText(rootNode, Emissor.DscXML_EmissorERP_Gnt_CaminhoDB)
            End With

            ' Clearing first makes the load replace the pile list instead of appending to it. It
            ' also means AddNovaPlhaMad checks package numbers only against piles from this same
            ' file.
            meuRom.lstPILHAS.Clear()
            ' Each Pilha element goes through AddNovaPlhaMad, so a file cannot bring in a pile
            ' that direct entry would refuse, such as a second pile with the same package number.
            For Each emplE As XmlNode In rootNode.SelectNodes(NmPlnNode)
                Dim rPilha As FunctionReg = meuRom.AddNovaPlhaMad(AttribValueGet(emplE, NmAttPLH_FixoEspecie),
                                      AttribValueGet(emplE, NmAttPLH_GrandzEntrdESP),
                                      AttribValueGet(emplE, NmAttPLH_GrandzEntrdLRG),
                                      AttribValueGet(emplE, NmAttPLH_GrandzEntrdCMP),
                                      AttribValueGet(emplE, NmAttPLH_GrandzSaidaLnar),
                                      AttribValueGet(emplE, NmAttPLH_GrandzSaidaArea),
                                      AttribValueGet(emplE, NmAttPLH_GrandzSaidaVolm),
                                      AttribValueGet(emplE, NmAttPLH_DimsFxESP),
                                      AttribValueGet(emplE, NmAttPLH_DimsFxLRG),
                                      AttribValueGet(emplE, NmAttPLH_DimsFxCMP),
                                      AttribValueGet(emplE, NmAttPLH_FixoPcP),
                                      AttribValueGet(emplE, NmAttPLH_FixoNmP),
                                      AttribValueGet(emplE, NmAttPLH_ERP_CodItem))
                ' A refused pile is left out with its units, which belong to no other pile.
                If Not rPilha.MyReturnIsSucess Then
                    r.MyComment &= rPilha.MyComment & vbNewLine
                    Continue For
                End If
                ' The pile was appended just before this, so lstPILHAS.Last is that pile, and its
                ' units attach to it.
                For Each emlUnd As XmlNode In emplE.SelectNodes(NmPlnUndNode)
                    Dim rUnd As FunctionReg = meuRom.lstPILHAS.Last.AddCumMadUND(
                             AttribValueGet(emlUnd, NmAttPlnUND_Qnt),
                             AttribValueGet(emlUnd, NmAttPlnUND_ESP),
                             AttribValueGet(emlUnd, NmAttPlnUND_Lrg),
                             AttribValueGet(emlUnd, NmAttPlnUND_Cmp),
                             AttribValueGet(emlUnd, NmAttPlnUND_PcP),
                                      AttribValueGet(emlUnd, NmAttPlnUND_NmP),
                                      AttribValueGet(emlUnd, NmAttPlnUND_ERP_CodItem))
                    ' A refused unit is recorded but the loop continues with the rest of the pile.
                    If Not rUnd.MyReturnIsSucess Then r.MyComment &= rUnd.MyComment & vbNewLine
                Next
            Next
        End With
        ' Any refusal leaves MyComment non-empty, and MyReturn then stays at its default.
        If r.MyComment = String.Empty Then r.MyReturn = FunctionReg.RETs.Sucesso
        Return r
    End Function
    ''' <summary>
    ''' Builds a fresh XmlDocument on each call, so removed piles or units never linger in the
    ''' output.
    ''' </summary>
    Private Shared Sub ReDoMyXmlDOC(ByRef meuRom As Romaneio)
        ' The literal root name has the same text as NmRomNode. XmlDoc_Abrir takes FirstChild as
        ' the root and does not check its name.
        meuRom.MyXmlDoc = New XmlDocument
        meuRom.MyXmlDoc.LoadXml("<xmlIxtatoRomaneio></xmlIxtatoRomaneio>")

        ' Values that are not strings, such as enums and doubles, are converted implicitly to text
        ' for AttribAddToNode.
        Dim rootNode As XmlNode = meuRom.MyXmlDoc.FirstChild
        IxtatoXML.AttribAddToNode(rootNode, NmAttROM_ERP_CodCliente, meuRom.ERP_CodCliente)
        IxtatoXML.AttribAddToNode(rootNode, NmAttROM_Cliente, meuRom.Cliente)
        IxtatoXML.AttribAddToNode(rootNode, NmAttROM_DtEmsao, meuRom.DataEmisao)
        IxtatoXML.AttribAddToNode(rootNode, NmAttROM_Destino, meuRom.Destino)
        IxtatoXML.AttribAddToNode(rootNode, NmAttROM_nPedido, meuRom.NumeroPedido)
        IxtatoXML.AttribAddToNode(rootNode, NmAttROM_Apntdor, meuRom.Apontador)
        IxtatoXML.AttribAddToNode(rootNode, NmAttROM_MyGuiID, meuRom.MyID)
        IxtatoXML.AttribAddToNode(rootNode, NmAttROM_MyPathF, meuRom.MyPathFile)
        ' The timestamp is taken from the clock at save time and formatted with the current
        ' culture's ToString.
        meuRom.DateLastUpDate = DateAndTime.Now.ToString
        XMLnodeAppendNode(rootNode, NmNdeROM_DtLastUpDate, meuRom.DateLastUpDate)
        With meuRom.MeuEmissor
            XMLnodeAppendNode(rootNode, Emissor.DscXML_EmissorNome, .EmissorNome)
            XMLnodeAppendNode(rootNode, Emissor.DscXML_EmissorTelefone, .EmissorTelefone)
            XMLnodeAppendNode(rootNode, Emissor.DscXML_EmissorEmail, .EmissorEMAIL)
            XMLnodeAppendNode(rootNode, Emissor.DscXML_EmissorERP_Gnt_CaminhoDB, .ERP_Gnt_CaminhoDB)
        End With
        ' Each pile becomes a Pilha element, with one PilhaUnd child per unit in lstPCs, appended
        ' in list order so a reload rebuilds them in the same order.
        Dim elmPln, elmPlnUnd As XmlElement

        For Each emplE As PilhaMad In meuRom.lstPILHAS
            elmPln = meuRom.MyXmlDoc.CreateNode(XmlNodeType.Element, NmPlnNode, String.Empty)
            With elmPln
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_FixoEspecie, emplE.FixoEspecie)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_GrandzEntrdESP, emplE.GrandzEsp)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_GrandzEntrdLRG, emplE.GrandzLrg)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_GrandzEntrdCMP, emplE.GrandzCmp)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_GrandzSaidaLnar, emplE.GrandezaLinearSaida)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_GrandzSaidaArea, emplE.GrandezaAreaSaida)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_GrandzSaidaVolm, emplE.GrandezaVolumeSaida)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_DimsFxESP, emplE.DimensaoFixaESP)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_DimsFxLRG, emplE.DimensaoFixaLRG)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_DimsFxCMP, emplE.DimensaoFixaCMP)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_FixoPcP, emplE.FixasPecasPorPacote)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_FixoNmP, emplE.FixoNumeroPacote)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_ERP_CodItem, emplE.ERP_CodItem)

                ' The calculated totals are stored with default ToString formatting, with no
                ' rounding to the Dec properties.
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_Clc_MinhasPecas, emplE.MinhasPecasTotais.ToString)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_Clc_MeuComprt, emplE.MeuComprimento.ToString)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_Clc_MinhaArea, emplE.MinhaArea.ToString)
                IxtatoXML.AttribAddToNode(elmPln, NmAttPLH_Clc_MeuVolume, emplE.MeuVolume.ToString)
                For Each PcUnd As CubMadUnd In emplE.lstPCs
                    elmPlnUnd = meuRom.MyXmlDoc.CreateNode(XmlNodeType.Element, NmPlnUndNode, String.Empty)
                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPlnUND_ESP, PcUnd.ValorEsp)
                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPlnUND_Lrg, PcUnd.ValorLrg)
                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPlnUND_Cmp, PcUnd.ValorCmp)
                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPlnUND_Qnt, PcUnd.QuantidadeUNDs)
                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPlnUND_PcP, PcUnd.PecasPorPacote)
                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPlnUND_NmP, PcUnd.NumeroPacote)
                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPlnUND_ERP_CodItem, PcUnd.ERP_CodItem)

                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPLH_Clc_MinhasPecas, PcUnd.MinhasPecasTotais.ToString)
                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPLH_Clc_MeuComprt, PcUnd.MeuComprimento.ToString)
                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPLH_Clc_MinhaArea, PcUnd.MinhaArea.ToString)
                    IxtatoXML.AttribAddToNode(elmPlnUnd, NmAttPLH_Clc_MeuVolume, PcUnd.MeuVolume.ToString)

                    elmPln.AppendChild(elmPlnUnd)
                Next
            End With
            ' Attached to the root only after all its units are added, so each Pilha appears
            ' complete and once.
            meuRom.MyXmlDoc.FirstChild.AppendChild(elmPln)
        Next
    End Sub
    ''' <summary>
    ''' Converts both dimensions to centimeters with CubMadUnd.convGrandzLINEAR, then classifies
    ''' them with the centimeter overload.
    ''' </summary>
    Public Shared Function Conama_Descricao(EspessuraValor As Double, grandzESP As PilhaMad.GrandezaLinear,
                                            LarguraValor As Double, grandzLRG As PilhaMad.GrandezaLinear) As String
        Return Romaneio.Conama_Descricao(CubMadUnd.convGrandzLINEAR(EspessuraValor, grandzESP, PilhaMad.GrandezaLinear.Centimetros_Lineares),
                           CubMadUnd.convGrandzLINEAR(LarguraValor, grandzLRG, PilhaMad.GrandezaLinear.Centimetros_Lineares))
    End Function
    ''' <summary>
    ''' Returns the size-class name of the first rule that matches, testing in the order shown, or
    ''' an empty string when none applies. Because the order matters, a 3 x 8 cm board meets the
    ''' Sarrafo test before any other. Worked cases (cm): 1.5 x 8 gives Ripa, 2.5 x 5 gives Sarrafo,
    ''' 3 x 15 gives Tabua, 5 x 6 gives Caibro, 6 x 9 gives Vigota, 5 x 15 gives Viga, 5 x 25 gives
    ''' Prancha, 10 x 25 gives Pranchão, and 0.5 x 15 matches nothing.
    ''' </summary>
    Public Shared Function Conama_Descricao(EspesuraEmCentimetros As Double, LarguraemCentrimetros As Double) As String
        'Correto Cont. Amb.
        'The acceptable sizes of boards under the CONAMA regulations are based on the thickness and width and are classified as follows:
        '
        'Blocks, Squares or Fillets - boards greater than 12cm thick by 12cm wide; 
        'Strip – boards less than 2cm thick and less than 10cm wide; 
        'Padding – boards between 2cm and 3.9cm thick and between 2cm and 10cm wide, or between 1cm and 3.9cm thick and greater than 10cm wide; 
        'Planks - boards between 4cm and 8cm thick and between 4cm and 7.9cm wide; 
        'Small beams - boards between 4cm and 11cm thick and between 8cm and 10.9cm wide; 
        'Beams - boards between 4cm and 20cm thick and greater than 11cm wide; 
        'Thin Planks - boards between 4cm and 7cm thick and greater than 20cm wide; and 
        'Large Planks - boards greater than 7cm thick and 20cm wide. 
        Dim r As String = String.Empty
        ' A zero dimension sets a single space. That blocks every rule below and is trimmed to an
        ' empty result at the end.
        If EspesuraEmCentimetros = 0.0 Or LarguraemCentrimetros = 0.0 Then r = " "
        If r = String.Empty Then
            ' The block class needs equal sides, both over 12. So 15 x 15 gives
            ' Bloco/Quadrado/Filé, but 15 x 14 falls through to the Viga rule.
            If EspesuraEmCentimetros = LarguraemCentrimetros Then
                If EspesuraEmCentimetros > 12.0 And LarguraemCentrimetros > 12.0 Then r = "Bloco/Quadrado/Filé"
            End If
        End If
        ' Each later test runs only while r is still empty, so once a rule matches, the later ones
        ' are skipped.
        If r = String.Empty Then
            If EspesuraEmCentimetros < 2 And LarguraemCentrimetros <= 10 Then r = "Ripa"
        End If
        If r = String.Empty Then
            If (EspesuraEmCentimetros >= 2 And EspesuraEmCentimetros <= 3.9) And (LarguraemCentrimetros >= 2 And LarguraemCentrimetros <= 10) Then r = "Sarrafo"
        End If
        If r = String.Empty Then
            If (EspesuraEmCentimetros >= 1 And EspesuraEmCentimetros <= 3.9) And (LarguraemCentrimetros > 10) Then r = "Tabua"
        End If
        If r = String.Empty Then
            If (EspesuraEmCentimetros >= 4 And EspesuraEmCentimetros <= 8) And (LarguraemCentrimetros >= 4 And LarguraemCentrimetros <= 7.9) Then r = "Caibro"
        End If
        If r = String.Empty Then
            If (EspesuraEmCentimetros >= 4 And EspesuraEmCentimetros <= 11) And (LarguraemCentrimetros >= 8 And LarguraemCentrimetros <= 10.9) Then r = "Vigota"
        End If
        If r = String.Empty Then
            ' Viga has no upper bound on thickness, so any board 4 cm or thicker with a width from
            ' 11 to 20 lands here.
            If (EspesuraEmCentimetros >= 4) And (LarguraemCentrimetros >= 11 And LarguraemCentrimetros <= 20) Then r = "Viga"
        End If
        If r = String.Empty Then
            If (EspesuraEmCentimetros >= 4 And EspesuraEmCentimetros <= 7.0) And (LarguraemCentrimetros > 20) Then r = "Prancha"
        End If
        If r = String.Empty Then
            If (EspesuraEmCentimetros > 7.0) And (LarguraemCentrimetros > 20) Then r = "Pranchão"
        End If
        ' Trim turns the single space from the zero case into an empty string; callers test for
        ' empty to decide whether to print a description.
        Return r.Trim
    End Function
    ''' <summary>
    ''' Builds the printable report in a new HtmlDocument. It adds the issuer header, a title line
    ''' with the order number and date, and a customer, destination and pointer line. Then come the
    ''' tabulated piles and a totals line, and it returns the document's MeuCaminhoArquivoHtml.
    ''' </summary>
    Protected Friend Function RomHTML() As String
        MyHtmlDOC = New Ixtato.Diversos.IxtatoHtml.HtmlDocument(String.Empty)

        Const stlTamanhoFonte01 As Integer = 4

        Dim dscLinha As String = String.Empty
        With MyHtmlDOC
            ' The default size set here is used for the body text. The title lines use
            ' stlTamanhoFonte01, 4 or 5.
            .FontPadrao.FontSize = 2
            MyHtmlDOC.AddLink("by IXTATO.example", "http://www.ixtato.example/")
            MyHtmlDOC.AddLinhaHorizontal()
            dscLinha = String.Empty
            ' Only the issuer's name gets a line of its own. Phone and e-mail are joined on one
            ' line, and only the non-empty ones appear.
            With MeuEmissor
                If .EmissorNome <> String.Empty Then MyHtmlDOC.AddText(.EmissorNome, True, MyHtmlDOC.FontPadrao.FontName, stlTamanhoFonte01 + 1, True, False, False, False)
                If .EmissorTelefone <> String.Empty Then dscLinha = dscLinha & .EmissorTelefone & " "
                If .EmissorEMAIL <> String.Empty Then dscLinha = dscLinha & .EmissorEMAIL & " "
            End With
            If dscLinha <> String.Empty Then .AddText(dscLinha, True, .FontPadrao.FontName, stlTamanhoFonte01, True, False, False, False)
            MyHtmlDOC.AddLinhaHorizontal()
            dscLinha = "ROMANEIO DE MADEIRA SERRADA"
            If NumeroPedido <> String.Empty Then dscLinha = dscLinha & " num:" & NumeroPedido '<-numero do pedido
            ' CDate parses DataEmisao with the current culture; text that is not a date raises
            ' InvalidCastException and stops the report.
            If DataEmisao <> String.Empty Then dscLinha = dscLinha & " de:" & CDate(DataEmisao).ToShortDateString '<-Data
            .AddText(dscLinha, True, .FontPadrao.FontName, stlTamanhoFonte01 + 1, True, False, False, True)
            dscLinha = String.Empty
            If Cliente <> String.Empty Then dscLinha = dscLinha & " [Cliente:" & Cliente & "]"
            If Destino <> String.Empty Then dscLinha = dscLinha & " [Destino:" & Destino & "]"
            If Apontador <> String.Empty Then dscLinha = dscLinha & " [Apontador:" & Apontador & "]"
            If dscLinha <> String.Empty Then .AddText(dscLinha, True, .FontPadrao.FontName, .FontPadrao.FontSize, True, False, False, False)
            ' Pile rows go between the customer line and the totals line.
            RomHTML_PilhasTabulado()
            .AddLinhaHorizontal()
            dscLinha = String.Empty
            ' One bracketed total for each unit found by the last SomarValoresGrandezas run, in
            ' the order volumes, areas, lengths. For example, a volume total of 3.5 is printed
            ' with three decimals, as given by DecVolumeSaida.
            For Each soma As SomaVolume In lstVolumes
                dscLinha = dscLinha & " (" & FormatNum(soma.MeValor, DecVolumeSaida) & " " & soma.MinhaGrandeza.ToString & ")"
            Next
            For Each soma As SomaArea In lstAreas
                dscLinha = dscLinha & " (" & FormatNum(soma.MeValor, DecAreaSaida) & " " & soma.MinhaGrandeza.ToString & ")"
            Next
            For Each soma As SomaComprimento In lstComprimentos
                dscLinha = dscLinha & " (" & FormatNum(soma.MeValor, DecComprimentoSaida) & " " & soma.MinhaGrandeza.ToString & ")"
            Next
            ' Total piece count across all piles, printed with no decimals.
            dscLinha = dscLinha & " (" & FormatNum(MinhasPecasTotais().ToString, 0) & " Peças.Totais)"
            .AddText(dscLinha, True, .FontPadrao.FontName, .FontPadrao.FontSize, True, False, False, False)
            MyHtmlDOC.AddLinhaHorizontal()
            ' If GravarArquivo returns True, a second horizontal rule is added after the first.
            If .GravarArquivo Then .AddLinhaHorizontal()
            Return .MeuCaminhoArquivoHtml
        End With
    End Function
    ''' <summary>
    ''' Alternative per-pile layout. For each pile it writes a summary line, a dimensions line, a
    ''' column header, and one line per unit, followed by a rule.
    ''' </summary>
    Private Sub RomHTML_Pilhas01()
        Dim dscLinha As String = String.Empty
        With MyHtmlDOC
            Dim dscDESCRICAO As String = String.Empty
            For Each Pilha As PilhaMad In lstPILHAS
                dscLinha = String.Empty
                ' Pile volume in its output unit, then the CONAMA class and the species joined by
                ' " de" when both exist.
                dscLinha = dscLinha & FormatNumber(Pilha.MeuVolume, Pilha.DecVolumeSaida) & PilhaMad.GrandezaCubicaRetDSC(Pilha.GrandezaVolumeSaida) '<-Numero de Pecas *"QUANTIDADE MADEIRA"
                ' Uses the fixed thickness and width; a pile with either fixed value at zero gets
                ' no class name.
                dscDESCRICAO = Me.Conama_Descricao(Pilha.DimensaoFixaESP, Pilha.GrandzEsp, Pilha.DimensaoFixaLRG, Pilha.GrandzLrg)
                If dscDESCRICAO <> String.Empty Then dscLinha = dscLinha & " " & dscDESCRICAO '"DESCRICAO MADEIRA"
                If Pilha.FixoEspecie <> String.Empty Then
                    If dscDESCRICAO <> String.Empty Then dscLinha = dscLinha & " de"
                    dscLinha = dscLinha & " " & Pilha.FixoEspecie '"ESPECIE MADEIRA" 'de"ConamaDescrição"de"Especie
                End If
                If Pilha.FixoNumeroPacote <> String.Empty Then dscLinha = dscLinha & " num.Pacote:" & Pilha.FixoNumeroPacote
                ' The pieces-per-package count appears only when it is above 1, matching how the
                ' unit lines below tell packages from loose pieces.
                If Pilha.FixasPecasPorPacote > 1 Then dscLinha = dscLinha & " " & Pilha.FixasPecasPorPacote.ToString & "Pecas/Pacote:"
                dscLinha = dscLinha & " " & FormatNum(Pilha.MeuComprimento, Pilha.DecCMP) & Pilha.GrandzCmp.ToString '<-Total de Metros Lineares-"TOTAL LINEAR"
                dscLinha = dscLinha & " " & Pilha.MinhasPecasTotais.ToString & "Peças"
                ' Average length per piece: total length divided by the pile's piece count.
                dscLinha = dscLinha & " " & FormatNum(Pilha.MeuComprimento / Pilha.MinhasPecasTotais, Pilha.DecCMP) & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzCmp) & "/Peça "
                dscLinha = dscLinha & " " & FormatNum(Pilha.MinhaArea, Pilha.DecAreaSaida) & Pilha.GrandezaAreaSaida.ToString
                If dscLinha <> String.Empty Then .AddText(dscLinha, True, .FontPadrao.FontName, .FontPadrao.FontSize, True, False, False, False)
                ' dscEnt starts empty and becomes " x " only after a fixed dimension is printed,
                ' so the separator appears only once a fixed value has been written.
                Dim dscEnt As String = String.Empty
                dscLinha = String.Empty
                ' A positive fixed value is shown with its unit label; zero shows the unit name
                ' instead, as the dimension varies by piece.
                If Pilha.DimensaoFixaESP > 0.0 Then
                    dscLinha = dscLinha & dscEnt & "Espessura:" & Pilha.DimensaoFixaESP.ToString & " " & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzEsp)
                    dscEnt = " x "
                Else
                    dscLinha = dscLinha & dscEnt & "Espessura em  " & Pilha.GrandzEsp.ToString
                End If
                If Pilha.DimensaoFixaLRG > 0.0 Then
                    dscLinha = dscLinha & dscEnt & "Largura:" & Pilha.DimensaoFixaLRG.ToString & " " & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzLrg)
                    dscEnt = " x "
                Else
                    dscLinha = dscLinha & dscEnt & "Largura em  " & Pilha.GrandzLrg.ToString
                End If
                If Pilha.DimensaoFixaCMP > 0.0 Then
                    dscLinha = dscLinha & dscEnt & "Comprimento:" & Pilha.DimensaoFixaCMP.ToString & " " & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzCmp)
                    dscEnt = " x "
                Else
                    dscLinha = dscLinha & dscEnt & "Comprimento em  " & Pilha.GrandzCmp.ToString
                End If

                dscLinha = dscLinha & dscEnt & " Saida em:" & FormatNum(Pilha.MeuVolume, Pilha.DecVolumeSaida) & PilhaMad.GrandezaCubicaRetDSC(Pilha.GrandezaVolumeSaida)
                If dscLinha <> String.Empty Then .AddText(dscLinha, True, .FontPadrao.FontName, .FontPadrao.FontSize, True, False, False, False)

                'PARTE de Baixo
                dscLinha = String.Empty
                ' Column widths 20, 15, 15, 14, 14, 14 and 21 match the widths of the unit lines
                ' below so the columns line up.
                dscLinha = dscLinha & chrEsq("Numero.Pacote", 20)
                dscLinha = dscLinha & chrEsq("Peças/Pacote", 15)
                dscLinha = dscLinha & " " & chrEsq("Quantidade", 15)

                dscLinha = dscLinha & " " & chrEsq("Espessura", 14)
                dscLinha = dscLinha & " x " & chrEsq("Largura", 14)
                dscLinha = dscLinha & " x " & chrEsq("Comprimento", 14)

                dscLinha = dscLinha & " x " & chrEsq("Volume", 21)

                If dscLinha <> String.Empty Then .AddText(dscLinha, True, .FontPadrao.FontName, .FontPadrao.FontSize, True, False, False, True)

                ' One line per unit, in the order of lstPCs, without merging equal units.
                For Each pieceE As CubMadUnd In Pilha.lstPCs
                    dscLinha = String.Empty
                    dscLinha = dscLinha & chrEsq(pieceE.NumeroPacote, 20)
                    ' With more than one piece per package, the count reads as packages; with 3
                    ' per package and quantity 4, the line shows "3:Peças/PCT" and "4:Pacotes".
                    ' Otherwise the pieces column is blank and the quantity reads as pieces.
                    If pieceE.PecasPorPacote > 1 Then
                        dscLinha = dscLinha & chrEsq(pieceE.PecasPorPacote.ToString & ":Peças/PCT", 15)
                        dscLinha = dscLinha & " " & chrEsq(pieceE.QuantidadeUNDs.ToString & ":Pacotes", 15)
                    Else
                        dscLinha = dscLinha & chrEsq(String.Empty, 15)
                        dscLinha = dscLinha & " " & chrEsq(pieceE.QuantidadeUNDs.ToString & ":Peças", 15)
                    End If
                    ' All three dimensions are formatted with DecESP decimals and labeled with the
                    ' pile's input units.
                    dscLinha = dscLinha & " " & chrEsq(FormatNum(pieceE.ValorEsp, Me.DecESP) & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzEsp), 14)
                    dscLinha = dscLinha & " x " & chrEsq(FormatNum(pieceE.ValorLrg, Me.DecESP) & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzLrg), 14)
                    dscLinha = dscLinha & " x " & chrEsq(FormatNum(pieceE.ValorCmp, Me.DecESP) & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzCmp), 14)
                    dscLinha = dscLinha & " = " & chrEsq(FormatNum(pieceE.MeuVolume, Me.DecVolumeSaida) & PilhaMad.GrandezaCubicaRetDSC(Pilha.GrandezaVolumeSaida), 21)
                    If dscLinha <> String.Empty Then .AddText(dscLinha, True, .FontPadrao.FontName, .FontPadrao.FontSize, False, False, False, False)
                Next
                MyHtmlDOC.AddLinhaHorizontal()
            Next
        End With
    End Sub
    ''' <summary>
    ''' Pivot-table layout used by RomHTML. For each pile, the columns are the distinct piece
    ''' lengths in ascending order. Each row is one combination of package number, pieces per
    ''' package, thickness and width, and shows the count at each length plus row totals. For
    ''' example, units (A, 1, 5x10) with 3 at 2.0 and 4 at 3.0 give columns 2.0 and 3.0 and a single
    ''' row "A | | 5x10 | 3 | 4 | 7 | …".
    ''' </summary>
    Private Sub RomHTML_PilhasTabulado()
        Dim dscLinha As String = String.Empty
        Dim qtdLinha As Integer = 0
        Dim qtdComprtLinha As Double = 0.0
        Dim qtdAreaLinha As Double = 0.0
        Dim qtdVolumLinha As Double = 0.0

        ' Working copies of the pile's units, one per distinct key, so quantities can be summed
        ' without changing the units in Pilha.lstPCs.
        Dim lstUndsNmPColNmEsp As New List(Of CubMadUnd)
        ' The distinct length values of the current pile, which become the table's columns.
        Dim lstColsComprimento As New List(Of Double)
        Dim mkdNumPacoteJaExiste As Boolean = False
        Dim mkdColunaCMPJaExiste As Boolean = False
        With MyHtmlDOC
            Dim dscDESCRICAO As String = String.Empty
            Dim qtdCols As Integer = 0

            ' Both working lists are cleared at the start of each pile, so columns and rows never
            ' mix piles.
            For Each Pilha As PilhaMad In lstPILHAS
                'Separando Colunas deste:Pilha
                '           Colunas de Comprimentos
                '           Numeros de Pacotes Repetidos
                '           Especies identicas - Que nao existam atualmente (NAO NESTA versao)
                '           Ordenando Colunas de Comprimento
                lstUndsNmPColNmEsp.Clear()
                lstColsComprimento.Clear()
                dscDESCRICAO = String.Empty
                ' Pile summary text: CONAMA class, species and the fixed package number, printed
                ' above the table only when the pile has units.
                Dim dscConama As String = Me.Conama_Descricao(Pilha.DimensaoFixaESP, Pilha.GrandzEsp, Pilha.DimensaoFixaLRG, Pilha.GrandzLrg)
                If dscConama <> String.Empty Then dscDESCRICAO = dscDESCRICAO & " " & dscConama '"DESCRICAO MADEIRA"
                If Pilha.FixoEspecie <> String.Empty Then
                    If dscConama <> String.Empty Then dscDESCRICAO = dscDESCRICAO & " de"
                    dscDESCRICAO = dscDESCRICAO & " " & Pilha.FixoEspecie '"ESPECIE MADEIRA" 'de"ConamaDescrição"de"Especie
                End If
                If Pilha.FixoNumeroPacote <> String.Empty Then dscDESCRICAO = dscDESCRICAO & " n.PCT:" & Pilha.FixoNumeroPacote
                ' First pass: merges units whose package number, pieces per package and all three
                ' dimensions are equal by summing QuantidadeUNDs into the copy, and collects each
                ' distinct length once.
                For Each pieceE As CubMadUnd In Pilha.lstPCs
                    mkdNumPacoteJaExiste = False
                    ' Matching uses exact Double equality, so lengths of 2.0 and 2.00001 would
                    ' give separate rows and columns.
                    For Each pieceS As CubMadUnd In lstUndsNmPColNmEsp
                        If pieceE.NumeroPacote = pieceS.NumeroPacote Then
                            If pieceE.PecasPorPacote = pieceS.PecasPorPacote Then
                                If pieceE.ValorEsp = pieceS.ValorEsp Then
                                    If pieceE.ValorLrg = pieceS.ValorLrg Then
                                        If pieceE.ValorCmp = pieceS.ValorCmp Then
                                            pieceS.QuantidadeUNDs = pieceS.QuantidadeUNDs + pieceE.QuantidadeUNDs
                                            mkdNumPacoteJaExiste = True : Exit For
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If mkdNumPacoteJaExiste = True Then ' OK
                    Else
                        ' The first unit for a key is copied with its own quantity; later matches
                        ' add to this copy.
                        lstUndsNmPColNmEsp.Add(New CubMadUnd(Pilha, pieceE.QuantidadeUNDs, pieceE.ValorEsp, pieceE.ValorLrg, pieceE.ValorCmp, pieceE.PecasPorPacote, pieceE.NumeroPacote, pieceE.ERP_CodItem))
                    End If
                    ' Lengths are recorded whether or not the unit merged, so every length in the
                    ' pile gets a column.
                    mkdColunaCMPJaExiste = False
                    For Each dblXcomp As Double In lstColsComprimento
                        If dblXcomp = pieceE.ValorCmp Then mkdColunaCMPJaExiste = True : Exit For
                    Next
                    If mkdColunaCMPJaExiste = True Then
                    Else
                        lstColsComprimento.Add(pieceE.ValorCmp)
                    End If
                Next

                ' With no units there are no columns, dscLinha stays empty and neither header nor
                ' rows are written for this pile.
                dscLinha = String.Empty

                'PARTE de Cima: Comprimentos em Metros Lineares-"TOTAL LINEAR"
                lstColsComprimento.Sort()
                ' Each length column heading is the length value followed by the pile's
                ' length-unit label, padded to width 6.
                For Each valorCMP As Double In lstColsComprimento
                    dscLinha = dscLinha & chrEsq(valorCMP.ToString & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzCmp), 6) & "|"
                Next
                If dscLinha <> String.Empty Then
                    'Então ENTÃO HAVERÁ UMA COLUNA TX.QTD/UNDs
                    dscLinha = chrEsq("n.Pct", 7) & "|" & chrEsq("PCs/Pct", 7) & "|" & chrEsq("Esp x Larg", 16) & "|" & dscLinha

                    'Então ENTÃO NO RESUMO DAS UNDs
                    If dscDESCRICAO <> String.Empty Then
                        ' chrDir is given the full header width, so the pile's piece, length, area
                        ' and volume totals that follow sit under the UNDs, Compr., Area and
                        ' Volume headings.
                        dscDESCRICAO = chrDir(dscDESCRICAO, dscLinha.Length)
                        'Então ENTÃO HAVERÁ UMA COLUNA TX.QTD/PCs
                        dscDESCRICAO = dscDESCRICAO & chrEsq(Pilha.MinhasPecasTotais.ToString, 6) & "|"
                        dscDESCRICAO = dscDESCRICAO & chrEsq(FormatNum(Pilha.MeuComprimento.ToString, DecComprimentoSaida) & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandezaLinearSaida), 11) & "|"
                        dscDESCRICAO = dscDESCRICAO & chrEsq(FormatNum(Pilha.MinhaArea.ToString, DecAreaSaida) & PilhaMad.GrandezaAreaRetDSC(Pilha.GrandezaAreaSaida), 11) & "|"
                        dscDESCRICAO = dscDESCRICAO & chrEsq(FormatNum(Pilha.MeuVolume.ToString, DecVolumeSaida) & PilhaMad.GrandezaCubicaRetDSC(Pilha.GrandezaVolumeSaida), 11) & "|"
                        MyHtmlDOC.AddLinhaHorizontal()
                        .AddText(dscDESCRICAO, True, .FontPadrao.FontName, .FontPadrao.FontSize, True, False, False, False)
                        dscDESCRICAO = String.Empty
                    End If

                    ' Four row-total headings go after the length columns; each row below fills
                    ' them with its own sums.
                    dscLinha = dscLinha & chrEsq("UNDs", 6) & "|"
                    dscLinha = dscLinha & chrEsq("Compr.", 11) & "|"
                    dscLinha = dscLinha & chrEsq("Area", 11) & "|"
                    dscLinha = dscLinha & chrEsq("Volume", 11) & "|"

                    ' Prints the header row of column names for this pile's table.
                    .AddText(dscLinha, True, .FontPadrao.FontName, .FontPadrao.FontSize, True, False, False, True)
                End If

                ' Second pass: every merged copy whose TAG is not "Und.Processada" starts a row.
                ' The row gathers all copies with the same package, pieces per package, thickness
                ' and width, one per length column.
                Dim yMatrizID_foundInCol As Boolean = False
                Dim yMatrizID As String = String.Empty
                For Each linhaXpeca In lstUndsNmPColNmEsp
                    If linhaXpeca.TAG = "Und.Processada" Then ' OK
                    Else
                        dscLinha = String.Empty
                        qtdLinha = 0
                        qtdComprtLinha = 0
                        qtdAreaLinha = 0
                        qtdVolumLinha = 0
                        ' For each column, the cell holds the quantity of the copy whose length
                        ' equals that column, or blanks when there is none. Copies are unique per
                        ' key including length, so at most one copy fills a cell.
                        For Each dblXcomp As Double In lstColsComprimento
                            yMatrizID_foundInCol = False
                            yMatrizID = chrEsq(String.Empty, 6) & "|"
                            For Each pieceE As CubMadUnd In lstUndsNmPColNmEsp
                                If linhaXpeca.NumeroPacote = pieceE.NumeroPacote Then
                                    If linhaXpeca.PecasPorPacote = pieceE.PecasPorPacote Then
                                        If linhaXpeca.ValorEsp = pieceE.ValorEsp Then
                                            If linhaXpeca.ValorLrg = pieceE.ValorLrg Then
                                                ' The row's own copy always matches at its own
                                                ' length column, so each started row tags itself as
                                                ' well as its siblings.
                                                If pieceE.ValorCmp = dblXcomp Then
                                                    yMatrizID = chrEsq(pieceE.QuantidadeUNDs.ToString, 6) & "|"
                                                    qtdLinha = qtdLinha + pieceE.QuantidadeUNDs
                                                    qtdComprtLinha = qtdComprtLinha + pieceE.MeuComprimento
                                                    qtdAreaLinha = qtdAreaLinha + pieceE.MinhaArea
                                                    qtdVolumLinha = qtdVolumLinha + pieceE.MeuVolume
                                                    ' Tagging keeps a later copy with the same package,
                                                    ' pieces per package, thickness and width from
                                                    ' starting a duplicate row.
                                                    linhaXpeca.TAG = "Und.Processada" 'Linha foi processada
                                                    pieceE.TAG = "Und.Processada" 'Linha foi processada
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            ' Cells are appended in ascending length order, matching the column
                            ' order of the header.
                            dscLinha = dscLinha & yMatrizID
                        Next
                        'PARTE de Baixo
                        If dscLinha <> String.Empty Then
                            ' The row prefix has the package number, the pieces per package (blank
                            ' when 1 or less) and a thickness x width label, each padded as in the
                            ' header.
                            Dim dscLinhaDiv As String = String.Empty
                            dscLinhaDiv = dscLinhaDiv & chrEsq(linhaXpeca.NumeroPacote, 7) & "|"
                            If linhaXpeca.PecasPorPacote > 1 Then
                                dscLinhaDiv = dscLinhaDiv & chrEsq(linhaXpeca.PecasPorPacote.ToString, 7) & "|"
                            Else
                                dscLinhaDiv = dscLinhaDiv & chrEsq(String.Empty, 7) & "|"
                            End If
                            ' Thickness and width use plain ToString, so they show as stored
                            ' rather than rounded to DecESP.
                            dscLinhaDiv = dscLinhaDiv & chrEsq(linhaXpeca.ValorEsp.ToString & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzEsp) & " x " & linhaXpeca.ValorLrg.ToString & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzLrg), 16) & "|"
                            dscLinha = dscLinha & chrEsq(qtdLinha.ToString, 6) & "|"
                            dscLinha = dscLinha & chrEsq(FormatNum(qtdComprtLinha, DecComprimentoSaida) & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandezaLinearSaida), 11) & "|"
                            dscLinha = dscLinha & chrEsq(FormatNum(qtdAreaLinha, DecAreaSaida) & PilhaMad.GrandezaAreaRetDSC(Pilha.GrandezaAreaSaida), 11) & "|"
                            dscLinha = dscLinha & chrEsq(FormatNum(qtdVolumLinha, DecVolumeSaida) & PilhaMad.GrandezaCubicaRetDSC(Pilha.GrandezaVolumeSaida), 11) & "|"
                            ' The prefix goes in front of the length cells and row totals,
                            ' matching the header's column order.
                            dscLinha = dscLinhaDiv & dscLinha
                            .AddText(dscLinha, True, .FontPadrao.FontName, .FontPadrao.FontSize, False, False, False, False)
                        End If
                    End If
                Next
                lstUndsNmPColNmEsp.Clear()
                'Parte de Baixo
                For Each pieceE As CubMadUnd In lstUndsNmPColNmEsp
                    ' Builds one line per unit in the working list, in the same style as the unit
                    ' lines of RomHTML_Pilhas01.
                    dscLinha = String.Empty
                    dscLinha = dscLinha & chrEsq(pieceE.NumeroPacote, 7)
                    If pieceE.PecasPorPacote > 1 Then
                        dscLinha = dscLinha & chrEsq(pieceE.PecasPorPacote.ToString & ":Peças/PCT", 7)
                        dscLinha = dscLinha & " " & chrEsq(pieceE.QuantidadeUNDs.ToString & ":Pacotes", 15)
                    Else
                        dscLinha = dscLinha & chrEsq(String.Empty, 7)
                        dscLinha = dscLinha & " " & chrEsq(pieceE.QuantidadeUNDs.ToString & ":Peças", 15)
                    End If
                    dscLinha = dscLinha & " " & chrEsq(FormatNum(pieceE.ValorEsp, Me.DecESP) & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzEsp), 14)
                    dscLinha = dscLinha & " x " & chrEsq(FormatNum(pieceE.ValorLrg, Me.DecESP) & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzLrg), 14)
                    dscLinha = dscLinha & " x " & chrEsq(FormatNum(pieceE.ValorCmp, Me.DecESP) & PilhaMad.GrandezaLinearRetDSC(Pilha.GrandzCmp), 6)
                    dscLinha = dscLinha & " = " & chrEsq(FormatNum(pieceE.MeuVolume, Me.DecVolumeSaida) & PilhaMad.GrandezaCubicaRetDSC(Pilha.GrandezaVolumeSaida), 21)
                    If dscLinha <> String.Empty Then .AddText(dscLinha, True, .FontPadrao.FontName, .FontPadrao.FontSize, False, False, False, False)
                Next
            Next
        End With
    End Sub
End Class
