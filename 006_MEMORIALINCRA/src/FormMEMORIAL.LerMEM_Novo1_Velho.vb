' Loads a saved memorial record from the file open on number 2 into the form's text boxes, combo
' boxes and shared per-point arrays, using one of two line layouts. Each line is read with
' LineInput and its value is taken from the fourth character on, which skips a three-character
' prefix such as "56-". Both readers fill the header fields first, then read a point count and one
' fixed block of lines per point, then the area lines and the datum and format settings. They end
' by turning stored indices into combo box text through the XL lookup lists. Reading starts at the
' file's current position, and each method leaves the position after the last line it consumed.
Imports Bricscad.ApplicationServices
Imports Bricscad.Windows
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Geometry
Imports Teigha.Colors
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Newer layout: every block has a fixed line count and no end-of-file checks, so a short file
    ''' fails partway through instead of falling back to defaults.
    ''' </summary>
    Private Sub LER_DADOSX_NOVO1()

        ' Ten header lines are read, but only the first seven feed the text boxes here.
        X01 = LineInput(2) : X02 = LineInput(2) : X03 = LineInput(2) : X04 = LineInput(2) : X05 = LineInput(2) : X06 = LineInput(2) : X07 = LineInput(2) : X08 = LineInput(2) : X09 = LineInput(2) : X10 = LineInput(2)

        TXTCODIGO.Text = Mid(X01, 4) : TXTIMOVEL.Text = Mid(X02, 4) : TXTPROPRIETARIO.Text = Mid(X03, 4) : TXTMUNICIPIO.Text = Mid(X04, 4) : TXTESTADO.Text = Mid(X05, 4) : TXTCOMARCA.Text = Mid(X06, 4) : TXTMATRICULA.Text = Mid(X07, 4)


        X11 = LineInput(2) : X12 = LineInput(2) : X13 = LineInput(2) : X14 = LineInput(2) : X15 = LineInput(2) : X16 = LineInput(2) : X17 = LineInput(2) : X18 = LineInput(2) : X19 = LineInput(2)

        ' An empty line falls back to the first entry of XLPONTO. A line holding only its prefix,
        ' such as "14-", is not empty, so it sets the combo box to an empty string.
        If X14 = "" Then
            ComboBox1.Text = XLPONTO(0)
        Else
            ComboBox1.Text = Mid(X14, 4)
        End If

        ComboBox3.Text = Mid(X15, 4) : ComboBox4.Text = Mid(X11, 4) : ComboBox5.Text = Mid(X12, 4) : ComboBox6.Text = Mid(X13, 4)

        X19 = LineInput(2) : XSGL = Mid(X19, 4) : X20 = LineInput(2) : XNPT = Mid(X20, 4)

        If XNPT > 0 Then
            For I = 0 To XNPT - 1
                ' Each point takes 19 lines, and X36 to X39 are read only to keep the position
                ' aligned. For example, XNPT = 3 consumes 57 lines.
                X21 = LineInput(2) : X22 = LineInput(2) : X23 = LineInput(2) : X24 = LineInput(2) : X25 = LineInput(2) : X26 = LineInput(2) : X27 = LineInput(2) : X28 = LineInput(2) : X29 = LineInput(2) : X30 = LineInput(2) : X31 = LineInput(2) : X32 = LineInput(2) : X33 = LineInput(2) : X34 = LineInput(2) : X35 = LineInput(2) : X36 = LineInput(2) : X37 = LineInput(2) : X38 = LineInput(2) : X39 = LineInput(2)

                XVERTICE(I) = Mid(X21, 4) : XPONTO(I) = Mid(X22, 4) : XDISTANCIA(I) = Mid(X23, 4, 17) : XRAIO(I) = Mid(X23, 21) : XAZIMUTE(I) = Mid(X24, 4) : XCOORDX(I) = Mid(X25, 4) : XCOORDY(I) = Mid(X26, 4) : XSITUACAO(I) = Mid(X27, 4) : XCONFRONTA(I) = Mid(X28, 4) : XFESCALA(I) = Mid(X29, 4) : XLATITUDE(I) = Mid(X30, 4) : XLONGITUDE(I) = Mid(X31, 4) : XCOORDZ(I) = Mid(X32, 4) : XSGX(I) = Mid(X33, 4) : XSGY(I) = Mid(X34, 4) : XSGZ(I) = Mid(X35, 4)
                ' Campos que esta disposição não traz ficam vazios (o registro não grava Nothing).
                XCOMP(I) = "" : XLATDEC(I) = "" : XLONDEC(I) = "" : XCOORDTLX(I) = "" : XCOORDTLY(I) = "" : XCOORDTLZ(I) = "" : XDISTUTM(I) = "" : XDISTTL(I) = "" : XAZMUTM(I) = "" : XAZMTL(I) = "" : XMETPOS(I) = "" : XTIPLIM(I) = "" : XCNS(I) = "" : XMATR(I) = ""
            Next
            ' Any error from refreshing the point list is swallowed so that the remaining reads
            ' still run and the file position stays in step.
            Try
                LBPONTOS_ATUALIZA()
            Catch

            End Try
        End If

        ' Ten lines are consumed, but only the first four are used in this method.
        X41 = LineInput(2) : X42 = LineInput(2) : X43 = LineInput(2) : X44 = LineInput(2) : X45 = LineInput(2) : X46 = LineInput(2) : X47 = LineInput(2) : X48 = LineInput(2) : X49 = LineInput(2) : X50 = LineInput(2)

        XDATA = Mid(X41, 4) : XAREAM2 = Mid(X42, 4) : XAREAHA = Mid(X43, 4) : XPERIMETRO = Mid(X44, 4)

        X51 = LineInput(2) : X52 = LineInput(2) : X53 = LineInput(2) : X54 = LineInput(2) : X55 = LineInput(2) : X56 = LineInput(2) : X57 = LineInput(2) : X58 = LineInput(2) : X59 = LineInput(2) : X60 = LineInput(2) : X61 = LineInput(2) : X62 = LineInput(2) : X63 = LineInput(2) : X64 = LineInput(2) : X65 = LineInput(2) : X66 = LineInput(2) : X67 = LineInput(2) : X68 = LineInput(2) : X69 = LineInput(2) : X70 = LineInput(2) : X71 = LineInput(2) : X72 = LineInput(2) : X73 = LineInput(2) : X74 = LineInput(2) : X75 = LineInput(2) : X76 = LineInput(2) : X77 = LineInput(2) : X78 = LineInput(2) : X79 = LineInput(2) : X80 = LineInput(2)

            XPONTO1 = Mid(X51, 4) : XLONGIT = Mid(X52, 4) : XLATITU = Mid(X53, 4) : XFATORK = Mid(X54, 4) : XCONVER = Mid(X55, 4) : XDATUM = Mid(X56, 4) : IDATUM = Mid(X57, 4) : XFLAGC = Mid(X58, 4) : XFLAGV = Mid(X59, 4) : XFLAGIMP = Mid(X60, 4) : NCDA = Mid(X61, 4) : NCDD = Mid(X62, 4) : NCDC = Mid(X63, 4) : NCDG = Mid(X64, 4) : NCDS = Mid(X65, 4) : TXTRESPONSAVEL.Text = Mid(X71, 4) : TXTTITULO.Text = Mid(X72, 4) : TXTCREA.Text = Mid(X73, 4) : TXTART.Text = Mid(X74, 4)

        ComboBox7.Text = XLDATUM(IDATUM) : XDATUM = XLDATUM(IDATUM)

        ' NCDA is offset by one when it indexes XLNCDA, while the other indices are used directly.
        ' For example, a stored NCDA of 0 selects XLNCDA(1).
        ComboBox11.Text = XLNCDA(NCDA + 1) : ComboBox12.Text = XLNCDD(NCDD) : ComboBox13.Text = XLNCDC(NCDC) : ComboBox14.Text = XLNCDG(NCDG) : ComboBox15.Text = XLNCDS(NCDS)

    End Sub
    ''' <summary>
    ''' Older layout: it has no code line, three combo lines, 11 lines per point and no ComboBox1 or
    ''' ComboBox3 values, and everything after the area lines is optional.
    ''' </summary>
    Private Sub LER_DADOSX_VELHO()
        Dim X1, X2, X3, X4, X5, X6, X20, X21, X22, X23, X24, X25, X26, X27, X28, X29, X30, X31, X41, X42, X43, X44, X51, X52, X53, X54, X55, X56, X57, X58, X59, X60, X61, X71, X72, X73, X74 As String

        X1 = LineInput(2) : X2 = LineInput(2) : X3 = LineInput(2) : X4 = LineInput(2) : X5 = LineInput(2) : X6 = LineInput(2)

        TXTIMOVEL.Text = Mid(X1, 4) : TXTPROPRIETARIO.Text = Mid(X2, 4) : TXTMUNICIPIO.Text = Mid(X3, 4) : TXTESTADO.Text = Mid(X4, 4) : TXTCOMARCA.Text = Mid(X5, 4) : TXTMATRICULA.Text = Mid(X6, 4)

        Dim X12, X13, X14 As String

        X12 = LineInput(2) : X13 = LineInput(2) : X14 = LineInput(2)

        ComboBox4.Text = Mid(X12, 4) : ComboBox5.Text = Mid(X13, 4) : ComboBox6.Text = Mid(X14, 4)

        ' Unlike the newer layout, no extra line precedes this one.
        X19 = LineInput(2) : XSGL = Mid(X19, 4)

        X20 = LineInput(2) : XNPT = Mid(X20, 4)

        If XNPT > 0 Then
            For I = 0 To XNPT - 1

                ' Eleven lines per point; the fields that are not in this layout are blanked
                ' below.
                X21 = LineInput(2) : X22 = LineInput(2) : X23 = LineInput(2) : X24 = LineInput(2) : X25 = LineInput(2) : X26 = LineInput(2) : X27 = LineInput(2) : X28 = LineInput(2) : X29 = LineInput(2) : X30 = LineInput(2) : X31 = LineInput(2)

                XVERTICE(I) = Mid(X21, 4) : XPONTO(I) = Mid(X22, 4) : XDISTANCIA(I) = Mid(X23, 4, 17) : XRAIO(I) = Mid(X23, 21) : XAZIMUTE(I) = Mid(X24, 4) : XCOORDX(I) = Mid(X25, 4) : XCOORDY(I) = Mid(X26, 4) : XSITUACAO(I) = Mid(X27, 4) : XCONFRONTA(I) = Mid(X28, 4) : XFESCALA(I) = Mid(X29, 4) : XLATITUDE(I) = Mid(X30, 4) : XLONGITUDE(I) = Mid(X31, 4)
                ' Campos que esta disposição não traz ficam vazios (o registro não grava Nothing).
                XCOORDZ(I) = "" : XSGX(I) = "" : XSGY(I) = "" : XSGZ(I) = "" : XCOMP(I) = "" : XLATDEC(I) = "" : XLONDEC(I) = "" : XCOORDTLX(I) = "" : XCOORDTLY(I) = "" : XCOORDTLZ(I) = "" : XDISTUTM(I) = "" : XDISTTL(I) = "" : XAZMUTM(I) = "" : XAZMTL(I) = "" : XMETPOS(I) = "" : XTIPLIM(I) = "" : XCNS(I) = "" : XMATR(I) = ""
            Next

            Try
                LBPONTOS_ATUALIZA()
            Catch

            End Try

        End If
        X41 = LineInput(2) : X42 = LineInput(2) : X43 = LineInput(2) : X44 = LineInput(2)

        XDATA = Mid(X41, 4) : XAREAM2 = Mid(X42, 4) : XAREAHA = Mid(X43, 4) : XPERIMETRO = Mid(X44, 4)

        ' If the file ends right after the area lines, the Else branch assigns defaults to every
        ' setting.
        If EOF(2) = False Then
            ' These five lines are not checked against end of file, so all of them must be present
            ' once the block starts.
            X51 = LineInput(2) : X52 = LineInput(2) : X53 = LineInput(2) : X54 = LineInput(2) : X55 = LineInput(2)

            ' Each missing line is replaced by a line made of its prefix plus a default, so the
            ' Mid calls below still work. For example, "57-0" gives IDATUM 0 and "60-2" gives NCDD
            ' 2.
            If EOF(2) = False Then
                X56 = LineInput(2)
            Else
                X56 = "56-"
            End If
            If EOF(2) = False Then
                X57 = LineInput(2)
            Else
                X57 = "57-0"
            End If

            If EOF(2) = False Then
                X58 = LineInput(2)
            Else
                X58 = "58-"
            End If
            If EOF(2) = False Then
                X59 = LineInput(2)
            Else
                X59 = "59-"
            End If

            If EOF(2) = False Then
                X60 = LineInput(2)
            Else
                X60 = "60-2"
            End If
            If EOF(2) = False Then
                X61 = LineInput(2)
            Else
                X61 = "61-2 0"
            End If

            If EOF(2) = False Then
                X71 = LineInput(2)
            Else
                X71 = "71-"
            End If
            If EOF(2) = False Then
                X72 = LineInput(2)
            Else
                X72 = "72-"
            End If

            If EOF(2) = False Then
                X73 = LineInput(2)
            Else
                X73 = "73-"
            End If

            If EOF(2) = False Then
                X74 = LineInput(2)
            Else
                X74 = "74-"
            End If

            XPONTO1 = Mid(X51, 4) : XLONGIT = Mid(X52, 4) : XLATITU = Mid(X53, 4) : XFATORK = Mid(X54, 4) : XCONVER = Mid(X55, 4) : XDATUM = Mid(X56, 4) : IDATUM = Mid(X57, 4) : XFLAGC = Mid(X58, 4) : XFLAGV = Mid(X59, 4) : NCDD = Mid(X60, 4) : NCDC = Mid(X61, 4, 1)
            If Mid(X61, 6, 1) = "" Then
                NCDA = 0
            Else
                NCDA = Mid(X61, 6, 1)
            End If

            TXTRESPONSAVEL.Text = Mid(X71, 4) : TXTTITULO.Text = Mid(X72, 4) : TXTCREA.Text = Mid(X73, 4) : TXTART.Text = Mid(X74, 4)

        Else
            XPONTO1 = "" : XLONGIT = "" : XLATITU = "" : XFATORK = "" : XCONVER = "" : XDATUM = "" : IDATUM = 0 : NCDA = 0 : NCDD = 2 : NCDC = 3 : NCDG = 3 : NCDS = 3 : TXTRESPONSAVEL.Text = "" : TXTTITULO.Text = "" : TXTCREA.Text = "" : TXTART.Text = ""
        End If
        ' Same index-to-text mapping as the newer layout, so IDATUM and each NCD value must fall
        ' within its list's bounds.
        ComboBox7.Text = XLDATUM(IDATUM) : XDATUM = XLDATUM(IDATUM)

        ComboBox11.Text = XLNCDA(NCDA + 1) : ComboBox12.Text = XLNCDD(NCDD) : ComboBox13.Text = XLNCDC(NCDC) : ComboBox14.Text = XLNCDG(NCDG) : ComboBox15.Text = XLNCDS(NCDS)

    End Sub
End Class
