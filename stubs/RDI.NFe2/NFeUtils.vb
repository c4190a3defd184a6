' Stand-in for the RDI.NFe2 library (no registry serves it): the DANFE, written as a one-page PDF
' with PdfSharpCore from the authorized document (nfeProc).
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports RDI.NFe2.SchemaXML
Imports RDI.NFe2.SchemaXML310

Namespace Business

    Public Class NFeUtils

        Private Const Fonte As String = "DejaVu Sans"

        ''' <summary>
        ''' The DANFE of the nfeProc: access key, protocol, emitter, recipient, items and totals,
        ''' with the logo when its file exists.
        ''' </summary>
        Public Shared Function GerarDANFePDF(xmlNfeProc As String, caminhoLogo As String) As Byte()
            Dim proc As TNfeProc = CType(XMLUtils.CarregaXML_STR(xmlNfeProc, VersaoXML.v_NT2013_005, "TNfeProc"), TNfeProc)
            Dim inf As TNFeInfNFe = proc.NFe.infNFe
            Dim documento As New PdfDocument()
            documento.Info.Title = "DANFE " & inf.Id
            Dim pagina As PdfPage = documento.AddPage()
            pagina.Size = PdfSharpCore.PageSize.A4
            Using g As XGraphics = XGraphics.FromPdfPage(pagina)
                Dim titulo As New XFont(Fonte, 14, XFontStyle.Bold)
                Dim negrito As New XFont(Fonte, 9, XFontStyle.Bold)
                Dim normal As New XFont(Fonte, 9, XFontStyle.Regular)
                Dim x As Double = 40
                Dim y As Double = 50
                Dim linha = Sub(texto As String, f As XFont)
                                g.DrawString(If(texto, String.Empty), f, XBrushes.Black, New XPoint(x, y))
                                y += f.Size + 5
                            End Sub
                If Not String.IsNullOrEmpty(caminhoLogo) AndAlso File.Exists(caminhoLogo) Then
                    Using logo As XImage = XImage.FromFile(caminhoLogo)
                        g.DrawImage(logo, pagina.Width.Point - 120, 30, 80, 80)
                    End Using
                End If
                linha("DANFE - Documento Auxiliar da Nota Fiscal Eletrônica", titulo)
                linha("Nº " & inf.ide.nNF & "  Série " & inf.ide.serie & "  Emissão " & inf.ide.dhEmi, normal)
                linha("Chave de acesso: " & inf.Id.Replace("NFe", String.Empty), negrito)
                If proc.protNFe IsNot Nothing Then
                    linha("Protocolo de autorização: " & proc.protNFe.infProt.nProt & "  " & proc.protNFe.infProt.dhRecbto, negrito)
                End If
                y += 8
                linha("EMITENTE", negrito)
                linha(inf.emit.xNome & "  CNPJ/CPF " & inf.emit.Item & "  IE " & inf.emit.IE, normal)
                With inf.emit.enderEmit
                    linha(.xLgr & ", " & .nro & " - " & .xBairro & " - " & .xMun & "/" & .UF.ToString() & "  CEP " & .CEP, normal)
                End With
                y += 8
                linha("DESTINATÁRIO", negrito)
                linha(inf.dest.xNome & "  " & inf.dest.ItemElementName.ToString() & " " & inf.dest.Item, normal)
                If inf.dest.enderDest IsNot Nothing Then
                    With inf.dest.enderDest
                        linha(.xLgr & ", " & .nro & " - " & .xBairro & " - " & .xMun & "/" & .UF.ToString(), normal)
                    End With
                End If
                y += 8
                linha("PRODUTOS", negrito)
                Dim colunas As Double() = {x, x + 60, x + 330, x + 400, x + 470}
                Dim tabela = Sub(celulas As String(), f As XFont)
                                 For i As Integer = 0 To celulas.Length - 1
                                     g.DrawString(If(celulas(i), String.Empty), f, XBrushes.Black, New XPoint(colunas(i), y))
                                 Next
                                 y += f.Size + 5
                             End Sub
                tabela({"Código", "Descrição", "Qtd", "Unitário", "Total"}, negrito)
                For Each det As TNFeInfNFeDet In If(inf.det, New TNFeInfNFeDet() {})
                    With det.prod
                        tabela({.cProd, Left(.xProd, 45), .qCom, .vUnCom, .vProd}, normal)
                    End With
                Next
                y += 8
                linha("TOTAIS", negrito)
                With inf.total.ICMSTot
                    linha("Base ICMS " & .vBC & "  ICMS " & .vICMS & "  Produtos " & .vProd & "  Frete " & .vFrete & "  IPI " & .vIPI, normal)
                    linha("Valor total da nota: " & .vNF, negrito)
                End With
            End Using
            Using ms As New MemoryStream()
                documento.Save(ms)
                Return ms.ToArray()
            End Using
        End Function

    End Class

End Namespace
