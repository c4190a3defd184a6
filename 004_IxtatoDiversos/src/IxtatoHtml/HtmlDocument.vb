Namespace IxtatoHtml
''' <summary>
''' A whole HTML page made of HtmlElement blocks. Each Add... call renders its block at once through
''' HtmlElement.Incluir; GravarArquivo writes the page to MeuCaminhoArquivoHtml.
''' </summary>
Public Class HtmlDocument

    Private _Caminho As String
    Private _FontPadrao As New HtmlFont
    Private _Corpo As New System.Text.StringBuilder

    ''' <summary>
    ''' An empty path gives the page a file of its own in the temp folder.
    ''' </summary>
    Public Sub New(ByVal caminho As String)
        If caminho = String.Empty Then
            caminho = IO.Path.Combine(IO.Path.GetTempPath, "Ixtato_" & Guid.NewGuid.ToString("N") & ".html")
        End If
        _Caminho = caminho
    End Sub

    Public Sub AddText(ByVal texto As String, ByVal quebrarLinha As Boolean, ByVal fontName As String, ByVal fontSize As Integer, ByVal fontBold As Boolean, ByVal fontItalic As Boolean, ByVal fontStrike As Boolean, ByVal fontUnderLined As Boolean)
        Dim fonte As New HtmlFont(fontName, fontSize, fontBold, fontItalic, fontStrike, fontUnderLined)
        _Corpo.Append(HtmlElement.Incluir(HtmlElement.RetornarElementoTexto(texto, quebrarLinha, fonte)))
    End Sub

    ''' <summary>
    ''' The link goes in the default font and ends the line. It is not a text element, whose value
    ''' would have its spaces turned into htmlEspaco and break the tag.
    ''' </summary>
    Public Sub AddLink(ByVal texto As String, ByVal url As String)
        _Corpo.Append(HtmlFont.fontBlockBegin(FontPadrao) & HtmlElement.HtmlLink(texto, url) & "<br>" & HtmlFont.fontBlockEnd(FontPadrao) & HtmlElement.htmlCrLf())
    End Sub

    Public Sub AddLinhaHorizontal()
        _Corpo.Append(HtmlElement.Incluir(HtmlElement.RetornarLinhaHorizontal()))
    End Sub

    ''' <summary>
    ''' Writes the page, replacing the file. Returns False when it cannot be written.
    ''' </summary>
    Public Function GravarArquivo() As Boolean
        Try
            Dim pagina As String = "<html><head>" & HtmlElement.Incluir(HtmlElement.RetornarCharSet()) & "</head><body>" & HtmlElement.htmlCrLf() & _Corpo.ToString & "</body></html>"
            IO.File.WriteAllText(_Caminho, pagina, System.Text.Encoding.UTF8)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public ReadOnly Property FontPadrao() As HtmlFont
        Get
            Return _FontPadrao
        End Get
    End Property

    Public ReadOnly Property MeuCaminhoArquivoHtml() As String
        Get
            Return _Caminho
        End Get
    End Property

    ''' <summary>
    ''' Opens the file in the program the system associates with it: through the shell on Windows,
    ''' through xdg-open elsewhere, where Mono's shell does not open documents.
    ''' </summary>
    Public Shared Sub AbrirNoBrowserExternoViaDiagnostics(ByVal caminho As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", """" & caminho & """")
        Else
            System.Diagnostics.Process.Start(caminho)
        End If
    End Sub

End Class
End Namespace
