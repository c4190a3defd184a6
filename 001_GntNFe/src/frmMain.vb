' Issues an electronic invoice (NF-e) for one sale when the form loads. Load first asks whether to
' use compiled parameters, because retCLP reads that flag on every call. The action is then forced
' to NFe_Gnt24CmpVnd, so InstanciarNFeIxtato always runs. It builds myNFe from positional
' command-line arguments or built-in values and runs a chain of steps: sale record, XML
' production, signing, validation, transmission and receipt query. Each step runs only if the
' previous one succeeded, and occurrences raised by myNFe are appended to txtFeedBack.
Imports System.IO
Imports Ixtato

Public Class frmMain

    ''' <summary>
    ''' WithEvents is what lets OcorrenciaAdicionada receive OcorrenciaAdionada, and it still
    ''' applies after InstanciarNFeIxtato assigns a new instance.
    ''' </summary>
    Private WithEvents myNFe As Ixtato.RdiNFe.NFeIxtato

    Dim bUsarParametrosCompilados As Boolean = False

    Friend Enum StartActions
        NFe_Gnt24CmpVnd
    End Enum

    ''' <summary>
    ''' Values are zero-based positions in the command-line arguments: Action is 0, CodigoEmpresa 1
    ''' and so on up to CaminhoPastaXMLs at 6.
    ''' </summary>
    Private Enum GntParams
        Action
        CodigoEmpresa
        CodigoVenda
        CaminhoDB
        CaminhoXSD
        CaminhoLogo
        CaminhoPastaXMLs
    End Enum

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Parametros Compilados
        Select Case MsgBox("Usar Parâmetros Compilados?", MsgBoxStyle.YesNoCancel)
            Case Microsoft.VisualBasic.MsgBoxResult.Yes
                bUsarParametrosCompilados = True
            Case Microsoft.VisualBasic.MsgBoxResult.No
                bUsarParametrosCompilados = False
            ' Cancel, and any other result, closes the form and returns before any parameter is
            ' read.
            Case Microsoft.VisualBasic.MsgBoxResult.Cancel
                Me.Close()
                Exit Sub
            Case Else
                Me.Close()
                Exit Sub
        End Select

        Dim strAction As String = retCLP(GntParams.Action)
        ' Overwrites whatever came from the command line, so the Select below can only take its
        ' first branch.
        strAction = StartActions.NFe_Gnt24CmpVnd.ToString  ' Forçando Ação
        ' Parametros Compilados

        Me.Show()

        ' Lets the shown form paint before the invoice chain runs on this same thread.
        Application.DoEvents()

        ' Both sides are upper-cased, so the match ignores letter case.
        Select Case strAction.ToUpper

            Case StartActions.NFe_Gnt24CmpVnd.ToString.ToUpper
                '.\NFeIxtato.exe NFe_Gnt24CmpVnd 00000001 0000000003 C:\Gnt24\XML\XML.MDB C:\Gnt24\XML

                InstanciarNFeIxtato()


            Case Else

        End Select


    End Sub

    Public Sub OcorrenciaAdicionada(ByRef NewOcorrencia As Ixtato.RdiNFe.NFeIxtato.LogOcorrencias.Ocorrencia) _
    Handles myNFe.OcorrenciaAdionada
        ' Descriptions are concatenated as returned; no separator is added here.
        Me.txtFeedBack.Text &= NewOcorrencia.MinhaDescricao()

    End Sub

    Private Function InstanciarNFeIxtato() As Boolean
        '.\NFeIxtato.exe NFe_Gnt24CmpVnd 00000001 0000000003 C:\GntData\XML\XML.MDB C:\GntData\XML

        Dim strCodigoEmpresa As String = retCLP(GntParams.CodigoEmpresa)
        Dim strCodigoVenda As String = retCLP(GntParams.CodigoVenda)
        Dim strCaminhoDB As String = retCLP(GntParams.CaminhoDB)
        Dim strCaminhoXSD As String = retCLP(GntParams.CaminhoXSD)
        Dim strCaminhoLogo As String = retCLP(GntParams.CaminhoLogo)
        Dim strCaminhoPastaXMLs As String = retCLP(GntParams.CaminhoPastaXMLs)
        Dim bRetorno As Boolean = False

        'instanciar NFe Ixtato

        myNFe = New Ixtato.RdiNFe.NFeIxtato(strCodigoEmpresa, strCodigoVenda, strCaminhoDB)

        With myNFe

            .strXsdPath = strCaminhoXSD

            .Pasta_ME = strCaminhoPastaXMLs

            .strLogoPath = strCaminhoLogo

        End With

        ' Produzir_Gnt24Cmpvnd
        If IO.File.Exists(myNFe.Gnt24CmpVnd.CaminhoDB) Then

            ' Produzir XML de Envio
            With myNFe

                ' Only the exact string "Sucesso" continues the chain. If the database file is
                ' missing, nothing at all is done.
                If .Gnt24CmpVnd.SetarRegVenda = "Sucesso" Then

                    ' From here on, a failing step just ends the chain without a message box, so
                    ' any feedback for it comes only through the occurrence event.
                    If Ixtato.RdiNFe.NFeIxtato.Xml01_ProduzirGnt24(myNFe, .Gnt24CmpVnd) Then

                        'Assinar XML de Envio
                        If Ixtato.RdiNFe.NFeIxtato.Xml02_Assinar(myNFe) = "Sucesso" Then

                            'Validar
                            If Ixtato.RdiNFe.NFeIxtato.Xml03_Validar(myNFe) = "Sucesso" Then

                                'Transmitir
                                If Ixtato.RdiNFe.NFeIxtato.Xml04_Transmitir(myNFe) = "Sucesso" Then

                                    'Consultar Recibo
                                    If Ixtato.RdiNFe.NFeIxtato.Xml05_ConsultarRecibo(myNFe) = "Sucesso" Then

                                        ' Imprimir DANFE
                                        MsgBox("NF-e emitida!" & vbNewLine & vbNewLine &
                                        myNFe.strPdfDanfePath, MsgBoxStyle.Information)

                                    End If

                                End If

                            End If

                        End If

                    End If

                Else

                    ' Shows why the sale record could not be set, using the most recent
                    ' occurrence.
                    MsgBox(myNFe.Ocorrencias.UltimaOcorrencias.MinhaDescricao)

                End If

            End With

        End If

        Return bRetorno
    End Function

    ''' <summary>
    ''' Splits on ";" and keeps empty items. For example, "a;;b" gives "a", "" and "b", and "a;"
    ''' gives "a" and "". An empty string gives an empty list.
    ''' </summary>
    Public Function retLst(listaValores As String) As List(Of String)

        Dim myLst As New List(Of String)

        If listaValores.Length > 0 Then

            Dim iPosIni As Integer = 0
            Dim inPos As Integer = 0

            ' Each pass takes one item, and there is at most one item more than characters (";"
            ' alone gives two empty items), so Length + 1 passes always reach the last item.
            For x = 1 To listaValores.Length + 1

                ' InStr is one-based; iPosIni is the position of the previous ";" (0 at the
                ' start), so the search begins just after it.
                inPos = InStr(iPosIni + 1, listaValores, ";")

                If inPos = 0 Then
                    ' Só há 1 Item no Array
                    If iPosIni = 0 Then
                        myLst.Add(listaValores)
                    Else
                        'Ultimo Item do Array
                        myLst.Add(Mid(listaValores, iPosIni + 1, listaValores.Length - iPosIni))
                    End If

                    Exit For
                Else
                    ' The item lies between the two separators; adjacent separators give length 0,
                    ' which is an empty item.
                    myLst.Add(Mid(listaValores, iPosIni + 1, inPos - iPosIni - 1))
                End If

                iPosIni = inPos

            Next

        End If

        Return myLst

    End Function

    ''' <summary>
    ''' CommandLineArgs excludes the program name, so indice 0 is the first argument.
    ''' </summary>
    Private Function retCLP(indice As Integer) As String
        ' Ver o Que Veio no CLP

        Dim sclp As String = String.Empty

        ' For example, indice 2 needs at least three arguments; with fewer, the result stays
        ' empty.
        If (indice + 1) <= My.Application.CommandLineArgs.Count Then
            sclp = My.Application.CommandLineArgs.Item(indice)
        End If

        ' When enabled, indices 1 to 6 are replaced by built-in values, while Action keeps the
        ' command-line value.
        If bUsarParametrosCompilados Then
            ' Parametros Compilados
            Select Case indice
                Case GntParams.CodigoEmpresa
                    sclp = "00000001"
                Case GntParams.CodigoVenda
                    sclp = "0000000003"
                Case GntParams.CaminhoDB
                    sclp = "D:\Temp\Made_NFe.mdb"
                Case GntParams.CaminhoXSD
                    sclp = "D:\Projetos\NFe\RDI\Open_NFe\XSD\nfe_v3.10.xsd"
                Case GntParams.CaminhoLogo
                    sclp = "D:\Documents\Pictures\Logo 540x540.png"
                Case GntParams.CaminhoPastaXMLs ' Pasta_ME
                    sclp = "D:\Temp"
            End Select

        End If

        Return sclp

    End Function

End Class
