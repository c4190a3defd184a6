''' <summary>
''' Records the outcome of one operation: a result code, a comment, a title, a package of mixed
''' parameters and the time the operation took to succeed. The clock starts when the object is
''' created, because _MyTimeBegginig is set by its initializer. Every constructor funnels into the
''' three-argument one, which sets MyReturn through the property, so the timing rule applies there
''' too. Because all the success names share the value 0, MyReturnIsSucess and the timing react to
''' any of them.
''' </summary>
Public Class FunctionReg
    Private myRet As RETs = RETs.NotSucess
    Private myCommnt As String = String.Empty
    Private FuncTitulo As String = String.Empty
    Private _MyTimeBegginig As Date = Now
    Private _MyMiliSecs As TimeSpan
    Private _MyPctParans As New Metodos.PacoteMisto

    Public Sub New()
        Me.New(String.Empty, String.Empty, RETs.NotSucess)
    End Sub


    Public Sub New(ByVal Comment As String)
        Me.New(Comment, String.Empty, RETs.NotSucess)
    End Sub


    Public Sub New(ByVal defaultRet As RETs)
        Me.New(String.Empty, String.Empty, defaultRet)
    End Sub


    Public Sub New(ByVal Comment As String, ByVal functionTitulo As String, ByVal defaultRet As RETs)
        MyComment = Comment
        FunctionTitulo = functionTitulo
        MyReturn = defaultRet
    End Sub

    Public Property MyReturn() As RETs
        Get
            Return myRet
        End Get
        Set(value As RETs)

            ' Elapsed time is taken only when the result moves from not-success to success. For
            ' example, an object created at 10:00:00.0 and set to Sucess at 10:00:02.5 records 2.5
            ' seconds, and later Sucess sets keep that value unless a NotSucess comes between. A
            ' Sucess default passed to the constructor measures almost zero.
            If Not myRet = RETs.Sucess Then
                If value = RETs.Sucess Then
                    _MyMiliSecs = Now.Subtract(_MyTimeBegginig)
                End If
            End If
            myRet = value
        End Set
    End Property
    Public Property MyComment() As String
        Get
            Return myCommnt
        End Get
        Set(value As String)
            myCommnt = value
        End Set
    End Property
    Public Property FunctionTitulo() As String
        Get
            Return FuncTitulo
        End Get
        Set(value As String)
            FuncTitulo = value
        End Set
    End Property
    Public ReadOnly Property MyMiliSecs() As TimeSpan
        Get
            Return _MyMiliSecs
        End Get
    End Property
    Public ReadOnly Property MyPctParans() As Metodos.PacoteMisto
        Get
            Return _MyPctParans
        End Get
    End Property


    ''' <summary>
    ''' True when the result is Sucess, under any of its names.
    ''' </summary>
    Public ReadOnly Property MyReturnIsSucess() As Boolean
        Get
            Return myRet = RETs.Sucess
        End Get
    End Property

    ''' <summary>
    ''' Sucesso, Success, Sucess_ErrorOK and ErroInderteminado_ER0 are other names of Sucess.
    ''' </summary>
    Public Enum RETs
        Sucess = 0
        NotSucess = 1
        Sucesso = Sucess
        Success = Sucess
        Sucess_ErrorOK = Sucess
        ErroInderteminado_ER0 = Sucess
    End Enum
End Class
