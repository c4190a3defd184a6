' Stand-in for the RDI.NFe2 library (no registry serves it): the NF-e 3.10 schema classes that 005
' fills, written and read by XmlSerializer in the namespace http://www.portalfiscal.inf.br/nfe.
' Members are the elements, in the layout's order; enums carry their XML values.
Imports RDI.NFe2.SchemaXML

Namespace SchemaXML310

    Friend Module Espaco
        Public Const NS As String = "http://www.portalfiscal.inf.br/nfe"
    End Module

#Region "Documento"
    <XmlType([Namespace]:=NS), XmlRoot("NFe", [Namespace]:=NS, IsNullable:=False)>
    Public Class TNFe
        Public infNFe As TNFeInfNFe
        ''' <summary>
        ''' The XML-DSig signature, kept as it was read so that the signed document can be sent.
        ''' </summary>
        <XmlAnyElement("Signature", [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>
        Public Signature As XmlElement
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFe
        Public ide As TNFeInfNFeIde
        Public emit As TNFeInfNFeEmit
        Public dest As TNFeInfNFeDest
        <XmlElement("det")> Public det As TNFeInfNFeDet()
        Public total As TNFeInfNFeTotal
        Public transp As TNFeInfNFeTransp
        <XmlElement("pag")> Public pag As TNFeInfNFePag()
        <XmlAttribute()> Public versao As String
        <XmlAttribute(DataType:="ID")> Public Id As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeIde
        Public cUF As TCodUfIBGE
        Public cNF As String
        Public natOp As String
        Public indPag As TNFeInfNFeIdeIndPag
        Public [mod] As TMod
        Public serie As String
        Public nNF As String
        Public dhEmi As String
        Public dhSaiEnt As String
        Public tpNF As TNFeInfNFeIdeTpNF
        Public idDest As TNFeInfNFeIdeIdDest
        Public cMunFG As String
        Public tpImp As TNFeInfNFeIdeTpImp
        Public tpEmis As TNFeInfNFeIdeTpEmis
        Public cDV As String
        Public tpAmb As TAmb
        Public finNFe As TFinNFe
        Public indFinal As TNFeInfNFeIdeIndFinal
        Public indPres As TNFeInfNFeIdeIndPres
        Public procEmi As TProcEmi
        Public verProc As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeEmit
        <XmlElement("CNPJ", GetType(String)), XmlChoiceIdentifier("ItemElementName")>
        Public Item As String
        <XmlIgnore()> Public ItemElementName As ITCTypeCNPJCPF
        Public xNome As String
        Public xFant As String
        Public enderEmit As TEnderEmi
        Public IE As String
        Public CRT As TNFeInfNFeEmitCRT
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TEnderEmi
        Public xLgr As String
        Public nro As String
        Public xBairro As String
        Public cMun As String
        Public xMun As String
        Public UF As TUfEmi
        Public CEP As String
        Public cPais As TEnderEmiCPais
        <XmlIgnore()> Public cPaisSpecified As Boolean
        Public xPais As TEnderEmiXPais
        Public fone As String
    End Class

    <XmlType(IncludeInSchema:=False)>
    Public Enum ItemChoiceType3
        CNPJ
        CPF
        idEstrangeiro
    End Enum

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDest
        <XmlElement("CNPJ", GetType(String)), XmlElement("CPF", GetType(String)), XmlElement("idEstrangeiro", GetType(String)), XmlChoiceIdentifier("ItemElementName")>
        Public Item As String
        <XmlIgnore()> Public ItemElementName As ItemChoiceType3
        Public xNome As String
        Public enderDest As TEndereco
        Public indIEDest As TNFeInfNFeDestIndIEDest
        Public IE As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TEndereco
        Public xLgr As String
        Public nro As String
        Public xBairro As String
        Public cMun As String
        Public xMun As String
        Public UF As TUf
        Public CEP As String
        Public cPais As String
        Public xPais As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDet
        Public prod As TNFeInfNFeDetProd
        Public imposto As TNFeInfNFeDetImposto
        <XmlAttribute()> Public nItem As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetProd
        Public cProd As String
        Public cEAN As String
        Public xProd As String
        Public NCM As String
        Public CFOP As String
        Public uCom As String
        Public qCom As String
        Public vUnCom As String
        Public vProd As String
        Public cEANTrib As String
        Public uTrib As String
        Public qTrib As String
        Public vUnTrib As String
        Public indTot As TNFeInfNFeDetProdIndTot
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImposto
        <XmlElement("ICMS", GetType(TNFeInfNFeDetImpostoICMS)), XmlElement("IPI", GetType(TIpi))>
        Public Items As Object()
        Public PIS As TNFeInfNFeDetImpostoPIS
        Public COFINS As TNFeInfNFeDetImpostoCOFINS
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMS
        ''' <summary>
        ''' This stub maps only the ten ICMS groups listed, unlike the NF-e 3.10 schema, which also
        ''' offers ICMSPart, ICMSST, ICMSSN102, ICMSSN201, ICMSSN202, ICMSSN500 and ICMSSN900 here.
        ''' XmlSerializer skips an unlisted group by default, so Item stays Nothing for it.
        ''' </summary>
        <XmlElement("ICMS00", GetType(TNFeInfNFeDetImpostoICMSICMS00)),
         XmlElement("ICMS10", GetType(TNFeInfNFeDetImpostoICMSICMS10)),
         XmlElement("ICMS20", GetType(TNFeInfNFeDetImpostoICMSICMS20)),
         XmlElement("ICMS30", GetType(TNFeInfNFeDetImpostoICMSICMS30)),
         XmlElement("ICMS40", GetType(TNFeInfNFeDetImpostoICMSICMS40)),
         XmlElement("ICMS51", GetType(TNFeInfNFeDetImpostoICMSICMS51)),
         XmlElement("ICMS60", GetType(TNFeInfNFeDetImpostoICMSICMS60)),
         XmlElement("ICMS70", GetType(TNFeInfNFeDetImpostoICMSICMS70)),
         XmlElement("ICMS90", GetType(TNFeInfNFeDetImpostoICMSICMS90)),
         XmlElement("ICMSSN101", GetType(TNFeInfNFeDetImpostoICMSICMSSN101))>
        Public Item As Object
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMSICMS00
        Public orig As Torig
        Public CST As TNFeInfNFeDetImpostoICMSICMS00CST
        Public modBC As TNFeInfNFeDetImpostoICMSICMS00ModBC
        Public vBC As String
        Public pICMS As String
        Public vICMS As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMSICMS10
        Public orig As Torig
        Public CST As TNFeInfNFeDetImpostoICMSICMS10CST
        Public modBC As TNFeInfNFeDetImpostoICMSICMS00ModBC
        Public vBC As String
        Public pICMS As String
        Public vICMS As String
        Public modBCST As TNFeInfNFeDetImpostoICMSICMS10ModBCST
        Public pMVAST As String
        Public pRedBCST As String
        Public vBCST As String
        Public pICMSST As String
        Public vICMSST As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMSICMS20
        Public orig As Torig
        Public CST As TNFeInfNFeDetImpostoICMSICMS20CST
        Public modBC As TNFeInfNFeDetImpostoICMSICMS00ModBC
        Public pRedBC As String
        Public vBC As String
        Public pICMS As String
        Public vICMS As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMSICMS30
        Public orig As Torig
        Public CST As TNFeInfNFeDetImpostoICMSICMS30CST
        Public modBCST As TNFeInfNFeDetImpostoICMSICMS10ModBCST
        Public pMVAST As String
        Public pRedBCST As String
        Public vBCST As String
        Public pICMSST As String
        Public vICMSST As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMSICMS40
        Public orig As Torig
        Public CST As TNFeInfNFeDetImpostoICMSICMS40CST
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMSICMS51
        Public orig As Torig
        Public CST As TNFeInfNFeDetImpostoICMSICMS51CST
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMSICMS60
        Public orig As Torig
        Public CST As TNFeInfNFeDetImpostoICMSICMS60CST
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMSICMS70
        Public orig As Torig
        Public CST As TNFeInfNFeDetImpostoICMSICMS70CST
        Public modBC As TNFeInfNFeDetImpostoICMSICMS00ModBC
        Public pRedBC As String
        Public vBC As String
        Public pICMS As String
        Public vICMS As String
        Public modBCST As TNFeInfNFeDetImpostoICMSICMS10ModBCST
        Public pRedBCST As String
        Public vBCST As String
        Public pICMSST As String
        Public vICMSST As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMSICMS90
        Public orig As Torig
        Public CST As TNFeInfNFeDetImpostoICMSICMS90CST
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoICMSICMSSN101
        Public orig As Torig
        Public CSOSN As TNFeInfNFeDetImpostoICMSICMSSN101CSOSN
        Public pCredSN As String
        Public vCredICMSSN As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TIpi
        Public cEnq As String
        ''' <summary>
        ''' This stub maps only IPINT, unlike the NF-e 3.10 schema, where IPI holds IPITrib or
        ''' IPINT. An IPITrib group is skipped when read, so Item stays Nothing.
        ''' </summary>
        <XmlElement("IPINT", GetType(TIpiIPINT))>
        Public Item As Object
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TIpiIPINT
        Public CST As TIpiIPINTCST
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoPIS
        <XmlElement("PISAliq", GetType(TNFeInfNFeDetImpostoPISPISAliq)),
         XmlElement("PISQtde", GetType(TNFeInfNFeDetImpostoPISPISQtde)),
         XmlElement("PISNT", GetType(TNFeInfNFeDetImpostoPISPISNT)),
         XmlElement("PISOutr", GetType(TNFeInfNFeDetImpostoPISPISOutr))>
        Public Item As Object
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoPISPISAliq
        Public CST As TNFeInfNFeDetImpostoPISPISAliqCST
        Public vBC As String
        Public pPIS As String
        Public vPIS As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoPISPISQtde
        Public CST As TNFeInfNFeDetImpostoPISPISQtdeCST
        Public qBCProd As String
        Public vAliqProd As String
        Public vPIS As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoPISPISNT
        Public CST As TNFeInfNFeDetImpostoPISPISNTCST
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoPISPISOutr
        Public CST As TNFeInfNFeDetImpostoPISPISOutrCST
        <XmlElement("vBC", GetType(String)), XmlElement("pPIS", GetType(String)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items As String()
        <XmlIgnore()> Public ItemsElementName As ItemsChoiceType1()
        Public vPIS As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoCOFINS
        <XmlElement("COFINSAliq", GetType(TNFeInfNFeDetImpostoCOFINSCOFINSAliq)),
         XmlElement("COFINSQtde", GetType(TNFeInfNFeDetImpostoCOFINSCOFINSQtde)),
         XmlElement("COFINSNT", GetType(TNFeInfNFeDetImpostoCOFINSCOFINSNT)),
         XmlElement("COFINSOutr", GetType(TNFeInfNFeDetImpostoCOFINSCOFINSOutr))>
        Public Item As Object
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoCOFINSCOFINSAliq
        Public CST As TNFeInfNFeDetImpostoCOFINSCOFINSAliqCST
        Public vBC As String
        Public pCOFINS As String
        Public vCOFINS As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoCOFINSCOFINSQtde
        Public CST As TNFeInfNFeDetImpostoCOFINSCOFINSQtdeCST
        Public qBCProd As String
        Public vAliqProd As String
        Public vCOFINS As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoCOFINSCOFINSNT
        Public CST As TNFeInfNFeDetImpostoCOFINSCOFINSNTCST
    End Class

    <XmlType(IncludeInSchema:=False)>
    Public Enum ItemsChoiceType1
        vBC
        pPIS
    End Enum

    <XmlType(IncludeInSchema:=False)>
    Public Enum ItemsChoiceType3
        vBC
        pCOFINS
    End Enum

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeDetImpostoCOFINSCOFINSOutr
        Public CST As TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST
        <XmlElement("vBC", GetType(String)), XmlElement("pCOFINS", GetType(String)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items As String()
        <XmlIgnore()> Public ItemsElementName As ItemsChoiceType3()
        Public vCOFINS As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeTotal
        Public ICMSTot As TNFeInfNFeTotalICMSTot
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeTotalICMSTot
        Public vBC As String
        Public vICMS As String
        Public vICMSDeson As String
        Public vBCST As String
        Public vST As String
        Public vProd As String
        Public vFrete As String
        Public vSeg As String
        Public vDesc As String
        Public vII As String
        Public vIPI As String
        Public vPIS As String
        Public vCOFINS As String
        Public vOutro As String
        Public vNF As String
    End Class

    <XmlType(IncludeInSchema:=False)>
    Public Enum ItemsChoiceType5
        veicTransp
    End Enum

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFeTransp
        Public modFrete As TNFeInfNFeTranspModFrete
        <XmlElement("veicTransp", GetType(TVeiculo)), XmlChoiceIdentifier("ItemsElementName")>
        Public Items As Object()
        <XmlIgnore()> Public ItemsElementName As ItemsChoiceType5()
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TVeiculo
        Public placa As String
        Public UF As TUf
        Public RNTC As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFePag
        Public tPag As TNFeInfNFePagTPag
        Public vPag As String
        Public card As TNFeInfNFePagCard
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TNFeInfNFePagCard
        Public CNPJ As String
        Public tBand As TNFeInfNFePagCardTBand
        Public cAut As String
    End Class
#End Region

#Region "Lote, recibo e protocolo"
    <XmlType([Namespace]:=NS), XmlRoot("enviNFe", [Namespace]:=NS, IsNullable:=False)>
    Public Class TEnviNFe
        Public idLote As String
        Public indSinc As TEnviNFeIndSinc
        <XmlElement("NFe")> Public NFe As TNFe()
        <XmlAttribute()> Public versao As String
    End Class

    <XmlType([Namespace]:=NS), XmlRoot("retEnviNFe", [Namespace]:=NS, IsNullable:=False)>
    Public Class TRetEnviNFe
        Public tpAmb As TAmb
        Public verAplic As String
        Public cStat As String
        Public xMotivo As String
        Public cUF As TCodUfIBGE
        Public dhRecbto As String
        <XmlElement("infRec", GetType(TRetEnviNFeInfRec)), XmlElement("protNFe", GetType(TProtNFe))>
        Public Item As Object
        <XmlAttribute()> Public versao As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TRetEnviNFeInfRec
        Public nRec As String
        Public tMed As String
    End Class

    <XmlType([Namespace]:=NS), XmlRoot("consReciNFe", [Namespace]:=NS, IsNullable:=False)>
    Public Class TConsReciNFe
        Public tpAmb As TAmb
        Public nRec As String
        <XmlAttribute()> Public versao As String
    End Class

    <XmlType([Namespace]:=NS), XmlRoot("retConsReciNFe", [Namespace]:=NS, IsNullable:=False)>
    Public Class TRetConsReciNFe
        Public tpAmb As TAmb
        Public verAplic As String
        Public nRec As String
        Public cStat As String
        Public xMotivo As String
        Public cUF As TCodUfIBGE
        Public dhRecbto As String
        <XmlElement("protNFe")> Public protNFe As TProtNFe()
        <XmlAttribute()> Public versao As String
    End Class

    <XmlType([Namespace]:=NS), XmlRoot("protNFe", [Namespace]:=NS, IsNullable:=False)>
    Public Class TProtNFe
        Public infProt As TProtNFeInfProt
        <XmlAttribute()> Public versao As String
    End Class

    <XmlType([Namespace]:=NS)>
    Public Class TProtNFeInfProt
        Public tpAmb As TAmb
        Public verAplic As String
        Public chNFe As String
        Public dhRecbto As String
        Public nProt As String
        <XmlElement(DataType:="base64Binary")> Public digVal As Byte()
        Public cStat As String
        Public xMotivo As String
        <XmlAttribute(DataType:="ID")> Public Id As String
    End Class

    <XmlType([Namespace]:=NS), XmlRoot("nfeProc", [Namespace]:=NS, IsNullable:=False)>
    Public Class TNfeProc
        Public NFe As TNFe
        Public protNFe As TProtNFe
        <XmlAttribute()> Public versao As String
    End Class
#End Region

#Region "Tabelas"
    ''' <summary>
    ''' This stub has only 0 and 1, unlike the NF-e 3.10 schema, where indPag also takes 2.
    ''' XmlSerializer throws when it reads a value the enum lacks.
    ''' </summary>
    Public Enum TNFeInfNFeIdeIndPag
        <XmlEnum("0")> Item0
        <XmlEnum("1")> Item1
    End Enum

    Public Enum TNFeInfNFeIdeTpNF
        <XmlEnum("0")> Item0
        <XmlEnum("1")> Item1
    End Enum

    Public Enum TNFeInfNFeIdeIdDest
        <XmlEnum("1")> Item1Operaçãointerna
        <XmlEnum("2")> Item2Operaçãointerestadual
        <XmlEnum("3")> Item3Operaçãocomexterior
    End Enum

    Public Enum TNFeInfNFeIdeTpImp
        <XmlEnum("0")> Item0SemgeraçãodeDANFE
        <XmlEnum("1")> Item1DANFEnormalRetrato
        <XmlEnum("2")> Item2DANFEnormalPaisagem
        <XmlEnum("3")> Item3DANFESimplificado
        <XmlEnum("4")> Item4DANFENFCe
        <XmlEnum("5")> Item5DANFENFCeemmensagemeletrônica
    End Enum

    Public Enum TFinNFe
        <XmlEnum("1")> Item1NFenormal
        <XmlEnum("2")> Item2NFecomplementar
        <XmlEnum("3")> Item3NFedeajuste
        <XmlEnum("4")> Item4Devoluçãodemercadoria
    End Enum

    Public Enum TNFeInfNFeIdeIndFinal
        <XmlEnum("0")> Item0
        <XmlEnum("1")> Item1
    End Enum

    Public Enum TNFeInfNFeIdeIndPres
        <XmlEnum("0")> Item0
        <XmlEnum("1")> Item1
        <XmlEnum("2")> Item2
        <XmlEnum("3")> Item3
        <XmlEnum("4")> Item4
        <XmlEnum("9")> Item9
    End Enum

    ''' <summary>
    ''' This stub has only 0, unlike the NF-e 3.10 schema, where procEmi takes 0 to 3, so reading
    ''' any other value throws.
    ''' </summary>
    Public Enum TProcEmi
        <XmlEnum("0")> _0
    End Enum

    ''' <summary>
    ''' Tax regime; Item3 and _3 are one value.
    ''' </summary>
    Public Enum TNFeInfNFeEmitCRT
        <XmlEnum("1")> Item1
        <XmlEnum("2")> Item2
        <XmlEnum("3")> Item3
        <XmlEnum("3")> _3 = Item3
    End Enum

    Public Enum TEnderEmiCPais
        <XmlEnum("1058")> Item1058
    End Enum

    Public Enum TEnderEmiXPais
        <XmlEnum("BRASIL")> BRASIL
    End Enum

    Public Enum TNFeInfNFeDestIndIEDest
        <XmlEnum("1")> Item1
        <XmlEnum("2")> Item2
        <XmlEnum("9")> Item9
    End Enum

    ''' <summary>
    ''' This stub has only 1, unlike the NF-e 3.10 schema, where indTot takes 0 or 1, so reading 0
    ''' throws.
    ''' </summary>
    Public Enum TNFeInfNFeDetProdIndTot
        <XmlEnum("1")> _1
    End Enum

    Public Enum Torig
        <XmlEnum("0")> _0
        <XmlEnum("1")> _1
        <XmlEnum("2")> _2
        <XmlEnum("3")> _3
        <XmlEnum("4")> _4
        <XmlEnum("5")> _5
        <XmlEnum("6")> _6
        <XmlEnum("7")> _7
        <XmlEnum("8")> _8
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS00CST
        <XmlEnum("00")> _00
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS00ModBC
        <XmlEnum("0")> _0
        <XmlEnum("1")> _1
        <XmlEnum("2")> _2
        <XmlEnum("3")> _3
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS10CST
        <XmlEnum("10")> _10
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS10ModBCST
        <XmlEnum("0")> _0
        <XmlEnum("1")> _1
        <XmlEnum("2")> _2
        <XmlEnum("3")> _3
        <XmlEnum("4")> _4
        <XmlEnum("5")> _5
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS20CST
        <XmlEnum("20")> _20
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS30CST
        <XmlEnum("30")> _30
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS30MotDesICMS
        <XmlEnum("6")> _6
        <XmlEnum("7")> _7
        <XmlEnum("9")> _9
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS40CST
        <XmlEnum("40")> _40
        <XmlEnum("41")> _41
        <XmlEnum("50")> _50
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS51CST
        <XmlEnum("51")> _51
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS60CST
        <XmlEnum("60")> _60
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS70CST
        <XmlEnum("70")> _70
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMS90CST
        <XmlEnum("90")> _90
    End Enum

    Public Enum TNFeInfNFeDetImpostoICMSICMSSN101CSOSN
        <XmlEnum("101")> _101
    End Enum

    Public Enum TIpiIPINTCST
        <XmlEnum("01")> Item01
        <XmlEnum("02")> Item02
        <XmlEnum("03")> Item03
        <XmlEnum("04")> Item04
        <XmlEnum("05")> Item05
        <XmlEnum("51")> Item51
        <XmlEnum("52")> Item52
        <XmlEnum("53")> Item53
        <XmlEnum("54")> Item54
        <XmlEnum("55")> Item55
    End Enum

    Public Enum TNFeInfNFeDetImpostoPISPISAliqCST
        <XmlEnum("01")> Item01
        <XmlEnum("02")> Item02
    End Enum

    Public Enum TNFeInfNFeDetImpostoPISPISQtdeCST
        <XmlEnum("03")> _03
    End Enum

    Public Enum TNFeInfNFeDetImpostoPISPISNTCST
        <XmlEnum("04")> _04
        <XmlEnum("05")> _05
        <XmlEnum("06")> _06
        <XmlEnum("07")> _07
        <XmlEnum("08")> _08
        <XmlEnum("09")> _09
    End Enum

    Public Enum TNFeInfNFeDetImpostoPISPISOutrCST
        <XmlEnum("49")> _49
        <XmlEnum("50")> _50
        <XmlEnum("51")> _51
        <XmlEnum("52")> _52
        <XmlEnum("53")> _53
        <XmlEnum("54")> _54
        <XmlEnum("55")> _55
        <XmlEnum("56")> _56
        <XmlEnum("60")> _60
        <XmlEnum("61")> _61
        <XmlEnum("62")> _62
        <XmlEnum("63")> _63
        <XmlEnum("64")> _64
        <XmlEnum("65")> _65
        <XmlEnum("66")> _66
        <XmlEnum("67")> _67
        <XmlEnum("70")> _70
        <XmlEnum("71")> _71
        <XmlEnum("72")> _72
        <XmlEnum("73")> _73
        <XmlEnum("74")> _74
        <XmlEnum("75")> _75
        <XmlEnum("98")> _98
        <XmlEnum("99")> _99
    End Enum

    Public Enum TNFeInfNFeDetImpostoCOFINSCOFINSAliqCST
        <XmlEnum("01")> Item01
        <XmlEnum("02")> Item02
    End Enum

    Public Enum TNFeInfNFeDetImpostoCOFINSCOFINSQtdeCST
        <XmlEnum("03")> _03
    End Enum

    Public Enum TNFeInfNFeDetImpostoCOFINSCOFINSNTCST
        <XmlEnum("04")> Item04
        <XmlEnum("05")> Item05
        <XmlEnum("06")> Item06
        <XmlEnum("07")> Item07
        <XmlEnum("08")> Item08
        <XmlEnum("09")> Item09
    End Enum

    Public Enum TNFeInfNFeDetImpostoCOFINSCOFINSOutrCST
        <XmlEnum("49")> Item49
        <XmlEnum("50")> Item50
        <XmlEnum("51")> Item51
        <XmlEnum("52")> Item52
        <XmlEnum("53")> Item53
        <XmlEnum("54")> Item54
        <XmlEnum("55")> Item55
        <XmlEnum("56")> Item56
        <XmlEnum("60")> Item60
        <XmlEnum("61")> Item61
        <XmlEnum("62")> Item62
        <XmlEnum("63")> Item63
        <XmlEnum("64")> Item64
        <XmlEnum("65")> Item65
        <XmlEnum("66")> Item66
        <XmlEnum("67")> Item67
        <XmlEnum("70")> Item70
        <XmlEnum("71")> Item71
        <XmlEnum("72")> Item72
        <XmlEnum("73")> Item73
        <XmlEnum("74")> Item74
        <XmlEnum("75")> Item75
        <XmlEnum("98")> Item98
        <XmlEnum("99")> Item99
    End Enum

    Public Enum TNFeInfNFeTranspModFrete
        <XmlEnum("0")> Item0
        <XmlEnum("1")> Item1
        <XmlEnum("2")> Item2
        <XmlEnum("9")> Item9
    End Enum

    ''' <summary>
    ''' This stub has only 01 and 03, unlike the NF-e 3.10 schema, where tPag also takes 02, 04, 05,
    ''' 10, 11, 12, 13 and 99, so reading any of those throws.
    ''' </summary>
    Public Enum TNFeInfNFePagTPag
        <XmlEnum("01")> _01
        <XmlEnum("03")> _03
    End Enum

    ''' <summary>
    ''' 005 sets tBand to Nothing, which is this first value.
    ''' </summary>
    Public Enum TNFeInfNFePagCardTBand
        <XmlEnum("01")> _01
    End Enum

    ''' <summary>
    ''' This stub has only 0, unlike the NF-e 3.10 schema, where indSinc takes 0 or 1, so reading 1
    ''' throws.
    ''' </summary>
    Public Enum TEnviNFeIndSinc
        <XmlEnum("0")> Item0
    End Enum
#End Region

End Namespace
