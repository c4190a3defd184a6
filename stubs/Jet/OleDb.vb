' Stand-in for the Jet OLE DB provider (Provider=Microsoft.Jet.OLEDB.4.0), which Mono does not
' implement and no package serves on Linux. Compiled into 003 and 005 only when the build is not
' on Windows; there the real System.Data.OleDb is used. The work is handed to SQLite through
' Mono.Data.Sqlite: the connection string's Data Source names the database file (made from
' esquema.sql, see the README), "?" markers bind in order, and where a join returns two columns
' of one name they are named "table.column", as Jet names them.
Imports Mono.Data.Sqlite
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Inherits DbConnection

        Private _conexao As New SqliteConnection
        Private _stringConexao As String = String.Empty
        Private _arquivo As String = String.Empty

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Friend ReadOnly Property Conexao As SqliteConnection
            Get
                Return _conexao
            End Get
        End Property

        ''' <summary>
        ''' Only Data Source is read; Provider, User Id and Password are Jet's and are ignored.
        ''' </summary>
        Public Overrides Property ConnectionString As String
            Get
                Return _stringConexao
            End Get
            Set(value As String)
                _stringConexao = value
                _arquivo = String.Empty
                For Each parte As String In value.Split(";"c)
                    Dim i As Integer = parte.IndexOf("="c)
                    If i > 0 AndAlso parte.Substring(0, i).Trim.Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                        _arquivo = parte.Substring(i + 1).Trim
                    End If
                Next
            End Set
        End Property

        ''' <summary>
        ''' Like Jet, a missing database file is an error, not a new empty database.
        ''' </summary>
        Public Overrides Sub Open()
            ' The real Jet provider reports a missing file as an OleDbException, while this stub
            ' throws FileNotFoundException.
            If Not IO.File.Exists(_arquivo) Then Throw New IO.FileNotFoundException("Could not find file '" & _arquivo & "'.", _arquivo)
            _conexao.ConnectionString = "Data Source=" & _arquivo
            _conexao.Open()
        End Sub

        Public Overrides Sub Close()
            _conexao.Close()
        End Sub

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return _conexao.State
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return String.Empty
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return _arquivo
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                ' Gives SQLite's version string, not the Jet provider's.
                Return _conexao.ServerVersion
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            ' Returns a SqliteTransaction where the real provider returns an OleDbTransaction, and
            ' the DbTransaction setter below casts to that type.
            Return _conexao.BeginTransaction(isolationLevel)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand(String.Empty, Me)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _conexao.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>
    ''' Unlike the real collection, this one has only AddWithValue, with no Add, Count, Clear or
    ''' indexer.
    ''' </summary>
    Public Class OleDbParameterCollection
        Private ReadOnly _comando As SqliteCommand

        Friend Sub New(comando As SqliteCommand)
            _comando = comando
        End Sub

        ''' <summary>
        ''' Jet parameters are positional: the name is not used, the value binds to the next "?".
        ''' </summary>
        Public Function AddWithValue(parameterName As String, value As Object) As SqliteParameter
            ' Gives back a SqliteParameter, where the real method gives an OleDbParameter.
            Dim p As New SqliteParameter With {.Value = value}
            _comando.Parameters.Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommand
        Inherits DbCommand

        Private ReadOnly _comando As New SqliteCommand
        Private _conexao As OleDbConnection

        Public Sub New(cmdText As String, connection As OleDbConnection)
            _comando.CommandText = cmdText
            DbConnection = connection
        End Sub

        Public Shadows ReadOnly Property Parameters As New OleDbParameterCollection(_comando)

        Public Overrides Property CommandText As String
            Get
                Return _comando.CommandText
            End Get
            Set(value As String)
                _comando.CommandText = value
            End Set
        End Property

        Public Overrides Property CommandTimeout As Integer
            Get
                Return _comando.CommandTimeout
            End Get
            Set(value As Integer)
                _comando.CommandTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType As CommandType
            Get
                Return _comando.CommandType
            End Get
            Set(value As CommandType)
                _comando.CommandType = value
            End Set
        End Property

        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return _conexao
            End Get
            Set(value As DbConnection)
                _conexao = CType(value, OleDbConnection)
                _comando.Connection = If(_conexao Is Nothing, Nothing, _conexao.Conexao)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return _comando.Parameters
            End Get
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return _comando.Transaction
            End Get
            Set(value As DbTransaction)
                _comando.Transaction = CType(value, SqliteTransaction)
            End Set
        End Property

        Public Overrides Sub Cancel()
            _comando.Cancel()
        End Sub

        Public Overrides Sub Prepare()
            _comando.Prepare()
        End Sub

        Public Overrides Function ExecuteNonQuery() As Integer
            Return _comando.ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return _comando.ExecuteScalar()
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return _comando.CreateParameter()
        End Function

        ''' <summary>
        ''' Reads the whole result into a table, naming a column "table.column" when another
        ''' column of the result has the same name, and reads it back from there.
        ''' </summary>
        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            ' The behavior argument is ignored, so CommandBehavior.CloseConnection, for one, does
            ' not close the connection when the reader is closed, as it does with the real
            ' provider.
            Dim tabela As New DataTable
            Using leitor As SqliteDataReader = _comando.ExecuteReader()
                Dim esquema As DataTable = leitor.GetSchemaTable()
                Dim nomes As New List(Of String)
                For i As Integer = 0 To leitor.FieldCount - 1
                    nomes.Add(leitor.GetName(i))
                Next
                For i As Integer = 0 To leitor.FieldCount - 1
                    Dim nome As String = nomes(i)
                    If nomes.FindAll(Function(n) String.Equals(n, nome, StringComparison.OrdinalIgnoreCase)).Count > 1 Then
                        nome = esquema.Rows(i)("BaseTableName").ToString & "." & nome
                    End If
                    tabela.Columns.Add(nome, leitor.GetFieldType(i))
                Next
                Dim valores(leitor.FieldCount - 1) As Object
                While leitor.Read()
                    leitor.GetValues(valores)
                    tabela.Rows.Add(valores)
                End While
            End Using
            Return tabela.CreateDataReader()
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _comando.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Sub New(selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            Me.New(New OleDbCommand(selectCommandText, selectConnection))
        End Sub
    End Class

End Namespace
