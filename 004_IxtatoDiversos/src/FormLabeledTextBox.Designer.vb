<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormLabeledTextBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me._btnArquivoExcluir = New System.Windows.Forms.Button()
        Me._btnArquivoVisualizar = New System.Windows.Forms.Button()
        Me._btnArquivoInserir = New System.Windows.Forms.Button()
        Me._cboValor = New System.Windows.Forms.ComboBox()
        Me._dtpValor = New System.Windows.Forms.DateTimePicker()
        Me._txtValor = New System.Windows.Forms.TextBox()
        Me._lblRetorno = New System.Windows.Forms.Label()
        Me._lblValor = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        '_btnArquivoExcluir
        '
        Me._btnArquivoExcluir.Location = New System.Drawing.Point(1194, 0)
        Me._btnArquivoExcluir.Name = "_btnArquivoExcluir"
        Me._btnArquivoExcluir.Size = New System.Drawing.Size(20, 20)
        Me._btnArquivoExcluir.TabIndex = 6
        Me._btnArquivoExcluir.Text = "-"
        Me._btnArquivoExcluir.UseVisualStyleBackColor = True
        '
        '_btnArquivoVisualizar
        '
        Me._btnArquivoVisualizar.Location = New System.Drawing.Point(1174, 0)
        Me._btnArquivoVisualizar.Name = "_btnArquivoVisualizar"
        Me._btnArquivoVisualizar.Size = New System.Drawing.Size(20, 20)
        Me._btnArquivoVisualizar.TabIndex = 5
        Me._btnArquivoVisualizar.Text = "V"
        Me._btnArquivoVisualizar.UseVisualStyleBackColor = True
        '
        '_btnArquivoInserir
        '
        Me._btnArquivoInserir.Location = New System.Drawing.Point(1154, 0)
        Me._btnArquivoInserir.Name = "_btnArquivoInserir"
        Me._btnArquivoInserir.Size = New System.Drawing.Size(20, 20)
        Me._btnArquivoInserir.TabIndex = 4
        Me._btnArquivoInserir.Text = "+"
        Me._btnArquivoInserir.UseVisualStyleBackColor = True
        '
        '_cboValor
        '
        Me._cboValor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboValor.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboValor.FormattingEnabled = True
        Me._cboValor.Location = New System.Drawing.Point(754, 0)
        Me._cboValor.Name = "_cboValor"
        Me._cboValor.Size = New System.Drawing.Size(160, 22)
        Me._cboValor.TabIndex = 2
        '
        '_dtpValor
        '
        Me._dtpValor.Location = New System.Drawing.Point(914, 0)
        Me._dtpValor.Name = "_dtpValor"
        Me._dtpValor.Size = New System.Drawing.Size(240, 20)
        Me._dtpValor.TabIndex = 3
        Me._dtpValor.TabStop = False
        '
        '_txtValor
        '
        Me._txtValor.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtValor.Location = New System.Drawing.Point(100, 0)
        Me._txtValor.Name = "_txtValor"
        Me._txtValor.Size = New System.Drawing.Size(160, 20)
        Me._txtValor.TabIndex = 1
        '
        '_lblRetorno
        '
        Me._lblRetorno.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblRetorno.Location = New System.Drawing.Point(260, 0)
        Me._lblRetorno.Name = "_lblRetorno"
        Me._lblRetorno.Size = New System.Drawing.Size(480, 20)
        Me._lblRetorno.TabIndex = 7
        Me._lblRetorno.Text = "Retorno"
        Me._lblRetorno.Visible = False
        '
        '_lblValor
        '
        Me._lblValor.Location = New System.Drawing.Point(0, 0)
        Me._lblValor.Name = "_lblValor"
        Me._lblValor.Size = New System.Drawing.Size(100, 20)
        Me._lblValor.TabIndex = 8
        Me._lblValor.Text = "Label1"
        '
        'FormLabeledTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me._lblValor)
        Me.Controls.Add(Me._lblRetorno)
        Me.Controls.Add(Me._btnArquivoExcluir)
        Me.Controls.Add(Me._btnArquivoVisualizar)
        Me.Controls.Add(Me._btnArquivoInserir)
        Me.Controls.Add(Me._cboValor)
        Me.Controls.Add(Me._dtpValor)
        Me.Controls.Add(Me._txtValor)
        Me.Name = "FormLabeledTextBox"
        Me.Size = New System.Drawing.Size(1223, 27)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents _btnArquivoExcluir As Button
    Protected WithEvents _btnArquivoVisualizar As Button
    Protected WithEvents _btnArquivoInserir As Button
    Protected WithEvents _cboValor As ComboBox
    Protected WithEvents _dtpValor As DateTimePicker
    Protected WithEvents _txtValor As TextBox
    Friend WithEvents _lblRetorno As Label
    Protected WithEvents _lblValor As Label
End Class
