' Saves the form's current survey data into a current-user registry key and routes the reading of
' a saved data file by its header. GR_VAR_REGX opens the key named by MEMREG and writes the header
' fields from the text and combo boxes. For type codes 4, 5, 6 and 9 it first recomputes local
' coordinates, then writes one set of values per vertex under keys made of a prefix plus the
' vertex index. After that it writes the perimeter from SUB_PERIMETRO and the totals, then closes
' the key. LER_DADOSX reads the first line of XARQM and hands the rest of the file to one of three
' readers.
Imports Microsoft.Win32

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

#Region "AMBIENTE GRAFICO"


#End Region 'FIM DECLARACAO DE VARIAVEIS GLOBAIS PARA UTILIZACAO DA LINHA DE COMANDO

 
    Private Sub GR_VAR_REGX()
        ' The key named by MEMREG must already exist, because OpenSubKey does not create it. The
        ' key is opened with write access so that the SetValue calls below can store data.
        K_MEMREG = Registry.CurrentUser.OpenSubKey(MEMREG, RegistryKeyPermissionCheck.ReadWriteSubTree)

        ' XTIPO is stored as a DWord. The same code picks below which vertices get recomputed
        ' geographic values.
        K_MEMREG.SetValue("VXTIPO", XTIPO, RegistryValueKind.DWord) 'TIPO
        K_MEMREG.SetValue("VXARQM", XARQM, RegistryValueKind.String) 'ARQUIVO

        K_MEMREG.SetValue("X01", TXTCODIGO.Text, RegistryValueKind.String) '01 - CÓDIGO DE IDENTIFICAÇÃO
        K_MEMREG.SetValue("X02", TXTIMOVEL.Text, RegistryValueKind.String) '02 - NOME DO IMÓVEL
        K_MEMREG.SetValue("X03", TXTPROPRIETARIO.Text, RegistryValueKind.String) '03 - PROPRIETÁRIO / POSSUIDOR
        K_MEMREG.SetValue("X04", TXTMUNICIPIO.Text, RegistryValueKind.String) '04 - MUNICÍPIO
        K_MEMREG.SetValue("X05", TXTESTADO.Text, RegistryValueKind.String) '05 - ESTADO
        K_MEMREG.SetValue("X06", TXTCOMARCA.Text, RegistryValueKind.String) '06 - COMARCA
        K_MEMREG.SetValue("X07", TXTMATRICULA.Text, RegistryValueKind.String) '07 - MATRICULA
        K_MEMREG.SetValue("X08", TXTCERTIFICA.Text, RegistryValueKind.String) '08 - CERTIFICAÇÃO / CADASTRO
        K_MEMREG.SetValue("X09", TXTCPFCNPJ.Text, RegistryValueKind.String) '09 - CPF OU CNPJ
        K_MEMREG.SetValue("X11", ComboBox4.Text, RegistryValueKind.String) '11 - DATUM GEODÉSICO SIRGAS 2000 ou CÓRREGO ALEGRE
        K_MEMREG.SetValue("X12", ComboBox5.Text, RegistryValueKind.String) '12 - ZONA UTM
        K_MEMREG.SetValue("X13", ComboBox6.Text, RegistryValueKind.String) '13 - HEMISFÉRIO
        K_MEMREG.SetValue("X14", ComboBox1.Text, RegistryValueKind.String) '14 - HEMISFÉRIO
        K_MEMREG.SetValue("X15", ComboBox3.Text, RegistryValueKind.String) '15 - TIPO

        'CALCULA VALOR TOPOGRAFICO LOCAL (TRABALHO) E GEOGRAFICO GEMETRICO A PARTIR DOS VERTICES E PONTOS EM COORDENADAS UTM

        If XTIPO = 4 Or XTIPO = 5 Or XTIPO = 6 Or XTIPO = 9 Then
            ' Local coordinates are recomputed only when there are vertices. A failure in either
            ' routine is shown to the user, and the save still goes on with whatever the
            ' coordinate arrays hold.
            If XNPT > 0 Then
                Try
                    CALCULA_LOCAL()
                    CALCULA_LOCAL_SGL()
                Catch ex As Exception
                    MsgBox("*** ERRO NO CÁLCULO DAS COORDENADAS LOCAIS! *** " & ex.Message, vbExclamation)
                End Try
            End If
        End If


        K_MEMREG.SetValue("X19", XSGL, RegistryValueKind.DWord) '19 - FLAG PARA MOSTRAR COORDENADAS SIRGAS 2000
        K_MEMREG.SetValue("X20", XNPT, RegistryValueKind.DWord) '20 - NUMERO DE VERTICES

        If XNPT > 0 Then
            For I = 0 To XNPT - 1
                ' Per-vertex names join a prefix to the index, so vertex 3's azimuth goes under
                ' "X243" and its radius under "X23A3". A reader has to use X20 to know how many
                ' indices to look for.
                K_MEMREG.SetValue("X21" & I, XVERTICE(I), RegistryValueKind.String) 'VERTICE
                K_MEMREG.SetValue("X22" & I, XPONTO(I), RegistryValueKind.String) 'PONTO
                K_MEMREG.SetValue("X23" & I, XDISTANCIA(I), RegistryValueKind.String)
                K_MEMREG.SetValue("X23A" & I, XRAIO(I), RegistryValueKind.String)
                K_MEMREG.SetValue("X23B" & I, XCOMP(I), RegistryValueKind.String)
                K_MEMREG.SetValue("X24" & I, XAZIMUTE(I), RegistryValueKind.String) 'AZIMUTE
                K_MEMREG.SetValue("X25" & I, XCOORDX(I), RegistryValueKind.String) 'COORDENADA X
                K_MEMREG.SetValue("X26" & I, XCOORDY(I), RegistryValueKind.String) 'COORDENADA Y
                K_MEMREG.SetValue("X27" & I, XSITUACAO(I), RegistryValueKind.String) 'SITUACAO
                K_MEMREG.SetValue("X28" & I, XCONFRONTA(I), RegistryValueKind.String) 'CONFRONTANTE

                ' For these types, the latitude, longitude, scale factor and convergence are not
                ' taken from the arrays. Each vertex's UTM X/Y is placed in VUTMX/VUTMY, and the
                ' results are read back from the V* variables after the two conversion calls.
                If XTIPO = 4 Or XTIPO = 5 Or XTIPO = 6 Or XTIPO = 9 Then
                    VUTMX = XCOORDX(I)
                    VUTMY = XCOORDY(I)
                    CONVERTE_UTMGEO()
                    CALCULA_CONVERGENCIA_FATORDEESCALA()
                    ' The first vertex supplies the reference point, longitude, latitude, scale
                    ' factor and convergence that are written later as X51–X55. For other types,
                    ' or with no vertices, those keys get whatever values the variables already
                    ' held.
                    If I = 0 Then
                        XPONTO1 = XPONTO(I)
                        XLONGIT = VLO
                        XLATITU = VLA
                        XFATORK = VFATORESCALA
                        XCONVER = VCM
                    End If
                    K_MEMREG.SetValue("X29" & I, VFATORESCALA, RegistryValueKind.String) 'FATOR DE ESCALA K
                    K_MEMREG.SetValue("X30" & I, VLA, RegistryValueKind.String)
                    K_MEMREG.SetValue("X31" & I, VLO, RegistryValueKind.String)
                    K_MEMREG.SetValue("X32" & I, VLADEC, RegistryValueKind.String)
                    K_MEMREG.SetValue("X33" & I, VLODEC, RegistryValueKind.String)
                Else
                    K_MEMREG.SetValue("X29" & I, XFESCALA(I), RegistryValueKind.String) 'FATOR DE ESCALA K
                    K_MEMREG.SetValue("X30" & I, XLATITUDE(I), RegistryValueKind.String) '12 - LATITUDE
                    K_MEMREG.SetValue("X31" & I, XLONGITUDE(I), RegistryValueKind.String) '13 - LONGITUDE
                    K_MEMREG.SetValue("X32" & I, XLATDEC(I), RegistryValueKind.String) '12 - LATITUDE
                    K_MEMREG.SetValue("X33" & I, XLONDEC(I), RegistryValueKind.String) '13 - LONGITUDE
                End If


                K_MEMREG.SetValue("X34" & I, XCOORDZ(I), RegistryValueKind.String) '14 - COORDENADA Z
                K_MEMREG.SetValue("X35" & I, XSGX(I), RegistryValueKind.String) '19 - COORDENADA X SIRGAS 2000 
                K_MEMREG.SetValue("X36" & I, XSGY(I), RegistryValueKind.String) '20 - COORDENADA Y SIRGAS 2000
                K_MEMREG.SetValue("X37" & I, XSGZ(I), RegistryValueKind.String) '21 - COORDENADA Z SIRGAS 2000
                ' RegistryKey.SetValue rejects a Nothing value, so an unset PDF flag or handle is
                ' stored as an empty string. The array element itself is also changed to an empty
                ' string.
                If IsNothing(XDADOSPDF(I)) Then XDADOSPDF(I) = ""
                K_MEMREG.SetValue("X38" & I, XDADOSPDF(I), RegistryValueKind.String) '23 - FLAGS PARA NOMEAR PDF
                If IsNothing(XHANDLE(I)) Then XHANDLE(I) = ""
                K_MEMREG.SetValue("X39" & I, XHANDLE(I), RegistryValueKind.String) '24 - HANDLE DO ELEMENTO GRAFICO
                K_MEMREG.SetValue("X40" & I, XCOORDTLX(I), RegistryValueKind.String)
                K_MEMREG.SetValue("X41" & I, XCOORDTLY(I), RegistryValueKind.String)
                K_MEMREG.SetValue("X42" & I, XCOORDTLZ(I), RegistryValueKind.String)

                K_MEMREG.SetValue("X43" & I, XDISTUTM(I), RegistryValueKind.String)
                K_MEMREG.SetValue("X44" & I, XDISTTL(I), RegistryValueKind.String)
                K_MEMREG.SetValue("X45" & I, XAZMUTM(I), RegistryValueKind.String)
                K_MEMREG.SetValue("X46" & I, XAZMTL(I), RegistryValueKind.String)

                K_MEMREG.SetValue("X47" & I, XMETPOS(I), RegistryValueKind.String) '40 - METODO DE POSICIONAMENTO VALOR TOPOGRAFICO LOCAL (TRABALHO)
                K_MEMREG.SetValue("X48" & I, XTIPLIM(I), RegistryValueKind.String) '41 - TIPO DE LIMITE VALOR TOPOGRAFICO LOCAL (TRABALHO)
                K_MEMREG.SetValue("X49" & I, XCNS(I), RegistryValueKind.String) '41 - CNS VALOR TOPOGRAFICO LOCAL (TRABALHO)
                K_MEMREG.SetValue("X50" & I, XMATR(I), RegistryValueKind.String) '42 - MATRICULA VALOR TOPOGRAFICO LOCAL (TRABALHO)

            Next

            ' The perimeter is recalculated only after the vertex loop and only when vertices
            ' exist. Otherwise X84 stores the previous XPERIMETRO.
            SUB_PERIMETRO()

        End If
        K_MEMREG.SetValue("X51", XPONTO1, RegistryValueKind.String)
        K_MEMREG.SetValue("X52", XLONGIT, RegistryValueKind.String)
        K_MEMREG.SetValue("X53", XLATITU, RegistryValueKind.String)
        K_MEMREG.SetValue("X54", XFATORK, RegistryValueKind.String)
        K_MEMREG.SetValue("X55", XCONVER, RegistryValueKind.String)
        K_MEMREG.SetValue("X56", XDATUM, RegistryValueKind.String)
        K_MEMREG.SetValue("X57", IDATUM, RegistryValueKind.DWord)


        K_MEMREG.SetValue("X58", XFLAGC, RegistryValueKind.String)
        K_MEMREG.SetValue("X59", XFLAGV, RegistryValueKind.String)
        K_MEMREG.SetValue("X60", XFLAGIMP, RegistryValueKind.String)

        ' These five combo boxes must hold integer text. CInt throws on anything else, and then
        ' the rest of the values are not written and Close is not reached.
        K_MEMREG.SetValue("X61", CInt(ComboBox11.Text), RegistryValueKind.DWord)
        K_MEMREG.SetValue("X62", CInt(ComboBox12.Text), RegistryValueKind.DWord)
        K_MEMREG.SetValue("X63", CInt(ComboBox13.Text), RegistryValueKind.DWord)
        K_MEMREG.SetValue("X64", CInt(ComboBox14.Text), RegistryValueKind.DWord)
        K_MEMREG.SetValue("X65", CInt(ComboBox15.Text), RegistryValueKind.DWord)
        K_MEMREG.SetValue("X71", TXTRESPONSAVEL.Text, RegistryValueKind.String) '26 - RESPONSAVEL TECNICO
        K_MEMREG.SetValue("X72", TXTTITULO.Text, RegistryValueKind.String) '27 - TÍTULO  
        K_MEMREG.SetValue("X73", TXTCREA.Text, RegistryValueKind.String) '98 - CREA
        K_MEMREG.SetValue("X74", TXTART.Text, RegistryValueKind.String) '99 - ART
        K_MEMREG.SetValue("X81", XDATA, RegistryValueKind.String) '30 - DATA DE VERIFICAÇÃO 
        K_MEMREG.SetValue("X82", XAREAM2, RegistryValueKind.String) '31 - AREA m² 
        K_MEMREG.SetValue("X83", XAREAHA, RegistryValueKind.String) '31 - AREA HA
        K_MEMREG.SetValue("X84", XPERIMETRO, RegistryValueKind.String) '31 - PERIMETRO 
        K_MEMREG.SetValue("X85", XAREALOCM2, RegistryValueKind.String) '31 - AREA m² 
        K_MEMREG.SetValue("X86", XAREALOCHA, RegistryValueKind.String) '31 - AREA HA
        K_MEMREG.SetValue("X87", XPERILOCAL, RegistryValueKind.String) '31 - PERIMETRO 

        ' Every value for this save has been written by this point. The key handle opened at the
        ' start is released here.
        K_MEMREG.Close()

    End Sub


#Region "SUBROTINAS PARA CÁLCULO DA ÁREA E PERIMETRO"


    ''' <summary>
    ''' Builds the perimeter from the text distances of all XNPT vertices and returns at once when
    ''' there are none.
    ''' </summary>
    Public Sub SUB_PERIMETRO()

        'CÁLCULO DO PERÍMETRO A PARTIR DAS DISTÂNCIAS
        If XNPT <= 0 Then Exit Sub
        Dim XD As Double = 0.0#
        For I = 0 To XNPT - 1
            ' Val reads only the leading numeric part of each distance and gives 0 for text that
            ' is not a number. Each distance is rounded to NCDD decimals before it is added, so
            ' the total is the sum of the rounded distances. With NCDD = 2, "10.004" and "20.006"
            ' become 10.00 and 20.01, for 30.01.
            XD = XD + FormatNumber(Val(XDISTANCIA(I)), NCDD)
        Next
        ' The perimeter is kept only in XPERIMETRO, and GR_VAR_REGX writes it to X84.
        XPERIMETRO = XD
    End Sub 'SUBROTINA PARA CÁLCULO DO PERIMETRO 

#End Region 'SUBROTINAS PARA CÁLCULO DA ÁREA E PERIMETRO
    ''' <summary>
    ''' Loads a saved data file whose path is XARQM into the form's variables and controls.
    ''' </summary>
    Private Sub LER_DADOSX()

        ' When the file does not exist, the method returns and every field keeps its current
        ' value.
        If Not System.IO.File.Exists(XARQM) Then
            Exit Sub
        End If

        ' The file is opened on fixed file number 2, and the chosen reader goes on reading from
        ' that same number. The Finally block closes it even when a reader throws.
        FileOpen(2, XARQM, OpenMode.Input)
        Try
            X01 = LineInput(2)

            ' The first four characters of the header line choose the format. "00**" and "00-*" go
            ' to the two newer readers. Any other header is treated as the old format, where the
            ' header itself carries the identification code from its fourth character on, so "01
            ' ABC" fills TXTCODIGO with "ABC".
            If Mid(X01, 1, 4) = "00**" Then
                LER_DADOSX_NOVO2()
            ElseIf Mid(X01, 1, 4) = "00-*" Then
                LER_DADOSX_NOVO1()
            Else
                TXTCODIGO.Text = Mid(X01, 4)
                LER_DADOSX_VELHO()
            End If
        Finally
            FileClose(2)
        End Try
    End Sub 'SUBROTINA PARA LER ARQUIVO NO FORMATO REGX

End Class
