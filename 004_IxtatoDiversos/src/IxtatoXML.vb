' Stores named text values as elements of an XML file, and offers small helpers for the attributes
' and child elements of a given node. NodeRead and NodeSave share XmlNoRaizLerSalvar. It loads the
' file through CarregarArquivoXML and checks for the element with XmlNoRaizExiste. It then reads
' the element, updates it, or appends a new one under the root before saving. Elements are found
' by name anywhere in the document, and only the first match is used.
Imports System.Xml

Public Class IxtatoXML
    Public Enum Acoes
        Ler
        Salvar
    End Enum

    ''' <summary>
    ''' When the element is absent, item 0 is Nothing, so reading its InnerText throws and the catch
    ''' leaves False. An element that exists but is empty still counts as existing.
    ''' </summary>
    Private Shared Function XmlNoRaizExiste(ByRef DocXML As Xml.XmlDocument, ByVal nomeNoRaiz As String) As Boolean
        Dim RetVal As Boolean = False
        Try
            If Not IsNothing(DocXML) Then
                Dim DefTest As String = DocXML.GetElementsByTagName(nomeNoRaiz)(0).InnerText
                RetVal = True
            End If
        Catch ex As Exception
            'Nada a fazer..., RetVal = False é a resposta mais que certa...
        End Try
        Return RetVal
    End Function

    Public Shared Function NodeSave(caminhoArqXML As String, NodeName As String, NodeValue As String) As Boolean
        ' Exceptions thrown on the save path, such as from DocXML.Save, are not caught here and
        ' reach the caller.
        Return XmlNoRaizLerSalvar(Acoes.Salvar, caminhoArqXML, NodeName, NodeValue) <> String.Empty
    End Function
    Public Shared Function NodeRead(caminhoArqXML As String, NodeName As String) As String
        ' Returns an empty string when the file cannot be loaded or the element is absent, so
        ' those cases look the same as an empty element.
        Return XmlNoRaizLerSalvar(Acoes.Ler, caminhoArqXML, NodeName)
    End Function

    Private Shared Function XmlNoRaizLerSalvar(ByVal Acao As Acoes, ByVal caminhoArqXML As String, ByVal nomeNoRaiz As String) As String
        Return XmlNoRaizLerSalvar(Acao, caminhoArqXML, nomeNoRaiz, String.Empty)
    End Function

    Private Shared Function XmlNoRaizLerSalvar(ByVal Acao As Acoes, ByVal caminhoArqXML As String, ByVal nomeNoRaiz As String, ByVal valorNoRaiz As String) As String
        Dim RetVal As String = String.Empty
        Dim NomeRoot As String = "Ixtato"
        Dim ConteudoRoot As String = "<" & NomeRoot & ">" & "</" & NomeRoot & ">"

        Dim DocXML As Xml.XmlDocument = Nothing
        Dim NovoNo As Xml.XmlElement = Nothing
        Dim resCarrega As Boolean
        resCarrega = CarregarArquivoXML(caminhoArqXML, DocXML)
        Select Case Acao
            Case Acoes.Ler
                Try
                    If resCarrega Then
                        If XmlNoRaizExiste(DocXML, nomeNoRaiz) Then RetVal = DocXML.GetElementsByTagName(nomeNoRaiz)(0).InnerText
                    End If
                Catch ex As Exception
                    ' An error during reading is returned in place of the value, where it cannot
                    ' be told apart from stored text.
                    RetVal = ex.Message
                End Try
            Case Acoes.Salvar
                If resCarrega Then
                    If XmlNoRaizExiste(DocXML, nomeNoRaiz) Then
                        ' Updates only the first element of that name, wherever it sits in the
                        ' tree.
                        DocXML.GetElementsByTagName(nomeNoRaiz)(0).InnerText = valorNoRaiz
                    Else
                        NovoNo = DocXML.CreateElement(nomeNoRaiz)
                        NovoNo.InnerText = valorNoRaiz
                        ' New elements always go directly under the root element.
                        DocXML.DocumentElement.AppendChild(NovoNo)
                    End If
                Else
                    ' A missing or unparsable file is replaced by a new document with only the
                    ' Ixtato root and this element.
                    DocXML = New XmlDocument
                    DocXML.LoadXml(ConteudoRoot)
                    NovoNo = DocXML.CreateElement(nomeNoRaiz)
                    NovoNo.InnerText = valorNoRaiz
                    DocXML.DocumentElement.AppendChild(NovoNo)
                End If
                DocXML.Save(caminhoArqXML)
                RetVal = Metodos.RV_Sucesso
        End Select
        Return RetVal
    End Function

    Private Shared Function CarregarArquivoXML(ByVal CaminhoArquivoConfig As String, ByRef DocXML As Xml.XmlDocument) As Boolean
        Dim RetVal As Boolean = False
        ' DocXML is replaced before loading, so on failure the caller gets an empty document and
        ' False.
        DocXML = New Xml.XmlDocument
        ' With no resolver, Load does not fetch external resources such as DTDs.
        DocXML.XmlResolver = Nothing
        Try
            DocXML.Load(CaminhoArquivoConfig)
            RetVal = True
        Catch ex As Exception
            'Nada a fazer...
        End Try
        Return RetVal
    End Function
    ''' <summary>
    ''' Sets the attribute on the node, creating it when it is missing.
    ''' </summary>
    Public Shared Sub AttribAddToNode(ByVal noXML As XmlNode, ByVal nomeAtributo As String, ByVal valorAtributo As String)
        ' Attributes is Nothing for nodes that are not elements, so noXML must be an element.
        Dim atributo As XmlAttribute = noXML.Attributes(nomeAtributo)
        If atributo Is Nothing Then
            atributo = noXML.OwnerDocument.CreateAttribute(nomeAtributo)
            noXML.Attributes.Append(atributo)
        End If
        atributo.Value = valorAtributo
    End Sub

    ''' <summary>
    ''' Returns an empty string when the node has no such attribute.
    ''' </summary>
    Public Shared Function AttribValueGet(ByVal noXML As XmlNode, ByVal nomeAtributo As String) As String
        Dim atributo As XmlAttribute = noXML.Attributes(nomeAtributo)
        If atributo Is Nothing Then Return String.Empty
        Return atributo.Value
    End Function

    ''' <summary>
    ''' Appends a child element holding the text.
    ''' </summary>
    Public Shared Sub XMLnodeAppendNode(ByVal noXML As XmlNode, ByVal nomeNo As String, ByVal textoNo As String)
        ' OwnerDocument is Nothing when noXML is the XmlDocument itself, so pass its
        ' DocumentElement or another node.
        Dim novoNo As XmlElement = noXML.OwnerDocument.CreateElement(nomeNo)
        novoNo.InnerText = textoNo
        noXML.AppendChild(novoNo)
    End Sub

    ''' <summary>
    ''' The text of the first child element of that name; an empty string when there is none.
    ''' </summary>
    Public Shared Function XMLnodeRetInnerText(ByVal noXML As XmlNode, ByVal nomeNo As String) As String
        ' nomeNo is evaluated as an XPath expression relative to noXML; a plain name matches
        ' direct child elements.
        Dim filho As XmlNode = noXML.SelectSingleNode(nomeNo)
        If filho Is Nothing Then Return String.Empty
        Return filho.InnerText
    End Function

End Class
