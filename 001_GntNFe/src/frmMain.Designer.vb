<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.grpFeedBack = New System.Windows.Forms.GroupBox()
        Me.txtFeedBack = New System.Windows.Forms.TextBox()
        Me.grpFeedBack.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpFeedBack
        '
        Me.grpFeedBack.Controls.Add(Me.txtFeedBack)
        Me.grpFeedBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFeedBack.Location = New System.Drawing.Point(0, 0)
        Me.grpFeedBack.Name = "grpFeedBack"
        Me.grpFeedBack.Size = New System.Drawing.Size(891, 449)
        Me.grpFeedBack.TabIndex = 0
        Me.grpFeedBack.TabStop = False
        Me.grpFeedBack.Text = "NF-e FeedBack"
        '
        'txtFeedBack
        '
        Me.txtFeedBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFeedBack.Font = New System.Drawing.Font("Lucida Console", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFeedBack.Location = New System.Drawing.Point(3, 16)
        Me.txtFeedBack.Multiline = True
        Me.txtFeedBack.Name = "txtFeedBack"
        Me.txtFeedBack.ReadOnly = True
        Me.txtFeedBack.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFeedBack.Size = New System.Drawing.Size(885, 430)
        Me.txtFeedBack.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(891, 449)
        Me.Controls.Add(Me.grpFeedBack)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Emissor NF-e Ixtato"
        Me.grpFeedBack.ResumeLayout(False)
        Me.grpFeedBack.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpFeedBack As GroupBox
    Friend WithEvents txtFeedBack As TextBox
End Class
