' Stand-in for the RDI.NFe2 library (no registry serves it): the base NF-e schema types that 005
' calls, and XMLUtils, which writes and reads the schema classes with XmlSerializer in the NF-e
' namespace.

Namespace SchemaXML

    Public Enum TCodUfIBGE
        <XmlEnum("11")> Item11
        <XmlEnum("12")> Item12
        <XmlEnum("13")> Item13
        <XmlEnum("14")> Item14
        <XmlEnum("15")> Item15
        <XmlEnum("16")> Item16
        <XmlEnum("17")> Item17
        <XmlEnum("21")> Item21
        <XmlEnum("22")> Item22
        <XmlEnum("23")> Item23
        <XmlEnum("24")> Item24
        <XmlEnum("25")> Item25
        <XmlEnum("26")> Item26
        <XmlEnum("27")> Item27
        <XmlEnum("28")> Item28
        <XmlEnum("29")> Item29
        <XmlEnum("31")> Item31
        <XmlEnum("32")> Item32
        <XmlEnum("33")> Item33
        <XmlEnum("35")> Item35
        <XmlEnum("41")> Item41
        <XmlEnum("42")> Item42
        <XmlEnum("43")> Item43
        <XmlEnum("50")> Item50
        <XmlEnum("51")> Item51
        <XmlEnum("52")> Item52
        <XmlEnum("53")> Item53
    End Enum

    ''' <summary>
    ''' States in the layout's order, by their abbreviations, unlike TCodUfIBGE.
    ''' </summary>
    Public Enum TUf
        AC
        AL
        AM
        AP
        BA
        CE
        DF
        ES
        GO
        MA
        MG
        MS
        MT
        PA
        PB
        PE
        PI
        PR
        RJ
        RN
        RO
        RR
        RS
        SC
        SE
        SP
        [TO]
    End Enum

    Public Enum TUfEmi
        RO
        AC
        AM
        RR
        PA
        AP
        [TO]
        MA
        PI
        CE
        RN
        PB
        PE
        AL
        SE
        BA
        MG
        ES
        RJ
        SP
        PR
        SC
        RS
        MS
        MT
        GO
        DF
    End Enum

    ''' <summary>
    ''' Model of the document; Item65 and _65 are one value under two names.
    ''' </summary>
    Public Enum TMod
        <XmlEnum("55")> Item55
        <XmlEnum("65")> Item65
        <XmlEnum("65")> _65 = Item65
    End Enum

    ''' <summary>
    ''' Environment: 1 production, 2 homologation; Item2 and _2 are one value.
    ''' </summary>
    Public Enum TAmb
        <XmlEnum("1")> Item1
        <XmlEnum("2")> Item2
        <XmlEnum("2")> _2 = Item2
    End Enum

    Public Enum TNFeInfNFeIdeTpEmis
        <XmlEnum("1")> Item1
        <XmlEnum("2")> Item2
        <XmlEnum("3")> Item3
        <XmlEnum("4")> Item4
        <XmlEnum("5")> Item5
        <XmlEnum("6")> Item6
        <XmlEnum("7")> Item7
        <XmlEnum("9")> Item9
    End Enum

    ''' <summary>
    ''' Element chosen for the emitter's document number.
    ''' </summary>
    <XmlType(IncludeInSchema:=False)>
    Public Enum ITCTypeCNPJCPF
        CNPJ
    End Enum

    Public Enum TipoConexao
        NFe
        NFCe
    End Enum

    Public Enum VersaoXML
        _3_10
        v_NT2013_005
    End Enum

    Public Class XMLUtils

        Friend Const NamespaceNFe As String = "http://www.portalfiscal.inf.br/nfe"

        ''' <summary>
        ''' The schema class of that name, of the 3.10 layout first.
        ''' </summary>
        Private Shared Function Tipo(nomeTipo As String) As Type
            Dim tipos As Type() = GetType(XMLUtils).Assembly.GetTypes()
            Dim t As Type = tipos.FirstOrDefault(Function(x) x.Name = nomeTipo AndAlso x.Namespace.EndsWith("SchemaXML310"))
            If t Is Nothing Then t = tipos.FirstOrDefault(Function(x) x.Name = nomeTipo)
            If t Is Nothing Then Throw New ArgumentException("Tipo de XML desconhecido: " & nomeTipo)
            Return t
        End Function

        ''' <summary>
        ''' The document as text: UTF-8, no indentation and only the NF-e namespace, as it is
        ''' signed and sent.
        ''' </summary>
        Public Shared Function GetXML(objeto As Object, versao As VersaoXML) As String
            Dim ns As New XmlSerializerNamespaces()
            ns.Add(String.Empty, NamespaceNFe)
            Dim config As New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False), .Indent = False}
            Using ms As New MemoryStream()
                Using w As XmlWriter = XmlWriter.Create(ms, config)
                    Dim serializador As New XmlSerializer(objeto.GetType())
                    serializador.Serialize(w, objeto, ns)
                End Using
                Return Text.Encoding.UTF8.GetString(ms.ToArray())
            End Using
        End Function

        Public Shared Sub SalvaXML(caminho As String, objeto As Object, versao As VersaoXML)
            File.WriteAllText(caminho, GetXML(objeto, versao), New Text.UTF8Encoding(False))
        End Sub

        Public Shared Function CarregaXML_STR(xml As String, versao As VersaoXML, nomeTipo As String) As Object
            Using r As New StringReader(xml)
                Return New XmlSerializer(Tipo(nomeTipo)).Deserialize(r)
            End Using
        End Function

        Public Shared Function CarregaXML_HD(caminho As String, versao As VersaoXML, nomeTipo As String) As Object
            Return CarregaXML_STR(File.ReadAllText(caminho), versao, nomeTipo)
        End Function

        ''' <summary>
        ''' The value an enum member takes in the XML (its XmlEnum name), "55" for TMod.Item55.
        ''' </summary>
        Public Shared Function GetXmlEnumAttributeValueFromEnum(valor As [Enum]) As String
            Dim campo As Reflection.FieldInfo = valor.GetType().GetField(valor.ToString())
            Dim atributo As XmlEnumAttribute = CType(Attribute.GetCustomAttribute(campo, GetType(XmlEnumAttribute)), XmlEnumAttribute)
            If atributo Is Nothing Then Return valor.ToString()
            Return atributo.Name
        End Function

    End Class

End Namespace
