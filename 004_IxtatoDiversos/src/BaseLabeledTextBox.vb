' Keeps the settings of a typed input field (data type, casing, numeric bounds, decimals, and
' whether empty input takes a default). It also offers Shared helpers that format a value by those
' settings and move selections in Windows Forms and web list controls. FormatarValor reads no
' instance, so callers pass the settings in as arguments. The Setar methods select the item whose
' text or code matches, and the Extrair methods read the code back from the selected text, so both
' rely on the code that Metodos.RetornarUltimoInteiro finds in an item's text.
Imports System.Web
Imports System.Web.UI

Imports System.Windows.Forms
Imports Wk = System.Web.UI.WebControls

<Serializable()> Public Class BaseLabeledTextBox
    Implements IDisposable

    Private _Tag As String = ""
    Private _meuTipo As Metodos.TipoDado
    Private _assumirValorDefault As Boolean = True
    Private _charCasing As CharacterCasing
    Private _temDominio As Boolean = False
    Private _dominioInferior As Double = 0
    Private _dominioSuperior As Double = 0
    Private _decimais As Integer = 0
    Private _nomeMeuCampo As String = ""

    ''' <summary>
    ''' Only the type and the default-on-empty flag are set here. Casing starts at
    ''' CharacterCasing.Normal, so FormatarValor leaves text as typed until CharCasing is set, and
    ''' the numeric domain starts switched off.
    ''' </summary>
    Public Sub New(ByVal tipoCampo As Metodos.TipoDado, ByVal defaultQuandoVazio As Boolean)
        _meuTipo = tipoCampo
        _assumirValorDefault = defaultQuandoVazio
    End Sub

    Public Property TemDominio() As Boolean
        Get
            Return _temDominio
        End Get
        Set(value As Boolean)
            _temDominio = value
        End Set
    End Property

    Public Property DominioNumericoInferior() As Double
        Get
            Return _dominioInferior
        End Get
        Set(value As Double)
            ' Setting either bound switches the domain check on, and the other bound keeps
            ' whatever value it has, 0 at first. FormatarValor checks the lower bound before the
            ' upper one, so the upper bound decides when the two cross.
            TemDominio = True
            _dominioInferior = value
        End Set
    End Property
    Public Property DominioNumericoSuperior() As Double
        Get
            Return _dominioSuperior
        End Get
        Set(value As Double)
            TemDominio = True
            _dominioSuperior = value
        End Set
    End Property

    Public Property AssumirValorDefaultQuandoVazio() As Boolean
        Get
            Return _assumirValorDefault
        End Get
        Set(value As Boolean)
            _assumirValorDefault = value
        End Set
    End Property

    Public Property DecimaisNumericas() As Integer
        Get
            Return _decimais
        End Get
        Set(value As Integer)
            ' Decimals are accepted only for the Numerico, Moeda and Objeto types and must be zero
            ' or more. The type must therefore be set before this, and changing MeuTipo later does
            ' not reset the count.
            If Me.PodeTerDecimais Then
                If value < 0 Then
                    Throw New Exception("Valor " & value.ToString & " inválida para decimais de coluna numérica")
                End If
                _decimais = value
            Else
                Throw New Exception("Somente colunas numérias podem ter decimais")
            End If
        End Set
    End Property
    Public Property NomeMeuCampo() As String
        Get
            Return _nomeMeuCampo
        End Get
        Set(value As String)
            _nomeMeuCampo = value
        End Set
    End Property

    Public Function PodeTerDecimais() As Boolean
        Select Case MeuTipo
            Case Metodos.TipoDado.Numerico, Metodos.TipoDado.Moeda, Metodos.TipoDado.Objeto
                Return True
            Case Else : End Select
        Return False
    End Function
    ''' <summary>
    ''' Returns the text reshaped for the column type: Texto gets the casing, and the three numeric
    ''' types are defaulted, clamped and formatted. The date and time types are rebuilt by Metodos
    ''' helpers using the default-on-empty flag, and Objeto and any other type come back unchanged.
    ''' </summary>
    Public Shared Function FormatarValor(ByVal valorFormatar As String, ByVal tipoColuna As Metodos.TipoDado, ByVal assumirValorDefaultQuandoVazio As Boolean, _
                                         ByVal temDominio As Boolean, ByVal dominioNumericoInferior As Integer, ByVal dominioNumericoSuperior As Integer, _
                                         ByVal decimaisNumericas As Integer, ByVal CharCasing As CharacterCasing) As String
        Select Case tipoColuna
            Case Metodos.TipoDado.Texto
                Select Case CharCasing
                    Case CharacterCasing.Lower : valorFormatar = valorFormatar.ToLower
                    Case CharacterCasing.Upper : valorFormatar = valorFormatar.ToUpper
                    Case Else : End Select
            Case Metodos.TipoDado.Inteiro, Metodos.TipoDado.Numerico, Metodos.TipoDado.Moeda
                ' Non-numeric input becomes "0" before clamping; for example, "abc" with a domain
                ' of 5 to 10 becomes "0", then "5", and is then formatted for its type.
                If Not IsNumeric(valorFormatar) Then valorFormatar = 0

                If temDominio Then
                    ' The value is compared unrounded, so "10.4" is above a bound of 10, and a
                    ' value outside the Integer range is clamped too.
                    If CDbl(valorFormatar) < dominioNumericoInferior Then
                        valorFormatar = dominioNumericoInferior.ToString
                    End If

                    If CDbl(valorFormatar) > dominioNumericoSuperior Then
                        valorFormatar = dominioNumericoSuperior.ToString
                    End If
                End If

                Select Case tipoColuna
                    Case Metodos.TipoDado.Inteiro
                        valorFormatar = Metodos.FormatInt(valorFormatar)
                    Case Metodos.TipoDado.Numerico
                        ' A count of 0 uses the FormatNum overload without a decimals argument, so
                        ' that helper decides the decimals itself; any other count is passed
                        ' through. Decimals play no part for Inteiro and Moeda.
                        If decimaisNumericas = 0 Then
                            valorFormatar = Metodos.FormatNum(valorFormatar)
                        Else
                            valorFormatar = Metodos.FormatNum(valorFormatar, decimaisNumericas)
                        End If
                    Case Metodos.TipoDado.Moeda
                        valorFormatar = Metodos.FormatMoeda(valorFormatar)
                End Select

            Case Metodos.TipoDado.Data
                ' Data and Hora pass the default-on-empty flag for both flag arguments, while
                ' DataHora passes False as the third.
                valorFormatar = Metodos.MontarData(valorFormatar, assumirValorDefaultQuandoVazio, assumirValorDefaultQuandoVazio)
            Case Metodos.TipoDado.DataHora
                valorFormatar = Metodos.MontarDataHora(valorFormatar, assumirValorDefaultQuandoVazio, False)

            Case Metodos.TipoDado.Hora
                valorFormatar = Metodos.MontarHora(valorFormatar, assumirValorDefaultQuandoVazio, assumirValorDefaultQuandoVazio)

            Case Metodos.TipoDado.Objeto

        End Select
        Return valorFormatar
    End Function

    Public Property Tag() As String
        Get
            Return _Tag
        End Get
        Set(ByVal value As String)
            _Tag = value
        End Set
    End Property

    Public Property MeuTipo() As Metodos.TipoDado
        Get
            Return _meuTipo
        End Get
        Set(ByVal value As Metodos.TipoDado)
            _meuTipo = value
        End Set
    End Property

    Public Property CharCasing() As CharacterCasing
        Get
            Return _charCasing
        End Get
        Set(ByVal value As CharacterCasing)
            _charCasing = value
        End Set
    End Property
    ''' <summary>
    ''' Text of a placeholder first item, which SetarWebListControl selects when no item matches.
    ''' </summary>
    Public Const combosNenhumElementoSelecionado As String = "_Nenhum elemento Selecionado"

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        ' No resources are held, so disposing only marks the instance, and repeated calls change
        ' nothing else.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

    Public Shared Function ExtrairCodigoFormListControl(ByRef ctrFormLstControl As ListControl) As Integer
        Return ExtrairCodigoListControl(ctrFormLstControl)
    End Function

    ''' <summary>
    ''' Walks the items in order and selects the first whose text equals Codigo, or, when Codigo is
    ''' numeric, whose extracted code equals it; for example, Codigo "12" matches an item whose
    ''' extracted code is 12 even if its text differs. Returns the selected index, or -1 with the
    ''' selection left untouched.
    ''' </summary>
    Public Shared Function SetarFormListControl(ByVal Codigo As String, ByRef ctrFormLstControl As ComboBox) As Integer
        Dim indexEncontrado As Integer = -1
        Dim validarIndexComboBox As Integer = -1

        For Each itemLista As Object In ctrFormLstControl.Items
            validarIndexComboBox += 1

            If itemLista.ToString = Codigo Or (IsNumeric(Codigo) AndAlso ExtrairCodigoItemListControl(itemLista.ToString) = Codigo) Then
                indexEncontrado = validarIndexComboBox
                ctrFormLstControl.SelectedIndex = indexEncontrado
                Exit For
            End If
        Next

        Return indexEncontrado
    End Function

    Public Shared Function ExtrairCodigoWebListControl(ByRef ctrWebLstControl As Wk.ListControl) As Integer
        Return ExtrairCodigoListControl(ctrWebLstControl)
    End Function

    ''' <summary>
    ''' Unlike the Windows Forms version, both texts are trimmed before comparing, and the code test
    ''' runs without an IsNumeric check, comparing the code as text with the trimmed Codigo.
    ''' </summary>
    Public Shared Function SetarWebListControl(ByVal Codigo As String, ByRef ctrWebLstControl As Wk.ListControl) As Integer
        Dim indexEncontrado As Integer = -1
        For contLista As Integer = 0 To ctrWebLstControl.Items.Count - 1
            If ctrWebLstControl.Items(contLista).Text.Trim = Codigo.Trim _
                Or ExtrairCodigoItemListControl(ctrWebLstControl.Items(contLista).Text).ToString = Codigo.Trim Then
                indexEncontrado = contLista
                ctrWebLstControl.SelectedIndex = indexEncontrado
                Exit For
            End If
        Next

        ' With no match, a leading placeholder item is selected and 0 is returned; otherwise the
        ' result is -1 and the selection stays as it was.
        If indexEncontrado = -1 Then
            If ctrWebLstControl.Items.Count > 0 AndAlso ctrWebLstControl.Items(0).Text = combosNenhumElementoSelecionado Then
                indexEncontrado = 0
                ctrWebLstControl.SelectedIndex = indexEncontrado
            End If
        End If

        Return indexEncontrado
    End Function

    ''' <summary>
    ''' Members are resolved at run time, so the control must expose SelectedIndex and a
    ''' SelectedItem whose ToString is its text (a string item, or a web ListItem). This returns 0
    ''' when nothing is selected and -1 when the selected text has no code.
    ''' </summary>
    Private Shared Function ExtrairCodigoListControl(ByRef objControl As Object) As Integer
        If objControl.SelectedIndex = -1 Then
            Return 0
        End If
        Return ExtrairCodigoItemListControl(objControl.SelectedItem.ToString)
    End Function

    ''' <summary>
    ''' Returns the integer that Metodos.RetornarUltimoInteiro yields for the text, or -1 when that
    ''' result is not numeric, so -1 marks an item without a code.
    ''' </summary>
    Public Shared Function ExtrairCodigoItemListControl(ByVal strAlvo As String) As Integer
        Dim intRet As Integer = -1
        Dim t_RetStr As String
        t_RetStr = Metodos.RetornarUltimoInteiro(strAlvo)
        If IsNumeric(t_RetStr) Then intRet = CInt(t_RetStr)
        Return intRet
    End Function


End Class
