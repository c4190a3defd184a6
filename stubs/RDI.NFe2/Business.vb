' Stand-in for the RDI.NFe2 library (no registry serves it): Utilitario (settings, A1 certificate,
' XML-DSig signature, and the calls to the SEFAZ authorization service, answered by the SEFAZ
' stand-in in Sefaz.vb), the access key's check digit and the schema validation.
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports RDI.NFe2.SchemaXML

Namespace Business

    Public Class Utilitario

        ''' <summary>
        ''' Mono's certificate store keeps no private key across processes, so the A1 certificate
        ''' is read from a PFX file whose path and password are these environment settings.
        ''' </summary>
        Private Const ConfigCertificadoPFX As String = "NFE_CERTIFICADO_PFX"
        Private Const ConfigCertificadoSenha As String = "NFE_CERTIFICADO_SENHA"

        Private _producao As Boolean
        Private _ufIBGE As String = String.Empty
        Private _tipoConexao As TipoConexao = TipoConexao.NFe
        Private _certificado As X509Certificate2

        ''' <summary>
        ''' Keeps the environment, the state and the kind of connection; the two other flags of the
        ''' caller are not used by the stand-in.
        ''' </summary>
        Public Sub SetUtilitario_v3(nomeCertificado As String, reservado1 As Boolean, producao As Boolean, reservado2 As Boolean,
                                    ufIBGE As String, nfce As Boolean, versao As String)
            SetUtilitario_v4(nomeCertificado, reservado1, producao, reservado2, ufIBGE, If(nfce, TipoConexao.NFCe, TipoConexao.NFe), versao)
        End Sub

        Public Sub SetUtilitario_v4(nomeCertificado As String, reservado1 As Boolean, producao As Boolean, reservado2 As Boolean,
                                    ufIBGE As String, tipoConexao As TipoConexao, versao As String)
            _producao = producao
            _ufIBGE = ufIBGE
            _tipoConexao = tipoConexao
            If nomeCertificado <> String.Empty Then DefineNomeCertificado(nomeCertificado)
        End Sub

        Private ReadOnly Property Ambiente As TAmb
            Get
                Return If(_producao, TAmb.Item1, TAmb.Item2)
            End Get
        End Property

        Private Shared Function CarregarPFX() As X509Certificate2
            Dim caminho As String = Environment.GetEnvironmentVariable(ConfigCertificadoPFX)
            If String.IsNullOrEmpty(caminho) OrElse Not File.Exists(caminho) Then
                Throw New Exception("Certificado A1 não encontrado: defina " & ConfigCertificadoPFX & " com o caminho do arquivo PFX")
            End If
            Return New X509Certificate2(caminho, Environment.GetEnvironmentVariable(ConfigCertificadoSenha), X509KeyStorageFlags.Exportable)
        End Function

        ''' <summary>
        ''' The subject of the A1 certificate that can sign (it holds its private key and is in its
        ''' validity), and whose subject contains the filter.
        ''' </summary>
        Public Function BuscaCertificados(filtro As String) As String
            Dim cert As X509Certificate2 = CarregarPFX()
            If Not cert.HasPrivateKey Then Throw New Exception("O certificado não tem a chave privada: " & cert.Subject)
            If Now < cert.NotBefore OrElse Now > cert.NotAfter Then Throw New Exception("Certificado fora da validade: " & cert.Subject)
            If filtro <> String.Empty AndAlso Not cert.Subject.Contains(filtro) Then Throw New Exception("Nenhum certificado com " & filtro)
            Return cert.Subject
        End Function

        Public Sub DefineNomeCertificado(nomeCertificado As String)
            Dim cert As X509Certificate2 = CarregarPFX()
            If cert.Subject <> nomeCertificado Then Throw New Exception("Certificado não encontrado: " & nomeCertificado)
            _certificado = cert
        End Sub

        ''' <summary>
        ''' Writes to arquivoSaida the document with the enveloped XML-DSig signature of the first
        ''' element named tag, referenced by its Id: RSA-SHA1, SHA-1 digest, C14N, and the
        ''' certificate in KeyInfo, as NF-e 3.10 signs. Returns 0.
        ''' </summary>
        Public Function AssinaXMLHD(arquivoEntrada As String, tag As String, arquivoSaida As String) As Integer
            If _certificado Is Nothing Then Throw New Exception("Nenhum certificado definido para a assinatura")
            Dim doc As New XmlDocument With {.PreserveWhitespace = True}
            doc.Load(arquivoEntrada)
            Dim elemento As XmlElement = TryCast(doc.GetElementsByTagName(tag).Item(0), XmlElement)
            If elemento Is Nothing Then Throw New Exception("Tag " & tag & " não encontrada em " & arquivoEntrada)

            Dim assinatura As New SignedXml(doc) With {.SigningKey = _certificado.PrivateKey}
            assinatura.SignedInfo.CanonicalizationMethod = SignedXml.XmlDsigC14NTransformUrl
            assinatura.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA1Url
            Dim referencia As New Reference("#" & elemento.GetAttribute("Id")) With {.DigestMethod = SignedXml.XmlDsigSHA1Url}
            referencia.AddTransform(New XmlDsigEnvelopedSignatureTransform())
            referencia.AddTransform(New XmlDsigC14NTransform())
            assinatura.AddReference(referencia)
            assinatura.KeyInfo = New KeyInfo()
            assinatura.KeyInfo.AddClause(New KeyInfoX509Data(_certificado))
            assinatura.ComputeSignature()

            elemento.ParentNode.AppendChild(doc.ImportNode(assinatura.GetXml(), True))
            File.WriteAllText(arquivoSaida, doc.OuterXml, New Text.UTF8Encoding(False))
            Return 0
        End Function

        ''' <summary>
        ''' Sends the lot (enviNFe) to the authorization service; returns its answer (retEnviNFe).
        ''' </summary>
        Public Function AutorizacaoNFCe3ST(xmlEnvio As String) As String
            Return Sefaz.Autorizar(xmlEnvio, Ambiente, _ufIBGE)
        End Function

        ''' <summary>
        ''' Queries a receipt (consReciNFe); returns the answer (retConsReciNFe).
        ''' </summary>
        Public Function RetAutorizacaoNFCe3ST(xmlConsulta As String) As String
            Return Sefaz.ConsultarRecibo(xmlConsulta, Ambiente, _ufIBGE)
        End Function

    End Class

    Public Class ConverteNFe

        ''' <summary>
        ''' Modulo-11 check digit of the access key: weights 2 to 9 from the right, repeated; a
        ''' remainder of 0 or 1 gives 0, else 11 less the remainder.
        ''' </summary>
        Public Shared Function DvBase11(chave As String) As String
            Dim soma As Integer = 0
            Dim peso As Integer = 2
            For i As Integer = chave.Length - 1 To 0 Step -1
                soma += CInt(Char.GetNumericValue(chave(i))) * peso
                peso = If(peso = 9, 2, peso + 1)
            Next
            Dim resto As Integer = soma Mod 11
            Return If(resto < 2, 0, 11 - resto).ToString()
        End Function

    End Class

    Public Class ValidaXML

        ''' <summary>
        ''' Validates the XML file against the XSD file: empty text when it is valid, else one line
        ''' per error.
        ''' </summary>
        Public Function Validar(arquivoXml As String, arquivoXsd As String) As String
            Dim erros As New Text.StringBuilder()
            Dim config As New XmlReaderSettings With {.ValidationType = ValidationType.Schema}
            config.Schemas.Add(Nothing, arquivoXsd)
            AddHandler config.ValidationEventHandler,
                Sub(s, e) erros.AppendLine("Linha " & e.Exception.LineNumber & ", coluna " & e.Exception.LinePosition & ": " & e.Message)
            Using leitor As XmlReader = XmlReader.Create(arquivoXml, config)
                While leitor.Read()
                End While
            End Using
            Return erros.ToString()
        End Function

    End Class

End Namespace
