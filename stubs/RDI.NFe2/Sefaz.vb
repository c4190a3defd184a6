' Stand-in for the state tax authority's (SEFAZ) NF-e authorization web service, which can't be
' had here. It checks each NF-e of the lot for real: the signature verifies against the
' certificate it carries, and the access key's check digit and fields agree with the document.
' Lots live in the process, as the program sends and queries them in one run.
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports RDI.NFe2.SchemaXML
Imports RDI.NFe2.SchemaXML310

Namespace Business

    Friend Class Sefaz

        Private Const NS As String = XMLUtils.NamespaceNFe
        Private Const NSAssinatura As String = "http://www.w3.org/2000/09/xmldsig#"
        Private Const VerAplic As String = "SEFAZ-STANDIN-3.10"

        Private Shared ReadOnly lotes As New Dictionary(Of String, List(Of TProtNFe))
        Private Shared sequencia As Long = 0

        Private Shared Function Agora() As String
            Return DateTime.Now.ToString("yyyy-MM-ddTHH:mm:sszzz")
        End Function

        Private Shared Function Proximo(uf As String) As String
            sequencia += 1
            Return uf.PadLeft(2, "0"c) & DateTime.Now.ToString("yy") & sequencia.ToString().PadLeft(11, "0"c)
        End Function

        Private Shared Function CodigoUF(uf As String) As TCodUfIBGE
            For Each valor As TCodUfIBGE In [Enum].GetValues(GetType(TCodUfIBGE))
                If XMLUtils.GetXmlEnumAttributeValueFromEnum(valor) = uf Then Return valor
            Next
            Throw New ArgumentException("UF desconhecida: " & uf)
        End Function

        ''' <summary>
        ''' Receives a lot (enviNFe): 103 and a receipt number, or 225 for a malformed lot (no NF-e,
        ''' or an idLote that is not 1 to 15 digits).
        ''' </summary>
        Public Shared Function Autorizar(xmlEnvio As String, tpAmb As TAmb, uf As String) As String
            Dim ret As New TRetEnviNFe With {.versao = "3.10", .tpAmb = tpAmb, .verAplic = VerAplic, .cUF = CodigoUF(uf), .dhRecbto = Agora()}
            Dim doc As New XmlDocument With {.PreserveWhitespace = True}
            Dim notas As New List(Of XmlElement)
            Try
                doc.LoadXml(xmlEnvio)
                If doc.DocumentElement.LocalName = "enviNFe" AndAlso doc.DocumentElement.NamespaceURI = NS Then
                    notas = doc.DocumentElement.ChildNodes.OfType(Of XmlElement).Where(Function(e) e.LocalName = "NFe" AndAlso e.NamespaceURI = NS).ToList()
                End If
            Catch ex As XmlException
            End Try
            Dim idLote As XmlElement = If(notas.Count = 0, Nothing, doc.DocumentElement.Item("idLote", NS))
            If idLote Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(idLote.InnerText, "^[0-9]{1,15}$") Then
                ret.cStat = "225"
                ret.xMotivo = "Rejeição: Falha no Schema XML do lote de NFe"
                Return XMLUtils.GetXML(ret, VersaoXML.v_NT2013_005)
            End If
            Dim recibo As String = Proximo(uf)
            ' Each NF-e is examined as soon as the lot arrives, and its protocol is stored under
            ' the receipt. A later query therefore always finds a processed lot (104). The real
            ' SEFAZ processes lots asynchronously and may answer 105 (lot still being processed).
            lotes(recibo) = notas.Select(Function(n) Examinar(n, uf)).ToList()
            ret.cStat = "103"
            ret.xMotivo = "Lote recebido com sucesso"
            ret.Item = New TRetEnviNFeInfRec With {.nRec = recibo, .tMed = "1"}
            Return XMLUtils.GetXML(ret, VersaoXML.v_NT2013_005)
        End Function

        ''' <summary>
        ''' Answers a receipt query (consReciNFe): 104 with one protNFe per NF-e of the lot, 106 for
        ''' an unknown receipt, or 252 when the query's environment is not the service's.
        ''' </summary>
        Public Shared Function ConsultarRecibo(xmlConsulta As String, tpAmb As TAmb, uf As String) As String
            Dim consulta As TConsReciNFe = CType(XMLUtils.CarregaXML_STR(xmlConsulta, VersaoXML.v_NT2013_005, "TConsReciNFe"), TConsReciNFe)
            Dim ret As New TRetConsReciNFe With {.versao = "3.10", .tpAmb = consulta.tpAmb, .verAplic = VerAplic, .nRec = consulta.nRec, .cUF = CodigoUF(uf), .dhRecbto = Agora()}
            If consulta.tpAmb <> tpAmb Then
                ret.cStat = "252"
                ret.xMotivo = "Rejeição: Ambiente informado diverge do Ambiente de recebimento"
            ElseIf consulta.nRec IsNot Nothing AndAlso lotes.ContainsKey(consulta.nRec) Then
                ret.cStat = "104"
                ret.xMotivo = "Lote processado"
                ret.protNFe = lotes(consulta.nRec).ToArray()
            Else
                ret.cStat = "106"
                ret.xMotivo = "Rejeição: Lote não localizado"
            End If
            Return XMLUtils.GetXML(ret, VersaoXML.v_NT2013_005)
        End Function

        Private Shared Function Texto(pai As XmlElement, ParamArray caminho() As String) As String
            Dim e As XmlElement = pai
            For Each nome As String In caminho
                If e Is Nothing Then Return String.Empty
                e = e.Item(nome, NS)
            Next
            Return If(e Is Nothing, String.Empty, e.InnerText)
        End Function

        ''' <summary>
        ''' The protocol of one NF-e: 100 with its number and the digest of the signed document, or
        ''' the rejection.
        ''' </summary>
        Private Shared Function Examinar(nfe As XmlElement, uf As String) As TProtNFe
            Dim inf As XmlElement = nfe.Item("infNFe", NS)
            Dim chave As String = If(inf Is Nothing, String.Empty, inf.GetAttribute("Id"))
            If chave.StartsWith("NFe") Then chave = chave.Substring(3)
            Dim prot As New TProtNFeInfProt With {.verAplic = VerAplic, .chNFe = chave, .dhRecbto = Agora()}
            prot.tpAmb = If(Texto(inf, "ide", "tpAmb") = "1", TAmb.Item1, TAmb.Item2)

            Dim digest As Byte() = Nothing
            Dim motivo As String = Nothing
            If inf Is Nothing Then
                prot.cStat = "215" : motivo = "Rejeição: Falha no schema XML"
            ElseIf Not VerificarAssinatura(nfe, inf.GetAttribute("Id"), digest) Then
                prot.cStat = "297" : motivo = "Rejeição: Assinatura difere do calculado"
            ElseIf chave.Length <> 44 OrElse Not chave.All(AddressOf Char.IsDigit) OrElse ConverteNFe.DvBase11(chave.Substring(0, 43)) <> chave.Substring(43) Then
                prot.cStat = "253" : motivo = "Rejeição: Digito Verificador da chave de acesso composta inválida"
            Else
                Dim campo As String = CampoDivergente(inf, chave)
                If campo IsNot Nothing Then
                    prot.cStat = "502" : motivo = "Rejeição: Erro na Chave de Acesso - Campo Id não corresponde à concatenação dos campos correspondentes (" & campo & ")"
                End If
            End If
            ' This stub does no duplicate check. An access key that was already authorized is
            ' authorized again with a new protocol, whereas the real SEFAZ rejects a repeated key
            ' with 204 (duplicate NF-e).
            If motivo Is Nothing Then
                prot.cStat = "100"
                prot.xMotivo = "Autorizado o uso da NF-e"
                prot.nProt = Proximo(uf)
                prot.digVal = digest
                prot.Id = "ID" & prot.nProt
            Else
                prot.xMotivo = motivo
            End If
            Return New TProtNFe With {.versao = "3.10", .infProt = prot}
        End Function

        ''' <summary>
        ''' The first field of the document that disagrees with its part of the key, or Nothing.
        ''' </summary>
        Private Shared Function CampoDivergente(inf As XmlElement, chave As String) As String
            Dim dhEmi As String = Texto(inf, "ide", "dhEmi")
            Dim documento As String = Texto(inf, "emit", "CNPJ")
            Dim partes As New List(Of Tuple(Of String, String, String)) From {
                Tuple.Create("cUF", Texto(inf, "ide", "cUF"), chave.Substring(0, 2)),
                Tuple.Create("AAMM", If(dhEmi.Length >= 7, dhEmi.Substring(2, 2) & dhEmi.Substring(5, 2), dhEmi), chave.Substring(2, 4)),
                Tuple.Create("CNPJ", documento.PadLeft(14, "0"c), chave.Substring(6, 14)),
                Tuple.Create("mod", Texto(inf, "ide", "mod"), chave.Substring(20, 2)),
                Tuple.Create("serie", Texto(inf, "ide", "serie").PadLeft(3, "0"c), chave.Substring(22, 3)),
                Tuple.Create("nNF", Texto(inf, "ide", "nNF").PadLeft(9, "0"c), chave.Substring(25, 9)),
                Tuple.Create("tpEmis", Texto(inf, "ide", "tpEmis"), chave.Substring(34, 1)),
                Tuple.Create("cNF", Texto(inf, "ide", "cNF").PadLeft(8, "0"c), chave.Substring(35, 8)),
                Tuple.Create("cDV", Texto(inf, "ide", "cDV"), chave.Substring(43, 1))}
            For Each p In partes
                If p.Item2 <> p.Item3 Then Return p.Item1
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' True when the NF-e carries a signature of its infNFe that verifies against the
        ''' certificate in its KeyInfo; digest gets the reference's digest value.
        ''' </summary>
        Private Shared Function VerificarAssinatura(nfe As XmlElement, id As String, ByRef digest As Byte()) As Boolean
            Dim elemento As XmlElement = nfe.Item("Signature", NSAssinatura)
            If elemento Is Nothing Then Return False
            Try
                Dim assinatura As New SignedXml(nfe)
                assinatura.LoadXml(elemento)
                If assinatura.SignedInfo.References.Count <> 1 Then Return False
                Dim referencia As Reference = CType(assinatura.SignedInfo.References(0), Reference)
                If referencia.Uri <> "#" & id Then Return False
                Dim cert As X509Certificate2 = Nothing
                For Each clausula As Object In assinatura.KeyInfo
                    Dim dados As KeyInfoX509Data = TryCast(clausula, KeyInfoX509Data)
                    If dados IsNot Nothing AndAlso dados.Certificates.Count > 0 Then cert = CType(dados.Certificates(0), X509Certificate2)
                Next
                ' Passing verifySignatureOnly True checks only the signature against the embedded
                ' certificate, not the certificate's chain, validity or revocation. The real SEFAZ
                ' also rejects certificates that are expired or outside the trusted chain, and
                ' certificates whose CNPJ differs from the issuer's.
                If cert Is Nothing OrElse Not assinatura.CheckSignature(cert, True) Then Return False
                digest = referencia.DigestValue
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
