' Holds the settings of an HTML font (face, size, bold, italic, strike, underline) and writes the
' opening and closing tags that HtmlElement wraps around text. A font can also be built from an
' HtmlFontPRE preset, whose member name is parsed as text. In that name, each of the tags Sze,
' Bld, Itc, Und and Stk is followed by one character. The last underscore-separated part holds two
' numbers split by X, which are read back as columns and lines. retornarHtmlFont runs these
' parsers and records the preset, and that is what makes TemHtmlFontPRE true.
Namespace IxtatoHtml
Public Class HtmlFont
    Implements IDisposable

    Public Const FontPadraoName As String = "Courier New"
    Public Const FontPadraoSize As Integer = 4

    ''' <summary>
    ''' These names are parsing input, not just labels: renaming a member changes the size, styles,
    ''' columns and lines derived from it.
    ''' </summary>
    Public Enum HtmlFontPRE
        CourNw_A4_Prtt_Sze1_BldN_ItcN_UndN_StkN_176x130
        CourNw_A4_Prtt_Sze2_BldN_ItcN_UndN_StkN_130x096
        CourNw_A4_Prtt_Sze3_BldN_ItcN_UndN_StkN_105x086
        CourNw_A4_Prtt_Sze4_BldN_ItcN_UndN_StkN_095x078
        CourNw_A4_Prtt_Sze5_BldN_ItcN_UndN_StkN_074x057
        CourNw_A4_Prtt_Sze6_BldN_ItcN_UndN_StkN_054x043
    End Enum

    Private Enum retClnLns
        retCln
        retLns
    End Enum
    ''' <summary>
    ''' Each member name is the exact tag searched for in preset names, matched without regard to
    ''' case.
    ''' </summary>
    Private Enum retVlSimples
        Sze ' Font Size
        Bld ' Font Bold
        Itc ' Font Italic
        Und ' Font Underlined
        Stk ' Font Strike
    End Enum

    Public Sub New()
        Me.New(FontPadraoName, FontPadraoSize, False, False, False, False)
    End Sub
    Public Sub New(ByVal fontName As String, ByVal fontSize As Integer)
        Me.New(fontName, fontSize, False, False, False, False)
    End Sub
    ''' <summary>
    ''' An empty or Nothing name falls back to Courier New, and a size of 0 falls back to 4. Any
    ''' other size, negative values included, is kept as given.
    ''' </summary>
    Public Sub New(ByVal fontName As String, ByVal fontSize As Integer, ByVal fontBold As Boolean, ByVal fontItalic As Boolean, ByVal fontStrike As Boolean, ByVal fontUnderLined As Boolean)
        If fontName = String.Empty Then fontName = FontPadraoName
        If fontSize = 0 Then fontSize = FontPadraoSize
        Me.FontName = fontName
        Me.FontSize = fontSize
        Me.FonteBold = fontBold
        Me.FonteItalic = fontItalic
        Me.FonteStrike = fontStrike
        Me.FonteUnderLined = fontUnderLined
    End Sub


    Private _FontName As String = FontPadraoName
    Private _FontSize As Integer = FontPadraoSize
    Private _FontBold As Boolean = False
    Private _FontItalic As Boolean = False
    Private _FontStrike As Boolean = False
    Private _FontUnderLined As Boolean = False

    ''' <summary>
    ''' Writes the Font tag with face and size, then a CRLF, then b, i, s and u for whichever styles
    ''' are enabled.
    ''' </summary>
    Friend Shared Function fontBlockBegin(ByRef htmlFont As HtmlFont) As String
        Dim RetVal As String = String.Empty
        RetVal &= "<Font Face=""" & htmlFont.FontName & """ Size=" & htmlFont.FontSize.ToString & ">" & HtmlElement.htmlCrLf()
        If htmlFont.FonteBold Then RetVal &= "<b>"
        If htmlFont.FonteItalic Then RetVal &= "<i>"
        If htmlFont.FonteStrike Then RetVal &= "<s>"
        If htmlFont.FonteUnderLined Then RetVal &= "<u>"
        Return RetVal
    End Function
    ''' <summary>
    ''' Closes the styles in the reverse of fontBlockBegin's order so the tags nest, then closes
    ''' Font and adds a CRLF.
    ''' </summary>
    Friend Shared Function fontBlockEnd(ByRef htmlFont As HtmlFont) As String
        Dim RetVal As String = String.Empty
        If htmlFont.FonteUnderLined Then RetVal &= "</u>"
        If htmlFont.FonteStrike Then RetVal &= "</s>"
        If htmlFont.FonteItalic Then RetVal &= "</i>"
        If htmlFont.FonteBold Then RetVal &= "</b>"
        RetVal &= "</Font>" & HtmlElement.htmlCrLf()
        Return RetVal
    End Function

    Public Property FontName() As String
        Get
            Return _FontName
        End Get
        Set(ByVal Value As String)
            _FontName = Value
        End Set
    End Property
    Public Property FontSize() As Integer
        Get
            Return _FontSize
        End Get
        Set(ByVal Value As Integer)
            _FontSize = Value
        End Set
    End Property
    Public Property FonteBold() As Boolean
        Get
            Return _FontBold
        End Get
        Set(ByVal Value As Boolean)
            _FontBold = Value
        End Set
    End Property
    Public Property FonteItalic() As Boolean
        Get
            Return _FontItalic
        End Get
        Set(ByVal Value As Boolean)
            _FontItalic = Value
        End Set
    End Property
    Public Property FonteStrike() As Boolean
        Get
            Return _FontStrike
        End Get
        Set(ByVal Value As Boolean)
            _FontStrike = Value
        End Set
    End Property
    Public Property FonteUnderLined() As Boolean
        Get
            Return _FontUnderLined
        End Get
        Set(ByVal Value As Boolean)
            _FontUnderLined = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to the first preset, so a font not built by retornarHtmlFont still reports 176
    ''' columns and 130 lines. Check TemHtmlFontPRE before trusting those values.
    ''' </summary>
    Private _myHtmlFontPRE As HtmlFontPRE = HtmlFontPRE.CourNw_A4_Prtt_Sze1_BldN_ItcN_UndN_StkN_176x130
    Private _temHtmlFontPRE As Boolean = False

    Public Property MinhaFontPRE() As HtmlFontPRE
        Get
            Return _myHtmlFontPRE
        End Get
        Private Set(ByVal value As HtmlFontPRE)
            _myHtmlFontPRE = value
            _temHtmlFontPRE = True
        End Set
    End Property
    Public ReadOnly Property TemHtmlFontPRE() As Boolean
        Get
            Return _temHtmlFontPRE
        End Get
    End Property

    Public ReadOnly Property HtmlFontPRE_Colunas() As Integer
        Get
            Return retHtmlEnum_Cln(_myHtmlFontPRE.ToString)
        End Get
    End Property
    Public ReadOnly Property HtmlFontPRE_Linhas() As Integer
        Get
            Return retHtmlEnum_Lns(_myHtmlFontPRE.ToString)
        End Get
    End Property


    ''' <summary>
    ''' Derives each setting by parsing the preset's name and then tags the new font with that
    ''' preset. Example: CourNw_A4_Prtt_Sze4_BldN_ItcN_UndN_StkN_095x078 gives size 4 with all four
    ''' styles off. The face is always the default name, whatever the preset says.
    ''' </summary>
    Public Shared Function retornarHtmlFont(ByVal htmlFntPRE As HtmlFontPRE) As HtmlFont
        Dim RetVal As HtmlFont = Nothing
        Dim FontName As String
        Dim FontSize As Integer
        Dim FontBold As Boolean
        Dim FontItalic As Boolean
        Dim FontSrike As Boolean
        Dim FontUndln As Boolean

        FontName = FontPadraoName
        FontSize = retHtmlEnum_Size(htmlFntPRE.ToString)
        FontBold = retHtmlEnum_isBold(htmlFntPRE.ToString)
        FontItalic = retHtmlEnum_isItlc(htmlFntPRE.ToString)
        FontUndln = retHtmlEnum_isUndr(htmlFntPRE.ToString)
        FontSrike = retHtmlEnum_isStrk(htmlFntPRE.ToString)
        RetVal = New HtmlFont(FontName, FontSize, FontBold, FontItalic, FontSrike, FontUndln)
        RetVal.MinhaFontPRE = htmlFntPRE

        Return RetVal
    End Function

    ''' <summary>
    ''' Accepts only a single digit from 1 to 9 and otherwise returns 0, which the constructor then
    ''' turns into size 4.
    ''' </summary>
    Public Shared Function retHtmlEnum_Size(ByVal valorHtmlEnum As String) As Integer
        Dim RetVal As Integer
        Dim strVl As String
        strVl = retHtmlEnum_valorSimples(valorHtmlEnum, retVlSimples.Sze)
        If IsNumeric(strVl) Then
            Dim intVl As Integer = CInt(strVl)
            If intVl > 0 And intVl < 10 Then RetVal = intVl
        End If
        Return RetVal
    End Function

    Public Shared Function retHtmlEnum_isBold(ByVal valorHtmlEnum As String) As Boolean
        Return retHtmlEnum_valorSimNao(valorHtmlEnum, retVlSimples.Bld)
    End Function
    Public Shared Function retHtmlEnum_isItlc(ByVal valorHtmlEnum As String) As Boolean
        Return retHtmlEnum_valorSimNao(valorHtmlEnum, retVlSimples.Itc)
    End Function
    Public Shared Function retHtmlEnum_isUndr(ByVal valorHtmlEnum As String) As Boolean
        Return retHtmlEnum_valorSimNao(valorHtmlEnum, retVlSimples.Und)
    End Function
    Public Shared Function retHtmlEnum_isStrk(ByVal valorHtmlEnum As String) As Boolean
        Return retHtmlEnum_valorSimNao(valorHtmlEnum, retVlSimples.Stk)
    End Function

    ''' <summary>
    ''' S gives True and N gives False; any other character also leaves False.
    ''' </summary>
    Private Shared Function retHtmlEnum_valorSimNao(ByVal valorHtmlEnum As String, ByVal retWhat As retVlSimples) As Boolean
        Dim valor As String
        Dim RetVal As Boolean = False

        valor = retHtmlEnum_valorSimples(valorHtmlEnum, retWhat)
        Select Case valor
            Case "S" : RetVal = True
            Case "N" : RetVal = False
        End Select

        Return RetVal
    End Function
    Private Shared Function retHtmlEnum_valorSimples(ByVal valorHtmlEnum As String, ByVal retWhat As retVlSimples) As String
        ' Returns the one character that follows the tag. For the Sze4 name above, SZE starts at
        ' position 16, so position 19 yields 4. If the tag is absent, InStr gives 0 and the
        ' character at the position equal to the tag's length is read instead.
        Return Mid(valorHtmlEnum.ToUpper, InStr(valorHtmlEnum.ToUpper, retWhat.ToString.ToUpper) + retWhat.ToString.Length, 1)
    End Function

    Public Shared Function retHtmlEnum_Cln(ByVal valorHtmlEnum As String) As Integer
        Return retHtmlEnum_ClnLns(valorHtmlEnum, HtmlFont.retClnLns.retCln)
    End Function
    Public Shared Function retHtmlEnum_Lns(ByVal valorHtmlEnum As String) As Integer
        Return retHtmlEnum_ClnLns(valorHtmlEnum, HtmlFont.retClnLns.retLns)
    End Function
    ''' <summary>
    ''' Takes the text after the last underscore and splits it at the first X. For 095x078,
    ''' upper-casing gives 095X078 with X at position 4, so columns read 095 as 95 and lines read
    ''' 078 as 78. A part that is not numeric gives 0. Without an X, Left receives a negative length
    ''' and throws.
    ''' </summary>
    Private Shared Function retHtmlEnum_ClnLns(ByVal valorHtmlEnum As String, ByVal retWhat As retClnLns) As Integer
        Dim RetVal As Integer = 0
        Dim valor As String
        Dim posToGetNumber As Integer
        Dim StrToGetNumber As String
        Const CharCln As String = "X"
        Dim posCharCln As Integer

        valor = valorHtmlEnum.ToUpper
        posToGetNumber = InStrRev(valor, "_")
        StrToGetNumber = Mid(valor, posToGetNumber + 1)
        posCharCln = InStr(StrToGetNumber, CharCln)
        Select Case retWhat
            Case retClnLns.retCln
                Dim tempStrCln As String
                tempStrCln = Left(StrToGetNumber, posCharCln - 1)
                If IsNumeric(tempStrCln) Then RetVal = CInt(tempStrCln)
            Case retClnLns.retLns
                Dim tempStrLns As String
                tempStrLns = Mid(StrToGetNumber, posCharCln + 1)
                If IsNumeric(tempStrLns) Then RetVal = CInt(tempStrLns)

        End Select

        Return RetVal
    End Function

    ''' <summary>
    ''' Only marks the instance disposed; nothing else is released.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean  'this detects redundant calls
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' this method cannot be overridden.
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
