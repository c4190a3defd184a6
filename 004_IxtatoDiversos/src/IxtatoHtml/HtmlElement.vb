' Represents one piece of an HTML page (plain text, a horizontal rule, a page break or a UTF-8
' charset meta tag) and renders it as markup. Instances come only from the shared Retornar
' factories, which fix the kind, the text, the line-break flag and an optional HtmlFont. Incluir
' then reads those properties and returns the fragment, calling HtmlFont to open and close the
' font block around the text. Text is transformed each time MeuValor is read, not when it is
' stored.
Namespace IxtatoHtml
Public Class HtmlElement
    Implements IDisposable

    Public Const htmlEspaco As String = "&nbsp"

    Public Enum TypeElement
        TextoSimples
        LinhaHorizontal
        QuebraPagina
        CharSet
    End Enum

    Private _Valor As String = String.Empty
    Private _QuebraLN As Boolean = True 'Default para true
    Private _MinhaFont As HtmlFont = Nothing
    Private _TypeElemento As TypeElement = TypeElement.TextoSimples


    ''' <summary>
    ''' Private, so the shared factories below are the only way to build an element. Non-text kinds
    ''' always get an empty value, no line break and no font.
    ''' </summary>
    Private Sub New(ByVal meuTypeElement As TypeElement, ByVal meuValor As String, ByVal quebrarLinha As Boolean, ByVal minhaFont As HtmlFont)
        Me.MeuTypeElement = meuTypeElement
        Me.MeuValor = meuValor
        Me.QuebrarLinha = quebrarLinha
        Me.MinhaFont = minhaFont
    End Sub


    Public Overloads Shared Function RetornarLinhaHorizontal() As HtmlElement
        Return New HtmlElement(TypeElement.LinhaHorizontal, String.Empty, False, Nothing)
    End Function
    Public Overloads Shared Function RetornarQuebraPagina() As HtmlElement
        Return New HtmlElement(TypeElement.QuebraPagina, String.Empty, False, Nothing)
    End Function
    Public Overloads Shared Function RetornarCharSet() As HtmlElement
        Return New HtmlElement(TypeElement.CharSet, String.Empty, False, Nothing)
    End Function
    ''' <summary>
    ''' The shortest overload ends the text with a line break and uses no font.
    ''' </summary>
    Public Overloads Shared Function RetornarElementoTexto(ByVal meuTexto As String) As HtmlElement
        Return RetornarElementoTexto(meuTexto, True)
    End Function
    Public Overloads Shared Function RetornarElementoTexto(ByVal meuTexto As String, ByVal quebrarLinha As Boolean) As HtmlElement
        Return RetornarElementoTexto(meuTexto, quebrarLinha, Nothing)
    End Function
    Public Overloads Shared Function RetornarElementoTexto(ByVal meuTexto As String, ByVal quebrarLinha As Boolean, ByVal minhaFont As HtmlFont) As HtmlElement
        Return New HtmlElement(TypeElement.TextoSimples, meuTexto, quebrarLinha, minhaFont)
    End Function

    ''' <summary>
    ''' Both arguments are inserted into the anchor as given, so any markup in them passes through
    ''' unchanged.
    ''' </summary>
    Public Shared Function HtmlLink(ByVal strTexto As String, ByVal strLink As String) As String
        Return "<a href=""" & strLink & """>" & strTexto & "</a>"
    End Function


    Public Shared Function htmlCrLf() As String
        Return vbCrLf
    End Function
    Public Shared Function HtmlLinhaHorizontal() As String
        Return "<hr>" & htmlCrLf()
    End Function
    Public Shared Function HtmlBreakPG() As String
        ' The empty div with page-break-after makes a printed page end after it.
        Return "<div style=""page-break-after: always""></div>" & htmlCrLf()
    End Function
    Public Shared Function HtmlMetaCharSet() As String
        Return "<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"">" & htmlCrLf()
    End Function

    Public Shared Function HtmlTextTemFont(ByRef htmlText As HtmlElement) As Boolean
        Return htmlText.MinhaFont IsNot Nothing
    End Function

    ''' <summary>
    ''' Renders one element. For text the order is font-open, the value inside NoBr, an optional
    ''' &lt;br&gt;, then font-close, so the break sits inside the font block. Every kind gets one
    ''' more CRLF at the end. The rule, page-break and charset helpers already end with a CRLF, so
    ''' those kinds end with two. Example: RetornarElementoTexto("a b") renders as
    ''' &lt;NoBr&gt;a&amp;nbspb&lt;/NoBr&gt;&lt;br&gt; followed by a CRLF.
    ''' </summary>
    Public Shared Function Incluir(ByVal txtBlock As HtmlElement) As String
        Dim RetVal As String

        RetVal = String.Empty

        Select Case txtBlock.MeuTypeElement
            Case TypeElement.TextoSimples
                Dim temFonte As Boolean = txtBlock.TenhoFonte
                If temFonte Then RetVal &= HtmlFont.fontBlockBegin(txtBlock.MinhaFont)
                RetVal &= "<NoBr>" & txtBlock.MeuValor & "</NoBr>"
                If txtBlock.QuebrarLinha Then RetVal &= "<br>"
                If temFonte Then RetVal &= HtmlFont.fontBlockEnd(txtBlock.MinhaFont)
            Case TypeElement.LinhaHorizontal
                RetVal &= HtmlLinhaHorizontal()
            Case TypeElement.QuebraPagina
                RetVal &= HtmlBreakPG()
            Case TypeElement.CharSet
                RetVal &= HtmlMetaCharSet()
        End Select
        RetVal &= htmlCrLf()
        Return RetVal
    End Function


    Public Property MeuTypeElement() As TypeElement
        Get
            Return _TypeElemento
        End Get
        Set(ByVal value As TypeElement)
            _TypeElemento = value
        End Set
    End Property
    Public ReadOnly Property TenhoFonte() As Boolean
        Get
            Return HtmlTextTemFont(Me)
        End Get
    End Property
    Public Property MinhaFont() As HtmlFont
        Get
            Return _MinhaFont
        End Get
        Set(ByVal value As HtmlFont)
            _MinhaFont = value
        End Set
    End Property
    Public Property MeuValor() As String
        Get
            ' Each read replaces spaces with htmlEspaco and then converts the result to ASCII; the
            ' raw text stays in _Valor. A value of Nothing makes this getter throw on Replace.
            Return convEncode(_Valor.Replace(" ", htmlEspaco))
        End Get
        Set(ByVal value As String)
            _Valor = value
        End Set
    End Property
    ''' <summary>
    ''' Encodes the string to UTF-8 and converts those bytes to ASCII, so each non-ASCII character
    ''' becomes ?. For example, ação comes back as a??o.
    ''' </summary>
    Private Shared Function convEncode(ByVal unicodeString As String) As String
        Dim ascii As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim uNicode As System.Text.Encoding = System.Text.Encoding.UTF8
        ' Convert the string into a byte array.
        Dim unicodeBytes() As Byte = uNicode.GetBytes(unicodeString)
        ' Perform the conversion from one encoding to the other.
        Dim asciiBytes() As Byte = System.Text.Encoding.Convert(uNicode, ascii, unicodeBytes)
        ' Convert the new byte[] into a char[] and then into a string.
        Dim asciiChars(ascii.GetCharCount(asciiBytes, 0, asciiBytes.Length) - 1) As Char
        ascii.GetChars(asciiBytes, 0, asciiBytes.Length, asciiChars, 0)
        Return New String(asciiChars)
    End Function

    Public Property QuebrarLinha() As Boolean
        Get
            Return _QuebraLN
        End Get
        Set(ByVal Value As Boolean)
            _QuebraLN = Value
        End Set
    End Property


    ''' <summary>
    ''' Only records that disposal happened; the disposing branch is empty and no field is released.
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
