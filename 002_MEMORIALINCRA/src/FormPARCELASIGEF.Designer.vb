<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPARCELASIGEF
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
        Me.TXTCODIGO = New System.Windows.Forms.TextBox()
        Me.BTCOLAR = New System.Windows.Forms.Button()
        Me.BTCONSULTAR = New System.Windows.Forms.Button()
        Me.BTSAIR = New System.Windows.Forms.Button()
        Me.BTIMPORTAR = New System.Windows.Forms.Button()
        Me.BTVISUALIZAR = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TXTCODIGO
        '
        Me.TXTCODIGO.Location = New System.Drawing.Point(16, 14)
        Me.TXTCODIGO.Margin = New System.Windows.Forms.Padding(7, 5, 7, 5)
        Me.TXTCODIGO.Name = "TXTCODIGO"
        Me.TXTCODIGO.Size = New System.Drawing.Size(499, 28)
        Me.TXTCODIGO.TabIndex = 0
        '
        'BTCOLAR
        '
        Me.BTCOLAR.Location = New System.Drawing.Point(525, 12)
        Me.BTCOLAR.Name = "BTCOLAR"
        Me.BTCOLAR.Size = New System.Drawing.Size(90, 30)
        Me.BTCOLAR.TabIndex = 1
        Me.BTCOLAR.Text = "COLAR"
        Me.BTCOLAR.UseVisualStyleBackColor = True
        '
        'BTCONSULTAR
        '
        Me.BTCONSULTAR.Location = New System.Drawing.Point(16, 64)
        Me.BTCONSULTAR.Name = "BTCONSULTAR"
        Me.BTCONSULTAR.Size = New System.Drawing.Size(145, 28)
        Me.BTCONSULTAR.TabIndex = 2
        Me.BTCONSULTAR.Text = "CONSULTAR"
        Me.BTCONSULTAR.UseVisualStyleBackColor = True
        '
        'BTSAIR
        '
        Me.BTSAIR.Location = New System.Drawing.Point(525, 64)
        Me.BTSAIR.Name = "BTSAIR"
        Me.BTSAIR.Size = New System.Drawing.Size(90, 28)
        Me.BTSAIR.TabIndex = 3
        Me.BTSAIR.Text = "SAIR"
        Me.BTSAIR.UseVisualStyleBackColor = True
        '
        'BTIMPORTAR
        '
        Me.BTIMPORTAR.Location = New System.Drawing.Point(363, 64)
        Me.BTIMPORTAR.Name = "BTIMPORTAR"
        Me.BTIMPORTAR.Size = New System.Drawing.Size(152, 28)
        Me.BTIMPORTAR.TabIndex = 4
        Me.BTIMPORTAR.Text = "IMPORTAR"
        Me.BTIMPORTAR.UseVisualStyleBackColor = True
        '
        'BTVISUALIZAR
        '
        Me.BTVISUALIZAR.Location = New System.Drawing.Point(186, 64)
        Me.BTVISUALIZAR.Name = "BTVISUALIZAR"
        Me.BTVISUALIZAR.Size = New System.Drawing.Size(155, 28)
        Me.BTVISUALIZAR.TabIndex = 5
        Me.BTVISUALIZAR.Text = "VISUALIZAR"
        Me.BTVISUALIZAR.UseVisualStyleBackColor = True
        '
        'FormPARCELASIGEF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(630, 113)
        Me.Controls.Add(Me.BTVISUALIZAR)
        Me.Controls.Add(Me.BTIMPORTAR)
        Me.Controls.Add(Me.BTSAIR)
        Me.Controls.Add(Me.BTCONSULTAR)
        Me.Controls.Add(Me.BTCOLAR)
        Me.Controls.Add(Me.TXTCODIGO)
        Me.Font = New System.Drawing.Font("Lucida Console", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(7, 5, 7, 5)
        Me.Name = "FormPARCELASIGEF"
        Me.Text = "PARCELA DO SIGEF"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TXTCODIGO As System.Windows.Forms.TextBox
    Friend WithEvents BTCOLAR As System.Windows.Forms.Button
    Friend WithEvents BTCONSULTAR As System.Windows.Forms.Button
    Friend WithEvents BTSAIR As System.Windows.Forms.Button
    Friend WithEvents BTIMPORTAR As System.Windows.Forms.Button
    Friend WithEvents BTVISUALIZAR As System.Windows.Forms.Button
End Class
