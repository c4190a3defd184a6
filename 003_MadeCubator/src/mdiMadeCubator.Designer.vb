<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiMadeCubator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuPrincipal = New System.Windows.Forms.MenuStrip()
        Me.mnuArquivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbrir = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSalvar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSalvarComo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSair = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRelatorio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHTML = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImpressao = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrincipal.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuArquivo, Me.mnuRelatorio, Me.mnuConfigs})
        Me.mnuPrincipal.Name = "mnuPrincipal"
        '
        'mnuArquivo
        '
        Me.mnuArquivo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNovo, Me.mnuAbrir, Me.mnuSalvar, Me.mnuSalvarComo, Me.mnuSair})
        Me.mnuArquivo.Name = "mnuArquivo"
        Me.mnuArquivo.Text = "&Arquivo"
        '
        'mnuNovo
        '
        Me.mnuNovo.Name = "mnuNovo"
        Me.mnuNovo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuNovo.Text = "&Novo Romaneio"
        '
        'mnuAbrir
        '
        Me.mnuAbrir.Name = "mnuAbrir"
        Me.mnuAbrir.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuAbrir.Text = "&Abrir Romaneio..."
        '
        'mnuSalvar
        '
        Me.mnuSalvar.Name = "mnuSalvar"
        Me.mnuSalvar.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSalvar.Text = "&Salvar"
        '
        'mnuSalvarComo
        '
        Me.mnuSalvarComo.Name = "mnuSalvarComo"
        Me.mnuSalvarComo.Text = "Salvar &Como..."
        '
        'mnuSair
        '
        Me.mnuSair.Name = "mnuSair"
        Me.mnuSair.Text = "Sai&r"
        '
        'mnuRelatorio
        '
        Me.mnuRelatorio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHTML, Me.mnuImpressao})
        Me.mnuRelatorio.Name = "mnuRelatorio"
        Me.mnuRelatorio.Text = "&Relatório"
        '
        'mnuHTML
        '
        Me.mnuHTML.Name = "mnuHTML"
        Me.mnuHTML.Text = "HTML no &Navegador"
        '
        'mnuImpressao
        '
        Me.mnuImpressao.Name = "mnuImpressao"
        Me.mnuImpressao.Text = "&Visualizar Impressão"
        '
        'mnuConfigs
        '
        Me.mnuConfigs.Name = "mnuConfigs"
        Me.mnuConfigs.Text = "&Configurações"
        '
        'mdiMadeCubator
        '
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.mnuPrincipal)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.mnuPrincipal
        Me.Name = "mdiMadeCubator"
        Me.Text = "MadeCubator"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mnuPrincipal.ResumeLayout(False)
        Me.mnuPrincipal.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents mnuPrincipal As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuArquivo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNovo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSalvar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSalvarComo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSair As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRelatorio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHTML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImpressao As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConfigs As System.Windows.Forms.ToolStripMenuItem
End Class
