' Loads the client and item code/name lists from an ERP's Access database, using OLE DB (Jet) or
' ODBC as the constructor picked from the ERP type. A public populate call resets its target list
' and calls PopularLista_DataReader, which builds the SQL and connection string, opens the
' connection and leaves an open reader in the shared fields _MyCNN, _MyCMM and _MyDRD.
' PopularLista then reads rows from that reader into the list, and its Finally block disposes all
' three fields and sets them to Nothing. The reader helper must only run through PopularLista,
' because nothing else closes what it opens. Each result is a FunctionReg carrying a success flag
' or an error message.
Imports Ixtato.Diversos.FunctionReg
Imports System.Data.OleDb

Public Class ERP_Auxiliar
    Public Enum enumOleDb_ODBC
        OleDB = 5
        ODBC = 6
    End Enum

    Public Enum ERPsIxtaTo
        Gerentao = 7
        ERPratico = 8
    End Enum

    Public Enum enumFieldCod
        zerosAEsquerda = 0
        Numero = 1
    End Enum

    Public Property TipoERP As ERPsIxtaTo
    Public Property FieldCodCliente As enumFieldCod
    Public Property FieldCodItem As enumFieldCod
    Public Property FieldCodClienteSize As Integer
    Public Property FieldCodItemSize As Integer
    Public Property SQLstring As String

    Public Property MyDbEngine As enumOleDb_ODBC

    ''' <summary>
    ''' Connection, command and reader are shared between the two private functions: the helper
    ''' assigns them and PopularLista releases them.
    ''' </summary>
    Private _MyCNN As IDbConnection
    Private _MyCMM As IDbCommand
    Private _MyDRD As IDataReader

    Public Sub New(pTipoERP As ERPsIxtaTo)
        TipoERP = pTipoERP

        ' Only the two known ERPs set an engine. Any other value leaves MyDbEngine at 0, which
        ' matches no case below, so loading fails with the "Não informado" message.
        Select Case TipoERP
            Case ERPsIxtaTo.Gerentao
                MyDbEngine = enumOleDb_ODBC.OleDB
                ' Gerentao marks both code fields zerosAEsquerda with size 8, while ERPratico
                ' marks them Numero with size 0; nothing in this class reads these four settings
                ' when querying or parsing.
                FieldCodCliente = enumFieldCod.zerosAEsquerda
                FieldCodClienteSize = 8
                FieldCodItem = enumFieldCod.zerosAEsquerda
                FieldCodItemSize = 8
            Case ERPsIxtaTo.ERPratico
                MyDbEngine = enumOleDb_ODBC.ODBC
                FieldCodCliente = enumFieldCod.Numero
                FieldCodClienteSize = 0
                FieldCodItem = enumFieldCod.Numero
                FieldCodItemSize = 0
        End Select
    End Sub

#Region "PopularListaDeClientes_Itens"
    ''' <summary>
    ''' Each load assigns a new list rather than clearing the old one, so a reference taken before a
    ''' reload keeps the earlier contents.
    ''' </summary>
    Public MyListaClientes As New List(Of ERP_Cliente)
    Public MyListaItens As New List(Of ERP_Item)


    Public Function PopularListaCliente(sConnString_CaminhoDB As String) As Ixtato.Diversos.FunctionReg
        Return PopularLista(sConnString_CaminhoDB, ERP_ListaTBL.Clientes)
    End Function

    Public Function PopularListaITEM(sConnString_CaminhoDB As String) As Ixtato.Diversos.FunctionReg
        Return PopularLista(sConnString_CaminhoDB, ERP_ListaTBL.Itens)
    End Function

    ''' <summary>
    ''' Returns success only when the reader opened and at least one row had both a non-empty code
    ''' and name; an empty table gives a non-success result with no comment, and any exception
    ''' becomes MyComment.
    ''' </summary>
    Private Function PopularLista(sConnString_CaminhoDB As String, qualLista As ERP_ListaTBL) As Ixtato.Diversos.FunctionReg
        Dim Ret As New Ixtato.Diversos.FunctionReg()

        ' The reset happens before the query, so a failed load leaves the list empty instead of
        ' holding the previous data.
        Select Case qualLista
            Case ERP_ListaTBL.Clientes
                MyListaClientes = New List(Of ERP_Cliente)
            Case ERP_ListaTBL.Itens
                MyListaItens = New List(Of ERP_Item)
        End Select

        Try
            Dim Rtn_PopularLista_DataReader As Ixtato.Diversos.FunctionReg
            Rtn_PopularLista_DataReader = PopularLista_DataReader(sConnString_CaminhoDB, qualLista)

            If Rtn_PopularLista_DataReader.MyReturnIsSucess Then

                Select Case qualLista
                    Case ERP_ListaTBL.Clientes
                        Do While _MyDRD.Read
                            Dim sCliente As New ERP_Cliente()
                            ' Column 0 is Codigo and column 1 is Nome, in the SELECT order; a NULL
                            ' column turns into an empty string through ToString, so that row is
                            ' dropped by the check below.
                            If Not IsNothing(_MyDRD(0).ToString()) Then sCliente.ID = _MyDRD(0).ToString().Trim
                            If Not IsNothing(_MyDRD(1).ToString()) Then sCliente.Nome = _MyDRD(1).ToString().Trim

                            ' Example: code " 12 " with name "Ana" is stored as "12"/"Ana", while
                            ' code "12" with a blank name is skipped.
                            If sCliente.ID <> String.Empty And sCliente.Nome <> String.Empty Then MyListaClientes.Add(sCliente)
                        Loop
                        If MyListaClientes.Count > 0 Then Ret.MyReturn = Ixtato.Diversos.FunctionReg.RETs.Sucess
                    Case ERP_ListaTBL.Itens
                        Do While _MyDRD.Read
                            Dim sItem As New ERP_Item()
                            If Not IsNothing(_MyDRD(0).ToString()) Then sItem.ID = _MyDRD(0).ToString().Trim
                            If Not IsNothing(_MyDRD(1).ToString()) Then sItem.Nome = _MyDRD(1).ToString().Trim

                            If sItem.ID <> String.Empty And sItem.Nome <> String.Empty Then MyListaItens.Add(sItem)
                        Loop
                        If MyListaItens.Count > 0 Then Ret.MyReturn = Ixtato.Diversos.FunctionReg.RETs.Sucess
                End Select
                _MyCNN.Close()
            Else
                Ret.MyComment = Rtn_PopularLista_DataReader.MyComment
            End If

        Catch ex As Exception
            Ret.MyComment = ex.Message
        Finally
            ' Disposal goes reader, then command, then connection, and also runs when the helper
            ' failed partway, releasing whatever it had assigned; resetting to Nothing lets the
            ' next call start clean.
            If Not IsNothing(_MyDRD) Then
                _MyDRD.Dispose()
                _MyDRD = Nothing
            End If
            If Not IsNothing(_MyCMM) Then
                _MyCMM.Dispose()
                _MyCMM = Nothing
            End If
            If Not IsNothing(_MyCNN) Then
                _MyCNN.Close()
                _MyCNN.Dispose()
                _MyCNN = Nothing
            End If
        End Try

        Return Ret
    End Function

    Private Function PopularLista_DataReader(sConnString_CaminhoDB As String, qualLista As ERP_ListaTBL) As Ixtato.Diversos.FunctionReg
        Dim Ret As New Ixtato.Diversos.FunctionReg()
        Dim ConnString As String = String.Empty

        Try
            Select Case qualLista
                Case ERP_ListaTBL.Clientes
                    ' Ordering by Nome makes the lists come back sorted by name in the database's
                    ' collation; SQLstring is public and overwritten on every load.
                    SQLstring = "Select Codigo,Nome From tblcliente Order By Nome"
                Case ERP_ListaTBL.Itens
                    SQLstring = "Select Codigo,Nome From tblitem Order By Nome"
            End Select

            Select Case MyDbEngine
                Case enumOleDb_ODBC.OleDB
                    ' The connection string is set only when engine and ERP type match, as the
                    ' constructor arranges; if MyDbEngine is changed afterwards, the string stays
                    ' empty, Open throws, and the message lands in MyComment.
                    If TipoERP = ERPsIxtaTo.Gerentao Then
                        ConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sConnString_CaminhoDB & ";User Id=admin;Password=;"
                    End If

                    _MyCNN = New OleDb.OleDbConnection(ConnString)
                    _MyCNN.Open()

                    _MyCMM = New OleDb.OleDbCommand(SQLstring, _MyCNN)
                Case enumOleDb_ODBC.ODBC
                    If TipoERP = ERPsIxtaTo.ERPratico Then
                        ' This ODBC driver opens both .mdb and .accdb files from the given path.
                        ConnString = "Driver={Microsoft Access Driver (*.mdb, *.accdb)};Dbq=" & sConnString_CaminhoDB & ";Pwd=;"
                    End If

                    _MyCNN = New Odbc.OdbcConnection(ConnString)
                    _MyCNN.Open()

                    _MyCMM = New Odbc.OdbcCommand(SQLstring, _MyCNN)
                Case Else
                    Throw New Exception("Não informado se é OleDB ou ODBC")
            End Select

            ' The reader is handed back still open; success here means only that a reader object
            ' exists, not that it has rows.
            _MyDRD = _MyCMM.ExecuteReader()
            If Not IsNothing(_MyDRD) Then
                Ret.MyReturn = Ixtato.Diversos.FunctionReg.RETs.Sucess
            End If

        Catch ex As Exception
            Ret.MyComment = ex.Message
        End Try

        Return Ret
    End Function

    Private Enum ERP_ListaTBL
        Clientes = 0
        Itens = 1
    End Enum

    ''' <summary>
    ''' Value types whose ID and Nome hold the trimmed text of the two columns.
    ''' </summary>
    Public Structure ERP_Cliente
        Public Nome As String
        Public ID As String
    End Structure
    Public Structure ERP_Item
        Public Nome As String
        Public ID As String
    End Structure
#End Region

End Class
