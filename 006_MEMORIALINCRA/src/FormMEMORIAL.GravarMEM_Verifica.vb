' Saves the memorial's form fields and per-vertex survey arrays to the text file named by XARQM,
' and checks that the required form fields are filled in. GRAVAR_DADOSX writes one line per value,
' each starting with a two-digit code and a dash. Codes 00 to 20 and 51 to 90 appear once, and the
' block 21 to 50 repeats once for each vertex. The writer shares form-level fields with the
' coordinate routines it calls. VERIFICADADOSX reports problems only through focus, a message box
' and the XFLAGVERIFICA field.
Imports System.Globalization.CultureInfo
Imports System.Math
Imports System.String
Imports System.Convert
Imports Microsoft.VisualBasic.FileIO

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    Private Sub GRAVAR_DADOSX()
        ' Output mode creates the file or truncates an existing one. The channel number 2 ties
        ' every following PrintLine to this file until FileClose.
        FileOpen(2, XARQM, OpenMode.Output, OpenAccess.Write)
        ' Codes with no value, such as 10 and 16 to 18, are still written. This keeps every fixed
        ' code present in sequence.
        PrintLine(2, "00**")
        PrintLine(2, "01-" & TXTCODIGO.Text)
        PrintLine(2, "02-" & TXTIMOVEL.Text)
        PrintLine(2, "03-" & TXTPROPRIETARIO.Text)
        PrintLine(2, "04-" & TXTMUNICIPIO.Text)
        PrintLine(2, "05-" & TXTESTADO.Text)
        PrintLine(2, "06-" & TXTCOMARCA.Text)
        PrintLine(2, "07-" & TXTMATRICULA.Text)
        PrintLine(2, "08-" & TXTCERTIFICA.Text)
        PrintLine(2, "09-" & TXTCPFCNPJ.Text)
        PrintLine(2, "10-")
        PrintLine(2, "11-" & ComboBox4.Text)
        PrintLine(2, "12-" & ComboBox5.Text)
        PrintLine(2, "13-" & ComboBox6.Text)
        PrintLine(2, "14-" & ComboBox1.Text)
        PrintLine(2, "15-" & ComboBox3.Text)
        PrintLine(2, "16-")
        PrintLine(2, "17-")
        PrintLine(2, "18-")
        PrintLine(2, "19-" & XSGL)
        PrintLine(2, "20-" & XNPT)
        ' With XNPT = 0 only the line "20-0" describes the vertices. With XNPT = 3, three blocks
        ' of codes 21 to 50 follow, in array order from index 0.
        If XNPT > 0 Then
            For I = 0 To XNPT - 1
                PrintLine(2, "21-" & XVERTICE(I))
                PrintLine(2, "22-" & XPONTO(I))
                ' The distance is padded to 17 characters, and the radius follows on the same
                ' line. Because "23-" takes 3 characters, the radius always starts at character
                ' 21. For example, a distance of "125.40" is followed by 11 spaces.
                PrintLine(2, "23-" & XDISTANCIA(I).PadRight(17, " "c) & XRAIO(I))
                PrintLine(2, "24-" & XAZIMUTE(I))
                PrintLine(2, "25-" & XCOORDX(I))
                PrintLine(2, "26-" & XCOORDY(I))
                PrintLine(2, "27-" & XSITUACAO(I))
                PrintLine(2, "28-" & XCONFRONTA(I))
                ' For XTIPO values 4, 5, 6 and 9, codes 29 to 33 are recomputed from the vertex's
                ' UTM coordinates. The inputs go through VUTMX and VUTMY, and the results are read
                ' back from the shared fields the two routines leave behind. For all other types,
                ' the stored per-vertex arrays are written unchanged.
                If XTIPO = 4 Or XTIPO = 5 Or XTIPO = 6 Or XTIPO = 9 Then
                    VUTMX = XCOORDX(I) : VUTMY = XCOORDY(I) : CONVERTE_UTMGEO() : CALCULA_CONVERGENCIA_FATORDEESCALA()
                    ' Only the first vertex's point, longitude, latitude, scale factor and
                    ' convergence are kept, and they are written later as codes 51 to 55. For
                    ' other XTIPO values these fields are not assigned here, so they keep whatever
                    ' values they already had.
                    If I = 0 Then
                        CALCULA_CONVERGENCIA_FATORDEESCALA()
                        XPONTO1 = XPONTO(I) : XLONGIT = VLO : XLATITU = VLA : XFATORK = VFATORESCALA : XCONVER = VCM
                    End If
                    PrintLine(2, "29-" & VFATORESCALA)
                    PrintLine(2, "30-" & VLA)
                    PrintLine(2, "31-" & VLO)
                    PrintLine(2, "32-" & VLADEC)
                    PrintLine(2, "33-" & VLODEC)
                Else
                    PrintLine(2, "29-" & XFESCALA(I))
                    PrintLine(2, "30-" & XLATITUDE(I))
                    PrintLine(2, "31-" & XLONGITUDE(I))
                    PrintLine(2, "32-" & XLATDEC(I))
                    PrintLine(2, "33-" & XLONDEC(I))
                End If
                PrintLine(2, "34-" & XCOORDZ(I))
                PrintLine(2, "35-" & XSGX(I))
                PrintLine(2, "36-" & XSGY(I))
                PrintLine(2, "37-" & XSGZ(I))
                PrintLine(2, "38-")
                PrintLine(2, "39-")
                PrintLine(2, "40-" & XCOORDTLX(I))
                PrintLine(2, "41-" & XCOORDTLY(I))
                PrintLine(2, "42-" & XCOORDTLZ(I))
                PrintLine(2, "43-" & XDISTUTM(I))
                PrintLine(2, "44-" & XDISTTL(I))
                PrintLine(2, "45-" & XAZMUTM(I))
                PrintLine(2, "46-" & XAZMTL(I))
                PrintLine(2, "47-" & XMETPOS(I))
                PrintLine(2, "48-" & XTIPLIM(I))
                PrintLine(2, "49-" & XCNS(I))
                PrintLine(2, "50-" & XMATR(I))
            Next
        End If
        ' The trailer follows the vertex blocks whether or not any vertices exist.
        PrintLine(2, "51-" & XPONTO1)
        PrintLine(2, "52-" & XLONGIT)
        PrintLine(2, "53-" & XLATITU)
        PrintLine(2, "54-" & XFATORK)
        PrintLine(2, "55-" & XCONVER)
        PrintLine(2, "56-" & XDATUM)
        PrintLine(2, "57-" & IDATUM)
        PrintLine(2, "58-" & XFLAGC)
        PrintLine(2, "59-" & XFLAGV)
        PrintLine(2, "60-")
        PrintLine(2, "61-" & NCDA)
        PrintLine(2, "62-" & NCDD)
        PrintLine(2, "63-" & NCDC)
        PrintLine(2, "64-" & NCDG)
        PrintLine(2, "65-" & NCDS)
        PrintLine(2, "66-")
        PrintLine(2, "67-")
        PrintLine(2, "68-")
        PrintLine(2, "69-")
        PrintLine(2, "70-")
        PrintLine(2, "71-" & TXTRESPONSAVEL.Text)
        PrintLine(2, "72-" & TXTTITULO.Text)
        PrintLine(2, "73-" & TXTCREA.Text)
        PrintLine(2, "74-" & TXTART.Text)
        PrintLine(2, "75-")
        PrintLine(2, "76-")
        PrintLine(2, "77-")
        PrintLine(2, "78-")
        PrintLine(2, "79-")
        PrintLine(2, "80-")
        PrintLine(2, "81-" & XDATA)
        PrintLine(2, "82-" & XAREAM2)
        PrintLine(2, "83-" & XAREAHA)
        PrintLine(2, "84-" & XPERIMETRO)
        PrintLine(2, "85-" & XAREALOCM2)
        PrintLine(2, "86-" & XAREALOCHA)
        PrintLine(2, "87-" & XPERILOCAL)
        PrintLine(2, "88-")
        PrintLine(2, "89-")
        PrintLine(2, "90-")
        ' The file is closed before the confirmation appears, so its contents are complete when
        ' the user sees the message.
        FileClose(2)
        MsgBox(XARQM & " GRAVADADOS COM SUCESSO!")
    End Sub
    ''' <summary>
    ''' The checks run in a fixed order: the text fields first, then ComboBox4, ComboBox3,
    ''' ComboBox5, ComboBox6 and ComboBox7. Only the first empty field gets focus and a message. A
    ''' value made of spaces passes, because each test compares only with the empty string.
    ''' TXTCODIGO, TXTCERTIFICA, TXTCPFCNPJ and ComboBox1 are not checked.
    ''' </summary>
    Private Sub VERIFICADADOSX()
        If TXTIMOVEL.Text = "" Then
            TXTIMOVEL.Focus()
            MsgBox("*** Informe o Imovel. ***")
        Else
            If TXTPROPRIETARIO.Text = "" Then
                TXTPROPRIETARIO.Focus()
                MsgBox("*** Informe o Proprietario. ***")
            Else
                If TXTMUNICIPIO.Text = "" Then
                    TXTMUNICIPIO.Focus()
                    MsgBox("*** Informe o Municipio. ***")
                Else
                    If TXTESTADO.Text = "" Then
                        TXTESTADO.Focus()
                        MsgBox("*** Informe o Estado. ***")
                    Else
                        If TXTCOMARCA.Text = "" Then
                            TXTCOMARCA.Focus()
                            MsgBox("*** Informe a Gleba. ***")
                        Else
                            If TXTMATRICULA.Text = "" Then
                                TXTMATRICULA.Focus()
                                MsgBox("*** Informe a Matricula. ***")
                            Else
                                If ComboBox4.Text = "" Then
                                    ComboBox4.Focus()
                                    MsgBox("*** Selecione um MERIDIANO. ***")
                                Else
                                    If ComboBox3.Text = "" Then
                                        ComboBox3.Focus()
                                        MsgBox("*** Selecione um HEMISFERIO. ***")
                                    Else
                                        If ComboBox5.Text = "" Then
                                            ComboBox5.Focus()
                                            MsgBox("*** Selecione uma ESCALA. ***")
                                        Else
                                            If ComboBox6.Text = "" Then
                                                ComboBox6.Focus()
                                                MsgBox("*** Selecione um FORMATO. ***")
                                            Else
                                                ' ComboBox7 is required here, but the writer does
                                                ' not save its text. The datum is written from
                                                ' XDATUM and IDATUM instead.
                                                If ComboBox7.Text = "" Then
                                                    ComboBox7.Focus()
                                                    MsgBox("*** Selecione um DATUM. ***")
                                                Else
                                                    ' This is the only assignment to the flag. A failed
                                                    ' check leaves it unchanged, so it signals success
                                                    ' only if it held True before the call.
                                                    XFLAGVERIFICA = False
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Class
