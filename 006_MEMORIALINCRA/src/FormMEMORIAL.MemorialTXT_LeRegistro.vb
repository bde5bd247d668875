' Produces a plain-text boundary description (memorial descritivo) from the vertex arrays kept on
' the form, and restores those arrays and the form's fields from a per-user registry key.
' LE_VAR_REGX fills XNPT, the per-vertex arrays and the decimal-place counts NCDD and NCDC. The
' generate handler walks those same arrays to write the text file, then opens it in Notepad. The
' button handlers set XTIPO before saving state through GR_VAR_REGX; exiting without FLAGOK writes
' VXTIPO alone, the value LE_VAR_REGX reads back first.
Imports System.IO
Imports System.Security.AccessControl
Imports System.Runtime.CompilerServices
Imports System.Security.Policy
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Object
Imports Microsoft.Win32
Imports Teigha.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Colors
Imports Teigha.GraphicsInterface
Imports Teigha.GraphicsSystem
Imports Teigha.Runtime

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validation runs first, and a set XFLAGVERIFICA aborts before any file is touched. The output
    ''' name replaces the last four characters of XARQM, which fits a dot plus a three-letter
    ''' extension, so "C:\obras\lote.dwg" becomes "C:\obras\lote-MEMORIAL.TXT". OpenMode.Output
    ''' overwrites an existing file, and file number 3 stays open until FileClose near the end.
    ''' </summary>
    Private Sub CMDGERARMEMORIALTXT_Click(sender As System.Object, e As System.EventArgs)
        VERIFICADADOSX()
        If XFLAGVERIFICA Then Exit Sub
        XTIPO = 53
        GR_VAR_REGX()
        XARQDOC = Mid(XARQM, 1, Len(XARQM) - 4) & "-MEMORIAL.TXT"
        FileOpen(3, XARQDOC, OpenMode.Output)
        Dim X1, B1, B2, B3, B4 As String
        Dim H1, H2, H3, H4, H5, H6, H7 As String
        Dim I As Integer
        X1 = "                                              MEMORIAL DESCRITIVO"
        PrintLine(3, X1)
        X1 = " "
        PrintLine(3, X1)
        X1 = " "
        PrintLine(3, X1)
        X1 = "Imóvel       : " + TXTIMOVEL.Text
        PrintLine(3, X1)
        X1 = "Gleba        : " + TXTCOMARCA.Text
        PrintLine(3, X1)
        X1 = "Proprietário : " + TXTPROPRIETARIO.Text
        PrintLine(3, X1)
        X1 = "Município    : " & TXTMUNICIPIO.Text + " U.F: " & TXTESTADO.Text & " - BR"
        PrintLine(3, X1)
        X1 = "Matrícula    : " + TXTMATRICULA.Text
        PrintLine(3, X1)
        X1 = "Código Imovel: " + TXTCODIGO.Text
        PrintLine(3, X1)
        X1 = "Área (ha)    : " & XAREAHA
        PrintLine(3, X1)
        X1 = "Perímetro (m): " & XPERIMETRO
        PrintLine(3, X1)
        X1 = " "
        PrintLine(3, X1)
        X1 = " "
        For I = 0 To XNPT - 1
            PrintLine(3, "")
            If I = 0 Then
                H1 = "            Inicia-se a descrição deste perímetro no vértice " & XPONTO(I) & ", "
                PrintLine(3, H1)
                ' CONVSTRMIL reads the stored dot-decimal text and writes Brazilian style whatever
                ' the culture. For example, 7456123.4567 and NCDC = 3 gives "7.456.123,457".
                B3 = CONVSTRMIL(XCOORDY(I), NCDC)
                B4 = CONVSTRMIL(XCOORDX(I), NCDC)
                H1 = "de coordenadas N " & B3 & "m e E " & B4 & "m, "
                PrintLine(3, H1)
                H1 = "situado " & XSITUACAO(I) & "; "
                PrintLine(3, H1)
            End If
            ' A radius whose Val is zero, including an empty or non-numeric string, means a
            ' straight leg, so the curve phrase stays empty. Otherwise the phrase goes after the
            ' distance: radius "150.25" with NCDD = 2 gives "em curva com raio de 150,25m".
            If Val(XRAIO(I)) = 0 Then
                X1 = ""
            Else
                B1 = CONVSTRMIL(XRAIO(I), NCDD)
                X1 = "em curva com raio de " & B1 & "m"
            End If
            ' With XNPT = 2 no index reaches this branch, so the output holds only the opening
            ' vertex and the closing leg.
            If I > 0 And I < (XNPT - 1) Then
                H5 = "deste segue " & XCONFRONTA(I - 1) & ", "
                PrintLine(3, H5)
                B2 = CONVSTRMIL(XDISTANCIA(I), NCDD)
                H4 = "com azimute " & XAZIMUTE(I) & " e distância de " & B2 & "m " & X1 & " até o vértice " & XPONTO(I) & ", "
                PrintLine(3, H4)
                B3 = CONVSTRMIL(XCOORDY(I), NCDC)
                B4 = CONVSTRMIL(XCOORDX(I), NCDC)
                H5 = "de coordenadas N " & B3 & "m e E " & B4 & "m, "
                PrintLine(3, H5)
                H6 = "situado " & XSITUACAO(I) & "; "
                PrintLine(3, H6)
            End If
            ' For the last vertex no coordinates or situation are printed. The sentence ends at
            ' the vertex name and continues with the closing phrase written after the loop.
            If I = (XNPT - 1) Then
                H5 = "deste segue " & XCONFRONTA(I - 1) & ", "
                PrintLine(3, H5)
                B2 = CONVSTRMIL(XDISTANCIA(I), NCDD)
                H4 = "com azimute " & XAZIMUTE(I) & " e distância de " & B2 & "m " & X1 & " até o vértice " & XPONTO(I) & ", "
                PrintLine(3, H4)
            End If
        Next I
        H1 = "ponto inicial da descrição deste perímetro."
        PrintLine(3, H1)
        H1 = " "
        PrintLine(3, H1)
        ' H1 still holds a single space and is reused below as a blank line. The central meridian
        ' comes straight from ComboBox4, which LE_VAR_REGX loads from key X11. XDATUM is the
        ' XLDATUM entry picked there by IDATUM.
        H2 = "Todas as coordenadas aqui descritas estão georreferenciadas ao Sistema "
        H3 = "Geodésico Brasileiro,a partir da estação ativa da RBMC de Brasília, de "
        H4 = "coordenadas E.................... e N..................., e encontram-se "
        H5 = "representadas no Sistema UTM, referenciadas ao Meridiano Central nº " & ComboBox4.Text & " WGr, "
        H6 = "tendo como Datum o " & XDATUM & ". Todos os azimutes e distâncias, área e perímetro "
        H7 = "foram calculados no plano de projeção UTM."
        PrintLine(3, H2)
        PrintLine(3, H3)
        PrintLine(3, H4)
        PrintLine(3, H5)
        PrintLine(3, H6)
        PrintLine(3, H7)
        PrintLine(3, H1)
        PrintLine(3, H1)
        ' The place-and-date line prints XDATA as loaded from key X81, not the current date.
        X1 = "                                " & TXTMUNICIPIO.Text & " , " & XDATA
        PrintLine(3, X1)
        PrintLine(3, H1)
        PrintLine(3, H1)
        PrintLine(3, H1)
        X1 = "                              -------------------------------"
        PrintLine(3, X1)
        X1 = "                             RT - Nome do responsável técnico"
        PrintLine(3, X1)
        X1 = "                            Eng. Agrimensor CREA XX.XXX/X - .."
        PrintLine(3, X1)
        X1 = "                           Código Credenciamento ASR - " & TXTCODIGO.Text & "......"
        PrintLine(3, X1)
        ' The file is closed before Notepad starts, so the text is flushed. Passing False as the
        ' wait flag makes Shell return at once instead of waiting for Notepad to exit.
        FileClose(3)
        MsgBox("*** Memorial gravado em ==>" + " " & XARQDOC & "<==")
        Shell("notepad.exe " & XARQDOC, AppWinStyle.MaximizedFocus, False)
    End Sub

    ''' <summary>
    ''' The warning is informational only: FORMBD is still created and shown modally once the
    ''' message box is dismissed.
    ''' </summary>
    Private Sub CMDBD_Click(sender As System.Object, e As System.EventArgs) Handles CMDBD.Click
        MsgBox("*** MODULO EM DESNVOLVIMENTO. NÃO DISPONIVEL PARA USO! ***")
        Dim B As New FORMBD
        B.ShowDialog()
    End Sub

    ''' <summary>
    ''' Stores XTIPO = 14 through GR_VAR_REGX, then closes the form.
    ''' </summary>
    Private Sub CMDVIDEOAULA_Click(sender As System.Object, e As System.EventArgs) Handles CMDVIDEOAULA.Click
        XTIPO = 14
        GR_VAR_REGX()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Exit always stores XTIPO = 0. When FLAGOK is set, the full state goes through GR_VAR_REGX.
    ''' Otherwise only VXTIPO is written, as a DWORD, under the MEMREG subkey of HKEY_CURRENT_USER.
    ''' CreateSubKey makes that key if it is missing, and every other stored value keeps whatever it
    ''' held before.
    ''' </summary>
    Private Sub CMDSAIR_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles CMDSAIR.Click
        XTIPO = 0
        If FLAGOK = True Then
            GR_VAR_REGX()
        Else
            K_MEMREG = Registry.CurrentUser.CreateSubKey(MEMREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
            K_MEMREG.SetValue("VXTIPO", XTIPO, RegistryValueKind.DWord)
            K_MEMREG.Close()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restores the form from the HKEY_CURRENT_USER subkey named by MEMREG, opened read-only. The
    ''' key must already exist: OpenSubKey returns Nothing otherwise, and the first GetValue then
    ''' throws. Most values fall back to an empty string or a given default when absent. The key is
    ''' closed only after the last read.
    ''' </summary>
    Private Sub LE_VAR_REGX()
        K_MEMREG = Registry.CurrentUser.OpenSubKey(MEMREG)
        XTIPO = K_MEMREG.GetValue("VXTIPO")
        XARQM = K_MEMREG.GetValue("VXARQM", "").ToString
        XDRV = K_MEMREG.GetValue("VXDRV", "").ToString
        XDRVT = K_MEMREG.GetValue("VXDRVT", "").ToString
        XARQRTF = K_MEMREG.GetValue("VXARQRTF", "").ToString
        XARQTXT = K_MEMREG.GetValue("VXARQTXT", "").ToString
        ' A stored drawing path whose file no longer exists is cleared, so XARQM ends up either
        ' empty or naming an existing file.
        If Not File.Exists(XARQM) Then
            XARQM = ""
        End If
        TXTCODIGO.Text = K_MEMREG.GetValue("X01", "").ToString ' 1
        TXTIMOVEL.Text = K_MEMREG.GetValue("X02", "").ToString ' 2
        TXTPROPRIETARIO.Text = K_MEMREG.GetValue("X03", "").ToString ' 3
        TXTMUNICIPIO.Text = K_MEMREG.GetValue("X04", "").ToString ' 4
        TXTESTADO.Text = K_MEMREG.GetValue("X05", "").ToString ' 5
        TXTCOMARCA.Text = K_MEMREG.GetValue("X06", "").ToString ' 6
        TXTMATRICULA.Text = K_MEMREG.GetValue("X07", "").ToString ' 7
        TXTCERTIFICA.Text = K_MEMREG.GetValue("X08", "").ToString ' 8
        TXTCPFCNPJ.Text = K_MEMREG.GetValue("X09", "").ToString ' 9
        ' These defaults apply only when a value is absent. A value stored as an empty string
        ' stays empty.
        ComboBox4.Text = K_MEMREG.GetValue("X11", "45").ToString ' XZM 11
        ComboBox5.Text = K_MEMREG.GetValue("X12", "2500").ToString ' XFESCALA 12
        ComboBox6.Text = K_MEMREG.GetValue("X13", "A1").ToString ' XFORMATO 13
        X14 = K_MEMREG.GetValue("X14", "M").ToString ' Medir º º, ' ' 14 
        ComboBox3.Text = K_MEMREG.GetValue("X15", "S").ToString ' #GRAUM# 15
        ' An empty X14 falls back to the first XLPONTO entry instead of leaving ComboBox1 blank.
        If X14 = "" Then
            ComboBox1.Text = XLPONTO(0)
        Else
            ComboBox1.Text = X14
        End If
        ' Only 1 and 2 select a radio button. Any other stored value leaves both buttons as they
        ' were.
        XSGL = K_MEMREG.GetValue("X19", 1)
        If XSGL = 1 Then
            RB1.Checked = True
        End If
        If XSGL = 2 Then
            RB2.Checked = True
        End If
        ' Each per-vertex value is stored under its prefix followed by the index, so vertex 12's
        ' distance is key "X2312" and its radius "X23A12". The arrays must hold at least XNPT
        ' entries.
        XNPT = K_MEMREG.GetValue("X20", 0)
        If XNPT > 0 Then
            For I = 0 To XNPT - 1
                XVERTICE(I) = K_MEMREG.GetValue("X21" + CStr(I), "").ToString
                XPONTO(I) = K_MEMREG.GetValue("X22" + CStr(I), "").ToString
                XDISTANCIA(I) = K_MEMREG.GetValue("X23" + CStr(I), "").ToString
                XRAIO(I) = K_MEMREG.GetValue("X23A" + CStr(I), "").ToString
                XCOMP(I) = K_MEMREG.GetValue("X23B" + CStr(I), "").ToString
                XAZIMUTE(I) = K_MEMREG.GetValue("X24" + CStr(I), "").ToString
                XCOORDX(I) = K_MEMREG.GetValue("X25" + CStr(I), "").ToString
                XCOORDY(I) = K_MEMREG.GetValue("X26" + CStr(I), "").ToString
                ' The azimuth just read from X24 is discarded and replaced by FAZMT(I). That call
                ' runs only after this vertex's X and Y coordinates have been loaded.
                XAZIMUTE(I) = FAZMT(I)
                XSITUACAO(I) = K_MEMREG.GetValue("X27" + CStr(I), "").ToString
                XCONFRONTA(I) = K_MEMREG.GetValue("X28" + CStr(I), "").ToString
                XFESCALA(I) = K_MEMREG.GetValue("X29" + CStr(I), "").ToString
                XLATITUDE(I) = K_MEMREG.GetValue("X30" + CStr(I), "").ToString
                XLONGITUDE(I) = K_MEMREG.GetValue("X31" + CStr(I), "").ToString
                XLATDEC(I) = K_MEMREG.GetValue("X32" + CStr(I), "").ToString
                XLONDEC(I) = K_MEMREG.GetValue("X33" + CStr(I), "").ToString
                XCOORDZ(I) = K_MEMREG.GetValue("X34" + CStr(I), "").ToString
                XSGX(I) = K_MEMREG.GetValue("X35" + CStr(I), "").ToString
                XSGY(I) = K_MEMREG.GetValue("X36" + CStr(I), "").ToString
                XSGZ(I) = K_MEMREG.GetValue("X37" + CStr(I), "").ToString
                XDADOSPDF(I) = K_MEMREG.GetValue("X38" + CStr(I), "").ToString
                XHANDLE(I) = K_MEMREG.GetValue("X39" + CStr(I), "").ToString
                XCOORDTLX(I) = K_MEMREG.GetValue("X40" + CStr(I), "").ToString
                XCOORDTLY(I) = K_MEMREG.GetValue("X41" + CStr(I), "").ToString
                XCOORDTLZ(I) = K_MEMREG.GetValue("X42" + CStr(I), "").ToString
                XDISTUTM(I) = K_MEMREG.GetValue("X43" + CStr(I), "").ToString
                XDISTTL(I) = K_MEMREG.GetValue("X44" + CStr(I), "").ToString
                XAZMUTM(I) = K_MEMREG.GetValue("X45" + CStr(I), "").ToString
                XAZMTL(I) = K_MEMREG.GetValue("X46" + CStr(I), "").ToString
                XMETPOS(I) = K_MEMREG.GetValue("X47" + CStr(I), "").ToString
                XTIPLIM(I) = K_MEMREG.GetValue("X48" + CStr(I), "").ToString
                XCNS(I) = K_MEMREG.GetValue("X49" + CStr(I), "").ToString
                XMATR(I) = K_MEMREG.GetValue("X50" + CStr(I), "").ToString
            Next I
            ' Any exception from refreshing the point list is swallowed, so the remaining fields
            ' are still loaded.
            Try
                LBPONTOS_ATUALIZA()
            Catch
            End Try
        End If
        XPONTO1 = K_MEMREG.GetValue("X51", "").ToString ' 36
        XLONGIT = K_MEMREG.GetValue("X52", "").ToString ' 37
        XLATITU = K_MEMREG.GetValue("X53", "").ToString ' 37
        XFATORK = K_MEMREG.GetValue("X54", "").ToString ' 38
        XCONVER = K_MEMREG.GetValue("X55", "").ToString ' 38
        XDATUM = K_MEMREG.GetValue("X56", "").ToString ' 39
        ' XDATUM read from X56 is overwritten by the XLDATUM entry at IDATUM (default 3). The
        ' index, not the stored name, therefore decides the datum shown and printed.
        IDATUM = K_MEMREG.GetValue("X57", 3) ' 3
        ComboBox7.Text = XLDATUM(IDATUM)
        XDATUM = XLDATUM(IDATUM)
        XFLAGC = K_MEMREG.GetValue("X58", "").ToString ' 40
        XFLAGV = K_MEMREG.GetValue("X59", "").ToString '41
        XFLAGIMP = K_MEMREG.GetValue("X60", "").ToString '42
        ' These are decimal-place counts. In the memorial, NCDD formats distances and radii and
        ' NCDC formats coordinates; the combo boxes below mirror all five counts.
        NCDA = K_MEMREG.GetValue("X61", 0)
        NCDD = K_MEMREG.GetValue("X62", 2)
        NCDC = K_MEMREG.GetValue("X63", 3)
        NCDG = K_MEMREG.GetValue("X64", 3)
        NCDS = K_MEMREG.GetValue("X65", 2)
        ComboBox11.Text = CStr(NCDA)
        ComboBox12.Text = CStr(NCDD)
        ComboBox13.Text = CStr(NCDC)
        ComboBox14.Text = CStr(NCDG)
        ComboBox15.Text = CStr(NCDS)
        TXTRESPONSAVEL.Text = K_MEMREG.GetValue("X71", "").ToString ' 43
        TXTTITULO.Text = K_MEMREG.GetValue("X72", "").ToString ' 44
        TXTCREA.Text = K_MEMREG.GetValue("X73", "").ToString ' 45
        TXTART.Text = K_MEMREG.GetValue("X74", "").ToString ' 46
        XDATA = K_MEMREG.GetValue("X81", "").ToString ' 47
        XAREAM2 = K_MEMREG.GetValue("X82", "").ToString ' 48
        ' XAREAHA and XPERIMETRO are printed in the memorial header as stored, without going
        ' through CONVSTRMIL.
        XAREAHA = K_MEMREG.GetValue("X83", "").ToString ' 49
        XPERIMETRO = K_MEMREG.GetValue("X84", "").ToString
        XAREALOCM2 = K_MEMREG.GetValue("X85", "").ToString ' 48
        XAREALOCHA = K_MEMREG.GetValue("X86", "").ToString ' 49
        XPERILOCAL = K_MEMREG.GetValue("X87", "").ToString
        K_MEMREG.Close()
    End Sub

End Class
