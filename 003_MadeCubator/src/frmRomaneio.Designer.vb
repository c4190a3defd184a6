<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRomaneio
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
        Me.tabRomaneio = New System.Windows.Forms.TabControl
        Me.tabRomaneioPgView1 = New System.Windows.Forms.TabPage
        Me.grpRomaneio = New System.Windows.Forms.GroupBox
        Me.txtERP_Cliente = New System.Windows.Forms.TextBox
        Me.cboERP_Cliente = New System.Windows.Forms.ComboBox
        Me.dtpRomDataEmissao = New System.Windows.Forms.DateTimePicker
        Me.txtRomDataEmissao = New System.Windows.Forms.TextBox
        Me.lblRomDataEmissao = New System.Windows.Forms.Label
        Me.txtRomNumPedido = New System.Windows.Forms.TextBox
        Me.txtRomDestino = New System.Windows.Forms.TextBox
        Me.txtRomCliente = New System.Windows.Forms.TextBox
        Me.lblRomNumPedido = New System.Windows.Forms.Label
        Me.lblRomDestino = New System.Windows.Forms.Label
        Me.lblERP_Cliente = New System.Windows.Forms.Label
        Me.lblRomCliente = New System.Windows.Forms.Label
        Me.grpPILHAs = New System.Windows.Forms.GroupBox
        Me.grpNewPilha = New System.Windows.Forms.GroupBox
        Me.btnNewPilha = New System.Windows.Forms.Button
        Me.grpGrndzENT = New System.Windows.Forms.GroupBox
        Me.txtENT_Especie = New System.Windows.Forms.TextBox
        Me.lblENT_Especie = New System.Windows.Forms.Label
        Me.txtENT_NumeroPacote = New System.Windows.Forms.TextBox
        Me.txtENT_PecasPorPacote = New System.Windows.Forms.TextBox
        Me.lblENT_NumeroPacote = New System.Windows.Forms.Label
        Me.lblENT_PecasPorPacote = New System.Windows.Forms.Label
        Me.txtGrndzENT_Cmp = New System.Windows.Forms.TextBox
        Me.txtGrndzENT_Lrg = New System.Windows.Forms.TextBox
        Me.txtGrndzENT_Esp = New System.Windows.Forms.TextBox
        Me.cboGrndzENT_Cmp = New System.Windows.Forms.ComboBox
        Me.cboGrndzENT_Lrg = New System.Windows.Forms.ComboBox
        Me.cboGrndzENT_Esp = New System.Windows.Forms.ComboBox
        Me.lblGrndzENT_Cmp = New System.Windows.Forms.Label
        Me.lblGrndzENT_Lrg = New System.Windows.Forms.Label
        Me.lblGrndzENT_Esp = New System.Windows.Forms.Label
        Me.grpGrndzSAD = New System.Windows.Forms.GroupBox
        Me.cboGrndzSAD_Volume = New System.Windows.Forms.ComboBox
        Me.lblGrndzSAD_Volume = New System.Windows.Forms.Label
        Me.tabPG_html = New System.Windows.Forms.TabPage
        Me.grpHTML = New System.Windows.Forms.GroupBox
        Me.webROM = New System.Windows.Forms.WebBrowser
        Me.txtENT_CodItem = New System.Windows.Forms.TextBox
        Me.cboENT_CodItem = New System.Windows.Forms.ComboBox
        Me.lblENT_CodItem = New System.Windows.Forms.Label
        Me.tabRomaneio.SuspendLayout()
        Me.tabRomaneioPgView1.SuspendLayout()
        Me.grpRomaneio.SuspendLayout()
        Me.grpNewPilha.SuspendLayout()
        Me.grpGrndzENT.SuspendLayout()
        Me.grpGrndzSAD.SuspendLayout()
        Me.tabPG_html.SuspendLayout()
        Me.grpHTML.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabRomaneio
        '
        Me.tabRomaneio.Controls.Add(Me.tabRomaneioPgView1)
        Me.tabRomaneio.Controls.Add(Me.tabPG_html)
        Me.tabRomaneio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabRomaneio.Location = New System.Drawing.Point(0, 0)
        Me.tabRomaneio.Name = "tabRomaneio"
        Me.tabRomaneio.SelectedIndex = 0
        Me.tabRomaneio.Size = New System.Drawing.Size(835, 749)
        Me.tabRomaneio.TabIndex = 32
        '
        'tabRomaneioPgView1
        '
        Me.tabRomaneioPgView1.AutoScroll = True
        Me.tabRomaneioPgView1.Controls.Add(Me.grpRomaneio)
        Me.tabRomaneioPgView1.Controls.Add(Me.grpPILHAs)
        Me.tabRomaneioPgView1.Controls.Add(Me.grpNewPilha)
        Me.tabRomaneioPgView1.Location = New System.Drawing.Point(4, 22)
        Me.tabRomaneioPgView1.Name = "tabRomaneioPgView1"
        Me.tabRomaneioPgView1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRomaneioPgView1.Size = New System.Drawing.Size(827, 723)
        Me.tabRomaneioPgView1.TabIndex = 0
        Me.tabRomaneioPgView1.Text = "Romaneio"
        Me.tabRomaneioPgView1.UseVisualStyleBackColor = True
        '
        'grpRomaneio
        '
        Me.grpRomaneio.Controls.Add(Me.txtERP_Cliente)
        Me.grpRomaneio.Controls.Add(Me.cboERP_Cliente)
        Me.grpRomaneio.Controls.Add(Me.dtpRomDataEmissao)
        Me.grpRomaneio.Controls.Add(Me.txtRomDataEmissao)
        Me.grpRomaneio.Controls.Add(Me.lblRomDataEmissao)
        Me.grpRomaneio.Controls.Add(Me.txtRomNumPedido)
        Me.grpRomaneio.Controls.Add(Me.txtRomDestino)
        Me.grpRomaneio.Controls.Add(Me.txtRomCliente)
        Me.grpRomaneio.Controls.Add(Me.lblRomNumPedido)
        Me.grpRomaneio.Controls.Add(Me.lblRomDestino)
        Me.grpRomaneio.Controls.Add(Me.lblERP_Cliente)
        Me.grpRomaneio.Controls.Add(Me.lblRomCliente)
        Me.grpRomaneio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpRomaneio.Location = New System.Drawing.Point(5, 5)
        Me.grpRomaneio.Name = "grpRomaneio"
        Me.grpRomaneio.Size = New System.Drawing.Size(800, 84)
        Me.grpRomaneio.TabIndex = 32
        Me.grpRomaneio.TabStop = False
        Me.grpRomaneio.Text = " Romaneio de Madeira Serrada "
        '
        'txtERP_Cliente
        '
        Me.txtERP_Cliente.Location = New System.Drawing.Point(145, 16)
        Me.txtERP_Cliente.Name = "txtERP_Cliente"
        Me.txtERP_Cliente.Size = New System.Drawing.Size(100, 20)
        Me.txtERP_Cliente.TabIndex = 1
        Me.txtERP_Cliente.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboERP_Cliente
        '
        Me.cboERP_Cliente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboERP_Cliente.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboERP_Cliente.FormattingEnabled = True
        Me.cboERP_Cliente.Location = New System.Drawing.Point(245, 16)
        Me.cboERP_Cliente.Name = "cboERP_Cliente"
        Me.cboERP_Cliente.Size = New System.Drawing.Size(535, 22)
        Me.cboERP_Cliente.TabIndex = 1
        Me.cboERP_Cliente.Visible = False
        '
        'dtpRomDataEmissao
        '
        Me.dtpRomDataEmissao.Location = New System.Drawing.Point(550, 36)
        Me.dtpRomDataEmissao.Name = "dtpRomDataEmissao"
        Me.dtpRomDataEmissao.Size = New System.Drawing.Size(230, 20)
        Me.dtpRomDataEmissao.TabIndex = 5
        Me.dtpRomDataEmissao.TabStop = False
        '
        'txtRomDataEmissao
        '
        Me.txtRomDataEmissao.Location = New System.Drawing.Point(435, 36)
        Me.txtRomDataEmissao.Name = "txtRomDataEmissao"
        Me.txtRomDataEmissao.Size = New System.Drawing.Size(115, 20)
        Me.txtRomDataEmissao.TabIndex = 4
        Me.txtRomDataEmissao.Text = "DD/MM/YYYY hh:mm:ss"
        '
        'lblRomDataEmissao
        '
        Me.lblRomDataEmissao.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRomDataEmissao.Location = New System.Drawing.Point(345, 36)
        Me.lblRomDataEmissao.Name = "lblRomDataEmissao"
        Me.lblRomDataEmissao.Size = New System.Drawing.Size(90, 21)
        Me.lblRomDataEmissao.TabIndex = 3
        Me.lblRomDataEmissao.Text = "Data Emissão"
        Me.lblRomDataEmissao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRomNumPedido
        '
        Me.txtRomNumPedido.Location = New System.Drawing.Point(435, 56)
        Me.txtRomNumPedido.Name = "txtRomNumPedido"
        Me.txtRomNumPedido.Size = New System.Drawing.Size(200, 20)
        Me.txtRomNumPedido.TabIndex = 9
        '
        'txtRomDestino
        '
        Me.txtRomDestino.Location = New System.Drawing.Point(145, 56)
        Me.txtRomDestino.Name = "txtRomDestino"
        Me.txtRomDestino.Size = New System.Drawing.Size(200, 20)
        Me.txtRomDestino.TabIndex = 7
        '
        'txtRomCliente
        '
        Me.txtRomCliente.Location = New System.Drawing.Point(145, 36)
        Me.txtRomCliente.Name = "txtRomCliente"
        Me.txtRomCliente.Size = New System.Drawing.Size(200, 20)
        Me.txtRomCliente.TabIndex = 2
        '
        'lblRomNumPedido
        '
        Me.lblRomNumPedido.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRomNumPedido.Location = New System.Drawing.Point(345, 56)
        Me.lblRomNumPedido.Name = "lblRomNumPedido"
        Me.lblRomNumPedido.Size = New System.Drawing.Size(90, 21)
        Me.lblRomNumPedido.TabIndex = 8
        Me.lblRomNumPedido.Text = "nº Pedido"
        Me.lblRomNumPedido.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRomDestino
        '
        Me.lblRomDestino.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRomDestino.Location = New System.Drawing.Point(5, 56)
        Me.lblRomDestino.Name = "lblRomDestino"
        Me.lblRomDestino.Size = New System.Drawing.Size(140, 21)
        Me.lblRomDestino.TabIndex = 6
        Me.lblRomDestino.Text = "Destino (Endereço)"
        Me.lblRomDestino.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblERP_Cliente
        '
        Me.lblERP_Cliente.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblERP_Cliente.Location = New System.Drawing.Point(5, 16)
        Me.lblERP_Cliente.Name = "lblERP_Cliente"
        Me.lblERP_Cliente.Size = New System.Drawing.Size(140, 21)
        Me.lblERP_Cliente.TabIndex = 1
        Me.lblERP_Cliente.Text = "Cliente (Lista)"
        Me.lblERP_Cliente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblERP_Cliente.Visible = False
        '
        'lblRomCliente
        '
        Me.lblRomCliente.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRomCliente.Location = New System.Drawing.Point(5, 36)
        Me.lblRomCliente.Name = "lblRomCliente"
        Me.lblRomCliente.Size = New System.Drawing.Size(140, 21)
        Me.lblRomCliente.TabIndex = 1
        Me.lblRomCliente.Text = "Cliente"
        Me.lblRomCliente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpPILHAs
        '
        Me.grpPILHAs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpPILHAs.Location = New System.Drawing.Point(5, 321)
        Me.grpPILHAs.Name = "grpPILHAs"
        Me.grpPILHAs.Size = New System.Drawing.Size(800, 123)
        Me.grpPILHAs.TabIndex = 34
        Me.grpPILHAs.TabStop = False
        Me.grpPILHAs.Text = " Pilhas de Madeira "
        Me.grpPILHAs.Visible = False
        '
        'grpNewPilha
        '
        Me.grpNewPilha.Controls.Add(Me.btnNewPilha)
        Me.grpNewPilha.Controls.Add(Me.grpGrndzENT)
        Me.grpNewPilha.Controls.Add(Me.grpGrndzSAD)
        Me.grpNewPilha.Location = New System.Drawing.Point(5, 91)
        Me.grpNewPilha.Name = "grpNewPilha"
        Me.grpNewPilha.Size = New System.Drawing.Size(800, 202)
        Me.grpNewPilha.TabIndex = 33
        Me.grpNewPilha.TabStop = False
        Me.grpNewPilha.Text = " Nova Pilha "
        '
        'btnNewPilha
        '
        Me.btnNewPilha.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewPilha.Location = New System.Drawing.Point(631, 140)
        Me.btnNewPilha.Name = "btnNewPilha"
        Me.btnNewPilha.Size = New System.Drawing.Size(155, 36)
        Me.btnNewPilha.TabIndex = 30
        Me.btnNewPilha.Text = " Nova &Pilha [F9]"
        Me.btnNewPilha.UseVisualStyleBackColor = True
        '
        'grpGrndzENT
        '
        Me.grpGrndzENT.Controls.Add(Me.txtENT_CodItem)
        Me.grpGrndzENT.Controls.Add(Me.cboENT_CodItem)
        Me.grpGrndzENT.Controls.Add(Me.lblENT_CodItem)
        Me.grpGrndzENT.Controls.Add(Me.txtENT_Especie)
        Me.grpGrndzENT.Controls.Add(Me.lblENT_Especie)
        Me.grpGrndzENT.Controls.Add(Me.txtENT_NumeroPacote)
        Me.grpGrndzENT.Controls.Add(Me.txtENT_PecasPorPacote)
        Me.grpGrndzENT.Controls.Add(Me.lblENT_NumeroPacote)
        Me.grpGrndzENT.Controls.Add(Me.lblENT_PecasPorPacote)
        Me.grpGrndzENT.Controls.Add(Me.txtGrndzENT_Cmp)
        Me.grpGrndzENT.Controls.Add(Me.txtGrndzENT_Lrg)
        Me.grpGrndzENT.Controls.Add(Me.txtGrndzENT_Esp)
        Me.grpGrndzENT.Controls.Add(Me.cboGrndzENT_Cmp)
        Me.grpGrndzENT.Controls.Add(Me.cboGrndzENT_Lrg)
        Me.grpGrndzENT.Controls.Add(Me.cboGrndzENT_Esp)
        Me.grpGrndzENT.Controls.Add(Me.lblGrndzENT_Cmp)
        Me.grpGrndzENT.Controls.Add(Me.lblGrndzENT_Lrg)
        Me.grpGrndzENT.Controls.Add(Me.lblGrndzENT_Esp)
        Me.grpGrndzENT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGrndzENT.Location = New System.Drawing.Point(6, 19)
        Me.grpGrndzENT.Name = "grpGrndzENT"
        Me.grpGrndzENT.Size = New System.Drawing.Size(780, 115)
        Me.grpGrndzENT.TabIndex = 11
        Me.grpGrndzENT.TabStop = False
        Me.grpGrndzENT.Text = " Grandezas de Entrada "
        '
        'txtENT_Especie
        '
        Me.txtENT_Especie.Location = New System.Drawing.Point(555, 57)
        Me.txtENT_Especie.Name = "txtENT_Especie"
        Me.txtENT_Especie.Size = New System.Drawing.Size(200, 20)
        Me.txtENT_Especie.TabIndex = 26
        '
        'lblENT_Especie
        '
        Me.lblENT_Especie.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblENT_Especie.Location = New System.Drawing.Point(415, 57)
        Me.lblENT_Especie.Name = "lblENT_Especie"
        Me.lblENT_Especie.Size = New System.Drawing.Size(140, 21)
        Me.lblENT_Especie.TabIndex = 25
        Me.lblENT_Especie.Text = "Espécie"
        Me.lblENT_Especie.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtENT_NumeroPacote
        '
        Me.txtENT_NumeroPacote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtENT_NumeroPacote.Location = New System.Drawing.Point(555, 36)
        Me.txtENT_NumeroPacote.Name = "txtENT_NumeroPacote"
        Me.txtENT_NumeroPacote.Size = New System.Drawing.Size(70, 20)
        Me.txtENT_NumeroPacote.TabIndex = 24
        '
        'txtENT_PecasPorPacote
        '
        Me.txtENT_PecasPorPacote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtENT_PecasPorPacote.Location = New System.Drawing.Point(555, 15)
        Me.txtENT_PecasPorPacote.Name = "txtENT_PecasPorPacote"
        Me.txtENT_PecasPorPacote.Size = New System.Drawing.Size(70, 20)
        Me.txtENT_PecasPorPacote.TabIndex = 22
        Me.txtENT_PecasPorPacote.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblENT_NumeroPacote
        '
        Me.lblENT_NumeroPacote.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblENT_NumeroPacote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblENT_NumeroPacote.Location = New System.Drawing.Point(415, 36)
        Me.lblENT_NumeroPacote.Name = "lblENT_NumeroPacote"
        Me.lblENT_NumeroPacote.Size = New System.Drawing.Size(140, 21)
        Me.lblENT_NumeroPacote.TabIndex = 23
        Me.lblENT_NumeroPacote.Text = "Número Pacote"
        Me.lblENT_NumeroPacote.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblENT_PecasPorPacote
        '
        Me.lblENT_PecasPorPacote.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblENT_PecasPorPacote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblENT_PecasPorPacote.Location = New System.Drawing.Point(415, 15)
        Me.lblENT_PecasPorPacote.Name = "lblENT_PecasPorPacote"
        Me.lblENT_PecasPorPacote.Size = New System.Drawing.Size(140, 21)
        Me.lblENT_PecasPorPacote.TabIndex = 21
        Me.lblENT_PecasPorPacote.Text = "Peças/Pacote"
        Me.lblENT_PecasPorPacote.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtGrndzENT_Cmp
        '
        Me.txtGrndzENT_Cmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGrndzENT_Cmp.Location = New System.Drawing.Point(345, 57)
        Me.txtGrndzENT_Cmp.Name = "txtGrndzENT_Cmp"
        Me.txtGrndzENT_Cmp.Size = New System.Drawing.Size(70, 20)
        Me.txtGrndzENT_Cmp.TabIndex = 20
        Me.txtGrndzENT_Cmp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGrndzENT_Lrg
        '
        Me.txtGrndzENT_Lrg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGrndzENT_Lrg.Location = New System.Drawing.Point(345, 36)
        Me.txtGrndzENT_Lrg.Name = "txtGrndzENT_Lrg"
        Me.txtGrndzENT_Lrg.Size = New System.Drawing.Size(70, 20)
        Me.txtGrndzENT_Lrg.TabIndex = 17
        Me.txtGrndzENT_Lrg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGrndzENT_Esp
        '
        Me.txtGrndzENT_Esp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGrndzENT_Esp.Location = New System.Drawing.Point(345, 15)
        Me.txtGrndzENT_Esp.Name = "txtGrndzENT_Esp"
        Me.txtGrndzENT_Esp.Size = New System.Drawing.Size(70, 20)
        Me.txtGrndzENT_Esp.TabIndex = 14
        Me.txtGrndzENT_Esp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboGrndzENT_Cmp
        '
        Me.cboGrndzENT_Cmp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGrndzENT_Cmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGrndzENT_Cmp.FormattingEnabled = True
        Me.cboGrndzENT_Cmp.Location = New System.Drawing.Point(145, 57)
        Me.cboGrndzENT_Cmp.Name = "cboGrndzENT_Cmp"
        Me.cboGrndzENT_Cmp.Size = New System.Drawing.Size(200, 21)
        Me.cboGrndzENT_Cmp.TabIndex = 19
        '
        'cboGrndzENT_Lrg
        '
        Me.cboGrndzENT_Lrg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGrndzENT_Lrg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGrndzENT_Lrg.FormattingEnabled = True
        Me.cboGrndzENT_Lrg.Location = New System.Drawing.Point(145, 36)
        Me.cboGrndzENT_Lrg.Name = "cboGrndzENT_Lrg"
        Me.cboGrndzENT_Lrg.Size = New System.Drawing.Size(200, 21)
        Me.cboGrndzENT_Lrg.TabIndex = 16
        '
        'cboGrndzENT_Esp
        '
        Me.cboGrndzENT_Esp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGrndzENT_Esp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGrndzENT_Esp.FormattingEnabled = True
        Me.cboGrndzENT_Esp.Location = New System.Drawing.Point(145, 15)
        Me.cboGrndzENT_Esp.Name = "cboGrndzENT_Esp"
        Me.cboGrndzENT_Esp.Size = New System.Drawing.Size(200, 21)
        Me.cboGrndzENT_Esp.TabIndex = 13
        '
        'lblGrndzENT_Cmp
        '
        Me.lblGrndzENT_Cmp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGrndzENT_Cmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrndzENT_Cmp.Location = New System.Drawing.Point(5, 57)
        Me.lblGrndzENT_Cmp.Name = "lblGrndzENT_Cmp"
        Me.lblGrndzENT_Cmp.Size = New System.Drawing.Size(140, 21)
        Me.lblGrndzENT_Cmp.TabIndex = 18
        Me.lblGrndzENT_Cmp.Text = "Grandeza Comprimento"
        Me.lblGrndzENT_Cmp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGrndzENT_Lrg
        '
        Me.lblGrndzENT_Lrg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGrndzENT_Lrg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrndzENT_Lrg.Location = New System.Drawing.Point(5, 36)
        Me.lblGrndzENT_Lrg.Name = "lblGrndzENT_Lrg"
        Me.lblGrndzENT_Lrg.Size = New System.Drawing.Size(140, 21)
        Me.lblGrndzENT_Lrg.TabIndex = 15
        Me.lblGrndzENT_Lrg.Text = "Grandeza Largura"
        Me.lblGrndzENT_Lrg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGrndzENT_Esp
        '
        Me.lblGrndzENT_Esp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGrndzENT_Esp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrndzENT_Esp.Location = New System.Drawing.Point(5, 15)
        Me.lblGrndzENT_Esp.Name = "lblGrndzENT_Esp"
        Me.lblGrndzENT_Esp.Size = New System.Drawing.Size(140, 21)
        Me.lblGrndzENT_Esp.TabIndex = 12
        Me.lblGrndzENT_Esp.Text = "Grandeza Espessura"
        Me.lblGrndzENT_Esp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpGrndzSAD
        '
        Me.grpGrndzSAD.Controls.Add(Me.cboGrndzSAD_Volume)
        Me.grpGrndzSAD.Controls.Add(Me.lblGrndzSAD_Volume)
        Me.grpGrndzSAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGrndzSAD.Location = New System.Drawing.Point(6, 138)
        Me.grpGrndzSAD.Name = "grpGrndzSAD"
        Me.grpGrndzSAD.Size = New System.Drawing.Size(350, 51)
        Me.grpGrndzSAD.TabIndex = 27
        Me.grpGrndzSAD.TabStop = False
        Me.grpGrndzSAD.Text = " Grandeza de Saída"
        '
        'cboGrndzSAD_Volume
        '
        Me.cboGrndzSAD_Volume.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGrndzSAD_Volume.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGrndzSAD_Volume.FormattingEnabled = True
        Me.cboGrndzSAD_Volume.Location = New System.Drawing.Point(145, 15)
        Me.cboGrndzSAD_Volume.Name = "cboGrndzSAD_Volume"
        Me.cboGrndzSAD_Volume.Size = New System.Drawing.Size(200, 21)
        Me.cboGrndzSAD_Volume.TabIndex = 29
        '
        'lblGrndzSAD_Volume
        '
        Me.lblGrndzSAD_Volume.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGrndzSAD_Volume.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrndzSAD_Volume.Location = New System.Drawing.Point(5, 15)
        Me.lblGrndzSAD_Volume.Name = "lblGrndzSAD_Volume"
        Me.lblGrndzSAD_Volume.Size = New System.Drawing.Size(140, 21)
        Me.lblGrndzSAD_Volume.TabIndex = 28
        Me.lblGrndzSAD_Volume.Text = "Grandeza Volume"
        Me.lblGrndzSAD_Volume.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabPG_html
        '
        Me.tabPG_html.Controls.Add(Me.grpHTML)
        Me.tabPG_html.Location = New System.Drawing.Point(4, 22)
        Me.tabPG_html.Name = "tabPG_html"
        Me.tabPG_html.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPG_html.Size = New System.Drawing.Size(827, 723)
        Me.tabPG_html.TabIndex = 1
        Me.tabPG_html.Text = "Impressão"
        Me.tabPG_html.UseVisualStyleBackColor = True
        '
        'grpHTML
        '
        Me.grpHTML.Controls.Add(Me.webROM)
        Me.grpHTML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpHTML.Location = New System.Drawing.Point(3, 3)
        Me.grpHTML.Name = "grpHTML"
        Me.grpHTML.Size = New System.Drawing.Size(821, 717)
        Me.grpHTML.TabIndex = 0
        Me.grpHTML.TabStop = False
        Me.grpHTML.Text = " meu HTML "
        '
        'webROM
        '
        Me.webROM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webROM.Location = New System.Drawing.Point(3, 16)
        Me.webROM.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webROM.Name = "webROM"
        Me.webROM.Size = New System.Drawing.Size(815, 698)
        Me.webROM.TabIndex = 0
        '
        'txtENT_CodItem
        '
        Me.txtENT_CodItem.Location = New System.Drawing.Point(145, 81)
        Me.txtENT_CodItem.Name = "txtENT_CodItem"
        Me.txtENT_CodItem.Size = New System.Drawing.Size(100, 20)
        Me.txtENT_CodItem.TabIndex = 27
        Me.txtENT_CodItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboENT_CodItem
        '
        Me.cboENT_CodItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboENT_CodItem.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboENT_CodItem.FormattingEnabled = True
        Me.cboENT_CodItem.Location = New System.Drawing.Point(245, 80)
        Me.cboENT_CodItem.Name = "cboENT_CodItem"
        Me.cboENT_CodItem.Size = New System.Drawing.Size(535, 22)
        Me.cboENT_CodItem.TabIndex = 28
        Me.cboENT_CodItem.Visible = False
        '
        'lblENT_CodItem
        '
        Me.lblENT_CodItem.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblENT_CodItem.Location = New System.Drawing.Point(5, 81)
        Me.lblENT_CodItem.Name = "lblENT_CodItem"
        Me.lblENT_CodItem.Size = New System.Drawing.Size(140, 21)
        Me.lblENT_CodItem.TabIndex = 29
        Me.lblENT_CodItem.Text = "Item/Mercadoria"
        Me.lblENT_CodItem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblENT_CodItem.Visible = False
        '
        'frmRomaneio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(835, 749)
        Me.Controls.Add(Me.tabRomaneio)
        Me.KeyPreview = True
        Me.Name = "frmRomaneio"
        Me.Text = "Form1"
        Me.tabRomaneio.ResumeLayout(False)
        Me.tabRomaneioPgView1.ResumeLayout(False)
        Me.grpRomaneio.ResumeLayout(False)
        Me.grpRomaneio.PerformLayout()
        Me.grpNewPilha.ResumeLayout(False)
        Me.grpGrndzENT.ResumeLayout(False)
        Me.grpGrndzENT.PerformLayout()
        Me.grpGrndzSAD.ResumeLayout(False)
        Me.tabPG_html.ResumeLayout(False)
        Me.grpHTML.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabRomaneio As System.Windows.Forms.TabControl
    Friend WithEvents tabRomaneioPgView1 As System.Windows.Forms.TabPage
    Friend WithEvents tabPG_html As System.Windows.Forms.TabPage
    Friend WithEvents grpRomaneio As System.Windows.Forms.GroupBox
    Friend WithEvents dtpRomDataEmissao As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtRomDataEmissao As System.Windows.Forms.TextBox
    Friend WithEvents lblRomDataEmissao As System.Windows.Forms.Label
    Friend WithEvents txtRomNumPedido As System.Windows.Forms.TextBox
    Friend WithEvents txtRomDestino As System.Windows.Forms.TextBox
    Friend WithEvents txtRomCliente As System.Windows.Forms.TextBox
    Friend WithEvents lblRomNumPedido As System.Windows.Forms.Label
    Friend WithEvents lblRomDestino As System.Windows.Forms.Label
    Friend WithEvents lblRomCliente As System.Windows.Forms.Label
    Friend WithEvents grpPILHAs As System.Windows.Forms.GroupBox
    Friend WithEvents grpNewPilha As System.Windows.Forms.GroupBox
    Friend WithEvents btnNewPilha As System.Windows.Forms.Button
    Friend WithEvents grpGrndzENT As System.Windows.Forms.GroupBox
    Friend WithEvents txtENT_Especie As System.Windows.Forms.TextBox
    Friend WithEvents lblENT_Especie As System.Windows.Forms.Label
    Friend WithEvents txtENT_NumeroPacote As System.Windows.Forms.TextBox
    Friend WithEvents txtENT_PecasPorPacote As System.Windows.Forms.TextBox
    Friend WithEvents lblENT_NumeroPacote As System.Windows.Forms.Label
    Friend WithEvents lblENT_PecasPorPacote As System.Windows.Forms.Label
    Friend WithEvents txtGrndzENT_Cmp As System.Windows.Forms.TextBox
    Friend WithEvents txtGrndzENT_Lrg As System.Windows.Forms.TextBox
    Friend WithEvents txtGrndzENT_Esp As System.Windows.Forms.TextBox
    Friend WithEvents cboGrndzENT_Cmp As System.Windows.Forms.ComboBox
    Friend WithEvents cboGrndzENT_Lrg As System.Windows.Forms.ComboBox
    Friend WithEvents cboGrndzENT_Esp As System.Windows.Forms.ComboBox
    Friend WithEvents lblGrndzENT_Cmp As System.Windows.Forms.Label
    Friend WithEvents lblGrndzENT_Lrg As System.Windows.Forms.Label
    Friend WithEvents lblGrndzENT_Esp As System.Windows.Forms.Label
    Friend WithEvents grpGrndzSAD As System.Windows.Forms.GroupBox
    Friend WithEvents cboGrndzSAD_Volume As System.Windows.Forms.ComboBox
    Friend WithEvents lblGrndzSAD_Volume As System.Windows.Forms.Label
    Friend WithEvents grpHTML As System.Windows.Forms.GroupBox
    Friend WithEvents webROM As System.Windows.Forms.WebBrowser
    Friend WithEvents cboERP_Cliente As System.Windows.Forms.ComboBox
    Friend WithEvents lblERP_Cliente As System.Windows.Forms.Label
    Friend WithEvents txtERP_Cliente As System.Windows.Forms.TextBox
    Friend WithEvents txtENT_CodItem As System.Windows.Forms.TextBox
    Friend WithEvents cboENT_CodItem As System.Windows.Forms.ComboBox
    Friend WithEvents lblENT_CodItem As System.Windows.Forms.Label

End Class
