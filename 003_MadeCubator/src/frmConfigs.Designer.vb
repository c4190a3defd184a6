<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigs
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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabConfigs = New System.Windows.Forms.TabControl
        Me.tabPage_Emissor = New System.Windows.Forms.TabPage
        Me.grpEmissor = New System.Windows.Forms.GroupBox
        Me.btnERP_Gnt_CaminhoDB = New System.Windows.Forms.Button
        Me.txtERP_Gnt_CaminhoDB = New System.Windows.Forms.TextBox
        Me.lblERP_Gnt_CaminhoDB = New System.Windows.Forms.Label
        Me.txtEmissorEMAIL = New System.Windows.Forms.TextBox
        Me.txtEmissorTelefone = New System.Windows.Forms.TextBox
        Me.txtEmissorNome = New System.Windows.Forms.TextBox
        Me.lblEmissorEMAIL = New System.Windows.Forms.Label
        Me.lblEmissorTelefone = New System.Windows.Forms.Label
        Me.lblEmissorNome = New System.Windows.Forms.Label
        Me.tabPage_Configs = New System.Windows.Forms.TabPage
        Me.btnSaveAndExit = New System.Windows.Forms.Button
        Me.tabConfigs.SuspendLayout()
        Me.tabPage_Emissor.SuspendLayout()
        Me.grpEmissor.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabConfigs
        '
        Me.tabConfigs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabConfigs.Controls.Add(Me.tabPage_Emissor)
        Me.tabConfigs.Controls.Add(Me.tabPage_Configs)
        Me.tabConfigs.Location = New System.Drawing.Point(0, 24)
        Me.tabConfigs.Name = "tabConfigs"
        Me.tabConfigs.SelectedIndex = 0
        Me.tabConfigs.Size = New System.Drawing.Size(549, 221)
        Me.tabConfigs.TabIndex = 7
        '
        'tabPage_Emissor
        '
        Me.tabPage_Emissor.Controls.Add(Me.grpEmissor)
        Me.tabPage_Emissor.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_Emissor.Name = "tabPage_Emissor"
        Me.tabPage_Emissor.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage_Emissor.Size = New System.Drawing.Size(541, 195)
        Me.tabPage_Emissor.TabIndex = 0
        Me.tabPage_Emissor.Text = " Dados do Emissor "
        Me.tabPage_Emissor.UseVisualStyleBackColor = True
        '
        'grpEmissor
        '
        Me.grpEmissor.Controls.Add(Me.btnERP_Gnt_CaminhoDB)
        Me.grpEmissor.Controls.Add(Me.txtERP_Gnt_CaminhoDB)
        Me.grpEmissor.Controls.Add(Me.lblERP_Gnt_CaminhoDB)
        Me.grpEmissor.Controls.Add(Me.txtEmissorEMAIL)
        Me.grpEmissor.Controls.Add(Me.txtEmissorTelefone)
        Me.grpEmissor.Controls.Add(Me.txtEmissorNome)
        Me.grpEmissor.Controls.Add(Me.lblEmissorEMAIL)
        Me.grpEmissor.Controls.Add(Me.lblEmissorTelefone)
        Me.grpEmissor.Controls.Add(Me.lblEmissorNome)
        Me.grpEmissor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpEmissor.Location = New System.Drawing.Point(3, 3)
        Me.grpEmissor.Name = "grpEmissor"
        Me.grpEmissor.Size = New System.Drawing.Size(535, 189)
        Me.grpEmissor.TabIndex = 6
        Me.grpEmissor.TabStop = False
        Me.grpEmissor.Text = " Emissor - Dados principais "
        '
        'btnERP_Gnt_CaminhoDB
        '
        Me.btnERP_Gnt_CaminhoDB.Location = New System.Drawing.Point(486, 162)
        Me.btnERP_Gnt_CaminhoDB.Name = "btnERP_Gnt_CaminhoDB"
        Me.btnERP_Gnt_CaminhoDB.Size = New System.Drawing.Size(29, 21)
        Me.btnERP_Gnt_CaminhoDB.TabIndex = 8
        Me.btnERP_Gnt_CaminhoDB.Text = "..."
        Me.btnERP_Gnt_CaminhoDB.UseVisualStyleBackColor = True
        '
        'txtERP_Gnt_CaminhoDB
        '
        Me.txtERP_Gnt_CaminhoDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtERP_Gnt_CaminhoDB.Location = New System.Drawing.Point(122, 163)
        Me.txtERP_Gnt_CaminhoDB.Name = "txtERP_Gnt_CaminhoDB"
        Me.txtERP_Gnt_CaminhoDB.Size = New System.Drawing.Size(360, 20)
        Me.txtERP_Gnt_CaminhoDB.TabIndex = 7
        '
        'lblERP_Gnt_CaminhoDB
        '
        Me.lblERP_Gnt_CaminhoDB.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblERP_Gnt_CaminhoDB.Location = New System.Drawing.Point(16, 163)
        Me.lblERP_Gnt_CaminhoDB.Name = "lblERP_Gnt_CaminhoDB"
        Me.lblERP_Gnt_CaminhoDB.Size = New System.Drawing.Size(100, 20)
        Me.lblERP_Gnt_CaminhoDB.TabIndex = 6
        Me.lblERP_Gnt_CaminhoDB.Text = "DB.Gerente"
        '
        'txtEmissorEMAIL
        '
        Me.txtEmissorEMAIL.Location = New System.Drawing.Point(122, 94)
        Me.txtEmissorEMAIL.Name = "txtEmissorEMAIL"
        Me.txtEmissorEMAIL.Size = New System.Drawing.Size(360, 20)
        Me.txtEmissorEMAIL.TabIndex = 5
        '
        'txtEmissorTelefone
        '
        Me.txtEmissorTelefone.Location = New System.Drawing.Point(122, 62)
        Me.txtEmissorTelefone.Name = "txtEmissorTelefone"
        Me.txtEmissorTelefone.Size = New System.Drawing.Size(360, 20)
        Me.txtEmissorTelefone.TabIndex = 3
        '
        'txtEmissorNome
        '
        Me.txtEmissorNome.Location = New System.Drawing.Point(122, 33)
        Me.txtEmissorNome.Name = "txtEmissorNome"
        Me.txtEmissorNome.Size = New System.Drawing.Size(360, 20)
        Me.txtEmissorNome.TabIndex = 1
        '
        'lblEmissorEMAIL
        '
        Me.lblEmissorEMAIL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEmissorEMAIL.Location = New System.Drawing.Point(16, 94)
        Me.lblEmissorEMAIL.Name = "lblEmissorEMAIL"
        Me.lblEmissorEMAIL.Size = New System.Drawing.Size(100, 20)
        Me.lblEmissorEMAIL.TabIndex = 4
        Me.lblEmissorEMAIL.Text = "eMail"
        '
        'lblEmissorTelefone
        '
        Me.lblEmissorTelefone.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEmissorTelefone.Location = New System.Drawing.Point(16, 62)
        Me.lblEmissorTelefone.Name = "lblEmissorTelefone"
        Me.lblEmissorTelefone.Size = New System.Drawing.Size(100, 20)
        Me.lblEmissorTelefone.TabIndex = 2
        Me.lblEmissorTelefone.Text = "Telefone"
        '
        'lblEmissorNome
        '
        Me.lblEmissorNome.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEmissorNome.Location = New System.Drawing.Point(16, 33)
        Me.lblEmissorNome.Name = "lblEmissorNome"
        Me.lblEmissorNome.Size = New System.Drawing.Size(100, 20)
        Me.lblEmissorNome.TabIndex = 0
        Me.lblEmissorNome.Text = "Nome"
        '
        'tabPage_Configs
        '
        Me.tabPage_Configs.Location = New System.Drawing.Point(4, 22)
        Me.tabPage_Configs.Name = "tabPage_Configs"
        Me.tabPage_Configs.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage_Configs.Size = New System.Drawing.Size(541, 195)
        Me.tabPage_Configs.TabIndex = 1
        Me.tabPage_Configs.Text = " Configurações diversas "
        Me.tabPage_Configs.UseVisualStyleBackColor = True
        '
        'btnSaveAndExit
        '
        Me.btnSaveAndExit.Location = New System.Drawing.Point(0, 0)
        Me.btnSaveAndExit.Name = "btnSaveAndExit"
        Me.btnSaveAndExit.Size = New System.Drawing.Size(198, 24)
        Me.btnSaveAndExit.TabIndex = 8
        Me.btnSaveAndExit.Text = "&Salvar e Sair [F10]"
        Me.btnSaveAndExit.UseVisualStyleBackColor = True
        '
        'frmConfigs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(533, 244)
        Me.Controls.Add(Me.btnSaveAndExit)
        Me.Controls.Add(Me.tabConfigs)
        Me.KeyPreview = True
        Me.Name = "frmConfigs"
        Me.Text = "Parâmetros do Cubador"
        Me.tabConfigs.ResumeLayout(False)
        Me.tabPage_Emissor.ResumeLayout(False)
        Me.grpEmissor.ResumeLayout(False)
        Me.grpEmissor.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabConfigs As System.Windows.Forms.TabControl
    Friend WithEvents tabPage_Emissor As System.Windows.Forms.TabPage
    Friend WithEvents tabPage_Configs As System.Windows.Forms.TabPage
    Friend WithEvents grpEmissor As System.Windows.Forms.GroupBox
    Friend WithEvents txtEmissorNome As System.Windows.Forms.TextBox
    Friend WithEvents lblEmissorNome As System.Windows.Forms.Label
    Friend WithEvents txtEmissorEMAIL As System.Windows.Forms.TextBox
    Friend WithEvents txtEmissorTelefone As System.Windows.Forms.TextBox
    Friend WithEvents lblEmissorEMAIL As System.Windows.Forms.Label
    Friend WithEvents lblEmissorTelefone As System.Windows.Forms.Label
    Friend WithEvents btnSaveAndExit As System.Windows.Forms.Button
    Friend WithEvents txtERP_Gnt_CaminhoDB As System.Windows.Forms.TextBox
    Friend WithEvents lblERP_Gnt_CaminhoDB As System.Windows.Forms.Label
    Friend WithEvents btnERP_Gnt_CaminhoDB As System.Windows.Forms.Button
End Class
