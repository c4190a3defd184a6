Imports Ixtato.RdiNFe

''' <summary>
''' Where the tests find the services that tests/run.sh starts on this machine, and how they run a
''' program as a user runs it.
''' </summary>
Public Module Servicos

    Public Function Porta(nome As String, padrao As Integer) As Integer
        Dim valor As String = Environment.GetEnvironmentVariable(nome)
        If String.IsNullOrEmpty(valor) Then Return padrao
        Return CInt(valor)
    End Function

    Public ReadOnly Property PortaSMTP As Integer
        Get
            Return Porta("ENT_SMTP_PORT", 2525)
        End Get
    End Property

    Public ReadOnly Property PortaFTP As Integer
        Get
            Return Porta("ENT_FTP_PORT", 2121)
        End Get
    End Property

    ''' <summary>Maildir where the SMTP server stores what it receives.</summary>
    Public ReadOnly Property PastaMaildir As String
        Get
            Return Environment.GetEnvironmentVariable("ENT_MAILDIR")
        End Get
    End Property

    ''' <summary>Root folder that the FTP server serves.</summary>
    Public ReadOnly Property PastaFTP As String
        Get
            Return Environment.GetEnvironmentVariable("ENT_FTP_DIR")
        End Get
    End Property

    Public Function NovaPasta() As String
        Dim p As String = Path.Combine(Path.GetTempPath, "ent_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(p)
        Return p
    End Function

    ''' <summary>
    ''' Runs a program of the build under Mono with its own temp folder; returns what it printed.
    ''' Fails when the program exits non-zero or ends on an unhandled exception.
    ''' </summary>
    Public Function Executar(exe As String, pastaTemp As String, ParamArray args() As String) As String
        Dim psi As New ProcessStartInfo("mono")
        psi.Arguments = """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe) & """"
        For Each a As String In args
            psi.Arguments &= " """ & a & """"
        Next
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("TMPDIR") = pastaTemp
        psi.WorkingDirectory = pastaTemp
        Using p As Process = Process.Start(psi)
            Dim saida As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            Assert.True(p.ExitCode = 0, exe & " saiu com " & p.ExitCode & ": " & saida)
            Assert.DoesNotContain("Unhandled Exception", saida)
            Return saida
        End Using
    End Function

    ''' <summary>Messages the SMTP server stored, newest last.</summary>
    Public Function MensagensRecebidas() As List(Of String)
        Dim lst As New List(Of String)
        Dim novas As String = Path.Combine(PastaMaildir, "new")
        If Directory.Exists(novas) Then
            For Each f As String In Directory.GetFiles(novas).OrderBy(Function(x) File.GetLastWriteTimeUtc(x))
                lst.Add(File.ReadAllText(f))
            Next
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Makes an ERP database file for the Jet stand-in: the schema of stubs/Jet, then the given SQL.
    ''' </summary>
    Public Function CriarBancoERP(arquivo As String, ParamArray sql() As String) As String
        Dim raiz As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
        Using cnn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & arquivo)
            cnn.Open()
            For Each texto As String In {File.ReadAllText(Path.Combine(raiz, "stubs", "Jet", "esquema.sql"))}.Concat(sql)
                Using cmd As New Mono.Data.Sqlite.SqliteCommand(texto, cnn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return arquivo
    End Function

    ''' <summary>
    ''' Makes an A1 test certificate with openssl, in the PKCS#12 form Mono reads, and points the
    ''' RDI.NFe2 stand-in at it through its settings.
    ''' </summary>
    Public Function CriarCertificado(pasta As String) As String
        Dim pfx As String = Path.Combine(pasta, "certificado.pfx")
        Dim pem As String = Path.Combine(pasta, "certificado.pem")
        Dim chave As String = Path.Combine(pasta, "chave.pem")
        For Each args As String In {
            "req -x509 -newkey rsa:2048 -nodes -days 30 -subj ""/CN=MADEIREIRA MODELO LTDA:11222333000181"" -keyout """ & chave & """ -out """ & pem & """",
            "pkcs12 -export -in """ & pem & """ -inkey """ & chave & """ -out """ & pfx & """ -passout pass:senha -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1"}
            Dim psi As New ProcessStartInfo("openssl", args) With {.UseShellExecute = False, .RedirectStandardError = True}
            Using p As Process = Process.Start(psi)
                p.StandardError.ReadToEnd()
                p.WaitForExit()
            End Using
        Next
        Environment.SetEnvironmentVariable("NFE_CERTIFICADO_PFX", pfx)
        Environment.SetEnvironmentVariable("NFE_CERTIFICADO_SENHA", "senha")
        Return pfx
    End Function

    ''' <summary>A file of the test data (tests/dados).</summary>
    Public Function Dados(arquivo As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dados", arquivo)
    End Function

    ''' <summary>
    ''' The ERP database with the sample sale of tests/dados/venda.sql, then the given SQL.
    ''' </summary>
    Public Function CriarBancoVenda(pasta As String, ParamArray ajustes() As String) As String
        Return CriarBancoERP(Path.Combine(pasta, "Gerentao.mdb"), {File.ReadAllText(Dados("venda.sql"))}.Concat(ajustes).ToArray())
    End Function

    ''' <summary>
    ''' The NF-e of the sample sale (company 1, sale 25), with the given SQL run after the data, its
    ''' XML folder, XSD and logo set and SetarRegVenda done, as 001's frmMain starts it.
    ''' </summary>
    Public Function NovaNFe(pasta As String, ParamArray ajustes() As String) As NFeIxtato
        Dim nfe As New NFeIxtato("1", "25", CriarBancoVenda(pasta, ajustes)) With {.Pasta_ME = pasta, .strXsdPath = Dados("nfe_v3.10.xsd"), .strLogoPath = Dados("logo.png")}
        Assert.Equal(NFeIxtato.NFeRET_Sucesso, nfe.Gnt24CmpVnd.SetarRegVenda())
        Return nfe
    End Function

    ''' <summary>The sample sale produced and signed, as frmMain runs it up to Xml02.</summary>
    Public Function NFeAssinada(pasta As String) As NFeIxtato
        CriarCertificado(pasta)
        Dim nfe As NFeIxtato = NovaNFe(pasta)
        Assert.True(NFeIxtato.Xml01_ProduzirGnt24(nfe, nfe.Gnt24CmpVnd))
        Assert.Equal(NFeIxtato.NFeRET_Sucesso, NFeIxtato.Xml02_Assinar(nfe))
        Return nfe
    End Function

End Module
