' Loads one saved record from the sequential file open as file number 2 into this form's fields,
' text boxes, combo boxes and per-vertex arrays. Each line begins with a three-character tag such
' as "29-", and Mid(..., 4) strips it. The reads must happen in exactly this order because each
' LineInput advances the file, so lines whose values are not copied out here are still read to
' keep the later reads aligned. Vertex data is read into arrays indexed from 0 to the stored point
' count minus one, and the list refresh only runs after all vertices are loaded.
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    Private Sub LER_DADOSX_NOVO2()

        ''DADOS DO IMÓVEL - X

        X01 = LineInput(2)
        X02 = LineInput(2)
        X03 = LineInput(2)
        X04 = LineInput(2)
        X05 = LineInput(2)
        X06 = LineInput(2)
        X07 = LineInput(2)
        X08 = LineInput(2)
        X09 = LineInput(2)
        X10 = LineInput(2)
        TXTCODIGO.Text = Mid(X01, 4)
        TXTIMOVEL.Text = Mid(X02, 4)
        TXTPROPRIETARIO.Text = Mid(X03, 4)
        TXTMUNICIPIO.Text = Mid(X04, 4)
        TXTESTADO.Text = Mid(X05, 4)
        TXTCOMARCA.Text = Mid(X06, 4)
        TXTMATRICULA.Text = Mid(X07, 4)
        TXTCERTIFICA.Text = Mid(X08, 4)
        TXTCPFCNPJ.Text = Mid(X09, 4)

        ''DADOS DO IMÓVEL

        X11 = LineInput(2)
        X12 = LineInput(2)
        X13 = LineInput(2)
        X14 = LineInput(2)
        X15 = LineInput(2)
        X16 = LineInput(2)
        X17 = LineInput(2)
        X18 = LineInput(2)
        ComboBox3.Text = Mid(X15, 4)
        ComboBox4.Text = Mid(X11, 4)
        ComboBox5.Text = Mid(X12, 4)
        ComboBox6.Text = Mid(X13, 4)
        ' An empty fifth property line falls back to the first entry of XLPONTO instead of a blank
        ' combo box.
        If X14 = "" Then
            ComboBox1.Text = XLPONTO(0)
        Else
            ComboBox1.Text = Mid(X14, 4)
        End If

        X19 = LineInput(2)
        ' If taking the value fails, XSGL falls back to 1.
        Try
            XSGL = Mid(X19, 4)
        Catch
            XSGL = 1
        End Try

        X20 = LineInput(2)
        XNPT = Mid(X20, 4)

        ' XNPT is the vertex count, and each vertex is a block of lines tagged 21 to 50; a count
        ' of zero skips the block and the list refresh.
        If XNPT > 0 Then
            For I = 0 To XNPT - 1
                X21 = LineInput(2)
                X22 = LineInput(2)
                X23 = LineInput(2)
                X24 = LineInput(2)
                X25 = LineInput(2)
                X26 = LineInput(2)
                X27 = LineInput(2)
                X28 = LineInput(2)
                X29 = LineInput(2)

                ' The confrontation text can span several physical lines, so untagged lines are
                ' joined onto X28 with a space until a line tagged "29-" arrives. For example,
                ' "28-Rio", "Azul", "29-0.9996" give XCONFRONTA "Rio Azul" and XFESCALA "0.9996".
                ' If the file ends before a "29-" line, LineInput raises an error.
                Do While Mid(X29, 1, 3) <> "29-"
                    X28 = X28 & " " & X29
                    X29 = LineInput(2)
                Loop

                X30 = LineInput(2)
                X31 = LineInput(2)
                X32 = LineInput(2)
                X33 = LineInput(2)
                X34 = LineInput(2)
                X35 = LineInput(2)
                X36 = LineInput(2)
                X37 = LineInput(2)
                X38 = LineInput(2)
                X39 = LineInput(2)
                X40 = LineInput(2)
                X41 = LineInput(2)
                X42 = LineInput(2)
                X43 = LineInput(2)
                X44 = LineInput(2)
                X45 = LineInput(2)
                X46 = LineInput(2)
                X47 = LineInput(2)
                X48 = LineInput(2)
                X49 = LineInput(2)
                X50 = LineInput(2)

                XVERTICE(I) = Mid(X21, 4)
                XPONTO(I) = Mid(X22, 4)
                ' X23 packs three fixed-width fields after the tag: characters 4 to 20 for
                ' distance, 21 to 40 for radius, and 41 onward for the last field.
                XDISTANCIA(I) = Mid(X23, 4, 17)
                XRAIO(I) = Mid(X23, 21, 20)
                XCOMP(I) = Mid(X23, 41)
                XAZIMUTE(I) = Mid(X24, 4)
                XCOORDX(I) = Mid(X25, 4)
                XCOORDY(I) = Mid(X26, 4)
                XSITUACAO(I) = Mid(X27, 4)
                XCONFRONTA(I) = Mid(X28, 4)
                XFESCALA(I) = Mid(X29, 4)
                XLATITUDE(I) = Mid(X30, 4)
                XLONGITUDE(I) = Mid(X31, 4)
                XLATDEC(I) = Mid(X32, 4)
                XLONDEC(I) = Mid(X33, 4)
                XCOORDZ(I) = Mid(X34, 4)
                XSGX(I) = Mid(X35, 4)
                XSGY(I) = Mid(X36, 4)
                XSGZ(I) = Mid(X37, 4)
                XCOORDTLX(I) = Mid(X40, 4)
                XCOORDTLY(I) = Mid(X41, 4)
                XCOORDTLZ(I) = Mid(X42, 4)
                XDISTUTM(I) = Mid(X43, 4)
                XDISTTL(I) = Mid(X44, 4)
                XAZMUTM(I) = Mid(X45, 4)
                XAZMTL(I) = Mid(X46, 4)
                XMETPOS(I) = Mid(X47, 4)
                XTIPLIM(I) = Mid(X48, 4)
                XCNS(I) = Mid(X49, 4)
                XMATR(I) = Mid(X50, 4)
            Next I
            ' Any error from refreshing the point list is swallowed, so the rest of the record
            ' still loads.
            Try
                LBPONTOS_ATUALIZA()
            Catch
            End Try

        End If

        ''ÁREA

        X51 = LineInput(2)
        X52 = LineInput(2)
        X53 = LineInput(2)
        X54 = LineInput(2)
        X55 = LineInput(2)
        X56 = LineInput(2)
        X57 = LineInput(2)
        X58 = LineInput(2)
        X59 = LineInput(2)
        X60 = LineInput(2)
        X61 = LineInput(2)
        X62 = LineInput(2)
        X63 = LineInput(2)
        X64 = LineInput(2)
        X65 = LineInput(2)
        X66 = LineInput(2)
        X67 = LineInput(2)
        X68 = LineInput(2)
        X69 = LineInput(2)
        X70 = LineInput(2)

        X71 = LineInput(2)
        X72 = LineInput(2)
        X73 = LineInput(2)
        X74 = LineInput(2)
        X75 = LineInput(2)
        X76 = LineInput(2)
        X77 = LineInput(2)
        X78 = LineInput(2)
        X79 = LineInput(2)
        X80 = LineInput(2)

        X81 = LineInput(2)
        X82 = LineInput(2)
        X83 = LineInput(2)
        X84 = LineInput(2)
        X85 = LineInput(2)
        X86 = LineInput(2)
        X87 = LineInput(2)
        X88 = LineInput(2)
        X89 = LineInput(2)
        X90 = LineInput(2)

        XDATA = Mid(X81, 4)
        XAREAM2 = Mid(X82, 4)
        XAREAHA = Mid(X83, 4)
        XPERIMETRO = Mid(X84, 4)
        XAREALOCM2 = Mid(X85, 4)
        XAREALOCHA = Mid(X86, 4)
        XPERILOCAL = Mid(X87, 4)

        XPONTO1 = Mid(X51, 4)
        XLONGIT = Mid(X52, 4)
        XLATITU = Mid(X53, 4)
        XFATORK = Mid(X54, 4)
        XCONVER = Mid(X55, 4)
        XDATUM = Mid(X56, 4)
        IDATUM = Mid(X57, 4)
        XFLAGC = Mid(X58, 4)
        XFLAGV = Mid(X59, 4)

        XFLAGIMP = Mid(X60, 4)

        Dim XVALOR As String

        ' Missing settings get defaults: 0 here, then 2, 2, 3 and 3. NCDA reads up to two
        ' characters, and the other four read one.
        XVALOR = Mid(X61, 4, 2)
        If XVALOR = "" Then XVALOR = "0"
        NCDA = XVALOR

        XVALOR = Mid(X62, 4, 1)
        If XVALOR = "" Then XVALOR = "2"
        NCDD = XVALOR

        XVALOR = Mid(X63, 4, 1)
        If XVALOR = "" Then XVALOR = "2"
        NCDC = XVALOR

        XVALOR = Mid(X64, 4, 1)
        If XVALOR = "" Then XVALOR = "3"
        NCDG = XVALOR

        XVALOR = Mid(X65, 4, 1)
        If XVALOR = "" Then XVALOR = "3"
        NCDS = XVALOR

        TXTRESPONSAVEL.Text = Mid(X71, 4)
        TXTTITULO.Text = Mid(X72, 4)
        TXTCREA.Text = Mid(X73, 4)
        TXTART.Text = Mid(X74, 4)

        ComboBox7.Text = XLDATUM(IDATUM)
        XDATUM = XLDATUM(IDATUM)
        ' Only this list is indexed with an offset of one, so a stored 0 selects XLNCDA(1), while
        ' the other four use their stored value directly.
        ComboBox11.Text = XLNCDA(NCDA + 1)
        ComboBox12.Text = XLNCDD(NCDD)
        ComboBox13.Text = XLNCDC(NCDC)
        ComboBox14.Text = XLNCDG(NCDG)
        ComboBox15.Text = XLNCDS(NCDS)

    End Sub

End Class
