''' <summary>
''' Main window: the MDI container of the manifests (frmRomaneio) and of the settings (frmConfigs).
''' </summary>
Public Class mdiMadeCubator

    ''' <summary>
    ''' ERP database used when the settings hold no path.
    ''' </summary>
    Public Shared Gerentao_CaminhoDB As String = IO.Path.Combine(Application.StartupPath, "Gerentao.mdb")
    ''' <summary>
    ''' Application name under which Metodos.SalvarInfo/LerInfo keep the settings.
    ''' </summary>
    Public Shared myAppNome As String = "MadeCubator"

    ''' <summary>
    ''' The manifest in front, or Nothing when no manifest is open.
    ''' </summary>
    Private Function RomaneioAtivo() As frmRomaneio
        Return TryCast(Me.ActiveMdiChild, frmRomaneio)
    End Function

    Private Sub mnuNovo_Click(sender As Object, e As EventArgs) Handles mnuNovo.Click
        frmRomaneio.retMe(Me, frmConfigs.retEmissor())
    End Sub

    Private Sub mnuAbrir_Click(sender As Object, e As EventArgs) Handles mnuAbrir.Click
        frmRomaneio.retMeOpen(Me)
    End Sub

    Private Sub mnuSalvar_Click(sender As Object, e As EventArgs) Handles mnuSalvar.Click
        If RomaneioAtivo() IsNot Nothing Then RomaneioAtivo.SalvarRomaneio()
    End Sub

    Private Sub mnuSalvarComo_Click(sender As Object, e As EventArgs) Handles mnuSalvarComo.Click
        If RomaneioAtivo() IsNot Nothing Then RomaneioAtivo.SalvarComoRomaneio()
    End Sub

    Private Sub mnuHTML_Click(sender As Object, e As EventArgs) Handles mnuHTML.Click
        If RomaneioAtivo() IsNot Nothing Then RomaneioAtivo.ExporMeuHTML()
    End Sub

    Private Sub mnuImpressao_Click(sender As Object, e As EventArgs) Handles mnuImpressao.Click
        If RomaneioAtivo() IsNot Nothing Then RomaneioAtivo.AtualizarWebControle(True, True)
    End Sub

    Private Sub mnuConfigs_Click(sender As Object, e As EventArgs) Handles mnuConfigs.Click
        frmConfigs.retMe(Me)
    End Sub

    Private Sub mnuSair_Click(sender As Object, e As EventArgs) Handles mnuSair.Click
        Me.Close()
    End Sub

End Class
