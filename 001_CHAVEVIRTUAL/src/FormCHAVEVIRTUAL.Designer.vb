<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCHAVEVIRTUAL
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCHAVEVIRTUAL))
        Me.LBLAGUARDE = New System.Windows.Forms.Label()
        Me.BTHABILITAR = New System.Windows.Forms.Button()
        Me.BTSAIR = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXTCGC = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXTEMAIL = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTVERSAO = New System.Windows.Forms.TextBox()
        Me.TXTTIPO = New System.Windows.Forms.TextBox()
        Me.TXTNSE = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LBLAGUARDE
        '
        Me.LBLAGUARDE.AutoSize = True
        Me.LBLAGUARDE.BackColor = System.Drawing.Color.Yellow
        Me.LBLAGUARDE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LBLAGUARDE.Font = New System.Drawing.Font("Microsoft Sans Serif", 33.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLAGUARDE.Location = New System.Drawing.Point(43, 219)
        Me.LBLAGUARDE.Name = "LBLAGUARDE"
        Me.LBLAGUARDE.Size = New System.Drawing.Size(276, 52)
        Me.LBLAGUARDE.TabIndex = 28
        Me.LBLAGUARDE.Text = "AGUARDE..."
        Me.LBLAGUARDE.Visible = False
        '
        'BTHABILITAR
        '
        Me.BTHABILITAR.BackColor = System.Drawing.SystemColors.MenuBar
        Me.BTHABILITAR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTHABILITAR.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTHABILITAR.Location = New System.Drawing.Point(22, 253)
        Me.BTHABILITAR.Name = "BTHABILITAR"
        Me.BTHABILITAR.Size = New System.Drawing.Size(201, 47)
        Me.BTHABILITAR.TabIndex = 26
        Me.BTHABILITAR.Text = "HABILITAR"
        Me.BTHABILITAR.UseVisualStyleBackColor = False
        '
        'BTSAIR
        '
        Me.BTSAIR.BackColor = System.Drawing.SystemColors.MenuBar
        Me.BTSAIR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTSAIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTSAIR.Location = New System.Drawing.Point(234, 253)
        Me.BTSAIR.Name = "BTSAIR"
        Me.BTSAIR.Size = New System.Drawing.Size(99, 47)
        Me.BTSAIR.TabIndex = 27
        Me.BTSAIR.Text = "SAIR"
        Me.BTSAIR.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label7.Location = New System.Drawing.Point(16, 159)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(102, 20)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "CPF / CNPJ"
        '
        'TXTCGC
        '
        Me.TXTCGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTCGC.Location = New System.Drawing.Point(22, 188)
        Me.TXTCGC.MaxLength = 14
        Me.TXTCGC.Name = "TXTCGC"
        Me.TXTCGC.Size = New System.Drawing.Size(309, 47)
        Me.TXTCGC.TabIndex = 24
        Me.TXTCGC.Text = "12345678901234"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(16, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 20)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "EMAIL"
        '
        'TXTEMAIL
        '
        Me.TXTEMAIL.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.TXTEMAIL.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTEMAIL.Location = New System.Drawing.Point(22, 116)
        Me.TXTEMAIL.Name = "TXTEMAIL"
        Me.TXTEMAIL.Size = New System.Drawing.Size(309, 29)
        Me.TXTEMAIL.TabIndex = 22
        Me.TXTEMAIL.Text = "xxxxxxxxxx@xxxx.xxx"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(248, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 20)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "VERSÃO"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(29, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 20)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "NÚMERO DE  SERIE"
        '
        'TXTVERSAO
        '
        Me.TXTVERSAO.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TXTVERSAO.Enabled = False
        Me.TXTVERSAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTVERSAO.Location = New System.Drawing.Point(252, 32)
        Me.TXTVERSAO.MaxLength = 3
        Me.TXTVERSAO.Name = "TXTVERSAO"
        Me.TXTVERSAO.Size = New System.Drawing.Size(78, 49)
        Me.TXTVERSAO.TabIndex = 18
        Me.TXTVERSAO.Text = "V15"
        '
        'TXTTIPO
        '
        Me.TXTTIPO.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TXTTIPO.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTTIPO.Location = New System.Drawing.Point(197, 32)
        Me.TXTTIPO.MaxLength = 1
        Me.TXTTIPO.Name = "TXTTIPO"
        Me.TXTTIPO.Size = New System.Drawing.Size(38, 49)
        Me.TXTTIPO.TabIndex = 17
        Me.TXTTIPO.Text = "A"
        '
        'TXTNSE
        '
        Me.TXTNSE.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TXTNSE.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTNSE.Location = New System.Drawing.Point(22, 32)
        Me.TXTNSE.MaxLength = 7
        Me.TXTNSE.Name = "TXTNSE"
        Me.TXTNSE.Size = New System.Drawing.Size(169, 49)
        Me.TXTNSE.TabIndex = 16
        Me.TXTNSE.Text = "1234567"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label5.Location = New System.Drawing.Point(227, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 31)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "-"
        '
        'FormCHAVEVIRTUAL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.MidnightBlue
        Me.ClientSize = New System.Drawing.Size(359, 326)
        Me.ControlBox = False
        Me.Controls.Add(Me.LBLAGUARDE)
        Me.Controls.Add(Me.BTHABILITAR)
        Me.Controls.Add(Me.BTSAIR)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TXTCGC)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TXTEMAIL)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TXTVERSAO)
        Me.Controls.Add(Me.TXTTIPO)
        Me.Controls.Add(Me.TXTNSE)
        Me.Controls.Add(Me.Label5)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormCHAVEVIRTUAL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "HABILITAR CHAVE VIRTUAL"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBLAGUARDE As System.Windows.Forms.Label
    Friend WithEvents BTHABILITAR As System.Windows.Forms.Button
    Friend WithEvents BTSAIR As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXTCGC As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXTEMAIL As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXTVERSAO As System.Windows.Forms.TextBox
    Friend WithEvents TXTTIPO As System.Windows.Forms.TextBox
    Friend WithEvents TXTNSE As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
