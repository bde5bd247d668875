' Event code for the memorial form. Load fills each combo box with fixed option lists and
' defaults, then reads and writes back the registry settings through LE_VAR_REGX and GR_VAR_REGX.
' Most buttons put an action code in the shared XTIPO and save it with GR_VAR_REGX before closing
' the form. Some buttons run VERIFICADADOSX first and stop while XFLAGVERIFICA is still True. The
' point editor keeps parallel per-point arrays indexed by ILBP: the text boxes and ComboBox1 write
' into those arrays, and LBPONTOS_ATUALIZA rebuilds the list box from them after every edit.
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32
Partial Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

#Region "Código gerado pelo Windows Form Designer"
    Public WithEvents TXTRESPONSAVEL As System.Windows.Forms.TextBox
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents TXTCODIGO As System.Windows.Forms.TextBox
    Public WithEvents CMDSAIR As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents TXTIMOVEL As System.Windows.Forms.TextBox
    Public WithEvents TXTPROPRIETARIO As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents TXTMUNICIPIO As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents TXTESTADO As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents TXTMATRICULA As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents TXTCOMARCA As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' These button fields are declared WithEvents, which is what lets the Handles clauses further
    ''' down attach to them.
    ''' </summary>
    Public WithEvents CMDGERARMEMORIALDOCLSP As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents CMDVIDEOAULA As System.Windows.Forms.Button
    Public WithEvents CMDPLANILHAODS As System.Windows.Forms.Button
    Public WithEvents Label21 As System.Windows.Forms.Label
#End Region

    ''' <summary>
    ''' Each list array is copied into its combo with AddRange, and a default is set through the
    ''' combo's Text. The registry round trip follows, and it can end with the form closing itself
    ''' when XTIPO is 101.
    ''' </summary>
    Private Sub FormMEMORIAL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'DIADOS/CORINGAS
        XFLAGVERIFICA = True
        ' ComboBox1_SelectedIndexChanged splices only the first character of these labels into the
        ' point code, so "V-Vertice" contributes just "V".
        XLPONTO(0) = "M-Marco"
        XLPONTO(1) = "P-Ponto"
        XLPONTO(2) = "V-Vertice"
        XLPONTO(3) = "O-Paralelo"
        XLPONTO(4) = "R-Registro"
        ComboBox1.Items.AddRange(XLPONTO)
        ComboBox1.Text = XLPONTO(0)

        ' XLSITUA and XLSITUAX are parallel: the label at index i pairs with the phrase at the
        ' same index, and the phrases keep placeholders such as XXXX for the user to replace.
        XLSITUA(0) = "Estrada"
        XLSITUA(1) = "Corrego"
        XLSITUA(2) = "Fazenda"
        XLSITUA(3) = "Propriedade"
        XLSITUA(4) = "Propriedade e Propriedade"
        XLSITUA(5) = "Outros"
        XLSITUAX(0) = " no limite da faixa de domínio da Estrada XXXX, que liga XXXX e YYYYY "
        XLSITUAX(1) = " na margem esquerda do Córrego XXXX "
        XLSITUAX(2) = " na divisa da Fazenda XXXX, código do imovel ZZZ "
        XLSITUAX(3) = " nos limites da propriedade de FULANOXXXX  "
        XLSITUAX(4) = " nos limites da propriedade de FULANOXXXX e nos limites da propriedade de CICRANOYYYY "
        XLSITUAX(5) = " na XXXXXXX "

        ' XLCONFRO and XLCONFROX form a second pair of parallel arrays, with five entries against
        ' six in XLSITUA.
        XLCONFRO(0) = "Estrada"
        XLCONFRO(1) = "Corrego"
        XLCONFRO(2) = "Fazenda"
        XLCONFRO(3) = "Propriedade"
        XLCONFRO(4) = "Outros"
        XLCONFROX(0) = " pelo limite da faixa de domínio da Estrada XXXX "
        XLCONFROX(1) = " pelo referido córrego a montante "
        XLCONFROX(2) = " confrontando com a Fazenda XXXX "
        XLCONFROX(3) = " confrontando com a propriedade de FULANOXXX "
        XLCONFROX(4) = " confrontando com XXXXXXX "

        ' The values run from 33 to 75 in steps of 6, which gives eight entries, and the default
        ' picked below is 51.
        XLMC(0) = "33"
        XLMC(1) = "39"
        XLMC(2) = "45"
        XLMC(3) = "51"
        XLMC(4) = "57"
        XLMC(5) = "63"
        XLMC(6) = "69"
        XLMC(7) = "75"
        ComboBox4.Items.AddRange(XLMC)
        ComboBox4.Text = "51"

        XLHE(0) = "N"
        XLHE(1) = "S"
        ComboBox3.Items.AddRange(XLHE)
        ComboBox3.Text = "S"

        ' There are twenty entries from 100 to 100000, and the default picked below is 2000.
        XLESC(0) = "100"
        XLESC(1) = "125"
        XLESC(2) = "200"
        XLESC(3) = "250"
        XLESC(4) = "500"
        XLESC(5) = "750"
        XLESC(6) = "1000"
        XLESC(7) = "1250"
        XLESC(8) = "2000"
        XLESC(9) = "2500"
        XLESC(10) = "5000"
        XLESC(11) = "7500"
        XLESC(12) = "10000"
        XLESC(13) = "12500"
        XLESC(14) = "15000"
        XLESC(15) = "20000"
        XLESC(16) = "25000"
        XLESC(17) = "50000"
        XLESC(18) = "75000"
        XLESC(19) = "100000"
        ComboBox5.Items.AddRange(XLESC)
        ComboBox5.Text = "2000"

        XLFOR(0) = "A0"
        XLFOR(1) = "A1"
        XLFOR(2) = "A2"
        XLFOR(3) = "A3"
        XLFOR(4) = "A4H"
        XLFOR(5) = "A4V"
        ComboBox6.Items.AddRange(XLFOR)
        ComboBox6.Text = "A0"

        ' IDATUM = 3 selects "SIRGAS2000". XDATUM is set to the same entry so both agree before
        ' ComboBox7's handler takes over keeping them in sync.
        XLDATUM(0) = "SAD-69"
        XLDATUM(1) = "Córrego Alegre"
        XLDATUM(2) = "WGS-84"
        XLDATUM(3) = "SIRGAS2000"
        IDATUM = 3
        ComboBox7.Items.AddRange(XLDATUM)
        ComboBox7.Text = XLDATUM(IDATUM)
        XDATUM = XLDATUM(IDATUM)
        ' This list starts at "-1", so the item at index i stands for i - 1. ComboBox11's handler
        ' subtracts 1 to get the number back; for example, picking "2" at index 3 gives NCDA = 2.
        XLNCDA(0) = "-1"
        XLNCDA(1) = "0"
        XLNCDA(2) = "1"
        XLNCDA(3) = "2"
        XLNCDA(4) = "3"
        XLNCDA(5) = "4"
        ComboBox11.Items.AddRange(XLNCDA)
        ComboBox11.Text = "0"

        ' In this list and the three that follow, index and displayed value are equal, so their
        ' handlers store SelectedIndex directly.
        XLNCDD(0) = "0"
        XLNCDD(1) = "1"
        XLNCDD(2) = "2"
        XLNCDD(3) = "3"
        XLNCDD(4) = "4"
        ComboBox12.Items.AddRange(XLNCDD)
        ComboBox12.Text = "2"

        XLNCDC(0) = "0"
        XLNCDC(1) = "1"
        XLNCDC(2) = "2"
        XLNCDC(3) = "3"
        XLNCDC(4) = "4"
        ComboBox13.Items.AddRange(XLNCDC)
        ComboBox13.Text = "3"

        XLNCDG(0) = "0"
        XLNCDG(1) = "1"
        XLNCDG(2) = "2"
        XLNCDG(3) = "3"
        XLNCDG(4) = "4"
        ComboBox14.Items.AddRange(XLNCDG)
        ComboBox14.Text = "3"

        XLNCDS(0) = "0"
        XLNCDS(1) = "1"
        XLNCDS(2) = "2"
        XLNCDS(3) = "3"
        XLNCDS(4) = "4"
        ComboBox15.Items.AddRange(XLNCDS)
        ComboBox15.Text = "2"

        ' REGISTRO
        Try
            ' Settings are read and then written straight back. If either step throws, the whole
            ' MEMORIALINCRA key under Software\Valnero is deleted and FLAGOK stays False.
            LE_VAR_REGX()
            GR_VAR_REGX()
            ' FLAGOK becomes True only when both the read and the write-back completed without
            ' throwing.
            FLAGOK = True
        'ERRO
        Catch
            ' The shared K_MEMREG handle is closed, if it was opened, before the key tree beneath
            ' it is removed.
            If Not IsNothing(K_MEMREG) Then K_MEMREG.Close()
            Dim K_MEM As RegistryKey
            K_MEM = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Valnero", True)
            K_MEM.DeleteSubKeyTree("MEMORIALINCRA") ' Se nao funcionar essa "LINHA" apague manualmente a chave
            K_MEM.Close()
            FLAGOK = False
            MsgBox("*** ERRO NA LEITURA/GRAVAÇÃO DE DADOS DO REGISTRO! *** CLIQUE EM SAIR E EXECUTE O MEMORIAL NOVAMENTE.", vbExclamation)

        End Try

        ' CRIA RTF SE O CANCEL FOI CLICADO
        If XTIPO = 101 Then
            ' Only XTIPO 101 triggers this. Saving 102 before closing means the conversion does
            ' not run again when the form next loads.
            CRTFTXT2()
            XTIPO = 102
            GR_VAR_REGX()
            Close()
        End If

    End Sub ' FIM FormMEMORIAL_Load

    ''' <summary>
    ''' Loads XARQRTF into an off-screen RichTextBox so that its Text property gives the document
    ''' without RTF formatting. It then turns each line feed into CR LF, so "a" LF "b" becomes "a"
    ''' CR LF "b", and writes the result to XARQTXT. Only the write step is inside the Try.
    ''' </summary>
    Private Sub CRTFTXT2()
        ' INICIO CRIACAO TXTEDITOR NO LUGAR DO RTF
        Dim RTB As New RichTextBox
        Dim SB As New System.Text.StringBuilder
        RTB.LoadFile(XARQRTF, RichTextBoxStreamType.RichText)
        SB.Append(RTB.Text).Replace(vbLf, vbCrLf)
        Try
            Dim FILE As New System.IO.StreamWriter(XARQTXT)
            FILE.Write(SB.ToString())
            FILE.Close()
            SB = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' FIM CRIACAO TXT
    End Sub

    Private Sub CMDABRIRDADOS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDABRIRDADOS.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ReadOnlyChecked = True
        OpenFileDialog1.Title = "Selecione Arquivo de Memorial INCRA.."
        OpenFileDialog1.FileName = XARQM

        OpenFileDialog1.DefaultExt = "MEM"
        OpenFileDialog1.Filter = "Arquivo de Memorial INCRA (*.MEM) |*.MEM"
        ' A cancel returns before anything below, so the fields, XTIPO and the registry stay as
        ' they were.
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' The code 1 is saved before the stale values are removed and before the new file name is
        ' known.
        XTIPO = 1

        Call GR_VAR_REGX()
        ' The settings key is reopened with write access so that values can be deleted from it.
        K_MEMREG = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(MEMREG, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)

        ' REMOVER ULTIMOS DE XARQ 1 E 2
        Dim ZK_MEMREG() As String
        Dim ZY As String
        ZK_MEMREG = K_MEMREG.GetValueNames

        For Each ZY In ZK_MEMREG
            ' Mid is 1-based, so this tests the first three characters. A name shorter than three
            ' characters comes back whole and cannot match.
            If Mid(ZY, 1, 3) = "YHH" Then
                K_MEMREG.DeleteValue(ZY)
            End If
        Next
        K_MEMREG.Close()

        ' Unlike the other actions, opening a file keeps the form open; LER_DADOSX then reads from
        ' the newly set XARQM.
        XARQM = OpenFileDialog1.FileName
        Text = "MEMORIAL INCRA * " + XARQM
        Call LER_DADOSX()
    End Sub

    Private Sub CMDNOVOSDADOS_Click(sender As System.Object, e As System.EventArgs) Handles CMDNOVOSDADOS.Click
        ' This action and the ones up to CMDCONFRONTANTES skip VERIFICADADOSX. They only store
        ' their code and close the form.
        XTIPO = 2
        Call GR_VAR_REGX()
        Close()
    End Sub

    Private Sub CMDSELECIONARPOLILINHA_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDSELECIONARPOLILINHA.Click
        ' An empty point type would be saved as-is, so "M-Marco" is filled in first.
        If Len(ComboBox1.Text) < 1 Then ComboBox1.Text = XLPONTO(0)
        XTIPO = 20
        Call GR_VAR_REGX()
        Close()
    End Sub

    Private Sub CMDIMPORTARPONTOS_Click(sender As System.Object, e As System.EventArgs) Handles CMDIMPORTARPONTOS.Click
        XTIPO = 21
        Call GR_VAR_REGX()
        Close()
    End Sub

    Private Sub CMDVERTCONFR_Click(sender As System.Object, e As System.EventArgs)
        XTIPO = 30
        Call GR_VAR_REGX()
        Close()
    End Sub

    Private Sub CMDEXPORTAXLS_Click_1(sender As System.Object, e As System.EventArgs) Handles CMDEXPORTAXLS.Click
        XTIPO = 31
        Call GR_VAR_REGX()
        Close()
    End Sub

    Private Sub CMDCONFRONTANTES_Click(sender As System.Object, e As System.EventArgs) Handles CMDCONFRONTANTES.Click
        XTIPO = 33
        Call GR_VAR_REGX()
        Close()
    End Sub

    Private Sub CMDSALVARDADOS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDSALVARDADOS.Click
        SaveFileDialog1.Title = "Selecione Arquivo de Memorial..."
        SaveFileDialog1.Filter = "Arquivo de Memorial (*.MEM) |*.MEM"
        SaveFileDialog1.FileName = XARQM
        ' A cancel leaves XARQM and its file as they were.
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' XARQM is replaced only after OK, and GRAVAR_DADOSX then writes the data to that path.
        XARQM = SaveFileDialog1.FileName
        Text = "MEMORIAL INCRA * " + XARQM
        GRAVAR_DADOSX()

    End Sub

    Private Sub CMDQUADROANALITICO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDQUADROANALITICO.Click
        ' If VERIFICADADOSX leaves XFLAGVERIFICA True, the form stays open and XTIPO is left
        ' unchanged.
        VERIFICADADOSX()
        If XFLAGVERIFICA Then Exit Sub
        XTIPO = 4
        Call GR_VAR_REGX()
        Close()
    End Sub

    Private Sub CMDGERARMEMORIALDOCLSP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDGERARMEMORIALDOCLSP.Click
        VERIFICADADOSX()
        If XFLAGVERIFICA Then Exit Sub
        XTIPO = 5
        Call GR_VAR_REGX()
        Close()
    End Sub

    Private Sub CMDINSERIRFORMATO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CMDINSERIRFORMATO.Click
        VERIFICADADOSX()
        If XFLAGVERIFICA Then Exit Sub
        XTIPO = 6
        Call GR_VAR_REGX()
        Close()
    End Sub


    Private Sub CMDIAG_Click(sender As System.Object, e As System.EventArgs) Handles CMDIAG.Click
        ' The user is asked to confirm before the data is checked. Answering No returns with no
        ' verification and no change to XTIPO.
        If MsgBox("Estas altitudes são apenas para estudo!" & Chr(13) & Chr(10) & "Importa altitudes do Google Earth?", vbYesNo) = MsgBoxResult.Yes Then
            VERIFICADADOSX()
            If XFLAGVERIFICA Then Exit Sub
            XTIPO = 7
            Call GR_VAR_REGX()
            Close()
        Else
            Exit Sub
        End If

    End Sub


    Private Sub CMDPLANILHAODS_Click(sender As System.Object, e As System.EventArgs) Handles CMDPLANILHAODS.Click
        VERIFICADADOSX()
        If XFLAGVERIFICA Then Exit Sub
        XTIPO = 9
        Call GR_VAR_REGX()
        Close()
    End Sub

    ''' <summary>
    ''' Replaces only the fifth character of the point code with the chosen type letter. For
    ''' example, "0001M0001" becomes "0001P0001" for "P-Ponto", while a three-character "ABC"
    ''' becomes "ABCP". Setting TXTPONTO.Text also fires TXTPONTO_TextChanged, which stores the
    ''' value and refreshes the list as well.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If TXTPONTO.Text = "" Then Exit Sub
        Dim J As Integer
        Dim ZX As String
        J = ComboBox1.SelectedIndex
        If J > 4 Then MsgBox(J)
        ZX = Mid(XLPONTO(J), 1, 1)
        TXTPONTO.Text = Mid(TXTPONTO.Text, 1, 4) + ZX + Mid(TXTPONTO.Text, 6)
        XPONTO(ILBP) = TXTPONTO.Text
        ' The first and last entries of XPONTO are kept equal, so editing either one copies the
        ' value to the other.
        If ILBP = 0 Then XPONTO(XNPT - 1) = XPONTO(ILBP)
        If ILBP = XNPT - 1 Then XPONTO(0) = XPONTO(ILBP)
        LBPONTOS_ATUALIZA()

    End Sub

    Private Sub ComboBox7_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        Dim J As Integer
        J = ComboBox7.SelectedIndex
        ' An index of -1 leaves XDATUM unchanged but is still copied into IDATUM.
        If J >= 0 Then XDATUM = XLDATUM(J)
        IDATUM = J
    End Sub

    Private Sub ComboBox11_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox11.SelectedIndexChanged
        ' This undoes the -1 offset of XLNCDA, so index 0 ("-1") gives NCDA = -1.
        NCDA = ComboBox11.SelectedIndex - 1
        LBPONTOS_ATUALIZA()
    End Sub

    Private Sub ComboBox12_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox12.SelectedIndexChanged
        NCDD = ComboBox12.SelectedIndex
        LBPONTOS_ATUALIZA()
        ' Beyond refreshing the list, a change here also reruns SUB_PERIMETRO.
        SUB_PERIMETRO()
    End Sub

    Private Sub ComboBox13_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox13.SelectedIndexChanged
        NCDC = ComboBox13.SelectedIndex
        LBPONTOS_ATUALIZA()
    End Sub

    Private Sub ComboBox14_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox14.SelectedIndexChanged
        NCDG = ComboBox14.SelectedIndex
        LBPONTOS_ATUALIZA()
    End Sub

    Private Sub ComboBox15_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox15.SelectedIndexChanged
        NCDS = ComboBox15.SelectedIndex
        LBPONTOS_ATUALIZA()
    End Sub

    Private Sub LBPONTOS_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LBPONTOS.SelectedIndexChanged

        ' The point type list is rebuilt each time a new row is selected.
        ComboBox1.Items.Clear()
        ComboBox1.Items.AddRange(XLPONTO)

        ILBP = LBPONTOS.SelectedIndex
        ' Each assignment below fires that text box's TextChanged handler when the text actually
        ' changes. Those handlers write the value back at ILBP and rebuild the list, which is why
        ' the selection is set again afterward.
        TXTPONTO.Text = XPONTO(ILBP)
        TXTCONFRONTANTE.Text = XCONFRONTA(ILBP)
        TXTCOORDZ.Text = XCOORDZ(ILBP)
        LBPONTOS.SelectedIndex = ILBP

    End Sub

    ''' <summary>
    ''' Builds one fixed-width row for each point from 0 to XNPT - 1. The columns are joined with
    ''' "|": vertex, point, distance, azimuth, X, Y, Z, three XSG values, four short codes, and the
    ''' confronting party. The method also stores FAZMT(I) into XAZIMUTE(I), so refreshing the
    ''' display rewrites the azimuths as well.
    ''' </summary>
    Private Sub LBPONTOS_ATUALIZA()
        Dim SOUT, SOUT1, XSOUT1V, XSOUT1P, XSOUT1D, XSOUT1A, SOUT1X, SOUT1Y, XSOUT1CF, XSOUT1C, XSOUT1Y, XSOUT1TL, XSOUT1CN, XSOUT1MT, XSOUT1MA, XSOUT13, SOUTX, SOUT2, SOUT3, SOUT4, SOUT5, SOUT10, XCOORD, XSGXX, XSGYY, XSGZZ, XSOUT As String

        LBPONTOS.Items.Clear()
        For I = 0 To XNPT - 1

            ' PadLeft only ever widens a value, so "7" becomes "...7", while a value longer than
            ' the width passes through whole and widens its row.
            XSOUT1V = XVERTICE(I).PadLeft(4, ".")
            SOUT = XSOUT1V + " |"

            XSOUT1P = XPONTO(I).PadLeft(12, " ")
            SOUT1 = XSOUT1P + " |"

            XSOUT1D = CONVSTRMIL(XDISTANCIA(I), NCDD).PadLeft(8, " ")
            SOUT2 = XSOUT1D + " |"

            XAZIMUTE(I) = FAZMT(I)
            ' The azimuth column is 11 + NCDA wide, so NCDA = -1 gives 10 characters and NCDA = 2
            ' gives 13.
            XSOUT1A = XAZIMUTE(I).PadLeft(11 + NCDA, " ")
            SOUT3 = XSOUT1A + "| "

            SOUT1X = CONVSTRMIL(XCOORDX(I), NCDC).PadLeft(10, " ")
            SOUTX = SOUT1X + " |"

            SOUT1Y = CONVSTRMIL(XCOORDY(I), NCDC).PadLeft(13, " ")
            SOUT4 = SOUT1Y + " |"

            ' The value is cut to 50 characters and padded with dots, so "Estrada" is followed by
            ' 43 dots.
            XSOUT1CF = Mid(XCONFRONTA(I), 1, 50).PadRight(50, ".")
            SOUT5 = XSOUT1CF


            ' An empty value is shown as a single padded space instead of being passed to
            ' CONVSTRMIL. The XSG columns below follow the same rule.
            If XCOORDZ(I) = "" Then
                XSOUT13 = " "
            Else
                XSOUT13 = CONVSTRMIL(XCOORDZ(I), NCDD)
            End If
            XSOUT1C = XSOUT13.PadLeft(8, " ")
            XCOORD = XSOUT1C + " |"

            If XSGX(I) = "" Then
                XSOUT13 = " "
            Else
                XSOUT13 = CONVSTRMIL(XSGX(I), NCDS)
            End If
            XSOUT1Y = XSOUT13.PadLeft(6, " ")
            XSGXX = XSOUT1Y + " |"

            If XSGY(I) = "" Then
                XSOUT13 = " "
            Else
                XSOUT13 = CONVSTRMIL(XSGY(I), NCDS)
            End If
            XSOUT1Y = XSOUT13.PadLeft(6, " ")
            XSGYY = XSOUT1Y + " |"

            If XSGZ(I) = "" Then
                XSOUT13 = " "
            Else
                XSOUT13 = CONVSTRMIL(XSGZ(I), NCDS)
            End If
            XSOUT1Y = XSOUT13.PadLeft(6, " ")
            XSGZZ = XSOUT1Y + " |"

            ' METODO POS   TIPOLIM CNS MATR
            XSOUT1MT = Mid(XMETPOS(I), 1, 5).PadRight(5, " ") + " |"
            XSOUT1TL = Mid(XTIPLIM(I), 1, 5).PadRight(5, " ") + " |"
            XSOUT1CN = Mid(XCNS(I), 1, 5).PadRight(5, " ") + " |"
            XSOUT1MA = Mid(XMATR(I), 1, 5).PadRight(5, " ") + " |"
            SOUT10 = XSOUT1MT + XSOUT1TL + XSOUT1CN + XSOUT1MA

            ' INSERCAO DE TEXTO
            XSOUT = SOUT + SOUT1 + SOUT2 + SOUT3 + SOUTX + SOUT4 + XCOORD + XSGXX + XSGYY + XSGZZ + SOUT10 + SOUT5
            LBPONTOS.Items.Add(XSOUT)
        Next I
        ' The list is cleared at the start of this method, so with ILBP = 0 it is left with no
        ' selected row.
        If ILBP > 0 Then LBPONTOS.SelectedIndex = ILBP

    End Sub

    Private Sub TXTPONTO_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXTPONTO.TextChanged
        ' The value is written to whatever slot ILBP points at. This also happens when code sets
        ' TXTPONTO.Text, as in the ComboBox1 and LBPONTOS handlers.
        XPONTO(ILBP) = TXTPONTO.Text
        LBPONTOS_ATUALIZA()

    End Sub

    Private Sub TXTCOORDZ_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXTCOORDZ.TextChanged
        ' As with TXTPONTO, the text is stored at ILBP and the whole list is rebuilt on every
        ' keystroke.
        XCOORDZ(ILBP) = TXTCOORDZ.Text
        LBPONTOS_ATUALIZA()
    End Sub

    Private Sub TXTCONFRONTANTE_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TXTCONFRONTANTE.TextChanged
        ' The list only shows the first 50 characters, but the full text is stored in
        ' XCONFRONTA(ILBP).
        XCONFRONTA(ILBP) = TXTCONFRONTANTE.Text
        LBPONTOS_ATUALIZA()

    End Sub


End Class
