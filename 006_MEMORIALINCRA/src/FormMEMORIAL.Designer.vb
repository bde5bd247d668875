Partial Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

#Region "Código gerado pelo Windows Form Designer "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMEMORIAL))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.RB2 = New System.Windows.Forms.RadioButton
        Me.RB1 = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CMDBD = New System.Windows.Forms.Button
        Me.TXTCERTIFICA = New System.Windows.Forms.TextBox
        Me.CMDIAG = New System.Windows.Forms.Button
        Me.CMDIMPORTARPONTOS = New System.Windows.Forms.Button
        Me.CMDCONFRONTANTES = New System.Windows.Forms.Button
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.CMDEXPORTAXLS = New System.Windows.Forms.Button
        Me.CMDNOVOSDADOS = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.CMDABRIRDADOS = New System.Windows.Forms.Button
        Me.CMDQUADROANALITICO = New System.Windows.Forms.Button
        Me.CMDSELECIONARPOLILINHA = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CMDSALVARDADOS = New System.Windows.Forms.Button
        Me.Label23 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.ComboBox15 = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.ComboBox12 = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.ComboBox11 = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.ComboBox14 = New System.Windows.Forms.ComboBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.ComboBox13 = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TXTCOORDZ = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.TXTPONTO = New System.Windows.Forms.TextBox
        Me.TXTCONFRONTANTE = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.CMDINSERIRFORMATO = New System.Windows.Forms.Button
        Me.LBPONTOS = New System.Windows.Forms.ListBox
        Me.TXTCPFCNPJ = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.TXTART = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TXTCREA = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.TXTTITULO = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.TXTRESPONSAVEL = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TXTCODIGO = New System.Windows.Forms.TextBox
        Me.CMDSAIR = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.TXTIMOVEL = New System.Windows.Forms.TextBox
        Me.TXTPROPRIETARIO = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TXTMUNICIPIO = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TXTESTADO = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TXTMATRICULA = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TXTCOMARCA = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.CMDGERARMEMORIALDOCLSP = New System.Windows.Forms.Button
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.CMDVIDEOAULA = New System.Windows.Forms.Button
        Me.CMDPLANILHAODS = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RB2)
        Me.GroupBox3.Controls.Add(Me.RB1)
        Me.GroupBox3.Location = New System.Drawing.Point(123, 13)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(107, 45)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "SGL"
        '
        'RB2
        '
        Me.RB2.AutoSize = True
        Me.RB2.Location = New System.Drawing.Point(60, 20)
        Me.RB2.Name = "RB2"
        Me.RB2.Size = New System.Drawing.Size(46, 17)
        Me.RB2.TabIndex = 4
        Me.RB2.TabStop = True
        Me.RB2.Text = "GEO"
        Me.RB2.UseVisualStyleBackColor = True
        '
        'RB1
        '
        Me.RB1.AutoSize = True
        Me.RB1.Location = New System.Drawing.Point(8, 20)
        Me.RB1.Name = "RB1"
        Me.RB1.Size = New System.Drawing.Size(46, 17)
        Me.RB1.TabIndex = 3
        Me.RB1.TabStop = True
        Me.RB1.Text = "UTM"
        Me.RB1.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'CMDBD
        '
        Me.CMDBD.BackColor = System.Drawing.Color.Silver
        Me.CMDBD.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDBD.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDBD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDBD.Location = New System.Drawing.Point(420, 12)
        Me.CMDBD.Name = "CMDBD"
        Me.CMDBD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDBD.Size = New System.Drawing.Size(160, 40)
        Me.CMDBD.TabIndex = 33
        Me.CMDBD.Text = "BANCO DE DADOS"
        Me.ToolTip1.SetToolTip(Me.CMDBD, "Banco de dados de Imóveis / Proprietários / Responsáeis Tecnicos")
        Me.CMDBD.UseVisualStyleBackColor = False
        '
        'TXTCERTIFICA
        '
        Me.TXTCERTIFICA.AcceptsReturn = True
        Me.TXTCERTIFICA.BackColor = System.Drawing.SystemColors.Window
        Me.TXTCERTIFICA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTCERTIFICA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTCERTIFICA.Location = New System.Drawing.Point(438, 81)
        Me.TXTCERTIFICA.MaxLength = 0
        Me.TXTCERTIFICA.Name = "TXTCERTIFICA"
        Me.TXTCERTIFICA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTCERTIFICA.Size = New System.Drawing.Size(121, 21)
        Me.TXTCERTIFICA.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.TXTCERTIFICA, "Opcional, caso já possua.")
        '
        'CMDIAG
        '
        Me.CMDIAG.BackColor = System.Drawing.Color.DarkGray
        Me.CMDIAG.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDIAG.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDIAG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDIAG.Location = New System.Drawing.Point(286, 371)
        Me.CMDIAG.Name = "CMDIAG"
        Me.CMDIAG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDIAG.Size = New System.Drawing.Size(75, 21)
        Me.CMDIAG.TabIndex = 57
        Me.CMDIAG.Text = "Imp.Alt.GE"
        Me.ToolTip1.SetToolTip(Me.CMDIAG, "Importa Altitudes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "do Google Earth.")
        Me.CMDIAG.UseVisualStyleBackColor = True
        '
        'CMDIMPORTARPONTOS
        '
        Me.CMDIMPORTARPONTOS.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CMDIMPORTARPONTOS.BackColor = System.Drawing.Color.DarkGray
        Me.CMDIMPORTARPONTOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDIMPORTARPONTOS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.CMDIMPORTARPONTOS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDIMPORTARPONTOS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CMDIMPORTARPONTOS.Location = New System.Drawing.Point(220, 12)
        Me.CMDIMPORTARPONTOS.Name = "CMDIMPORTARPONTOS"
        Me.CMDIMPORTARPONTOS.Size = New System.Drawing.Size(160, 40)
        Me.CMDIMPORTARPONTOS.TabIndex = 32
        Me.CMDIMPORTARPONTOS.Text = "IMPORTAR PONTOS"
        Me.CMDIMPORTARPONTOS.UseVisualStyleBackColor = False
        '
        'CMDCONFRONTANTES
        '
        Me.CMDCONFRONTANTES.BackColor = System.Drawing.Color.DarkGray
        Me.CMDCONFRONTANTES.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDCONFRONTANTES.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.CMDCONFRONTANTES.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDCONFRONTANTES.Location = New System.Drawing.Point(420, 55)
        Me.CMDCONFRONTANTES.Name = "CMDCONFRONTANTES"
        Me.CMDCONFRONTANTES.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDCONFRONTANTES.Size = New System.Drawing.Size(160, 40)
        Me.CMDCONFRONTANTES.TabIndex = 34
        Me.CMDCONFRONTANTES.Text = "  CONFRONTANTES              E VERTICES   "
        Me.CMDCONFRONTANTES.UseVisualStyleBackColor = False
        '
        'ComboBox3
        '
        Me.ComboBox3.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox3.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox3.Location = New System.Drawing.Point(153, 81)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox3.Size = New System.Drawing.Size(50, 24)
        Me.ComboBox3.TabIndex = 13
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(10, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(96, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Meridiano Central"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'CMDEXPORTAXLS
        '
        Me.CMDEXPORTAXLS.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CMDEXPORTAXLS.BackColor = System.Drawing.Color.DarkGray
        Me.CMDEXPORTAXLS.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDEXPORTAXLS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDEXPORTAXLS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDEXPORTAXLS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CMDEXPORTAXLS.Location = New System.Drawing.Point(640, 12)
        Me.CMDEXPORTAXLS.Name = "CMDEXPORTAXLS"
        Me.CMDEXPORTAXLS.Size = New System.Drawing.Size(160, 40)
        Me.CMDEXPORTAXLS.TabIndex = 30
        Me.CMDEXPORTAXLS.Text = "EXPORTAR->XLS"
        Me.CMDEXPORTAXLS.UseVisualStyleBackColor = False
        '
        'CMDNOVOSDADOS
        '
        Me.CMDNOVOSDADOS.BackColor = System.Drawing.Color.DarkGray
        Me.CMDNOVOSDADOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDNOVOSDADOS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDNOVOSDADOS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDNOVOSDADOS.Location = New System.Drawing.Point(20, 55)
        Me.CMDNOVOSDADOS.Name = "CMDNOVOSDADOS"
        Me.CMDNOVOSDADOS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDNOVOSDADOS.Size = New System.Drawing.Size(160, 40)
        Me.CMDNOVOSDADOS.TabIndex = 29
        Me.CMDNOVOSDADOS.Text = "NOVOS DADOS"
        Me.CMDNOVOSDADOS.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(10, 109)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Escala=> 1:"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(158, 109)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(48, 16)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Formato"
        '
        'CMDABRIRDADOS
        '
        Me.CMDABRIRDADOS.BackColor = System.Drawing.Color.DarkGray
        Me.CMDABRIRDADOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDABRIRDADOS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDABRIRDADOS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDABRIRDADOS.Location = New System.Drawing.Point(20, 12)
        Me.CMDABRIRDADOS.Name = "CMDABRIRDADOS"
        Me.CMDABRIRDADOS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDABRIRDADOS.Size = New System.Drawing.Size(160, 40)
        Me.CMDABRIRDADOS.TabIndex = 1
        Me.CMDABRIRDADOS.Text = "ABRIR DADOS"
        Me.CMDABRIRDADOS.UseVisualStyleBackColor = False
        '
        'CMDQUADROANALITICO
        '
        Me.CMDQUADROANALITICO.BackColor = System.Drawing.Color.DarkGray
        Me.CMDQUADROANALITICO.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDQUADROANALITICO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDQUADROANALITICO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDQUADROANALITICO.Location = New System.Drawing.Point(132, 13)
        Me.CMDQUADROANALITICO.Name = "CMDQUADROANALITICO"
        Me.CMDQUADROANALITICO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDQUADROANALITICO.Size = New System.Drawing.Size(120, 50)
        Me.CMDQUADROANALITICO.TabIndex = 7
        Me.CMDQUADROANALITICO.Text = "QUADROS ANALITICOS >>>"
        Me.CMDQUADROANALITICO.UseVisualStyleBackColor = False
        '
        'CMDSELECIONARPOLILINHA
        '
        Me.CMDSELECIONARPOLILINHA.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CMDSELECIONARPOLILINHA.BackColor = System.Drawing.Color.DarkGray
        Me.CMDSELECIONARPOLILINHA.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDSELECIONARPOLILINHA.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.CMDSELECIONARPOLILINHA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDSELECIONARPOLILINHA.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CMDSELECIONARPOLILINHA.Location = New System.Drawing.Point(220, 55)
        Me.CMDSELECIONARPOLILINHA.Name = "CMDSELECIONARPOLILINHA"
        Me.CMDSELECIONARPOLILINHA.Size = New System.Drawing.Size(160, 40)
        Me.CMDSELECIONARPOLILINHA.TabIndex = 2
        Me.CMDSELECIONARPOLILINHA.Text = "SELECIONAR POLILINHA"
        Me.CMDSELECIONARPOLILINHA.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GroupBox1.Controls.Add(Me.CMDCONFRONTANTES)
        Me.GroupBox1.Controls.Add(Me.CMDBD)
        Me.GroupBox1.Controls.Add(Me.CMDIMPORTARPONTOS)
        Me.GroupBox1.Controls.Add(Me.CMDEXPORTAXLS)
        Me.GroupBox1.Controls.Add(Me.CMDNOVOSDADOS)
        Me.GroupBox1.Controls.Add(Me.CMDABRIRDADOS)
        Me.GroupBox1.Controls.Add(Me.CMDSELECIONARPOLILINHA)
        Me.GroupBox1.Controls.Add(Me.CMDSALVARDADOS)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(14, 250)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(819, 104)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        '
        'CMDSALVARDADOS
        '
        Me.CMDSALVARDADOS.BackColor = System.Drawing.Color.DarkGray
        Me.CMDSALVARDADOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDSALVARDADOS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDSALVARDADOS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDSALVARDADOS.Location = New System.Drawing.Point(640, 55)
        Me.CMDSALVARDADOS.Name = "CMDSALVARDADOS"
        Me.CMDSALVARDADOS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDSALVARDADOS.Size = New System.Drawing.Size(160, 40)
        Me.CMDSALVARDADOS.TabIndex = 3
        Me.CMDSALVARDADOS.Text = "SALVAR DADOS"
        Me.CMDSALVARDADOS.UseVisualStyleBackColor = False
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(85, 79)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(24, 24)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "W"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.GroupBox2.Controls.Add(Me.ComboBox15)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.ComboBox12)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.ComboBox11)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.ComboBox14)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.ComboBox13)
        Me.GroupBox2.Location = New System.Drawing.Point(592, 174)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(241, 61)
        Me.GroupBox2.TabIndex = 44
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Formatar Casas Decimais"
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.SystemColors.Control
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(186, 13)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(42, 16)
        Me.Label34.TabIndex = 41
        Me.Label34.Text = "Sigma"
        '
        'ComboBox15
        '
        Me.ComboBox15.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox15.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox15.Location = New System.Drawing.Point(187, 30)
        Me.ComboBox15.Name = "ComboBox15"
        Me.ComboBox15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox15.Size = New System.Drawing.Size(35, 24)
        Me.ComboBox15.TabIndex = 40
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(51, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(50, 16)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "Distancia"
        '
        'ComboBox12
        '
        Me.ComboBox12.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox12.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox12.Location = New System.Drawing.Point(53, 30)
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox12.Size = New System.Drawing.Size(35, 24)
        Me.ComboBox12.TabIndex = 39
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(6, 14)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(50, 16)
        Me.Label25.TabIndex = 36
        Me.Label25.Text = "Azimute"
        '
        'ComboBox11
        '
        Me.ComboBox11.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox11.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox11.Location = New System.Drawing.Point(8, 30)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox11.Size = New System.Drawing.Size(35, 24)
        Me.ComboBox11.TabIndex = 37
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(146, 13)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(34, 16)
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "GEO"
        '
        'ComboBox14
        '
        Me.ComboBox14.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox14.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox14.Location = New System.Drawing.Point(143, 30)
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox14.Size = New System.Drawing.Size(35, 24)
        Me.ComboBox14.TabIndex = 34
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(105, 13)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(35, 16)
        Me.Label31.TabIndex = 29
        Me.Label31.Text = "UTM"
        '
        'ComboBox13
        '
        Me.ComboBox13.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox13.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox13.Location = New System.Drawing.Point(99, 30)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox13.Size = New System.Drawing.Size(35, 24)
        Me.ComboBox13.TabIndex = 32
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(12, 13)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(70, 16)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "DATUM"
        '
        'ComboBox5
        '
        Me.ComboBox5.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox5.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox5.Location = New System.Drawing.Point(10, 125)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox5.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox5.TabIndex = 5
        '
        'ComboBox7
        '
        Me.ComboBox7.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox7.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox7.Location = New System.Drawing.Point(10, 32)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox7.Size = New System.Drawing.Size(107, 21)
        Me.ComboBox7.TabIndex = 6
        '
        'ComboBox6
        '
        Me.ComboBox6.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox6.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox6.Location = New System.Drawing.Point(115, 125)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox6.Size = New System.Drawing.Size(88, 24)
        Me.ComboBox6.TabIndex = 7
        '
        'ComboBox4
        '
        Me.ComboBox4.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox4.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox4.Location = New System.Drawing.Point(10, 81)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox4.Size = New System.Drawing.Size(72, 24)
        Me.ComboBox4.TabIndex = 8
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Monospac821 BT", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(541, 403)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(153, 16)
        Me.Label18.TabIndex = 59
        Me.Label18.Text = "M.Pos. T.Lim. CNS  Matr."
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Monospac821 BT", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(115, 403)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(100, 16)
        Me.Label17.TabIndex = 58
        Me.Label17.Text = "Dist      Azimute"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Monospac821 BT", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(422, 403)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(120, 16)
        Me.Label12.TabIndex = 56
        Me.Label12.Text = "SigmaX SigmaY SigmaZ"
        '
        'TXTCOORDZ
        '
        Me.TXTCOORDZ.AcceptsReturn = True
        Me.TXTCOORDZ.BackColor = System.Drawing.SystemColors.Window
        Me.TXTCOORDZ.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTCOORDZ.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTCOORDZ.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTCOORDZ.Location = New System.Drawing.Point(368, 371)
        Me.TXTCOORDZ.MaxLength = 12
        Me.TXTCOORDZ.Name = "TXTCOORDZ"
        Me.TXTCOORDZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTCOORDZ.Size = New System.Drawing.Size(75, 21)
        Me.TXTCOORDZ.TabIndex = 55
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Monospac821 BT", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(364, 403)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(54, 16)
        Me.Label26.TabIndex = 54
        Me.Label26.Text = "H=Coord Z"
        '
        'TXTPONTO
        '
        Me.TXTPONTO.AcceptsReturn = True
        Me.TXTPONTO.BackColor = System.Drawing.SystemColors.Window
        Me.TXTPONTO.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTPONTO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTPONTO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTPONTO.Location = New System.Drawing.Point(125, 373)
        Me.TXTPONTO.MaxLength = 12
        Me.TXTPONTO.Name = "TXTPONTO"
        Me.TXTPONTO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTPONTO.Size = New System.Drawing.Size(80, 21)
        Me.TXTPONTO.TabIndex = 46
        '
        'TXTCONFRONTANTE
        '
        Me.TXTCONFRONTANTE.AcceptsReturn = True
        Me.TXTCONFRONTANTE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXTCONFRONTANTE.BackColor = System.Drawing.SystemColors.Window
        Me.TXTCONFRONTANTE.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTCONFRONTANTE.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXTCONFRONTANTE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTCONFRONTANTE.Location = New System.Drawing.Point(552, 372)
        Me.TXTCONFRONTANTE.MaxLength = 0
        Me.TXTCONFRONTANTE.Name = "TXTCONFRONTANTE"
        Me.TXTCONFRONTANTE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTCONFRONTANTE.Size = New System.Drawing.Size(281, 21)
        Me.TXTCONFRONTANTE.TabIndex = 47
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Monospac821 BT", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(13, 403)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(55, 16)
        Me.Label15.TabIndex = 48
        Me.Label15.Text = "Vertice"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Monospac821 BT", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(69, 403)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(40, 16)
        Me.Label16.TabIndex = 49
        Me.Label16.Text = "Ponto"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Monospac821 BT", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(228, 403)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(56, 16)
        Me.Label19.TabIndex = 50
        Me.Label19.Text = "E=Coord X"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Monospac821 BT", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(293, 403)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(64, 16)
        Me.Label20.TabIndex = 51
        Me.Label20.Text = "N=Coord Y"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Monospac821 BT", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(700, 403)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(72, 16)
        Me.Label22.TabIndex = 52
        Me.Label22.Text = "Confrontante"
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ComboBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox1.Location = New System.Drawing.Point(14, 371)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox1.Size = New System.Drawing.Size(80, 21)
        Me.ComboBox1.TabIndex = 53
        '
        'CMDINSERIRFORMATO
        '
        Me.CMDINSERIRFORMATO.BackColor = System.Drawing.Color.DarkGray
        Me.CMDINSERIRFORMATO.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDINSERIRFORMATO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDINSERIRFORMATO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDINSERIRFORMATO.Location = New System.Drawing.Point(8, 13)
        Me.CMDINSERIRFORMATO.Name = "CMDINSERIRFORMATO"
        Me.CMDINSERIRFORMATO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDINSERIRFORMATO.Size = New System.Drawing.Size(110, 50)
        Me.CMDINSERIRFORMATO.TabIndex = 4
        Me.CMDINSERIRFORMATO.Text = "INSERIR FORMATO"
        Me.CMDINSERIRFORMATO.UseVisualStyleBackColor = False
        '
        'LBPONTOS
        '
        Me.LBPONTOS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBPONTOS.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LBPONTOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBPONTOS.Font = New System.Drawing.Font("Monospac821 BT", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBPONTOS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LBPONTOS.HorizontalScrollbar = True
        Me.LBPONTOS.ItemHeight = 10
        Me.LBPONTOS.Location = New System.Drawing.Point(14, 419)
        Me.LBPONTOS.Name = "LBPONTOS"
        Me.LBPONTOS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBPONTOS.Size = New System.Drawing.Size(819, 154)
        Me.LBPONTOS.TabIndex = 45
        '
        'TXTCPFCNPJ
        '
        Me.TXTCPFCNPJ.AcceptsReturn = True
        Me.TXTCPFCNPJ.BackColor = System.Drawing.SystemColors.Window
        Me.TXTCPFCNPJ.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTCPFCNPJ.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTCPFCNPJ.Location = New System.Drawing.Point(329, 81)
        Me.TXTCPFCNPJ.MaxLength = 0
        Me.TXTCPFCNPJ.Name = "TXTCPFCNPJ"
        Me.TXTCPFCNPJ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTCPFCNPJ.Size = New System.Drawing.Size(100, 21)
        Me.TXTCPFCNPJ.TabIndex = 40
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.Control
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(329, 65)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(72, 16)
        Me.Label33.TabIndex = 41
        Me.Label33.Text = "CPF/CNPJ"
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.Control
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(438, 65)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(121, 16)
        Me.Label32.TabIndex = 39
        Me.Label32.Text = "Certificação"
        '
        'TXTART
        '
        Me.TXTART.AcceptsReturn = True
        Me.TXTART.BackColor = System.Drawing.SystemColors.Window
        Me.TXTART.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTART.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTART.Location = New System.Drawing.Point(462, 193)
        Me.TXTART.MaxLength = 0
        Me.TXTART.Name = "TXTART"
        Me.TXTART.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTART.Size = New System.Drawing.Size(97, 21)
        Me.TXTART.TabIndex = 35
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(464, 176)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(67, 16)
        Me.Label27.TabIndex = 37
        Me.Label27.Text = "ART:"
        '
        'TXTCREA
        '
        Me.TXTCREA.AcceptsReturn = True
        Me.TXTCREA.BackColor = System.Drawing.SystemColors.Window
        Me.TXTCREA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTCREA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTCREA.Location = New System.Drawing.Point(331, 193)
        Me.TXTCREA.MaxLength = 0
        Me.TXTCREA.Name = "TXTCREA"
        Me.TXTCREA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTCREA.Size = New System.Drawing.Size(119, 21)
        Me.TXTCREA.TabIndex = 34
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(328, 176)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(79, 16)
        Me.Label28.TabIndex = 36
        Me.Label28.Text = "CREA:"
        '
        'TXTTITULO
        '
        Me.TXTTITULO.AcceptsReturn = True
        Me.TXTTITULO.BackColor = System.Drawing.SystemColors.Window
        Me.TXTTITULO.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTTITULO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTTITULO.Location = New System.Drawing.Point(193, 193)
        Me.TXTTITULO.MaxLength = 0
        Me.TXTTITULO.Name = "TXTTITULO"
        Me.TXTTITULO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTTITULO.Size = New System.Drawing.Size(125, 21)
        Me.TXTTITULO.TabIndex = 32
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(195, 176)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(123, 16)
        Me.Label29.TabIndex = 33
        Me.Label29.Text = "Titulo do Responsável:"
        '
        'TXTRESPONSAVEL
        '
        Me.TXTRESPONSAVEL.AcceptsReturn = True
        Me.TXTRESPONSAVEL.BackColor = System.Drawing.SystemColors.Window
        Me.TXTRESPONSAVEL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTRESPONSAVEL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTRESPONSAVEL.Location = New System.Drawing.Point(8, 193)
        Me.TXTRESPONSAVEL.MaxLength = 0
        Me.TXTRESPONSAVEL.Name = "TXTRESPONSAVEL"
        Me.TXTRESPONSAVEL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTRESPONSAVEL.Size = New System.Drawing.Size(179, 21)
        Me.TXTRESPONSAVEL.TabIndex = 31
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(10, 176)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(150, 16)
        Me.Label30.TabIndex = 30
        Me.Label30.Text = "Responsável Técnico:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(137, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Codigo Credenciamento"
        '
        'TXTCODIGO
        '
        Me.TXTCODIGO.AcceptsReturn = True
        Me.TXTCODIGO.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.TXTCODIGO.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTCODIGO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTCODIGO.Location = New System.Drawing.Point(10, 32)
        Me.TXTCODIGO.MaxLength = 5
        Me.TXTCODIGO.Name = "TXTCODIGO"
        Me.TXTCODIGO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTCODIGO.Size = New System.Drawing.Size(108, 21)
        Me.TXTCODIGO.TabIndex = 0
        '
        'CMDSAIR
        '
        Me.CMDSAIR.BackColor = System.Drawing.Color.DarkGray
        Me.CMDSAIR.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDSAIR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDSAIR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDSAIR.Location = New System.Drawing.Point(699, 13)
        Me.CMDSAIR.Name = "CMDSAIR"
        Me.CMDSAIR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDSAIR.Size = New System.Drawing.Size(110, 50)
        Me.CMDSAIR.TabIndex = 0
        Me.CMDSAIR.Text = "S A I R "
        Me.CMDSAIR.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(140, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Imovel"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.TXTCPFCNPJ)
        Me.Frame1.Controls.Add(Me.Label33)
        Me.Frame1.Controls.Add(Me.TXTCERTIFICA)
        Me.Frame1.Controls.Add(Me.Label32)
        Me.Frame1.Controls.Add(Me.TXTART)
        Me.Frame1.Controls.Add(Me.Label27)
        Me.Frame1.Controls.Add(Me.TXTCREA)
        Me.Frame1.Controls.Add(Me.Label28)
        Me.Frame1.Controls.Add(Me.TXTTITULO)
        Me.Frame1.Controls.Add(Me.Label29)
        Me.Frame1.Controls.Add(Me.TXTRESPONSAVEL)
        Me.Frame1.Controls.Add(Me.Label30)
        Me.Frame1.Controls.Add(Me.TXTCODIGO)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.TXTIMOVEL)
        Me.Frame1.Controls.Add(Me.TXTPROPRIETARIO)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.TXTMUNICIPIO)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.TXTESTADO)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.TXTMATRICULA)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Frame1.Controls.Add(Me.TXTCOMARCA)
        Me.Frame1.Controls.Add(Me.Label8)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(14, 10)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(570, 225)
        Me.Frame1.TabIndex = 41
        Me.Frame1.TabStop = False
        '
        'TXTIMOVEL
        '
        Me.TXTIMOVEL.AcceptsReturn = True
        Me.TXTIMOVEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TXTIMOVEL.BackColor = System.Drawing.SystemColors.Window
        Me.TXTIMOVEL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTIMOVEL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTIMOVEL.Location = New System.Drawing.Point(138, 32)
        Me.TXTIMOVEL.MaxLength = 0
        Me.TXTIMOVEL.Name = "TXTIMOVEL"
        Me.TXTIMOVEL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTIMOVEL.Size = New System.Drawing.Size(421, 21)
        Me.TXTIMOVEL.TabIndex = 2
        '
        'TXTPROPRIETARIO
        '
        Me.TXTPROPRIETARIO.AcceptsReturn = True
        Me.TXTPROPRIETARIO.BackColor = System.Drawing.SystemColors.Window
        Me.TXTPROPRIETARIO.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTPROPRIETARIO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTPROPRIETARIO.Location = New System.Drawing.Point(10, 81)
        Me.TXTPROPRIETARIO.MaxLength = 0
        Me.TXTPROPRIETARIO.Name = "TXTPROPRIETARIO"
        Me.TXTPROPRIETARIO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTPROPRIETARIO.Size = New System.Drawing.Size(313, 21)
        Me.TXTPROPRIETARIO.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(10, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(152, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Proprietario"
        '
        'TXTMUNICIPIO
        '
        Me.TXTMUNICIPIO.AcceptsReturn = True
        Me.TXTMUNICIPIO.BackColor = System.Drawing.SystemColors.Window
        Me.TXTMUNICIPIO.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTMUNICIPIO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTMUNICIPIO.Location = New System.Drawing.Point(10, 129)
        Me.TXTMUNICIPIO.MaxLength = 0
        Me.TXTMUNICIPIO.Name = "TXTMUNICIPIO"
        Me.TXTMUNICIPIO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTMUNICIPIO.Size = New System.Drawing.Size(260, 21)
        Me.TXTMUNICIPIO.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(152, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Municipio"
        '
        'TXTESTADO
        '
        Me.TXTESTADO.AcceptsReturn = True
        Me.TXTESTADO.BackColor = System.Drawing.SystemColors.Window
        Me.TXTESTADO.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTESTADO.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTESTADO.Location = New System.Drawing.Point(281, 129)
        Me.TXTESTADO.MaxLength = 0
        Me.TXTESTADO.Name = "TXTESTADO"
        Me.TXTESTADO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTESTADO.Size = New System.Drawing.Size(40, 21)
        Me.TXTESTADO.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(281, 113)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Estado"
        '
        'TXTMATRICULA
        '
        Me.TXTMATRICULA.AcceptsReturn = True
        Me.TXTMATRICULA.BackColor = System.Drawing.SystemColors.Window
        Me.TXTMATRICULA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTMATRICULA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTMATRICULA.Location = New System.Drawing.Point(438, 129)
        Me.TXTMATRICULA.MaxLength = 0
        Me.TXTMATRICULA.Name = "TXTMATRICULA"
        Me.TXTMATRICULA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTMATRICULA.Size = New System.Drawing.Size(121, 21)
        Me.TXTMATRICULA.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(438, 113)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Matricula"
        '
        'TXTCOMARCA
        '
        Me.TXTCOMARCA.AcceptsReturn = True
        Me.TXTCOMARCA.BackColor = System.Drawing.SystemColors.Window
        Me.TXTCOMARCA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TXTCOMARCA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TXTCOMARCA.Location = New System.Drawing.Point(329, 129)
        Me.TXTCOMARCA.MaxLength = 0
        Me.TXTCOMARCA.Name = "TXTCOMARCA"
        Me.TXTCOMARCA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TXTCOMARCA.Size = New System.Drawing.Size(100, 21)
        Me.TXTCOMARCA.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(329, 113)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Comarca"
        '
        'CMDGERARMEMORIALDOCLSP
        '
        Me.CMDGERARMEMORIALDOCLSP.BackColor = System.Drawing.Color.DarkGray
        Me.CMDGERARMEMORIALDOCLSP.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDGERARMEMORIALDOCLSP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDGERARMEMORIALDOCLSP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDGERARMEMORIALDOCLSP.Location = New System.Drawing.Point(263, 13)
        Me.CMDGERARMEMORIALDOCLSP.Name = "CMDGERARMEMORIALDOCLSP"
        Me.CMDGERARMEMORIALDOCLSP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDGERARMEMORIALDOCLSP.Size = New System.Drawing.Size(140, 50)
        Me.CMDGERARMEMORIALDOCLSP.TabIndex = 6
        Me.CMDGERARMEMORIALDOCLSP.Text = "MEMORIAIS >>>"
        Me.CMDGERARMEMORIALDOCLSP.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.GroupBox3)
        Me.Frame2.Controls.Add(Me.ComboBox3)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me.Label10)
        Me.Frame2.Controls.Add(Me.Label11)
        Me.Frame2.Controls.Add(Me.Label23)
        Me.Frame2.Controls.Add(Me.Label24)
        Me.Frame2.Controls.Add(Me.ComboBox5)
        Me.Frame2.Controls.Add(Me.ComboBox7)
        Me.Frame2.Controls.Add(Me.ComboBox6)
        Me.Frame2.Controls.Add(Me.ComboBox4)
        Me.Frame2.Controls.Add(Me.Label13)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(590, 9)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(243, 162)
        Me.Frame2.TabIndex = 42
        Me.Frame2.TabStop = False
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(150, 64)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(57, 16)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Hemisferio"
        '
        'Frame4
        '
        Me.Frame4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Frame4.Controls.Add(Me.CMDVIDEOAULA)
        Me.Frame4.Controls.Add(Me.CMDPLANILHAODS)
        Me.Frame4.Controls.Add(Me.CMDGERARMEMORIALDOCLSP)
        Me.Frame4.Controls.Add(Me.CMDSAIR)
        Me.Frame4.Controls.Add(Me.CMDINSERIRFORMATO)
        Me.Frame4.Controls.Add(Me.CMDQUADROANALITICO)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(14, 584)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(819, 70)
        Me.Frame4.TabIndex = 40
        Me.Frame4.TabStop = False
        '
        'CMDVIDEOAULA
        '
        Me.CMDVIDEOAULA.BackColor = System.Drawing.Color.LightGray
        Me.CMDVIDEOAULA.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDVIDEOAULA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDVIDEOAULA.Location = New System.Drawing.Point(575, 13)
        Me.CMDVIDEOAULA.Name = "CMDVIDEOAULA"
        Me.CMDVIDEOAULA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDVIDEOAULA.Size = New System.Drawing.Size(110, 50)
        Me.CMDVIDEOAULA.TabIndex = 26
        Me.CMDVIDEOAULA.Text = "VIDEO AULAS >>>"
        Me.CMDVIDEOAULA.UseVisualStyleBackColor = False
        '
        'CMDPLANILHAODS
        '
        Me.CMDPLANILHAODS.BackColor = System.Drawing.Color.DarkGray
        Me.CMDPLANILHAODS.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDPLANILHAODS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDPLANILHAODS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDPLANILHAODS.Location = New System.Drawing.Point(415, 13)
        Me.CMDPLANILHAODS.Name = "CMDPLANILHAODS"
        Me.CMDPLANILHAODS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDPLANILHAODS.Size = New System.Drawing.Size(140, 50)
        Me.CMDPLANILHAODS.TabIndex = 20
        Me.CMDPLANILHAODS.Text = "PLANILHA  ODS >>>"
        Me.CMDPLANILHAODS.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(99, 376)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(25, 16)
        Me.Label21.TabIndex = 60
        Me.Label21.Text = "=>"
        '
        'FormMEMORIAL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(846, 662)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TXTCOORDZ)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.TXTPONTO)
        Me.Controls.Add(Me.TXTCONFRONTANTE)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.LBPONTOS)
        Me.Controls.Add(Me.CMDIAG)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Label21)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMEMORIAL"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MEMORIAL INCRA"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
