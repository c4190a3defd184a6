' Models a timber pile that belongs to a Romaneio and totals its pieces, length, area and volume.
' AddCumMadUND validates each entry and stores it as a CubMadUnd in lstPCs. It then raises this
' pile's change event and forwards the notice to the Romaneio. Each CubMadUnd keeps its dimensions
' in the pile's input units (GrandzEsp, GrandzLrg, GrandzCmp) and converts them through
' convGrandzLINEAR into the pile's output units whenever a total is asked for. The pile's totals
' are plain sums over the entries. The decimal settings are read live from MyRom, so the
' constructor must receive a Romaneio before those properties or the change notification are used.
Imports Ixtato.Diversos.FunctionReg
Imports MadeCubator.PilhaMad

<Serializable()>
Public Class PilhaMad
#Region "ENUMS"
    ''' <summary>
    ''' Enumeração com as possíveis Grandezas Lineares
    ''' </summary>
    Public Enum GrandezaLinear
        ''' <summary>
        ''' Members take the implicit values 0 to 3 in this order; any other integer cast to this
        ''' type falls to the Case Else branches of the description functions.
        ''' </summary>
        Centimetros_Lineares
        Metros_Lineares
        Polegas_Lineares
        Pes_Lineares
        'Calculo: 1M / 1Pe = (12 * 2,54cm) = 3,28084 Pés
        'Calculo: 1M / 1Pol = (2,54cm * 39,37007874015748031496 Polegadas) = Polegadas / Metro
    End Enum
    ''' <summary>
    ''' Enumeração com as possíveis Grandezas Areas
    ''' </summary>
    Public Enum GrandezaArea
        Centimentros_Quadrados
        Metros_Quadrados
        Polegadas_Quadradas
        Pes_Quadrados
        'Calculo: 1M / 1Pé = (3,28084Pes /  1m)^2 = (10,76391041670972Pés^2 / 1m^2) = Pés^2/Metro^2
        'Calculo1: 1M / 1Polg = (39,37007874015748031496 Pol / 1M)^2 = (1549,99999999999999997856Pol / 1M^2)
        'Calculo2: 1M / 1Polg = (2,54cm * 39,37007874015748031496 Pol / 1M) = (99,99999999999999999702Pol / 1M) ^ 2
    End Enum
    ''' <summary>
    ''' Enumeração com as possíveis Grandezas Volumes
    ''' </summary>
    Public Enum GrandezaCubica
        Centimentros_Cubicos
        Metros_Cubicos
        Polegadas_Cubicas
        Pes_Cubicos
    End Enum
#End Region
    ''' <summary>
    ''' Owning Romaneio, set by the constructor; the Dec* properties and
    ''' RaiseEvent_ListaUnidadesDaPilhasMudou dereference it, so they need it to be assigned.
    ''' </summary>
    Protected Friend WithEvents MyRom As Romaneio
    ''' <summary>
    ''' Maps a linear unit to its short label, e.g. Metros_Lineares gives "m"; a value outside the
    ''' enum gives "Und".
    ''' </summary>
    Public Shared Function GrandezaLinearRetDSC(ByVal grnzLinear As GrandezaLinear) As String
        Dim grandezaDSC As String = String.Empty
        Select Case grnzLinear
            Case GrandezaLinear.Centimetros_Lineares : grandezaDSC = "cm"
            Case GrandezaLinear.Metros_Lineares : grandezaDSC = "m"
            Case GrandezaLinear.Pes_Lineares : grandezaDSC = "Pes"
            Case GrandezaLinear.Polegas_Lineares : grandezaDSC = "Polg"
            Case Else : grandezaDSC = "Und"
        End Select
        Return grandezaDSC
    End Function
    ''' <summary>
    ''' Same mapping for area units, with "2" appended to each label and "Und2" for unknown values.
    ''' </summary>
    Public Shared Function GrandezaAreaRetDSC(ByVal grnzArea As GrandezaArea) As String
        Dim grandezaDSC As String = String.Empty
        Select Case grnzArea
            Case GrandezaArea.Centimentros_Quadrados : grandezaDSC = "cm2"
            Case GrandezaArea.Metros_Quadrados : grandezaDSC = "m2"
            Case GrandezaArea.Pes_Quadrados : grandezaDSC = "Pes2"
            Case GrandezaArea.Polegadas_Quadradas : grandezaDSC = "Polg2"
            Case Else : grandezaDSC = "Und2"
        End Select
        Return grandezaDSC
    End Function
    ''' <summary>
    ''' Same mapping for volume units, with "3" appended and "Und3" for unknown values.
    ''' </summary>
    Public Shared Function GrandezaCubicaRetDSC(ByVal grnzCubica As GrandezaCubica) As String
        Dim grandezaDSC As String = String.Empty
        Select Case grnzCubica
            Case GrandezaCubica.Centimentros_Cubicos : grandezaDSC = "cm3"
            Case GrandezaCubica.Metros_Cubicos : grandezaDSC = "m3"
            Case GrandezaCubica.Pes_Cubicos : grandezaDSC = "Pes3"
            Case GrandezaCubica.Polegadas_Cubicas : grandezaDSC = "Polg3"
            Case Else : grandezaDSC = "Und3"
        End Select
        Return grandezaDSC
    End Function

    ''' <summary>
    ''' Entries of the pile; within this class only AddCumMadUND adds to it, and every total below
    ''' iterates it, so an empty list yields 0 for all totals.
    ''' </summary>
    Protected Friend lstPCs As New List(Of CubMadUnd)

    Public TAG As String = String.Empty

    ''' <summary>
    ''' Raw sums of the entries' stored dimensions, in input units and not weighted by quantity;
    ''' only SomarValoresDimensoes writes them.
    ''' </summary>
    Private _SomaESP As Double = 0.0#
    Private _SomaLRG As Double = 0.0#
    Private _SomaCmp As Double = 0.0#
    Property ERP_CodItem As String
    ''' <summary>
    ''' Armazena objetos de interface para vínculos p/ Programação de IGU
    ''' </summary>
    Public Property objInterFace As Object = Nothing

    ''' <summary>
    ''' Input units for the stored dimensions: thickness and width in centimetres and length in
    ''' metres by default. The constructor overwrites these defaults, and every CubMadUnd reads them
    ''' when it converts.
    ''' </summary>
    Property GrandzEsp As GrandezaLinear = GrandezaLinear.Centimetros_Lineares
    Property GrandzLrg As GrandezaLinear = GrandezaLinear.Centimetros_Lineares
    Property GrandzCmp As GrandezaLinear = GrandezaLinear.Metros_Lineares

    ''' <summary>
    ''' Output units, defaulting to metres. CubMadUnd reads them at each calculation, so changing
    ''' them later changes the next totals without touching the stored entries.
    ''' </summary>
    Private _GrandzLinearSaida As GrandezaLinear = GrandezaLinear.Metros_Lineares
    Private _GrandzAreaSaida As GrandezaArea = GrandezaArea.Metros_Quadrados
    Private _GrandzVolumeSaida As GrandezaCubica = GrandezaCubica.Metros_Cubicos
    ''' <summary>
    ''' Fixed values for the whole pile; the constructor stores them, but no calculation in this
    ''' class reads them.
    ''' </summary>
    Private _FxEspecie As String = String.Empty
    Private _FxNP As String = String.Empty
    Private _FxPCsPCT As Integer = 1
    Private _DimFxEsp As Double = 0.0#
    Private _DimFxLrg As Double = 0.0#
    Private _DimFxCmp As Double = 0.0#

    Property GrandezaLinearSaida As GrandezaLinear
        Get
            Return _GrandzLinearSaida
        End Get
        Set(value As GrandezaLinear)
            _GrandzLinearSaida = value
        End Set
    End Property
    Property GrandezaAreaSaida As GrandezaArea
        Get
            Return _GrandzAreaSaida
        End Get
        Set(value As GrandezaArea)
            _GrandzAreaSaida = value
        End Set
    End Property
    Property GrandezaVolumeSaida As GrandezaCubica
        Get
            Return _GrandzVolumeSaida
        End Get
        Set(value As GrandezaCubica)
            _GrandzVolumeSaida = value
        End Set
    End Property

    ''' <summary>
    ''' Especie Fixa
    ''' </summary>
    Public Property FixoEspecie As String
        Get
            Return _FxEspecie
        End Get
        Set(value As String)
            _FxEspecie = value
        End Set
    End Property
    Public Property FixoNumeroPacote As String
        Get
            Return _FxNP
        End Get
        Set(value As String)
            _FxNP = value
        End Set
    End Property
    ''' <summary>
    ''' Quantidade de Peças por Pacote Fixos para todo o Romaneio ( Cubagem )
    ''' </summary>
    Public Property FixasPecasPorPacote As Integer
        Get
            Return _FxPCsPCT
        End Get
        Set(value As Integer)
            _FxPCsPCT = value
        End Set
    End Property
    ''' <summary>
    ''' Valor Fixo de todo o Romaneio ( Cubagem )
    ''' </summary>
    Public Property DimensaoFixaESP As Double
        Get
            Return _DimFxEsp
        End Get
        Set(value As Double)
            _DimFxEsp = value
        End Set
    End Property
    ''' <summary>
    ''' Valor Fixo de todo o Romaneio ( Cubagem )
    ''' </summary>
    Public Property DimensaoFixaLRG As Double
        Get
            Return _DimFxLrg
        End Get
        Set(value As Double)
            _DimFxLrg = value
        End Set
    End Property
    ''' <summary>
    ''' Valor Fixo de todo o Romaneio ( Cubagem )
    ''' </summary>
    Public Property DimensaoFixaCMP As Double
        Get
            Return _DimFxCmp
        End Get
        Set(value As Double)
            _DimFxCmp = value
        End Set
    End Property

    ''' <summary>
    ''' Decimais da Dimensão ESP
    ''' </summary>
    Public ReadOnly Property DecESP As Double
        Get
            ' Passes through the Romaneio's value, so piles sharing one Romaneio report the same
            ' decimals.
            Return MyRom.DecESP
        End Get
    End Property
    ''' <summary>
    ''' Decimais da Dimensão LRG
    ''' </summary>
    Public ReadOnly Property DecLRG As Double
        Get
            Return MyRom.DecLRG
        End Get
    End Property
    ''' <summary>
    ''' Decimais da Dimensão CMP
    ''' </summary>
    Public ReadOnly Property DecCMP As Double
        Get
            Return MyRom.DecCMP
        End Get
    End Property

    ''' <summary>
    ''' Decimais das GrandezaLineares de Saída.
    ''' </summary>
    Public ReadOnly Property DecComprimentoSaida As Double
        Get
            Return MyRom.DecComprimentoSaida
        End Get
    End Property
    ''' <summary>
    ''' Decimais da GrandezaArea de Saída
    ''' </summary>
    Public ReadOnly Property DecAreaSaida As Double
        Get
            Return MyRom.DecAreaSaida
        End Get
    End Property
    ''' <summary>
    ''' Decimais na GrandezaCubica de Saída
    ''' </summary>
    Public ReadOnly Property DecVolumeSaida As Double
        Get
            Return MyRom.DecVolumeSaida
        End Get
    End Property

    ''' <summary>
    ''' Copies every argument into its property without validation, unlike AddCumMadUND; the
    ''' Romaneio reference is kept in MyRom for later delegation.
    ''' </summary>
    Public Sub New(ByRef meuRomaneio As Romaneio, ByVal NomeEspecie As String, ByVal EspessuraGrandz As GrandezaLinear, ByVal LarguraGrandz As GrandezaLinear, ByVal ComprimentoGrandz As GrandezaLinear, ByVal grandezaSaidaLinear As GrandezaLinear, ByVal grandezaSaidaArea As GrandezaArea, ByVal grandezaSaidaVolume As GrandezaCubica, ByVal EspessuraFixa As Double, ByVal LarguraFixa As Double, ByVal ComprimentoFixo As Double, ByVal pecasPorPacoteFixo As Integer, ByVal numeroPacote As String, ByVal codERP_Item As String)
        MyRom = meuRomaneio
        Me.FixoEspecie = NomeEspecie
        Me.GrandzEsp = EspessuraGrandz
        Me.GrandzLrg = LarguraGrandz
        Me.GrandzCmp = ComprimentoGrandz
        Me.GrandezaLinearSaida = grandezaSaidaLinear
        Me.GrandezaAreaSaida = grandezaSaidaArea
        Me.GrandezaVolumeSaida = grandezaSaidaVolume
        Me.DimensaoFixaESP = EspessuraFixa
        Me.DimensaoFixaLRG = LarguraFixa
        Me.DimensaoFixaCMP = ComprimentoFixo
        Me.FixasPecasPorPacote = pecasPorPacoteFixo
        Me.FixoNumeroPacote = numeroPacote
        Me.ERP_CodItem = codERP_Item
    End Sub
    ''' <summary>
    ''' Raised after a successful add; the Romaneio also gets its own notification through
    ''' RaiseEvent_ListaUnidadesDaPilhasMudou.
    ''' </summary>
    Public Event ListaUnidadesDaPilhasMudou()
    ''' <summary>
    ''' Every failing check overwrites MyComment, so the last failing check wins: quantity 0 with
    ''' width -1 reports "LARGURA Inválida". numeroPacote and erp_CodItem are not checked.
    ''' </summary>
    Public Function AddCumMadUND(ByVal QuantidadeUnidades As Integer, ByVal Espessura As Double, ByVal Largura As Double, ByVal Comprimento As Double, ByVal pecasPorPacote As Integer, ByVal numeroPacote As String, ByVal erp_CodItem As String) As Ixtato.Diversos.FunctionReg
        Dim fnReg As New Ixtato.Diversos.FunctionReg
        If Not (QuantidadeUnidades > 0) Then fnReg.MyComment = "Quantidade Inválida"
        If Espessura <= 0.0# Then fnReg.MyComment = "ESPESSURA Inválida"
        If Largura <= 0.0# Then fnReg.MyComment = "LARGURA Inválida"
        If Comprimento <= 0.0# Then fnReg.MyComment = "COMPRIMENTO InválidO"
        If Not (pecasPorPacote > 0) Then fnReg.MyComment = "PEÇAS por PACOTE Inválida"

        ' The entry is added, and success is set, only when MyComment still equals String.Empty
        ' after all checks.
        If fnReg.MyComment = String.Empty Then
            lstPCs.Add(New CubMadUnd(Me, QuantidadeUnidades, Espessura, Largura, Comprimento, pecasPorPacote, numeroPacote, erp_CodItem))
            fnReg.MyReturn = RETs.Sucess_ErrorOK
        End If

        ' The notification depends on the return status, so a rejected entry raises no event.
        If fnReg.MyReturnIsSucess Then
            RaiseEvent_ListaUnidadesDaPilhasMudou()
        End If

        Return fnReg
    End Function
    ''' <summary>
    ''' Raises this pile's event first, then asks the Romaneio to raise its aggregate event; being
    ''' Public, outside code can also trigger it.
    ''' </summary>
    Public Sub RaiseEvent_ListaUnidadesDaPilhasMudou()
        RaiseEvent ListaUnidadesDaPilhasMudou()
        MyRom.RaiseEvent_ListaUndAlgumaPilhaMudou()
    End Sub

    ''' <summary>
    ''' Returns the long unit name, e.g. Pes_Lineares gives "Pés"; a value outside the enum returns
    ''' String.Empty rather than the "Und" fallback of GrandezaLinearRetDSC.
    ''' </summary>
    Public Shared Function enumLinearToSigla(ByVal grndzLinear As GrandezaLinear) As String
        enumLinearToSigla = String.Empty
        Select Case grndzLinear
            Case GrandezaLinear.Centimetros_Lineares
                enumLinearToSigla = "CentiMetros"
            Case GrandezaLinear.Metros_Lineares
                enumLinearToSigla = "Metros"
            Case GrandezaLinear.Pes_Lineares
                enumLinearToSigla = "Pés"
            Case GrandezaLinear.Polegas_Lineares
                enumLinearToSigla = "Polegadas"
        End Select
    End Function
    ''' <summary>
    ''' Long name for area units; an unmatched value returns String.Empty.
    ''' </summary>
    Public Shared Function enumAreaToSigla(ByVal grndzQuadrada As GrandezaArea) As String
        enumAreaToSigla = String.Empty
        Select Case grndzQuadrada
            Case GrandezaArea.Centimentros_Quadrados
                enumAreaToSigla = "CentiMetros^2"
            Case GrandezaArea.Metros_Quadrados
                enumAreaToSigla = "Metros^2"
            Case GrandezaArea.Pes_Quadrados
                enumAreaToSigla = "Pés^2"
            Case GrandezaArea.Polegadas_Quadradas
                enumAreaToSigla = "Pelegadas^2"
        End Select
    End Function
    ''' <summary>
    ''' Long name for volume units; an unmatched value returns String.Empty.
    ''' </summary>
    Public Shared Function enumVolumeToSigla(ByVal grndzCubica As GrandezaCubica) As String
        enumVolumeToSigla = String.Empty
        Select Case grndzCubica
            Case GrandezaCubica.Centimentros_Cubicos
                enumVolumeToSigla = "CentiMetros^3"
            Case GrandezaCubica.Metros_Cubicos
                enumVolumeToSigla = "Metros^3"
            Case GrandezaCubica.Pes_Cubicos
                enumVolumeToSigla = "Pés^3"
            Case GrandezaCubica.Polegadas_Cubicas
                enumVolumeToSigla = "Polegadas^3"
        End Select
    End Function
    ''' <summary>
    ''' Refreshes the _Soma fields of this instance through the shared routine.
    ''' </summary>
    Private Sub SomarMeusValoresDimensoes()
        SomarValoresDimensoes(Me)
    End Sub
    ''' <summary>
    ''' Sums QuantidadeUNDs times PecasPorPacote per entry; entries of 10×5 and 2×3 give 56.
    ''' </summary>
    Public Function MinhasPecasTotais() As Double
        Dim QuantidadeDePecas As Double = 0.0#
        For Each pcmDR As CubMadUnd In lstPCs
            QuantidadeDePecas += pcmDR.MinhasPecasTotais
        Next
        Return QuantidadeDePecas
    End Function
    ''' <summary>
    ''' Total length in GrandezaLinearSaida units, since each entry converts its own length before
    ''' multiplying by its piece count.
    ''' </summary>
    Public Function MeuComprimento() As Double
        Dim somaComprimento As Double = 0.0#
        For Each pcmDR As CubMadUnd In lstPCs
            somaComprimento += pcmDR.MeuComprimento
        Next
        Return somaComprimento
    End Function
    ''' <summary>
    ''' Total area in the square unit of GrandezaAreaSaida; each entry converts width and length
    ''' separately before multiplying.
    ''' </summary>
    Public Function MinhaArea() As Double
        Dim somaArea As Double = 0.0#
        For Each pcmDR As CubMadUnd In lstPCs
            somaArea += pcmDR.MinhaArea
        Next
        Return somaArea
    End Function
    ''' <summary>
    ''' Total volume in the cubic unit of GrandezaVolumeSaida, summed from the entries' converted
    ''' volumes.
    ''' </summary>
    Public Function MeuVolume() As Double
        Dim somaVolume As Double = 0.0#
        For Each pcmDR As CubMadUnd In lstPCs
            somaVolume += pcmDR.MeuVolume
        Next
        Return somaVolume
    End Function

    ''' <summary>
    ''' Resets the three sums and adds each entry's raw dimensions; for entries of thickness 2.5 and
    ''' 5 this sets _SomaESP to 7.5, whatever their quantities.
    ''' </summary>
    Private Shared Sub SomarValoresDimensoes(ByRef cubMAD As PilhaMad)
        cubMAD._SomaESP = 0.0#
        cubMAD._SomaLRG = 0.0#
        cubMAD._SomaCmp = 0.0#

        For Each pc As CubMadUnd In cubMAD.lstPCs
            cubMAD._SomaESP += pc.ValorEsp()
            cubMAD._SomaLRG += pc.ValorLrg
            cubMAD._SomaCmp += pc.ValorCmp
        Next
    End Sub
End Class
''' <summary>
''' UD Utilizada para cada Kit de Peças de uma Pilha de Madeira
''' </summary>
<Serializable()>
Public Class CubMadUnd
    ''' <summary>
    ''' Owning pile, set once by the constructor; its input and output units are read on every
    ''' conversion, so an entry's converted values follow later changes to the pile.
    ''' </summary>
    Private _MyCubMad As PilhaMad
    Public ReadOnly Property MyCubMad As PilhaMad
        Get
            Return _MyCubMad
        End Get
    End Property
    Property ERP_CodItem As String

    Private _NP As String = String.Empty
    Private _QuantUnd As Integer = 1
    Private _PCsPCT As Integer = 1
    Private _Esp As Double = 0.0#
    Private _Lrg As Double = 0.0#
    Private _Cmp As Double = 0.0#
    Private _TAG As String = String.Empty
    Private _OBS As String = String.Empty

    ''' <summary>
    ''' This setter and the setters below are Protected Friend, so only code in the same assembly or
    ''' in derived classes can change a stored entry.
    ''' </summary>
    Property NumeroPacote As String
        Get
            Return _NP
        End Get
        Protected Friend Set(value As String)
            _NP = value
        End Set
    End Property
    Property QuantidadeUNDs As Integer
        Get
            Return _QuantUnd
        End Get
        Protected Friend Set(value As Integer)
            _QuantUnd = value
        End Set
    End Property
    Property PecasPorPacote As Integer
        Get
            Return _PCsPCT
        End Get
        Protected Friend Set(value As Integer)
            _PCsPCT = value
        End Set
    End Property
    ''' <summary>
    ''' Raw thickness in the pile's GrandzEsp unit; the overload below returns it converted.
    ''' </summary>
    Property ValorEsp As Double
        Get
            Return _Esp
        End Get
        Protected Friend Set(value As Double)
            _Esp = value
        End Set
    End Property
    ''' <summary>
    ''' Converts the stored thickness from GrandzEsp to the requested unit, e.g. 2.5 cm to metres
    ''' gives 0.025.
    ''' </summary>
    ReadOnly Property ValorEsp(grandezaLinearSaida As GrandezaLinear) As Double
        Get
            Return convGrandzLINEAR(Me.ValorEsp, Me.MyCubMad.GrandzEsp, grandezaLinearSaida)
        End Get
    End Property
    Property ValorLrg As Double
        Get
            Return _Lrg
        End Get
        Protected Friend Set(value As Double)
            _Lrg = value
        End Set
    End Property
    ''' <summary>
    ''' Converts the stored width from the pile's GrandzLrg to the requested unit.
    ''' </summary>
    ReadOnly Property ValorLrg(grandezaLinearSaida As GrandezaLinear) As Double
        Get
            Return convGrandzLINEAR(Me.ValorLrg, Me.MyCubMad.GrandzLrg, grandezaLinearSaida)
        End Get
    End Property
    Property ValorCmp As Double
        Get
            Return _Cmp
        End Get
        Protected Friend Set(value As Double)
            _Cmp = value
        End Set
    End Property
    ''' <summary>
    ''' Converts the stored length from the pile's GrandzCmp to the requested unit.
    ''' </summary>
    ReadOnly Property ValorCmp(grandezaLinearSaida As GrandezaLinear) As Double
        Get
            Return convGrandzLINEAR(Me.ValorCmp, Me.MyCubMad.GrandzCmp, grandezaLinearSaida)
        End Get
    End Property
    Property TAG As String
        Get
            Return _TAG
        End Get
        Protected Friend Set(value As String)
            _TAG = value
        End Set
    End Property
    Property OBS As String
        Get
            Return _OBS
        End Get
        Protected Friend Set(value As String)
            _OBS = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the values as given with no checks; AddCumMadUND validates before it calls this.
    ''' </summary>
    Public Sub New(ByRef MeuCubador As PilhaMad, ByVal quantidadeUnidades As Integer, ByVal Espessura As Double, ByVal Largura As Double, ByVal Comprimento As Double, ByVal pecasPorPacote As Integer, ByVal numeroPacote As String, ByVal erp_CodItem As String)
        _MyCubMad = MeuCubador
        Me.ValorCmp = Comprimento
        Me.ValorEsp = Espessura
        Me.ValorLrg = Largura
        Me.QuantidadeUNDs = quantidadeUnidades
        Me.PecasPorPacote = pecasPorPacote
        Me.NumeroPacote = numeroPacote
        Me.ERP_CodItem = erp_CodItem
    End Sub

    ''' <summary>
    ''' Piece count of this entry: units times pieces per unit, e.g. 10 × 5 = 50.
    ''' </summary>
    Public Function MinhasPecasTotais() As Double
        MinhasPecasTotais = QuantidadeUNDs * PecasPorPacote
    End Function
    Public Function MeuComprimento() As Double
        MeuComprimento = 0.0#
        ' The Select copies the pile's output unit; a value outside the four cases leaves
        ' centimetres.
        Dim grandzSaida As GrandezaLinear = GrandezaLinear.Centimetros_Lineares
        Select Case Me.MyCubMad.GrandezaLinearSaida
            Case GrandezaLinear.Centimetros_Lineares
                grandzSaida = GrandezaLinear.Centimetros_Lineares
            Case GrandezaLinear.Metros_Lineares
                grandzSaida = GrandezaLinear.Metros_Lineares
            Case GrandezaLinear.Pes_Lineares
                grandzSaida = GrandezaLinear.Pes_Lineares
            Case GrandezaLinear.Polegas_Lineares
                grandzSaida = GrandezaLinear.Polegas_Lineares
        End Select
        ' Converted length times piece count: 3 m with 10 units of 5 pieces and output in metres
        ' gives 150.
        MeuComprimento = ValorCmp(grandzSaida) * (QuantidadeUNDs * PecasPorPacote)
    End Function
    Public Function MinhaArea() As Double
        MinhaArea = 0.0#
        Dim grandzSaida As GrandezaLinear = GrandezaLinear.Centimetros_Lineares
        ' Picks the linear unit whose square is the area output unit, so m2 selects metres; an
        ' unknown value leaves centimetres.
        Select Case Me.MyCubMad.GrandezaAreaSaida
            Case GrandezaArea.Centimentros_Quadrados
                grandzSaida = GrandezaLinear.Centimetros_Lineares
            Case GrandezaArea.Metros_Quadrados
                grandzSaida = GrandezaLinear.Metros_Lineares
            Case GrandezaArea.Pes_Quadrados
                grandzSaida = GrandezaLinear.Pes_Lineares
            Case GrandezaArea.Polegadas_Quadradas
                grandzSaida = GrandezaLinear.Polegas_Lineares
        End Select
        ' Thickness is not used; width 20 cm and length 3 m in m2 give 0.2 × 3 × 50 pieces = 30.
        MinhaArea = ValorLrg(grandzSaida) * ValorCmp(grandzSaida) * (QuantidadeUNDs * PecasPorPacote)
    End Function
    Public Function MeuVolume() As Double
        MeuVolume = 0.0#
        Dim grandzSaida As GrandezaLinear = GrandezaLinear.Centimetros_Lineares
        ' Picks the linear unit whose cube is the volume output unit; an unknown value leaves
        ' centimetres.
        Select Case Me.MyCubMad.GrandezaVolumeSaida
            Case GrandezaCubica.Centimentros_Cubicos
                grandzSaida = GrandezaLinear.Centimetros_Lineares
            Case GrandezaCubica.Metros_Cubicos
                grandzSaida = GrandezaLinear.Metros_Lineares
            Case GrandezaCubica.Pes_Cubicos
                grandzSaida = GrandezaLinear.Pes_Lineares
            Case GrandezaCubica.Polegadas_Cubicas
                grandzSaida = GrandezaLinear.Polegas_Lineares
        End Select
        ' Each dimension is converted before multiplying, so the factor is cubed: 0.025 × 0.2 × 3
        ' × 50 pieces = 0.75 m3.
        MeuVolume = ValorEsp(grandzSaida) * ValorLrg(grandzSaida) * ValorCmp(grandzSaida) * (QuantidadeUNDs * PecasPorPacote)
    End Function

    ''' <summary>
    ''' Selects on the input unit, then on the output unit, and multiplies by one factor. The result
    ''' starts as the input value, so an unmatched unit on either side returns the value unchanged.
    ''' </summary>
    Protected Friend Shared Function convGrandzLINEAR(ByVal dblValorLinear As Double, ByVal grandzLinearEntrada As GrandezaLinear, ByVal grandzLinearSaida As GrandezaLinear) As Double
        convGrandzLINEAR = dblValorLinear
        Select Case grandzLinearEntrada
            Case GrandezaLinear.Centimetros_Lineares   '( cm ) ###### ENTRADAS
                Select Case grandzLinearSaida
                    Case GrandezaLinear.Centimetros_Lineares
                        convGrandzLINEAR = dblValorLinear
                    Case GrandezaLinear.Metros_Lineares
                        ' Centimetres to metres divides by 100, e.g. 250 cm gives 2.5 m.
                        convGrandzLINEAR = dblValorLinear * 0.01
                    Case GrandezaLinear.Pes_Lineares
                        convGrandzLINEAR = dblValorLinear * 0.0328083989501312
                    Case GrandezaLinear.Polegas_Lineares
                        convGrandzLINEAR = dblValorLinear * 0.3937007874015748
                End Select
            Case GrandezaLinear.Metros_Lineares            '( m ) ###### ENTRADAS
                Select Case grandzLinearSaida
                    Case GrandezaLinear.Centimetros_Lineares    '( cm ) ##### SAÍDAS
                        convGrandzLINEAR = dblValorLinear * 100.0#
                    Case GrandezaLinear.Metros_Lineares
                        convGrandzLINEAR = dblValorLinear
                    Case GrandezaLinear.Pes_Lineares
                        ' Metres to feet: 2 m gives about 6.5617 ft; the inverse case below uses
                        ' 0.3048.
                        convGrandzLINEAR = dblValorLinear * 3.280839895013123
                    Case GrandezaLinear.Polegas_Lineares
                        convGrandzLINEAR = dblValorLinear * 39.37007874015748
                End Select
            Case GrandezaLinear.Pes_Lineares         '( pes ) ###### ENTRADAS
                Select Case grandzLinearSaida
                    Case GrandezaLinear.Centimetros_Lineares    '( cm ) ##### SAÍDAS
                        ' Feet to centimetres: 1 ft gives 30.48 cm, i.e. 12 × 2.54.
                        convGrandzLINEAR = dblValorLinear * 30.48
                    Case GrandezaLinear.Metros_Lineares
                        convGrandzLINEAR = dblValorLinear * 0.3048
                    Case GrandezaLinear.Pes_Lineares
                        convGrandzLINEAR = dblValorLinear
                    Case GrandezaLinear.Polegas_Lineares
                        convGrandzLINEAR = dblValorLinear * 12.0#
                End Select
            Case GrandezaLinear.Polegas_Lineares  '( polegadas ) ###### ENTRADAS
                Select Case grandzLinearSaida
                    Case GrandezaLinear.Centimetros_Lineares    '( cm ) ##### SAÍDAS
                        ' Inches to centimetres: 12 in gives 30.48 cm, matching one foot above.
                        convGrandzLINEAR = dblValorLinear * 2.54
                    Case GrandezaLinear.Metros_Lineares
                        convGrandzLINEAR = dblValorLinear * 0.0254
                    Case GrandezaLinear.Pes_Lineares
                        ' Inches to feet divides by 12, e.g. 24 in gives about 2 ft.
                        convGrandzLINEAR = dblValorLinear * 0.0833333333333333
                    Case GrandezaLinear.Polegas_Lineares
                        convGrandzLINEAR = dblValorLinear
                End Select
        End Select
    End Function


End Class
