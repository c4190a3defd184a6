Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Math
Imports System.Drawing
Imports System.Data


<Serializable()> Public Class Metodos
    ''' <summary>
    ''' Nao has the value 0 and Sim the value 1, which is how StringToSimOuNao maps "0" and "1";
    ''' SimNaoBoolean and BooleanSimNao work on the member names instead.
    ''' </summary>
    Public Enum SimNao
        Nao
        Sim
    End Enum
    Public Enum TipoDado
        Texto
        Inteiro
        Numerico
        Moeda
        Data
        Hora
        DataHora
        Objeto
    End Enum
    Public Enum TipoPessoa
        Fisica
        Juridica
    End Enum
    Public Enum ModoForms
        Janelas_Aninhadas_MDI
        Janelas_Independetes
        Janelas_Exclusivas
    End Enum
    ''' <summary>
    ''' Height and Width both hold 1, so the two members compare equal to each other.
    ''' </summary>
    Public Enum ModoFormsCoef
        Height = 1
        Width = 1
    End Enum

    Public Const strNomeIxtato As String = "Ixtato"
    Public Const strRegKeySoftware As String = "Software"

    ''' <summary>
    ''' Custom date pattern giving a four-digit year, two-digit month and two-digit day joined by
    ''' hyphens.
    ''' </summary>
    Public Const sMskDtMySQL As String = "yyyy-MM-dd"

    Public Const dscIDs As String = "id"
    Public Const sPonto As String = "."
    Public Const sVirgl As String = ","
    Public Const sMenos As String = "-"
    Public Const sUln As String = "_"
    Public Const sVazio As String = ""
    Public Const sEspaco As String = " "
    Public Const sBarra As String = "/"
    Public Const sZero As String = "0"
    Public Const sContraBarra As String = "\"
    Public Const sSep As String = "|"

    Public Const RV_Sucesso As String = "Sucesso"
    Public Const RV_Falha As String = "Falha"
    Public Const RV_Excessao As String = "Excessao"

    Public Const urlIxtato As String = "www.softhouse.example"
    Public Const emailIxtato As String = "contato@softhouse.example"
    Public Const celularPritator As String = "(00)0000-0000"


    ''' <summary>
    ''' Strings in SendKeys syntax: a name in braces stands for a key, and a leading "+" holds Shift
    ''' while that key is sent.
    ''' </summary>
    Public Const SendKeys_F01 As String = "{F1}"
    Public Const SendKeys_F02 As String = "{F2}"
    Public Const SendKeys_F03 As String = "{F3}"
    Public Const SendKeys_F04 As String = "{F4}"
    Public Const SendKeys_F05 As String = "{F5}"
    Public Const SendKeys_F06 As String = "{F6}"
    Public Const SendKeys_F07 As String = "{F7}"
    Public Const SendKeys_F08 As String = "{F8}"
    Public Const SendKeys_F09 As String = "{F9}"
    Public Const SendKeys_F10 As String = "{F10}"
    Public Const SendKeys_F11 As String = "{F11}"
    Public Const SendKeys_F12 As String = "{F12}"

    Public Const SendKeys_PgDn As String = "{PGDN}"
    Public Const SendKeys_PgDnShift As String = "+{PGDN}"
    Public Const SendKeys_PgUp As String = "{PGUP}"
    Public Const SendKeys_PgUpShift As String = "+{PGUP}"

    Public Const SendKeys_Esc As String = "{ESC}"

    Public Const SendKeys_TAB As String = "{TAB}"
    Public Const SendKeys_TABShift As String = "+{TAB}"
    Public Const SendKeys_ENTER As String = "{ENTER}"


    ''' <summary>
    ''' Filter strings in the file-dialog form "description|pattern", meant for the pattern argument
    ''' of LocalizarAbrirArquivo.
    ''' </summary>
    Public Const sPatternArqXML As String = "Documento XML (*.xml)|*.xml"
    Public Const sPatternArqRPT As String = "Crystal Reports(*.rpt)|*.rpt"
    Public Const sPatternArqAny As String = "Qualquer arquivo(*.*)|*.*"

    ''' <summary>
    ''' Count of trailing digits treated as the phone number itself; ExtrairDDDTelefone takes
    ''' whatever digits come before them as the area code.
    ''' </summary>
    Public Const iTmNumeroTelefones As Integer = 8

    Public Const byJG_Usr As String = "usuario"
    ''' <summary>
    ''' Read from the environment setting IXTATO_BYJG_PSW, not kept in the code.
    ''' </summary>
    Public Shared ReadOnly byJG_PSW As String = Environment.GetEnvironmentVariable("IXTATO_BYJG_PSW")

#Region "Atributos Privados Estáticos"


#End Region


#Region "Métodos Públicos"

    ''' <summary>
    ''' True only when the text is numeric and CInt of it is exactly 0 or 1; because CInt rounds
    ''' first, a numeric text such as "0.4" also passes, while "2" or "abc" fail.
    ''' </summary>
    Public Shared Function StringEhSimOuNao(valorSimNao As String) As Boolean
        Dim tmpSimNao As Boolean = False
        If IsNumeric(valorSimNao) Then
            Select Case CInt(valorSimNao)
                Case 0, 1 : tmpSimNao = True
            End Select
        End If
        Return tmpSimNao
    End Function

    ''' <summary>
    ''' Any text that is not numeric, or does not round to 1, yields Nao, so "0" and "abc" give the
    ''' same answer; call StringEhSimOuNao first when the difference matters.
    ''' </summary>
    Public Shared Function StringToSimOuNao(valorSimNao As String) As SimNao
        Dim tmpSimNao As SimNao = SimNao.Nao
        If IsNumeric(valorSimNao) Then
            Select Case CInt(valorSimNao)
                Case 0 : tmpSimNao = SimNao.Nao
                Case 1 : tmpSimNao = SimNao.Sim
            End Select
        End If
        Return tmpSimNao
    End Function
    ''' <summary>
    ''' Compares the upper-cased argument with "SIM" and "NAO"; anything else, including an accented
    ''' "Não", returns retornoPadrao. A Nothing argument raises on ToUpper.
    ''' </summary>
    Public Shared Function SimNaoBoolean(ByVal argumento As String, retornoPadrao As Boolean) As Boolean
        Dim valorMaiusculo As String = argumento.ToUpper
        If valorMaiusculo = SimNao.Sim.ToString.ToUpper Then
            Return True
        ElseIf valorMaiusculo = SimNao.Nao.ToString.ToUpper Then
            Return False
        End If
        Return retornoPadrao
    End Function

    Public Shared Function SimNaoBoolean(ByVal argumento As String) As Boolean
        Return SimNaoBoolean(argumento, False)
    End Function

    ''' <summary>
    ''' Returns exactly the member names "Sim" or "Nao", which SimNaoBoolean reads back.
    ''' </summary>
    Public Shared Function BooleanSimNao(ByVal argumento As Boolean) As String
        If argumento Then
            Return SimNao.Sim.ToString
        End If
        Return SimNao.Nao.ToString
    End Function

    ''' <summary>
    ''' Walks from the last character to the first with the 1-based Mid$, so "abc" becomes "cba";
    ''' Nothing and empty text both give an empty string.
    ''' </summary>
    Public Shared Function InverterString(strExpressao As String) As String
        Dim tmp As String = String.Empty
        If Not IsNothing(strExpressao) Then

            Dim tmpSize As Integer = strExpressao.Length
            For i As Integer = tmpSize To 1 Step -1
                tmp &= Mid$(strExpressao, i, 1)
            Next
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' Reverses the text, takes its first integer and reverses that back: "ab12cd345" becomes
    ''' "543dc21ba", then "543", then "345". A minus sign is lost this way, since after reversal it
    ''' follows the digits: "x-12" gives "12".
    ''' </summary>
    Public Shared Function RetornarUltimoInteiro(strExpressao As String) As String
        Dim tmp As String = String.Empty
        tmp = InverterString(strExpressao)
        tmp = RetornarPrimeiroInteiro(tmp)
        tmp = InverterString(tmp)
        Return tmp
    End Function

    ''' <summary>
    ''' Collects the first run of digits plus a "-" directly before it. A pending "-" is dropped
    ''' when any other non-digit follows, so "a-b-7x" gives "-7"; the first non-digit after a digit
    ''' ends the scan. Text with no digits returns empty, or "-" when it ends in a minus; Nothing
    ''' raises on Length.
    ''' </summary>
    Public Shared Function RetornarPrimeiroInteiro(strExpressao As String) As String
        Dim tmp As String = String.Empty
        Dim char_A_Analisar As String = String.Empty
        Dim _IsNumeric As Boolean = False
        Dim _Concatenar As Boolean
        For i As Integer = 0 To strExpressao.Length - 1
            char_A_Analisar = strExpressao.Substring(i, 1)
            _Concatenar = False
            If IsNumeric(char_A_Analisar) Then
                _Concatenar = True
                _IsNumeric = True
            Else
                If _IsNumeric Then Exit For
                If tmp = "-" Then tmp = String.Empty
                If char_A_Analisar = "-" Then _Concatenar = True
            End If
            If _Concatenar Then
                tmp &= char_A_Analisar
            End If
        Next
        Return tmp
    End Function

    ''' <summary>
    ''' Keeps each character IsNumeric accepts, so "(11) 98765-4321" becomes "11987654321"; Nothing
    ''' raises on Length.
    ''' </summary>
    Public Shared Function ManterSomenteNumeros(ByVal valor As String) As String
        Dim tmp As String = ""
        Dim char_A_Analisar As String = String.Empty
        For i As Integer = 0 To valor.Length - 1
            char_A_Analisar = valor.Substring(i, 1)
            If IsNumeric(char_A_Analisar) Then
                tmp &= char_A_Analisar
            End If

        Next
        Return tmp
    End Function

    ''' <summary>
    ''' Right-aligns in a field of spaces; see the three-argument overload.
    ''' </summary>
    Public Shared Function chrEsq(ByVal sValor As String, ByVal iTamanho As Integer) As String
        Return Metodos.chrEsq(sValor, iTamanho, " ")
    End Function

    ''' <summary>
    ''' Right keeps only the last iTamanho characters, so longer text loses its left part, then the
    ''' first character of sComplete pads on the left: ("12345", 3, "0") gives "345" and ("7", 3,
    ''' "0") gives "007".
    ''' </summary>
    Public Shared Function chrEsq(ByVal sValor As String, ByVal iTamanho As Integer, ByVal sComplete As String) As String
        sValor = Microsoft.VisualBasic.Right(sValor, iTamanho)
        If iTamanho > sValor.Length Then
            sValor = New String(CChar(sComplete), iTamanho - sValor.Length) & sValor
        End If
        Return sValor
    End Function

    ''' <summary>
    ''' Left-aligns in a field of spaces; see the three-argument overload.
    ''' </summary>
    Public Shared Function chrDir(ByVal sValor As String, ByVal iTamanho As Integer) As String
        Return Metodos.chrDir(sValor, iTamanho, " ")
    End Function

    ''' <summary>
    ''' Mirror of chrEsq: Left cuts extra characters from the right end and padding goes after the
    ''' text, so ("ab", 4, ".") gives "ab..".
    ''' </summary>
    Public Shared Function chrDir(ByVal sValor As String, ByVal iTamanho As Integer, ByVal sComplete As String) As String
        sValor = Microsoft.VisualBasic.Left(sValor, iTamanho)
        If iTamanho > sValor.Length Then
            sValor = sValor & New String(CChar(sComplete), iTamanho - sValor.Length)
        End If
        Return sValor
    End Function

    ''' <summary>
    ''' Splits on ";" and keeps empty pieces: "a;;b" gives "a", "" and "b", "a;" gives "a" and "",
    ''' and empty text gives an empty list. Each pass takes the text between position i and the next
    ''' ";" found by InStr, and the pass that finds none adds the rest; the loop bound of Length + 1
    ''' passes is enough because each pass consumes at least one character.
    ''' </summary>
    Public Shared Function retLstString(listaValores As String) As List(Of String)
        Dim lstWhere As New List(Of String)
        If listaValores.Length > 0 Then
            Dim i As Integer = 0, j As Integer = 0
            For Index As Integer = 1 To listaValores.Length + 1
                j = InStr(i + 1, listaValores, ";", CompareMethod.Binary)
                If j = 0 Then
                    If i = 0 Then
                        'Apenas um valor
                        lstWhere.Add(listaValores)
                        Exit For
                    End If

                    lstWhere.Add(Mid$(listaValores, i + 1, listaValores.Length - i))
                    Exit For
                Else
                    lstWhere.Add(Mid$(listaValores, i + 1, j - i - 1))
                    i = j
                End If

            Next
        End If
        Return lstWhere


    End Function

    ''' <summary>
    ''' Lets pending window messages run during long work and discards any exception, so a caller's
    ''' loop keeps going.
    ''' </summary>
    Public Shared Sub DoEvents_Ixtato()
        Try
            Application.DoEvents()
        Catch ex As Exception
            'Não Faz Nada
        End Try
    End Sub

    Public Shared Function LocalizarAbrirArquivoSalvar(titulo As String, pattern As String) As String
        Return LocalizarAbrirArquivoSalvar(titulo, pattern, String.Empty)
    End Function

    ''' <summary>
    ''' Passes "s", which LocalizarAbrirArquivo reads as a save dialog.
    ''' </summary>
    Public Shared Function LocalizarAbrirArquivoSalvar(titulo As String, pattern As String, caminhoInicial As String) As String
        Return LocalizarAbrirArquivo(titulo, pattern, caminhoInicial, "s")
    End Function

    Public Shared Function LocalizarAbrirArquivoLeitura(titulo As String, pattern As String) As String
        Return LocalizarAbrirArquivoLeitura(titulo, pattern, String.Empty)
    End Function

    ''' <summary>
    ''' Passes "a", which LocalizarAbrirArquivo reads as an open dialog.
    ''' </summary>
    Public Shared Function LocalizarAbrirArquivoLeitura(titulo As String, pattern As String, caminhoInicial As String) As String
        Return LocalizarAbrirArquivo(titulo, pattern, caminhoInicial, "a")
    End Function

    ''' <summary>
    ''' Only the first letter of AbriSalvar counts, case-insensitively: "Abrir" opens and "Salvar"
    ''' saves, while empty or other text throws. tmpFile is declared without a type, so its members
    ''' are late-bound. The start folder is the application folder, replaced by caminhoInicial when
    ''' that is a folder or by its parent folder when it is a file. Returns the chosen path, or
    ''' empty when the user does not press OK.
    ''' </summary>
    Public Shared Function LocalizarAbrirArquivo(titulo As String, pattern As String, caminhoInicial As String, AbriSalvar As String) As String
        Dim tmp As String = String.Empty
        Dim tmpFile
        Select Case Left(AbriSalvar.ToUpper.Trim, 1)
            Case "A"
                tmpFile = New OpenFileDialog
            Case "S"
                tmpFile = New SaveFileDialog
            Case Else
                Throw New Exception("Parâmetro inválido (Tem que ser Abrir ou Salvar)")
        End Select
        With tmpFile
            .InitialDirectory = My.Application.Info.DirectoryPath
            If Directory.Exists(caminhoInicial) Then
                .InitialDirectory = caminhoInicial
            ElseIf IO.File.Exists(caminhoInicial) Then
                .InitialDirectory = IO.Path.GetDirectoryName(caminhoInicial)
            End If
            .Filter = pattern
            .Title = titulo
            If .ShowDialog = DialogResult.OK Then
                tmp = .FileName
            End If
        End With
        tmpFile.Dispose()
        Return tmp
    End Function

    ''' <summary>
    ''' A missing file gives an empty string. FileShare.ReadWrite lets the file be read while
    ''' another process has it open for writing; New Byte(1024) allocates 1025 bytes, since VB
    ''' bounds are inclusive.
    ''' </summary>
    Public Shared Function ConteudoTextoArquivo(caminhoArquivo As String) As String
        Dim txt As String = String.Empty
        If File.Exists(caminhoArquivo) Then
            Using fstream As FileStream = New FileStream(caminhoArquivo, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim data() As Byte = New Byte(1024) {}
                Dim utf8 As UTF8Encoding = New UTF8Encoding(True)
                ' One decoder for the whole file keeps a character split between two reads whole.
                Dim decodificador As Decoder = utf8.GetDecoder
                ' GetMaxCharCount sizes the buffer so that the characters from one full chunk
                ' always fit.
                Dim letras(utf8.GetMaxCharCount(data.Length) - 1) As Char
                Dim lidos As Integer = fstream.Read(data, 0, data.Length)
                While (lidos > 0)
                    txt &= New String(letras, 0, decodificador.GetChars(data, 0, lidos, letras, 0))
                    lidos = fstream.Read(data, 0, data.Length)
                End While
            End Using

        End If
        Return txt
    End Function

    ''' <summary>
    ''' Encodes to UTF-8 and decodes those bytes as ASCII, which replaces each byte above 127 with
    ''' "?", so a two-byte accented letter such as "é" turns into "??".
    ''' </summary>
    Public Shared Function ConvertToASCII(str As String) As String
        Dim utf8 As UTF8Encoding = New UTF8Encoding(True)
        Dim encodedBytes() As Byte = utf8.GetBytes(str)
        Dim result As String = System.Text.Encoding.ASCII.GetString(encodedBytes)
        Return result
    End Function

    ''' <summary>
    ''' Picks the unit by thresholds that are successive powers of 1024, divides by the power below
    ''' and formats with two decimals, or none for bytes. For example, 1536 is under 1048576, so the
    ''' result is 1536 / 1024 = 1.5, giving "1.50KB" in a culture that uses a point, with no space
    ''' before the unit. At or above the last threshold no case matches, and only the word "Bytes"
    ''' is returned.
    ''' </summary>
    Public Shared Function retCapacidadeBytes(numBytes As Double) As String
        Dim retorno As String = "Bytes"
        Dim qtdMaximaCasasDecimais As Integer = 0
        Select Case numBytes
            Case Is < 1024 : retorno = "Bytes" : retorno = FormatNum(numBytes, 0) & retorno
            Case Is < 1048576 : retorno = "KB" : retorno = FormatNum(numBytes / 1024, 2) & retorno
            Case Is < 1073741824 : retorno = "MB" : retorno = FormatNum(numBytes / 1048576, 2) & retorno
            Case Is < 1099511627776 : retorno = "GB" : retorno = FormatNum(numBytes / 1073741824, 2) & retorno
            Case Is < 1125899906842624 : retorno = "TB" : retorno = FormatNum(numBytes / 1099511627776, 2) & retorno
            Case Is < 1.152921504606847E+18 : retorno = "PB" : retorno = FormatNum(numBytes / 1125899906842624, 2) & retorno
            Case Is < 1.1805916207174113E+21 : retorno = "EB" : retorno = FormatNum(numBytes / 1.152921504606847E+18, 2) & retorno
            Case Is < 1.2089258196146292E+24 : retorno = "ZB" : retorno = FormatNum(numBytes / 1.1805916207174113E+21, 2) & retorno
            Case Is < 1.2379400392853803E+27 : retorno = "YB" : retorno = FormatNum(numBytes / 1.2089258196146292E+24, 2) & retorno
            Case Is < 1.2676506002282294E+30 : retorno = "BB" : retorno = FormatNum(numBytes / 1.2379400392853803E+27, 2) & retorno
        End Select
        Return retorno
    End Function

    ''' <summary>
    ''' Returns empty unless the file already exists; see the three-argument overload.
    ''' </summary>
    Public Shared Function UnirPastaNomeArquivo(nomePasta As String, NomeArquivo As String) As String
        Return UnirPastaNomeArquivo(nomePasta, NomeArquivo, True)
    End Function

    ''' <summary>
    ''' Adds a backslash only when the folder does not already end in one, so "C:\dados" and
    ''' "C:\dados\" both join with "a.txt" as "C:\dados\a.txt". Returns empty when the folder does
    ''' not exist, or when validarExistenciaArquivo is set and the joined file does not exist.
    ''' </summary>
    Public Shared Function UnirPastaNomeArquivo(nomePasta As String, NomeArquivo As String, validarExistenciaArquivo As Boolean) As String
        Dim retorno As String = String.Empty
        Dim contrabarra As String = String.Empty
        If Directory.Exists(nomePasta) Then
            If Not nomePasta.Substring(nomePasta.Length - 1) = "\" Then
                contrabarra = "\"
            End If
            retorno = nomePasta & contrabarra & NomeArquivo
            If validarExistenciaArquivo Then
                If Not IO.File.Exists(retorno) Then
                    retorno = String.Empty
                End If

            End If
        End If
        Return retorno
    End Function

#End Region

#Region "Métodos de Manipulação do Registry"

    Public Shared Function SalvarValorRegistro() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Writes under HKEY_CURRENT_USER at Software\Ixtato\app\section\key, in a value with the same
    ''' name as the key. CreateSubKey creates any missing part of the path or opens it as it is.
    ''' Returns True whenever it returns at all; failures come out as exceptions.
    ''' </summary>
    Public Shared Function SalvarInfo(nomeAplicativo As String, nomeSecao As String, nomeChave As String, valorChave As String) As Boolean
        Dim CaminhoChave As String = nomeChaveSoftware() & nomeAplicativo & "\" & nomeSecao & "\" & nomeChave
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(CaminhoChave)
            key.SetValue(nomeChave, valorChave.ToString, Microsoft.Win32.RegistryValueKind.String)
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Uses the same path and value name as SalvarInfo. A missing key or a missing value both give
    ''' an empty string, so the caller cannot tell them apart from a saved empty value.
    ''' </summary>
    Public Shared Function LerInfo(nomeAplicativo As String, nomeSecao As String, nomeChave As String) As String
        Dim value As Object = String.Empty
        Dim CaminhoChave As String = nomeChaveSoftware() & nomeAplicativo & "\" & nomeSecao & "\" & nomeChave
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CaminhoChave)
            If Not IsNothing(key) Then value = key.GetValue(nomeChave)
        End Using
        If IsNothing(value) Then Return String.Empty
        Return value.ToString
    End Function

    ''' <summary>
    ''' Ends in a backslash so that SalvarInfo and LerInfo can append the application name directly.
    ''' </summary>
    Private Shared Function nomeChaveSoftware() As String
        Return "Software\Ixtato\"
    End Function

#End Region

#Region "Propriedades de Configuração dos Forms"

    ''' <summary>
    ''' Each flag selects one property to restore, read under the form's Name plus "." plus the
    ''' property name (for example "frmMain.Left"), which are the same names Form_Configs_Salvar
    ''' writes.
    ''' </summary>
    Public Shared Sub Form_Configs_Ler(ByRef tmpForm As Form, cfgAPP As String, cfgSEC As String, LembrarWindowState As Boolean, LembrarLeft As Boolean, LembrarTop As Boolean, LembrarWidth As Boolean, LembrarHeight As Boolean)
        If LembrarWindowState Then tmpForm.WindowState = LerInfoOuAtual(cfgAPP, cfgSEC, tmpForm.Name & ".WindowState", tmpForm.WindowState)
        If LembrarLeft Then tmpForm.Left = LerInfoOuAtual(cfgAPP, cfgSEC, tmpForm.Name & ".Left", tmpForm.Left)
        If LembrarTop Then tmpForm.Top = LerInfoOuAtual(cfgAPP, cfgSEC, tmpForm.Name & ".Top", tmpForm.Top)
        If LembrarWidth Then tmpForm.Width = LerInfoOuAtual(cfgAPP, cfgSEC, tmpForm.Name & ".Width", tmpForm.Width)
        If LembrarHeight Then tmpForm.Height = LerInfoOuAtual(cfgAPP, cfgSEC, tmpForm.Name & ".Height", tmpForm.Height)
    End Sub

    ''' <summary>
    ''' The saved value, or the current one when none was ever saved (the first run).
    ''' </summary>
    Private Shared Function LerInfoOuAtual(cfgAPP As String, cfgSEC As String, nomeChave As String, valorAtual As Integer) As Integer
        Dim salvo As String = LerInfo(cfgAPP, cfgSEC, nomeChave)
        If salvo = String.Empty Then Return valorAtual
        ' FormatInt returns text that is converted to Integer on return; saved text that is not
        ' numeric becomes "0" inside FrmtNum.
        Return FormatInt(salvo)
    End Function

    ''' <summary>
    ''' WindowState is saved as its integer value. When salvarSeMinimizado is False and the form is
    ''' minimized, nothing is written, so the values from the last save made while the form was not
    ''' minimized stay in place.
    ''' </summary>
    Public Shared Sub Form_Configs_Salvar(ByRef tmpForm As Form, cfgAPP As String, cfgSEC As String, SalvarWindowState As Boolean, SalvarLeft As Boolean, SalvarTop As Boolean, SalvarWidth As Boolean, SalvarHeight As Boolean, salvarSeMinimizado As Boolean)
        If salvarSeMinimizado = False Then
            'Trabalhar sem Salvar se Minimizado : False
            If tmpForm.WindowState = FormWindowState.Minimized Then
                'está minimizado - Não devemos salvar no registry:
                Exit Sub
            End If
        End If
        If SalvarWindowState Then SalvarInfo(cfgAPP, cfgSEC, tmpForm.Name & ".WindowState", CInt(tmpForm.WindowState).ToString)
        If SalvarLeft Then SalvarInfo(cfgAPP, cfgSEC, tmpForm.Name & ".Left", tmpForm.Left.ToString)
        If SalvarTop Then SalvarInfo(cfgAPP, cfgSEC, tmpForm.Name & ".Top", tmpForm.Top.ToString)
        If SalvarWidth Then SalvarInfo(cfgAPP, cfgSEC, tmpForm.Name & ".Width", tmpForm.Width.ToString)
        If SalvarHeight Then SalvarInfo(cfgAPP, cfgSEC, tmpForm.Name & ".Height", tmpForm.Height.ToString)
    End Sub

#End Region

#Region "Métodos de Manipulação de Data e Hora"

    ''' <summary>
    ''' Each loop pass moves 60 seconds into minutes and carries into hours at 60 and days at 24, so
    ''' the number of passes grows with the input. For 3725 there are 62 passes, leaving 5 seconds,
    ''' 2 minutes and 1 hour, which gives "1h2m5s"; 86400 gives "1d". Zero parts are left out, and
    ''' zero or negative input gives an empty string.
    ''' </summary>
    Public Shared Function FormatarSegundos(quantidadeSegundos As Integer) As String
        Dim retorno As String = String.Empty
        Dim tmpSegs As Integer = quantidadeSegundos, tmpMins As Integer = 0, tmpHrs As Integer = 0, tmpDias As Integer = 0
        '1 minuto - 60 segundos
        '1 hora - 3600 segundos (60 min completos)
        '1 dia - 86400 segundos (24 horas completas)
        While tmpSegs > 59
            tmpSegs -= 60
            tmpMins += 1
            If tmpMins = 60 Then
                tmpMins = 0
                tmpHrs += 1
            End If
            If tmpHrs = 24 Then
                tmpHrs = 0
                tmpDias += 1
            End If
        End While
        If tmpDias > 0 Then retorno &= tmpDias.ToString & "d"
        If tmpHrs > 0 Then retorno &= tmpHrs.ToString & "h"
        If tmpMins > 0 Then retorno &= tmpMins.ToString & "m"
        If tmpSegs > 0 Then retorno &= tmpSegs.ToString & "s"
        Return retorno
    End Function

    ''' <summary>
    ''' Passes an empty mask, so the default pattern for the chosen type applies.
    ''' </summary>
    Private Shared Function MontarTempo(valorTempo As String, SubstituirVazioPorDefault As Boolean,
                                 SubstituirNuloPorDefault As Boolean, tipoTempo As TipoDado) As String
        Return MontarTempo(valorTempo, SubstituirVazioPorDefault, SubstituirNuloPorDefault, tipoTempo, String.Empty)
    End Function

    ''' <summary>
    ''' Handles only Data and Hora and throws for any other type. It trims the text (Nothing counts
    ''' as empty), keeps its digits and cuts them to 8 for a date or 6 for a time. Four digits get
    ''' "00" appended, six digits shorten the mask to its first 8 characters, eight stay as they
    ''' are, and any other count is cleared. The digits are then grouped by the mask, checked with
    ''' IsDate and written out with mascara. When there are no digits, or IsDate fails, a set flag
    ''' repeats the whole process on the current date or time, and otherwise the result is empty.
    ''' </summary>
    Private Shared Function MontarTempo(valorTempo As String, SubstituirVazioPorHoje As Boolean,
                                 SubstituirNuloPorDefault As Boolean, tipoTempo As TipoDado, mascaraDataHora As String) As String
        Dim tmp As String = String.Empty
        Dim numeros As String = String.Empty
        Dim mascara As String = mascaraDataHora
        Dim mask As String = String.Empty
        Dim definicaoDefault As String

        Dim tmpLenght As Integer
        Select Case tipoTempo
            Case TipoDado.Data
                definicaoDefault = Today.ToString
                tmpLenght = 8
                mask = "##/##/####"
                If mascara.Trim = String.Empty Then mascara = "dd/MM/yyyy"
            Case TipoDado.Hora
                definicaoDefault = Now.TimeOfDay.ToString
                tmpLenght = 6
                mask = "00:##:##"
                If mascara.Trim = String.Empty Then mascara = "HH:mm:ss"
            Case Else
                Throw New Exception("Função MontarTempo só manipula tipos de Dados Data e Hora")
        End Select

        If IsNothing(valorTempo) Then valorTempo = String.Empty
        valorTempo = valorTempo.Trim
        If SubstituirVazioPorHoje And valorTempo = String.Empty Then valorTempo = definicaoDefault

        numeros = Metodos.ManterSomenteNumeros(valorTempo)
        If numeros = String.Empty Then
            If SubstituirVazioPorHoje Then
                numeros = MontarTempo(definicaoDefault, SubstituirVazioPorHoje, SubstituirNuloPorDefault, tipoTempo, mascaraDataHora)
            Else
                numeros = String.Empty
            End If
        Else
            numeros = Left(numeros, tmpLenght)
            Select Case numeros.Length
                Case 4 : numeros &= "00"
                ' For a date, six digits are grouped as "##/##/##", so ddMMyy input becomes
                ' dd/MM/yy before IsDate; for a time the mask is already 8 characters long and
                ' stays whole.
                Case 6 : mask = Left(mask, numeros.Length + 2)
                Case 8
                Case Else
                    numeros = String.Empty
            End Select
            ' CInt drops leading zeros and the mask puts separators back: the time "09:30" becomes
            ' the digits "0930", then "093000", then 93000, which "00:##:##" turns into "09:30:00"
            ' before CDate formats it as "HH:mm:ss".
            If IsNumeric(numeros) Then numeros = CInt(numeros).ToString(mask)
            If IsDate(numeros) Then
                numeros = CDate(numeros).ToString(mascara)
            Else
                If SubstituirNuloPorDefault Then
                    numeros = MontarTempo(definicaoDefault, SubstituirVazioPorHoje, SubstituirNuloPorDefault, tipoTempo, mascaraDataHora)
                Else
                    numeros = String.Empty
                End If
            End If
        End If
        Return numeros
    End Function

    ''' <summary>
    ''' Uses the default "HH:mm:ss" pattern; the first flag replaces empty input and the second
    ''' replaces unreadable input with the current time.
    ''' </summary>
    Public Shared Function MontarHora(valorHora As String, SubstituirVazioPorAgora As Boolean,
                                 SubstituirNuloPorAgora As Boolean) As String
        Return MontarTempo(valorHora, SubstituirVazioPorAgora, SubstituirNuloPorAgora, TipoDado.Hora)
    End Function

    ''' <summary>
    ''' mascaraDataHora is a .NET date pattern; empty means "dd/MM/yyyy".
    ''' </summary>
    Public Shared Function MontarData(valorData As String, SubstituirVazioPorHoje As Boolean,
                                       SubstituirNuloPorHoje As Boolean, mascaraDataHora As String) As String
        Return MontarTempo(valorData, SubstituirVazioPorHoje, SubstituirNuloPorHoje, TipoDado.Data, mascaraDataHora)
    End Function

    Public Shared Function MontarData(valorData As String, SubstituirVazioPorHoje As Boolean,
                                       SubstituirNuloPorHoje As Boolean) As String
        Return MontarData(valorData, SubstituirVazioPorHoje, SubstituirNuloPorHoje, String.Empty)
    End Function

    ''' <summary>
    ''' An empty date stays empty.
    ''' </summary>
    Public Shared Function MontarData(valorData As String) As String
        ' Both flags are False, so a value that cannot be read as a date comes back empty too.
        Return MontarData(valorData, False, False)
    End Function

    Public Shared Function MontarDataHora(valorDataHora As String, SubstituirDataVazioPorHoje As Boolean,
                                          SubstituirHoraVaziaPorMeianoite As Boolean) As String
        Return MontarDataHora(valorDataHora, SubstituirDataVazioPorHoje, String.Empty, SubstituirHoraVaziaPorMeianoite)
    End Function

    ''' <summary>
    ''' Splits at the first space: the part before it is the date and the part after it is the time.
    ''' Without a space, the time is " 23:59:59" when SubstituirHoraVaziaPorMeianoite is set, or
    ''' empty otherwise. An empty date after MontarTempo makes the whole result empty, whatever the
    ''' time holds. Otherwise the time goes through MontarTempo again, is joined with one space, and
    ''' the final Trim removes the trailing space left by an empty time. SubstituirDataVazioPorHoje
    ''' drives the defaults for both parts. Nothing input raises on Trim.
    ''' </summary>
    Public Shared Function MontarDataHora(valorDataHora As String, SubstituirDataVazioPorHoje As Boolean,
                                           mascaraDataHora As String, SubstituirHoraVaziaPorMeianoite As Boolean) As String
        Dim dt As String
        Dim tm As String
        Dim tmp As String

        valorDataHora = valorDataHora.Trim
        Dim posEspaco As Short = InStr(1, valorDataHora, " ")
        dt = valorDataHora
        tm = String.Empty
        If posEspaco > 0 Then
            dt = Left(valorDataHora, posEspaco - 1)
            tm = Mid(valorDataHora, posEspaco + 1)
        Else
            If SubstituirHoraVaziaPorMeianoite Then tm = " 23:59:59"
            tm = MontarTempo(tm, SubstituirDataVazioPorHoje, SubstituirDataVazioPorHoje, TipoDado.Hora)
        End If
        dt = MontarTempo(dt, SubstituirDataVazioPorHoje, SubstituirDataVazioPorHoje, TipoDado.Data, mascaraDataHora)
        If dt = String.Empty Then
            tmp = String.Empty
        Else
            tm = MontarTempo(tm, SubstituirDataVazioPorHoje, SubstituirDataVazioPorHoje, TipoDado.Hora)
            tmp = dt & " " & tm
        End If
        Return tmp.Trim

    End Function

#End Region

#Region "Métodos de Formatação de Campos"

    ''' <summary>
    ''' Cuts trailing "0" characters: "12.500" gives "12.5", "1.000" gives "1." with the separator
    ''' left for the caller, and text made only of zeros gives empty. On text without a decimal part
    ''' it would also cut integer zeros ("100" gives "1"); FrmtNum only calls it on text with 20
    ''' decimals.
    ''' </summary>
    Private Shared Function RemoverZerosADireita(ByVal valorFormatar As String) As String
        Dim tmp As String = String.Empty
        If valorFormatar.Length > 0 Then
            For i As Integer = valorFormatar.Length To 1 Step -1
                If valorFormatar.Substring(i - 1, 1) <> sZero Then
                    tmp = valorFormatar.Substring(0, i)
                    Exit For
                End If
            Next
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' Nothing or non-numeric input is formatted as 0. With group separators and "decimais"
    ''' decimals, "1234.5" with 2 gives "1,234.50" in an English culture. A value of -1 formats with
    ''' 20 decimals, then drops trailing zeros and a trailing separator, so "3" gives "3". When
    ''' colunas is positive, chrEsq right-aligns the text, and wider text loses its leftmost
    ''' characters ("1,234.50" in 5 columns gives "34.50"). Parsing and output both follow the
    ''' current culture.
    ''' </summary>
    Private Shared Function FrmtNum(ByVal valorFormatar As String, ByVal decimais As Integer, ByVal colunas As Integer, ByVal charComplete As String) As String
        Dim numTmp As String = "0"
        Dim frmtNumCompleta As String = "#,##0."
        If Not valorFormatar Is Nothing Then
            If IsNumeric(valorFormatar) Then numTmp = valorFormatar
        End If
        Dim tmpDecimais As Integer = decimais
        If decimais = -1 Then tmpDecimais = 20
        frmtNumCompleta &= New String("0"c, tmpDecimais)
        numTmp = Format$(CDbl(numTmp), frmtNumCompleta)
        If decimais = -1 Then numTmp = Metodos.RemoverZerosADireita(numTmp).TrimEnd(CChar(Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
        If colunas > 0 Then numTmp = Metodos.chrEsq(numTmp, colunas, charComplete)

        Return numTmp

    End Function

    ''' <summary>
    ''' Every FormatMoeda overload ends in FrmtNum with two decimals; the Double overloads first
    ''' turn the number into current-culture text, which is then parsed back.
    ''' </summary>
    Public Shared Function FormatMoeda(ByVal valorFormatar As Double) As String
        Return Metodos.FormatMoeda(valorFormatar.ToString)
    End Function

    Public Shared Function FormatMoeda(ByVal valorFormatar As String) As String
        Return Metodos.FormatMoeda(valorFormatar, 0, " ")
    End Function

    Public Shared Function FormatMoeda(ByVal valorFormatar As Double, ByVal charComplete As String) As String
        Return Metodos.FormatMoeda(valorFormatar.ToString, charComplete)
    End Function

    Public Shared Function FormatMoeda(ByVal valorFormatar As String, ByVal charComplete As String) As String
        Return Metodos.FormatMoeda(valorFormatar, 0, charComplete)
    End Function

    Public Shared Function FormatMoeda(ByVal valorFormatar As Double, ByVal colunas As Integer) As String
        Return Metodos.FormatMoeda(valorFormatar.ToString, colunas)
    End Function

    Public Shared Function FormatMoeda(ByVal valorFormatar As String, ByVal colunas As Integer) As String
        Return Metodos.FormatMoeda(valorFormatar, colunas, " ")
    End Function

    Public Shared Function FormatMoeda(ByVal valorFormatar As Double, ByVal colunas As Integer, ByVal charComplete As String) As String
        Return Metodos.FormatMoeda(valorFormatar.ToString, colunas, charComplete)
    End Function

    ''' <summary>
    ''' colunas of 0 means no padding or cutting; see FrmtNum.
    ''' </summary>
    Public Shared Function FormatMoeda(ByVal valorFormatar As String, ByVal colunas As Integer, ByVal charComplete As String) As String
        Return Metodos.FrmtNum(valorFormatar, 2, colunas, charComplete)
    End Function

    ''' <summary>
    ''' Uses the invariant culture, so the separator is always a point and there is no grouping,
    ''' whatever the machine's culture.
    ''' </summary>
    Public Shared Function FormatNFeMoeda(ByVal valorFormatar As String) As String
        Return FormatNFeNumero(valorFormatar, 2, False)
    End Function

    ''' <summary>
    ''' Builds a pattern such as "{0:0.000}" for 3 decimals, so 12.3456 gives "12.346". Zero
    ''' decimals give "{0:0}" with no point, and a negative count keeps two decimals. Nothing or
    ''' non-numeric input returns "0.00" whatever the count. IsNumeric and CDbl read the input in
    ''' the current culture, but the output is always invariant.
    ''' </summary>
    Public Shared Function FormatNFeNumero(valorFormatar As String, CasasDecimais As Integer, bRemoverZerosLaterais As Boolean) As String
        Dim tmp As String = "0.00"
        Dim strFormatacao As String = "{0:0.00}"
        If CasasDecimais > -1 Then
            strFormatacao = "{0:0"
            For i As Integer = 1 To CasasDecimais
                If i = 1 Then strFormatacao &= "."
                strFormatacao &= "0"
            Next
            strFormatacao &= "}"
        End If
        If Not IsNothing(valorFormatar) Then
            If IsNumeric(valorFormatar) Then
                tmp = String.Format(System.Globalization.CultureInfo.InvariantCulture, strFormatacao, CDbl(valorFormatar))
            End If
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' Strips repeats of one character from the start and of another from the end; an empty
    ''' argument skips that side. ("000120", "0", "") gives "120" and ("0000", "0", "0") gives
    ''' empty. Each character is compared with the whole argument, so a longer argument never
    ''' matches and nothing is stripped.
    ''' </summary>
    Public Shared Function RemoverCharLaterais(valorEntrada As String, CharRemoveLeft As String, CharRemoveRight As String) As String
        Dim retorno As String = valorEntrada
        If CharRemoveLeft <> String.Empty Then
            For i As Int16 = 0 To retorno.Length - 1
                If retorno(i).ToString <> CharRemoveLeft Then
                    retorno = Mid(retorno, i + 1)
                    Exit For
                ElseIf i = retorno.Length - 1 Then
                    retorno = String.Empty
                End If
            Next
        End If
        If CharRemoveRight <> String.Empty Then
            For i As Int16 = retorno.Length - 1 To 0 Step -1
                If retorno(i).ToString <> CharRemoveRight Then
                    retorno = Left(retorno, i + 1)
                    Exit For
                ElseIf i = 0 Then
                    retorno = String.Empty
                End If
            Next
        End If

        Return retorno
    End Function

    ''' <summary>
    ''' No decimals and no padding, with group separators, so "1234" gives "1,234" in an English
    ''' culture.
    ''' </summary>
    Public Shared Function FormatInt(ByVal valorFormatar As String) As String
        Return Metodos.FormatInt(valorFormatar, 0)
    End Function

    ''' <summary>
    ''' Right-aligns in colunas spaces, cutting wider text on the left.
    ''' </summary>
    Public Shared Function FormatInt(ByVal valorFormatar As String, ByVal colunas As Integer) As String
        Return Metodos.FormatNum(valorFormatar, 0, colunas, " ")
    End Function


    ''' <summary>
    ''' Passes -1 decimals, so trailing zeros are dropped: "2.50" gives "2.5".
    ''' </summary>
    Public Shared Function FormatNum(ByVal valorFormatar As String) As String
        Return Metodos.FormatNum(valorFormatar, -1)
    End Function

    Public Shared Function FormatNum(ByVal valorFormatar As String, ByVal decimais As Integer) As String
        Return Metodos.FormatNum(valorFormatar, decimais, 0, " ")
    End Function

    Public Shared Function FormatNum(ByVal valorFormatar As String, ByVal decimais As Integer, ByVal colunas As Integer) As String
        Return Metodos.FormatNum(valorFormatar, decimais, colunas, " ")
    End Function

    Private Shared Function FormatNum(ByVal valorFormatar As String, ByVal decimais As Integer, ByVal colunas As Integer, ByVal charComplete As String) As String
        Return Metodos.FrmtNum(valorFormatar, decimais, colunas, charComplete)
    End Function

#End Region

#Region "Métodos de tratamento de ComboBox"

    Public Shared Function SetarIndexCombo(ByVal strArgumento As String, ByRef cboArgumento As Object) As Boolean
        Return SetarIndexCombo(strArgumento, cboArgumento, False)
    End Function

    ''' <summary>
    ''' cboArgumento is an Object, so FindString and SelectedIndex are late-bound and any control
    ''' with those members works. On a miss it returns False, and when zerarSeFalhar is set,
    ''' SelectedIndex becomes -1, which clears the selection.
    ''' </summary>
    Public Shared Function SetarIndexCombo(ByVal strArgumento As String, ByRef cboArgumento As Object, zerarSeFalhar As Boolean) As Boolean
        Dim idx As Integer = EncontrarIndexCombo(strArgumento, cboArgumento)
        If idx = -1 Then
            If zerarSeFalhar Then cboArgumento.SelectedIndex = idx
            Return False
        End If
        cboArgumento.SelectedIndex = idx
        Return True
    End Function

    ''' <summary>
    ''' ComboBox.FindString returns the first item whose text starts with the argument, ignoring
    ''' case, or -1.
    ''' </summary>
    Public Shared Function EncontrarIndexCombo(ByVal strArgumento As String, ByRef cboArgumento As Object) As Integer
        Return cboArgumento.FindString(strArgumento)
    End Function


#End Region

#Region "Métodos Públicos"

    Public Shared Function IxtatoLogo() As Image
        Return My.Resources.IxtatoLogo
    End Function

    Public Shared Function IxtatoIcon() As System.Drawing.Icon
        Return My.Resources.IxtatoIcon
    End Function

    ''' <summary>
    ''' Builds a new NotifyIcon on each call; it is hidden until the caller sets Visible, and the
    ''' caller owns and disposes it.
    ''' </summary>
    Public Shared Function IxtatoIconNotify() As NotifyIcon
        Dim tmp As New NotifyIcon
        With tmp
            .Icon = IxtatoIcon()
            .BalloonTipTitle = "Ixtato Sistemas"
        End With
        Return tmp
    End Function

    Public Shared Function FindFile(caminhoInicial As String) As String
        Return FindFile(caminhoInicial, Nothing)
    End Function

    ''' <summary>
    ''' Cancelling leaves FileName empty, so the existence check returns empty; only a path to an
    ''' existing file is returned. A Nothing owner shows the dialog without a parent.
    ''' </summary>
    Public Shared Function FindFile(ByVal caminhoInicial As String, ByRef formOwner As Form) As String
        Dim RetornoString As String = String.Empty

        Using dlgFind As New OpenFileDialog
            With dlgFind
                If Directory.Exists(caminhoInicial) Then .InitialDirectory = caminhoInicial
                If IsNothing(formOwner) Then
                    .ShowDialog()
                Else
                    .ShowDialog(formOwner)
                End If
                If IO.File.Exists(.FileName) Then
                    RetornoString = .FileName
                End If
            End With
        End Using
        Return RetornoString
    End Function

    ''' <summary>
    ''' Always encodes as GIF, whatever the source format; Nothing input gives Nothing, not an empty
    ''' array.
    ''' </summary>
    Public Shared Function ImageToArrayByte(ByRef imageIn As Image) As Byte()
        Dim arrayBytes() As Byte = Nothing
        If Not IsNothing(imageIn) Then
            Dim mStream As New MemoryStream
            imageIn.Save(mStream, System.Drawing.Imaging.ImageFormat.Gif)
            arrayBytes = mStream.ToArray
        End If
        Return arrayBytes
    End Function

    ''' <summary>
    ''' MakeTransparent changes the caller's bitmap in place, turning white pixels transparent
    ''' before the icon handle is taken.
    ''' </summary>
    Public Shared Function ImagemPraIcone(ByVal bitMapIn As Bitmap) As System.Drawing.Icon
        Dim retorno As Drawing.Icon = Nothing
        If Not IsNothing(bitMapIn) Then
            bitMapIn.MakeTransparent(System.Drawing.Color.White)
            Dim hIcon As IntPtr = bitMapIn.GetHicon()
            'convert a nativeIcon to a managed icon
            retorno = Drawing.Icon.FromHandle(hIcon)
        End If
        Return retorno
    End Function

    ''' <summary>
    ''' Prefixes a PNG data-URI header to the Base64 text; Nothing or an empty array gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function ByteArrayToBase64String(arrayBytes() As Byte) As String
        Dim tmp As String = String.Empty
        If Not arrayBytes Is Nothing Then
            If arrayBytes.Length > 0 Then
                tmp = Convert.ToBase64String(arrayBytes, 0, arrayBytes.Length)
                tmp = "data:image/png;base64," & tmp
            End If
        End If
        Return tmp
    End Function

#End Region

#Region "Métodos de Validação"

    ''' <summary>
    ''' Requires exactly 11 digits after stripping other characters, else returns False. The first
    ''' check digit weights the first nine digits 2 to 10 from the right; remainder 0 or 1 gives 0,
    ''' otherwise 11 minus the remainder. The second repeats this over ten digits, weights 2 to 11.
    ''' For 123456789 the sum is 210, remainder 1, digit 0; for 1234567890 it is 255, remainder 2,
    ''' digit 9, so "12345678909" passes.
    ''' </summary>
    Public Shared Function ValidoCPF(ByVal valorCPF As String) As Boolean
        Dim bRet As Boolean = False
        valorCPF = ManterSomenteNumeros(valorCPF)
        If valorCPF.Length <> 11 Then Exit Function
        valorCPF = Mask_CGC_CPF(valorCPF, TipoPessoa.Fisica)
        Dim cont As Integer
        Dim sD1 As String, x As String
        Dim icpf As Integer, iCpf5 As Integer
        Dim d1 As Long
        d1 = 0
        icpf = 0 : iCpf5 = 0
        sD1 = Left(valorCPF, 9)
        For cont = 2 To 10
            x = Right(sD1, cont - 1)
            icpf = CInt(Left(x, 1))
            iCpf5 = icpf * cont
            d1 = d1 + iCpf5
        Next

        ' Int of the Decimal quotient times 11 is the largest multiple of 11 not above d1, so the
        ' subtraction below gives the remainder of d1 divided by 11.
        Dim iD1 As Decimal = CType(d1 / 11, Decimal)

        Dim iD5 As Long = CLng(Int(iD1) * 11)

        Dim cpfVezes As Integer = CInt(d1 - iD5)

        Dim iDígito1 As Integer

        If cpfVezes = 0 Or cpfVezes = 1 Then
            iDígito1 = 0
        Else
            iDígito1 = 11 - cpfVezes
        End If

        sD1 = sD1 & CStr(iDígito1)

        d1 = 0

        icpf = 0 : iCpf5 = 0
        For cont = 2 To 11
            x = Right(sD1, cont - 1)
            icpf = CInt(Left(x, 1))
            iCpf5 = icpf * cont
            d1 = d1 + iCpf5
        Next

        iD1 = d1 / 11

        iD5 = CLng(Int(iD1) * 11)

        cpfVezes = d1 - iD5

        Dim iDígito2 As Integer

        If cpfVezes = 0 Or cpfVezes = 1 Then
            iDígito2 = 0
        Else
            iDígito2 = 11 - cpfVezes
        End If
        Dim tmp As String = CStr(iDígito1) & CStr(iDígito2)
        If tmp <> Right(valorCPF, 2) Then
            bRet = False
        Else
            bRet = True
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Requires exactly 14 digits. Mask_CGC_CPF returns the first twelve digits, a space and the
    ''' last two, so Right(…, 7) followed by Left(…, 4) picks digits 9 to 12. For the first check
    ''' digit, the loops weight digits 12 back to 5 with 2 to 9 and digits 4 back to 1 with 2 to 5;
    ''' for the second, the new digit and digits 12 back to 6 take 2 to 9, and digits 5 back to 1
    ''' take 2 to 6. Remainders map to digits as in ValidoCPF, and both results are compared with
    ''' the last two characters.
    ''' </summary>
    Public Shared Function ValidoCNPJ(valorCNPJ As String) As Boolean
        Dim bRet As Boolean = False
        valorCNPJ = ManterSomenteNumeros(valorCNPJ)
        If valorCNPJ.Length <> 14 Then Exit Function
        valorCNPJ = Mask_CGC_CPF(valorCNPJ, TipoPessoa.Juridica)
        Dim cont As Integer
        Dim x As String, sD1 As String, sD2 As String
        Dim iCNPJ As Integer, iCnpj5 As Integer


        Dim d1, d2, d5 As Long
        d1 = 0
        d2 = 0
        d5 = 0
        iCNPJ = 0 : iCnpj5 = 0
        sD1 = Right(valorCNPJ, 7)
        sD1 = Left(sD1, 4)
        sD2 = Left(valorCNPJ, 8)
        sD2 = Right(sD2, 4) & sD1
        For cont = 2 To 9
            x = Right(sD2, cont - 1)
            iCNPJ = CInt(Left(x, 1))
            iCnpj5 = iCNPJ * cont
            d2 = d2 + iCnpj5
        Next

        sD2 = Left(valorCNPJ, 4)
        For cont = 2 To 5
            x = Right(sD2, cont - 1)
            iCNPJ = CInt(Left(x, 1))
            iCnpj5 = iCNPJ * cont
            d5 = d5 + iCnpj5
        Next

        d1 = d2 + d5

        Dim iD1 As Decimal = CType(d1 / 11, Decimal)

        Dim iD5 As Long = CLng(Int(iD1) * 11)

        Dim cnpjVezes As Integer = d1 - iD5

        Dim iDígito1 As Integer

        If cnpjVezes = 0 Or cnpjVezes = 1 Then
            iDígito1 = 0
        Else
            iDígito1 = 11 - cnpjVezes
        End If

        d1 = 0
        d2 = 0
        d5 = 0
        iCNPJ = 0 : iCnpj5 = 0
        sD1 = Right(valorCNPJ, 7)
        sD1 = Left(sD1, 4)
        sD2 = Left(valorCNPJ, 8)
        sD2 = Right(sD2, 3) & sD1 & iDígito1
        For cont = 2 To 9
            x = Right(sD2, cont - 1)
            iCNPJ = CInt(Left(x, 1))
            iCnpj5 = iCNPJ * cont
            d2 = d2 + iCnpj5
        Next

        sD2 = Left(valorCNPJ, 5)
        For cont = 2 To 6
            x = Right(sD2, cont - 1)
            iCNPJ = CInt(Left(x, 1))
            iCnpj5 = iCNPJ * cont
            d5 = d5 + iCnpj5
        Next

        d1 = d2 + d5

        iD1 = CType(d1 / 11, Decimal)

        iD5 = CLng(Int(iD1) * 11)

        cnpjVezes = d1 - iD5

        Dim iDígito2 As Integer
        If cnpjVezes = 0 Or cnpjVezes = 1 Then
            iDígito2 = 0
        Else
            iDígito2 = 11 - cnpjVezes
        End If
        Dim tmp As String = CStr(iDígito1) & CStr(iDígito2)
        If tmp <> Right(valorCNPJ, 2) Then
            bRet = False
        Else
            bRet = True
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Keeps only digit characters; for a person of type Juridica with 14 digits, a space goes
    ''' before the last two, as in "123456789012 34". Other input is returned as bare digits.
    ''' </summary>
    Private Shared Function Mask_CGC_CPF(ByVal CGC_CPF As String, ByVal Tp As TipoPessoa) As String
        Dim sRet As String = String.Empty

        CGC_CPF = UCase(Trim(CGC_CPF))
        For i As Integer = 1 To Len(CGC_CPF)
            If IsNumeric(Mid(CGC_CPF, i, 1)) Then
                sRet = sRet & Mid(CGC_CPF, i, 1)
            End If
        Next

        If Tp = TipoPessoa.Juridica And Len(sRet) = 14 Then
            CGC_CPF = sRet
            sRet = Left(CGC_CPF, 12) & " " & Mid(CGC_CPF, 13, 2)
        End If

        Return sRet
    End Function

    ''' <summary>
    ''' Strips non-digits, then formats only numbers that pass validation: a CPF becomes
    ''' "123.456.789-09" and a CNPJ "XX.XXX.XXX/XXXX-XX". Input that fails validation becomes empty,
    ''' and input with no digits comes back empty.
    ''' </summary>
    Private Shared Function FormatarCPFouCNPJ(valorDocumento As String, ByVal tpPessoa As TipoPessoa) As String
        Dim strNum As String = ""
        Dim Documento As String = Trim(ManterSomenteNumeros(valorDocumento))
        If Documento = "" Or Documento = "." Then
            Return Documento
        End If

        Select Case tpPessoa
            Case TipoPessoa.Fisica
                If ValidoCPF(Documento) Then
                    Documento = Left(Documento, 3) & "." &
                                    Mid(Documento, 4, 3) & "." &
                                    Mid(Documento, 7, 3) & "-" &
                                    Mid(Documento, 10, 2)
                Else
                    Documento = ""
                End If
            Case TipoPessoa.Juridica
                If ValidoCNPJ(Documento) Then
                    Documento = Left(Documento, 2) & "." &
                                    Mid(Documento, 3, 3) & "." &
                                    Mid(Documento, 6, 3) & "/" &
                                    Mid(Documento, 9, 4) & "-" &
                                    Mid(Documento, 13, 2)
                Else
                    Documento = ""
                End If
            Case Else
                Documento = ""
        End Select
        Return Documento
    End Function

    ''' <summary>
    ''' Tries CPF first, then CNPJ; since they need 11 and 14 digits, at most one can succeed, and
    ''' the result is empty when neither does.
    ''' </summary>
    Public Shared Function FormatarCPFeCNPJ(ByVal valorDocumento As String) As String

        Dim doc As String

        doc = FormatarCPF(valorDocumento)
        If doc = "" Then
            doc = FormatarCNPJ(valorDocumento)
        End If

        Return doc

    End Function

    Public Shared Function FormatarCPF(ByVal valorCPF As String) As String
        Return FormatarCPFouCNPJ(valorCPF, TipoPessoa.Fisica)
    End Function

    Public Shared Function FormatarCNPJ(ByVal valorCNPJ As String) As String
        Return FormatarCPFouCNPJ(valorCNPJ, TipoPessoa.Juridica)
    End Function

    ''' <summary>
    ''' Takes the digits before the last eight and passes them through FormatNum, so "(11)
    ''' 3456-7890" gives "11" and a leading zero such as "011" is dropped. With eight or fewer
    ''' digits, every digit is returned as it is.
    ''' </summary>
    Public Shared Function ExtrairDDDTelefone(numeroTelefoneCompleto As String) As String
        Dim tmp As String = ManterSomenteNumeros(numeroTelefoneCompleto)
        If tmp.Length - iTmNumeroTelefones > 0 Then
            tmp = FormatNum(Microsoft.VisualBasic.Left(tmp, tmp.Length - iTmNumeroTelefones))
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' The last eight digits, or all of them when there are fewer.
    ''' </summary>
    Public Shared Function ExtrairNumeroTelefone(numeroTelefoneCompleto As String) As String
        Return Microsoft.VisualBasic.Right(ManterSomenteNumeros(numeroTelefoneCompleto), iTmNumeroTelefones)
    End Function

    Public Shared Function StringEnumExiste(valorString As String, enumType As Type) As Boolean
        ' Enum.IsDefined with a string matches member names exactly, case included, so "sim" and
        ' "1" are both False for SimNao.
        Return [Enum].IsDefined(enumType, valorString)
    End Function

    ''' <summary>
    ''' Returns the member's underlying value, so "Sim" gives 1, or -1 when the name is not defined.
    ''' </summary>
    Public Shared Function StringToIndexEnum(valorString As String, enumType As Type) As Integer
        If StringEnumExiste(valorString, enumType) Then
            Return [Enum].Parse(enumType, valorString)
        End If
        Return -1
    End Function

    Public Shared Function IntegerToStringEnum(stringToInteger As String, enumType As Type) As String
        ' FormatInt pads to 14 columns and Trim removes the padding; text that is not numeric
        ' becomes 0.
        Return IntegerToStringEnum(CInt(FormatInt(stringToInteger, 14).Trim), enumType)
    End Function

    ''' <summary>
    ''' The integer reaches Enum.Parse as text, which accepts numeric strings even when no member
    ''' has that value: 1 with SimNao gives "Sim", while 5 gives "5".
    ''' </summary>
    Public Shared Function IntegerToStringEnum(valorInteger As Integer, enumType As Type) As String
        Dim tmp As Object = [Enum].Parse(enumType, valorInteger)
        Return tmp.ToString
    End Function

    ''' <summary>
    ''' Enum.GetNames lists the names in order of their underlying values, with every name included
    ''' even when two share a value.
    ''' </summary>
    Public Shared Function ExtrairElementosEnum(typeEnum As Type) As List(Of String)
        Dim tmp As New List(Of String)
        Dim names As String() = [Enum].GetNames(typeEnum)
        For Each name In names
            tmp.Add(name.ToString)
        Next
        Return tmp
    End Function


#End Region

#Region "Classe de serviço de Consulta de CEP"
    ''' <summary>
    ''' Holds one address found by postal code; ConsultarCEP is the only code shown that fills it.
    ''' </summary>
    Public Class ConsultaCEP
        Private _logradouro, _tipo_logradouro, _bairro, _cidade, _uf, _cep As String


        ''' <summary>
        ''' Puts the code unencoded into a fixed service URL, reads the XML reply into a DataSet and
        ''' copies fields from the first row of the first table. Any error shows a message box,
        ''' which blocks until the user closes it. If the error comes before the object is created,
        ''' the result is Nothing; if a column is missing afterwards, a partly filled object is
        ''' returned.
        ''' </summary>
        Public Shared Function ConsultarCEP(CEP As String) As ConsultaCEP
            Dim consulta As ConsultaCEP = Nothing
            Try
                ' Cria um dataset para leitura do XML de retorno da consulta
                Dim ds As DataSet = New DataSet
                ' Monta a string de consulta ao webservice, que retorna um XML
                Dim StrConsulta As String = "http://cep.republicavirtual.com.br/web_cep.php?cep=@cep&formato=xml" _
                      .Replace("@cep", CEP)
                Dim configLeitura As New Xml.XmlReaderSettings
                ' A reply carrying a DTD raises an XmlException instead of being processed, which
                ' ends in the catch below.
                configLeitura.DtdProcessing = Xml.DtdProcessing.Prohibit
                Using leitor As Xml.XmlReader = Xml.XmlReader.Create(StrConsulta, configLeitura)
                    ds.ReadXml(leitor)
                End Using

                consulta = New ConsultaCEP
                consulta.Logradouro = (ds.Tables(0).Rows(0)("logradouro").ToString)
                consulta.Tipo_Logradouro = (ds.Tables(0).Rows(0)("tipo_logradouro").ToString)
                consulta.Bairro = (ds.Tables(0).Rows(0)("bairro").ToString)
                consulta.Cidade = (ds.Tables(0).Rows(0)("cidade").ToString)
                consulta.UF = (ds.Tables(0).Rows(0)("uf").ToString)
                ' Stores the code exactly as passed in, not as the reply spells it.
                consulta.CEP = CEP

            Catch ex As System.Exception
                MessageBox.Show(ex.Message, "Erro")
            End Try
            Return consulta
        End Function


        Public Property Logradouro() As String
            Get
                Return _logradouro
            End Get
            Set(ByVal value As String)
                _logradouro = value
            End Set
        End Property

        Public Property Tipo_Logradouro() As String
            Get
                Return _tipo_logradouro
            End Get
            Set(ByVal value As String)
                _tipo_logradouro = value
            End Set
        End Property

        Public Property Bairro() As String
            Get
                Return _bairro
            End Get
            Set(ByVal value As String)
                _bairro = value
            End Set
        End Property

        Public Property Cidade() As String
            Get
                Return _cidade
            End Get
            Set(ByVal value As String)
                _cidade = value
            End Set
        End Property

        Public Property UF() As String
            Get
                Return _uf
            End Get
            Set(ByVal value As String)
                _uf = value
            End Set
        End Property

        Public Property CEP() As String
            Get
                Return _cep
            End Get
            Set(ByVal value As String)
                _cep = value
            End Set
        End Property


    End Class

#End Region

#Region "Classe de Criptografia Backsign"

    ''' <summary>
    ''' Reversible text coder: encoding with a key and then decoding with the same key restores the
    ''' text, and its output is not protected from anyone who has this code.
    ''' </summary>
    Public Class CodDecod
        Private Enum CodDecodAction
            EnCript
            DeCript
        End Enum
        ''' <summary>
        ''' Rejects keys outside 1 to 20 and applies a single pass Chave times, so encoding and
        ''' decoding must use the same key.
        ''' </summary>
        Private Shared Function CodDecodString(ByVal StringEntrada As String, ByVal EnCriptarOuDeCriptar As CodDecodAction, ByVal Chave As Integer) As String
            Dim strRetorno As String = StringEntrada
            If Chave < ChaveMin Then Throw New Exception("Chave não pode ser menor que " & ChaveMin.ToString)
            If Chave > ChaveMax Then Throw New Exception("Chave não pode ser maior que " & ChaveMax.ToString)
            For i As Integer = 1 To Chave
                strRetorno = CodDecodString(strRetorno, EnCriptarOuDeCriptar)
            Next
            Return strRetorno
        End Function

        ''' <summary>
        ''' Encoding swaps adjacent pairs, then adds i Mod 21 to each character's code, subtracting
        ''' 255 above 255; decoding subtracts, adding 255 below 0, and swaps afterwards. "AB" swaps
        ''' to "BA", then 66+1 and 65+2 give "CC"; decoding "CC" gives 67-1 and 67-2, "BA", then
        ''' "AB". Positions 21, 42 and so on shift by 0.
        ''' </summary>
        Private Shared Function CodDecodString(ByVal StringEntrada As String, ByVal EnCriptarOuDeCriptar As CodDecodAction) As String
            Dim tmp As String = String.Empty
            Dim cr As Integer
            Dim letra As String = String.Empty
            Dim varCodigo As Integer = 0
            Dim varASC As Integer = 0

            'Embaralha da primeira letra para criptografar
            If EnCriptarOuDeCriptar = CodDecodAction.EnCript Then StringEntrada = EmbaralharString(StringEntrada)
            For i As Integer = 1 To Len(StringEntrada)
                cr = i Mod 21

                letra = Mid(StringEntrada, i, 1)
                varASC = Asc(letra)

                If EnCriptarOuDeCriptar = CodDecodAction.EnCript Then
                    varCodigo = varASC + cr
                    If varCodigo > 255 Then
                        varCodigo = varCodigo - 255
                    End If
                    tmp = tmp & Chr(varCodigo)
                ElseIf EnCriptarOuDeCriptar = CodDecodAction.DeCript Then
                    varCodigo = varASC - cr
                    If varCodigo < 0 Then
                        varCodigo = 255 + varCodigo
                    End If
                    tmp = tmp & Chr(varCodigo)
                End If
            Next i

            'Embaralha da última letra para desecriptografar
            If EnCriptarOuDeCriptar = CodDecodAction.DeCript Then tmp = EmbaralharString(tmp)


            Return tmp
        End Function

        Private Const ChaveMin As Integer = 1
        Private Const ChaveMax As Integer = 20

        ''' <summary>
        ''' Int(9 * Rnd() + 1) gives 1 to 9, a single digit that DeCriptarStringRnd can read back
        ''' from the last character.
        ''' </summary>
        Public Shared Function ChaveAleatoria() As Integer
            Randomize()
            ChaveAleatoria = Int((9 * Rnd()) + 1)
        End Function

        ''' <summary>
        ''' Swaps each pair of characters, leaving an odd last one in place, so "abcde" becomes
        ''' "badce"; applying it twice restores the text, which is why the same routine serves both
        ''' directions.
        ''' </summary>
        Private Shared Function EmbaralharString(ByVal StringEntrada As String) As String
            Dim tmp As String = String.Empty
            Dim lenghtEntrada As Integer = StringEntrada.Length
            Dim intermed As Integer = 0
            Dim i As Integer = 0
            Dim caractereNaoEh_Par As String = String.Empty

            Dim iMenor As Integer = 0

            If InteiroEhPar(StringEntrada.Length) = False Then
                lenghtEntrada = lenghtEntrada - 1
                caractereNaoEh_Par = StringEntrada.Substring(StringEntrada.Length - 1, 1)
            End If


            For i = 1 To lenghtEntrada Step 2
                tmp = tmp & StringEntrada.Substring(i - 1 + 1, 1) & StringEntrada.Substring(i - 1, 1)
            Next
            If caractereNaoEh_Par <> String.Empty Then tmp &= caractereNaoEh_Par
            Return tmp
        End Function

        Private Shared Function InteiroEhPar(ByVal InteiroEntrada As Integer) As Boolean
            Dim tmp As Integer = InteiroEntrada Mod 2
            ' Mod keeps the sign of the dividend, so odd negative numbers give -1.
            If tmp = 1 Or tmp = -1 Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Empty input gives empty; otherwise the random key digit is appended to the encoded text.
        ''' </summary>
        Public Shared Function EnCriptarStringRnd(ByVal StringEntrada As String) As String
            Dim tmp As String = String.Empty
            Dim isOk As Boolean = True
            Dim chave As Integer = ChaveAleatoria()
            If StringEntrada.Length < 1 Then isOk = False
            If isOk Then
                tmp = EnCriptarString(StringEntrada, chave)
                tmp &= chave.ToString
            End If
            Return tmp
        End Function

        ''' <summary>
        ''' ChaveMin means a single pass.
        ''' </summary>
        Public Shared Function EnCriptarString(ByVal StringEntrada As String) As String
            Return EnCriptarString(StringEntrada, ChaveMin)
        End Function

        Public Shared Function EnCriptarString(ByVal StringEntrada As String, ByVal Chave As Integer) As String
            Return CodDecodString(StringEntrada, CodDecodAction.EnCript, Chave)
        End Function

        ''' <summary>
        ''' Reads the key from the last character and decodes the rest. Input shorter than two
        ''' characters, or a last character that is not a digit from 1 to 20, gives empty; since
        ''' only one character is read, "0" fails and keys above 9 can never come back.
        ''' </summary>
        Public Shared Function DeCriptarStringRnd(ByVal StringEntrada As String) As String
            Dim tmp As String = String.Empty
            Dim isOk As Boolean = True
            Dim chave As Integer = ChaveMin
            Dim tmpChave As String = Microsoft.VisualBasic.Right(StringEntrada, 1)
            If StringEntrada.Length < 2 Then isOk = False
            If IsNumeric(tmpChave) Then
                chave = CInt(tmpChave)
                If chave < ChaveMin Then isOk = False
                If chave > ChaveMax Then isOk = False
            Else
                isOk = False
            End If
            If isOk Then
                tmp = DeCriptarString(Left(StringEntrada, StringEntrada.Length - 1), chave)
            End If
            Return tmp
        End Function

        Public Shared Function DeCriptarString(ByVal StringEntrada As String) As String
            Return DeCriptarString(StringEntrada, ChaveMin)
        End Function

        Public Shared Function DeCriptarString(ByVal StringEntrada As String, ByVal Chave As Integer) As String
            Return CodDecodString(StringEntrada, CodDecodAction.DeCript, Chave)
        End Function
    End Class

#End Region

#Region "Classe Matriz de Objetos Simples (String/Integer) - PACOTES"

    ''' <summary>
    ''' Ordered name/value list with linear lookup by exact, case-sensitive name. PacoteExiste, and
    ''' through it GetPct and SetPct, records the index of each name it finds; that index is -1
    ''' until the first hit and is not reset when a lookup fails.
    ''' </summary>
    Public Class PacoteMisto

        Private lstPct As List(Of Pacote)
        Private idxLstPctVisto As Integer

        Public Sub New()
            lstPct = New List(Of Pacote)

            'Objetos Auxiliares
            idxLstPctVisto = -1
        End Sub

        ''' <summary>
        ''' Index of the first package with that exact name, or -1.
        ''' </summary>
        Public Function IdxPct(ByVal nomePct As String) As Integer
            Dim tmp As Integer = -1
            For i As Integer = 0 To ListaPacotes.Count - 1
                If ListaPacotes(i).NomePacote = nomePct Then
                    tmp = i
                    Exit For
                End If
            Next
            Return tmp
        End Function

        Public Function PacoteExiste(nomePacote As String) As Boolean
            Dim tmp As Boolean = False
            Dim idx As Integer = IdxPct(nomePacote)
            If idx <> -1 Then
                tmp = True
                idxLstPctVisto = idx
            End If
            Return tmp
        End Function

        Public ReadOnly Property IndiceUltimoPacoteVisto() As Integer
            Get
                Return idxLstPctVisto
            End Get
        End Property

        ''' <summary>
        ''' The last index of the list, which is the latest append as long as only SetPct has
        ''' changed the list.
        ''' </summary>
        Public ReadOnly Property IndiceUltimoPacoteAdicionado() As Integer
            Get
                Return ListaPacotes.Count - 1
            End Get
        End Property

        ''' <summary>
        ''' Returns the live list, so items added or removed through it bypass SetPct and can leave
        ''' IndiceUltimoPacoteVisto pointing at another package.
        ''' </summary>
        Public ReadOnly Property ListaPacotes() As List(Of Pacote)
            Get
                'Os Pacotes são adicionados através do método SetPct(nomePct,valorPct)
                Return lstPct
            End Get
        End Property

        ''' <summary>
        ''' A missing name gives an empty string, the same as a stored empty value.
        ''' </summary>
        Public Function GetPct(ByVal nomePct As String) As String
            Dim tmstr As String = String.Empty
            If PacoteExiste(nomePct) Then
                tmstr = ListaPacotes(IndiceUltimoPacoteVisto).ValorPacote
            End If
            Return tmstr
        End Function

        ''' <summary>
        ''' Updates the first package with that name, or appends a new one, and returns True in both
        ''' cases.
        ''' </summary>
        Public Function SetPct(ByVal nomePct As String, ByVal valorPct As String) As Boolean
            Dim bReturn As Boolean = False
            If PacoteExiste(nomePct) Then
                ListaPacotes(IndiceUltimoPacoteVisto).ValorPacote = valorPct
                bReturn = True
            Else
                ListaPacotes.Add(New Pacote(nomePct, valorPct))
                bReturn = True
            End If
            Return bReturn

        End Function

        Public Class Pacote

            Private nmPct As String = String.Empty
            Private vlPct As String = String.Empty

            Public Sub New(nomePacote As String, valorPacote As String)
                Me.NomePacote = nomePacote
                Me.ValorPacote = valorPacote
            End Sub

            Public Property NomePacote() As String
                Get
                    Return nmPct
                End Get
                Set(ByVal value As String)
                    nmPct = value
                End Set
            End Property

            Public Property ValorPacote() As String
                Get
                    Return vlPct
                End Get
                Set(ByVal value As String)
                    vlPct = value
                End Set
            End Property

        End Class

    End Class


#End Region
    

End Class
