' Edits and stores the issuer's name, phone and e-mail, plus the path to a DB.Gerente .mdb file,
' through Metodos.LerInfo and SalvarInfo. Each value lives under a section made of the form name,
' an underscore and the group box name, keyed by its text box's name. Loading reads the values via
' retEmissor and then runs FormatarCampos. Saving, by button or F10, runs FormatarCampos again
' before writing and then closes the form.
Imports Ixtato.Diversos
Public Class frmConfigs
    Public Shared Sub retMe(ByRef frmMyMdiParent As Form)
        ' Each call opens a new instance; with no parent given it shows as a top-level window
        ' instead of an MDI child.
        Dim frm As New MadeCubator.frmConfigs : If Not IsNothing(frmMyMdiParent) Then frm.MdiParent = frmMyMdiParent
        frm.Show()
    End Sub

    ' * 1 - Load
    Private Sub frmConfigs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.tabPage_Configs.Enabled = False
        ' Reading comes before FormatarCampos so the loaded values get trimmed and the path gets
        ' its colour on first display.
        Configs_Ler()
        Me.FormatarCampos()
    End Sub

    Private Sub frmRomaneio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        AcaoTecla(e.KeyCode, e.Shift)
    End Sub
    Private Sub AcaoTecla(ByVal keyPressed As Windows.Forms.Keys, ByVal keyPressedWithShift As Boolean)
        Select Case keyPressed
            Case Keys.Enter 'Return:
                ' Enter moves focus forward and Up moves it back with Shift+Tab, but only after
                ' the fields are reformatted.
                If AcaoTecla_ReturnUp(keyPressed) Then Windows.Forms.SendKeys.Send("{TAB}")
            Case Keys.Up
                If AcaoTecla_ReturnUp(keyPressed) Then Windows.Forms.SendKeys.Send("+{TAB}")
            Case Keys.F10
                Salvar_e_Sair()
        End Select
    End Sub
    ''' <summary>
    ''' Reformats all fields on each Enter or Up and returns True, so the caller always moves focus.
    ''' </summary>
    Private Function AcaoTecla_ReturnUp(ByVal keyPressed As Windows.Forms.Keys) As Boolean
        Dim blnUpperCase As Boolean = True
        Dim CtrlName As String
        Me.FormatarCampos()
        CtrlName = Me.ActiveControl.Name
        Return blnUpperCase
    End Function

    Protected Friend Sub FormatarCampos()
        ' Emissor:
        Me.txtEmissorNome.Text = Me.txtEmissorNome.Text.Trim
        Me.txtEmissorTelefone.Text = Me.txtEmissorTelefone.Text.Trim
        Me.txtEmissorEMAIL.Text = Me.txtEmissorEMAIL.Text.Trim
        ' DB.Gerente:
        Me.txtERP_Gnt_CaminhoDB.Text = Me.txtERP_Gnt_CaminhoDB.Text.Trim
        ' An empty or missing path shows red, and an existing file shows green.
        If System.IO.File.Exists(Me.txtERP_Gnt_CaminhoDB.Text) Then
            Me.txtERP_Gnt_CaminhoDB.ForeColor = Color.Green
        Else
            Me.txtERP_Gnt_CaminhoDB.ForeColor = Color.Red
        End If
    End Sub


    Private Sub Salvar_e_Sair()
        ' Values are written before the form closes.
        Me.Configs_Salvar()
        Me.Close()
    End Sub
    ' * 8 - btnSaveAndExit_Click
    Private Sub btnSaveAndExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAndExit.Click
        Me.Salvar_e_Sair()
    End Sub

    Private Sub Configs_Ler()
        Dim myemissor As Romaneio.Emissor = retEmissor()
        Me.txtEmissorNome.Text = myemissor.EmissorNome
        Me.txtEmissorTelefone.Text = myemissor.EmissorTelefone
        Me.txtEmissorEMAIL.Text = myemissor.EmissorEMAIL
        Me.txtERP_Gnt_CaminhoDB.Text = myemissor.ERP_Gnt_CaminhoDB.Trim
        ' A blank stored path falls back to mdiMadeCubator.Gerentao_CaminhoDB.
        If Me.txtERP_Gnt_CaminhoDB.Text = String.Empty Then Me.txtERP_Gnt_CaminhoDB.Text = mdiMadeCubator.Gerentao_CaminhoDB
    End Sub

    Public Shared Function retEmissor() As Romaneio.Emissor
        Dim myEmissor As New Romaneio.Emissor
        ' Keys come from control names on the default My.Forms instance, so they match what
        ' Configs_Salvar writes from Me; renaming a control loses its saved value.
        myEmissor.EmissorNome = Metodos.LerInfo(mdiMadeCubator.myAppNome, My.Forms.frmConfigs.Name & "_" & My.Forms.frmConfigs.grpEmissor.Name, My.Forms.frmConfigs.txtEmissorNome.Name)
        myEmissor.EmissorTelefone = Metodos.LerInfo(mdiMadeCubator.myAppNome, My.Forms.frmConfigs.Name & "_" & My.Forms.frmConfigs.grpEmissor.Name, My.Forms.frmConfigs.txtEmissorTelefone.Name)
        myEmissor.EmissorEMAIL = Metodos.LerInfo(mdiMadeCubator.myAppNome, My.Forms.frmConfigs.Name & "_" & My.Forms.frmConfigs.grpEmissor.Name, My.Forms.frmConfigs.txtEmissorEMAIL.Name)
        myEmissor.ERP_Gnt_CaminhoDB = Metodos.LerInfo(mdiMadeCubator.myAppNome, My.Forms.frmConfigs.Name & "_" & My.Forms.frmConfigs.grpEmissor.Name, My.Forms.frmConfigs.txtERP_Gnt_CaminhoDB.Name)
        Return myEmissor
    End Function

    Private Sub Configs_Salvar()
        ' Trimming first keeps stray whitespace out of the stored values.
        Me.FormatarCampos()
        ' Emissor:
        Metodos.SalvarInfo(mdiMadeCubator.myAppNome, Me.Name & "_" & Me.grpEmissor.Name, Me.txtEmissorNome.Name, Me.txtEmissorNome.Text)
        Metodos.SalvarInfo(mdiMadeCubator.myAppNome, Me.Name & "_" & Me.grpEmissor.Name, Me.txtEmissorTelefone.Name, Me.txtEmissorTelefone.Text)
        Metodos.SalvarInfo(mdiMadeCubator.myAppNome, Me.Name & "_" & Me.grpEmissor.Name, Me.txtEmissorEMAIL.Name, Me.txtEmissorEMAIL.Text)
        Metodos.SalvarInfo(mdiMadeCubator.myAppNome, Me.Name & "_" & Me.grpEmissor.Name, Me.txtERP_Gnt_CaminhoDB.Name, Me.txtERP_Gnt_CaminhoDB.Text)
    End Sub

    Private Sub btnERP_Gnt_CaminhoDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnERP_Gnt_CaminhoDB.Click
        Dim Selected_File_Path As String = String.Empty
        Using mydlg As New OpenFileDialog
            ' A blank path is not passed to GetDirectoryName, so the dialog opens in its default
            ' folder.
            If Not String.IsNullOrWhiteSpace(Me.txtERP_Gnt_CaminhoDB.Text) Then
                mydlg.InitialDirectory = IO.Path.GetDirectoryName(Me.txtERP_Gnt_CaminhoDB.Text)
            End If
            mydlg.Filter = "DB.Gerente (*.mdb)|*.mdb|" & _
                            "Qualquer arquivo (*.*)|*.*"
            If mydlg.ShowDialog = DialogResult.OK Then
                ' On Cancel the current path stays unchanged.
                Me.txtERP_Gnt_CaminhoDB.Text = mydlg.FileName
            End If
        End Using

        ' Recolours the path after the dialog, whether or not a file was chosen.
        Me.FormatarCampos()
    End Sub
End Class
