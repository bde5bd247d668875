' Converts a UTM point held in VUTMX and VUTMY into geographic coordinates, and derives the UTM
' point scale factor and the meridian convergence, storing each result as a form-level string.
' CONVERTE_UTMGEOX reads the easting, the northing, the central meridian from ComboBox4 and the
' ellipsoid chosen by IDATUM, then writes degree-minute-second longitude and latitude to VLO,
' VLODEC, VLA and VLADEC. CALCULA_FATOR_ESCALAX runs a second inverse series on the same inputs
' and puts a scale factor into VFATORESCALA. CALCULA_CONVERGENCIA_FATORDEESCALA starts instead
' from decimal degrees in VLACM and VLOCM, writes the convergence to VCM and a spherical scale
' factor to VFATORESCALA. Whichever of the two scale methods runs last decides that field.
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.Geometry
Imports Teigha.DatabaseServices
Imports Bricscad.Windows
Imports Teigha.Colors
Imports Teigha.Runtime
Imports System.Math
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Treats every point as southern and western: the northing is measured down from the
    ''' 10,000,000 m false northing, and the longitude is built as a positive offset from the
    ''' central meridian number.
    ''' </summary>
    Private Sub CONVERTE_UTMGEOX()
        Dim b As Double
        Dim f As Double
        Dim Esferoide As Double
        Dim fator_achatamento As Double
        Dim semi_eixo_menor As Double
        Dim e_segunda_excentricidade As Double
        Dim E0 As Double
        Dim E2 As Double
        Dim E4 As Double
        Dim E6 As Double
        Dim E8 As Double
        Dim E10 As Double
        Dim P0 As Double
        Dim P2 As Double
        Dim P4 As Double
        Dim P6 As Double
        Dim P8 As Double
        Dim E_1 As Double
        Dim MU As Double
        Dim DeltaX As Double
        Dim SSUL As Double
        Dim LATIRAD1 As Double
        Dim LATIRAD2 As Double
        Dim LATIRAD3 As Double
        Dim LATIRAD4 As Double
        Dim LATIRAD5 As Double
        Dim raio_primeira_vertical As Double
        Dim UM_SEGUNDO As Double
        Dim DeltaY_0 As Double
        Dim DeltaY_2 As Double
        Dim DeltaY_4 As Double
        Dim LATIRAD As Double
        Dim COEF_VII As Double
        Dim TERMO_VII As Double
        Dim COEF_VIII As Double
        Dim TERMO_VIII As Double
        Dim COEF_IX As Double
        Dim TERMO_IX As Double
        Dim COEF_X As Double
        Dim TERMO_X As Double
        Dim COEF_XI As Double
        Dim TERMO_XI As Double
        Dim COEF_XII As Double
        Dim TERMO_XII As Double
        Dim DELTA_LONG As Double
        Dim COEF_XV As Double
        Dim TERMO_XV As Double
        Dim COEF_XVI As Double
        Dim TERMO_XVI As Double
        Dim COEF_XVII As Double
        Dim TERMO_XVII As Double
        Dim CONVERGENCIA As Double
        Dim Meridiano As Integer
        b = Val(VUTMX)
        f = Val(VUTMY)
        Meridiano = Val(ComboBox4.Text)
        ' IDATUM picks the semi-major axis and the inverse flattening; for values outside 0 to 3,
        ' both stay at zero.
        If IDATUM = 0 Then Esferoide = 6378160
        If IDATUM = 0 Then fator_achatamento = 298.25000004
        If IDATUM = 1 Then Esferoide = 6378388
        If IDATUM = 1 Then fator_achatamento = 297.00074502
        If IDATUM = 2 Then Esferoide = 6378137
        If IDATUM = 2 Then fator_achatamento = 298.257223563
        If IDATUM = 3 Then Esferoide = 6378137
        If IDATUM = 3 Then fator_achatamento = 298.257222101
        ' This is the semi-minor axis a·(1 − 1/f). E_1 is then the first
        ' eccentricity and e_segunda_excentricidade the second.
        semi_eixo_menor = Esferoide * (1 - (1 / fator_achatamento))
        E_1 = Sqrt(Esferoide ^ 2 - semi_eixo_menor ^ 2) / Esferoide
        e_segunda_excentricidade = Sqrt(Esferoide ^ 2 - semi_eixo_menor ^ 2) / semi_eixo_menor
        ' E0 to E10 are series coefficients of the meridian arc length in even powers of the first
        ' eccentricity. P0 is the arc length per degree of latitude, and P2 to SSUL are the
        ' amplitudes of the sin(2φ) to sin(10φ) corrections, all scaled by a(1 − e²).
        E0 = 1.0 + 0.75 * (E_1 ^ 2) + 0.703125 * (E_1 ^ 4) + 0.68359375 * (E_1 ^ 6) + 0.67291259765625 * (E_1 ^ 8) + 0.6661834716796875 * (E_1 ^ 10)
        E2 = 0.75 * (E_1 ^ 2) + 0.9375 * (E_1 ^ 4) + 1.025390625 * (E_1 ^ 6) + 1.07666015625 * (E_1 ^ 8) + 1.1103057861328125 * (E_1 ^ 10)
        E4 = 0.234375 * (E_1 ^ 4) + 0.41015625 * (E_1 ^ 6) + 0.538330078125 * (E_1 ^ 8) + 0.63446044921875 * (E_1 ^ 10)
        E6 = 0.068359375 * (E_1 ^ 6) + 0.15380859375 * (E_1 ^ 8) + 0.23792266845703125 * (E_1 ^ 10)
        E8 = 0.01922607421875 * (E_1 ^ 8) + 0.0528717041015625 * (E_1 ^ 10)
        E10 = 0.00487518310546875 * (E_1 ^ 10)
        P0 = E0 * Esferoide * (1 - E_1 ^ 2) * PI / 180
        P2 = E2 * Esferoide * (1 - E_1 ^ 2) / 2
        P4 = E4 * Esferoide * (1 - E_1 ^ 2) / 4
        P6 = E6 * Esferoide * (1 - E_1 ^ 2) / 6
        P8 = E8 * Esferoide * (1 - E_1 ^ 2) / 8
        SSUL = E10 * Esferoide * (1 - E_1 ^ 2) / 10


        Dim Num1 As Double
        Dim Num2 As Double

        ' DeltaX is the distance from the 500,000 m false easting in units of 1,000 km; for
        ' example, an easting of 450,000 gives 0.05. Its sign is dropped here and restored by the
        ' b > 500000 tests below.
        Num1 = Math.Abs(500000 - b)
        DeltaX = Num1 * 1.0E-06

        ' Num2 divided by 0.9996 is the true meridian arc from the equator to the footpoint on the
        ' southern side. Dividing by P0 gives a first latitude guess in degrees; for example,
        ' 1,000,000 m gives about 9 degrees.
        Num2 = 10000000 - f
        DeltaY_0 = Num2 / 0.9996 * 1 / P0
        ' Each following line is one fixed-point step: the arc is rebuilt with the sine
        ' corrections at the previous estimate and divided by P0 again. After seven steps,
        ' LATIRAD5 is the footpoint latitude in degrees, so changing the number of steps changes
        ' the precision of every result below.
        DeltaY_2 = (Num2 / 0.9996 + (P2 * Sin(2 * RADIANOS(DeltaY_0))) - (P4 * Sin(4 * RADIANOS(DeltaY_0))) + (P6 * Sin(6 * RADIANOS(DeltaY_0))) - (P8 * Sin(8 * RADIANOS(DeltaY_0))) + SSUL * Sin(10 * RADIANOS(DeltaY_0))) / P0
        DeltaY_4 = (Num2 / 0.9996 + (P2 * Sin(2 * RADIANOS(DeltaY_2))) - (P4 * Sin(4 * RADIANOS(DeltaY_2))) + (P6 * Sin(6 * RADIANOS(DeltaY_2))) - (P8 * Sin(8 * RADIANOS(DeltaY_2))) + SSUL * Sin(10 * RADIANOS(DeltaY_2))) / P0

        LATIRAD1 = (Num2 / 0.9996 + (P2 * Sin(2 * RADIANOS(DeltaY_4))) - (P4 * Sin(4 * RADIANOS(DeltaY_4))) + (P6 * Sin(6 * RADIANOS(DeltaY_4))) - (P8 * Sin(8 * RADIANOS(DeltaY_4))) + SSUL * Sin(10 * RADIANOS(DeltaY_4))) / P0
        LATIRAD2 = (Num2 / 0.9996 + (P2 * Sin(2 * RADIANOS(LATIRAD1))) - (P4 * Sin(4 * RADIANOS(LATIRAD1))) + (P6 * Sin(6 * RADIANOS(LATIRAD1))) - (P8 * Sin(8 * RADIANOS(LATIRAD1))) + SSUL * Sin(10 * RADIANOS(LATIRAD1))) / P0
        LATIRAD3 = (Num2 / 0.9996 + (P2 * Sin(2 * RADIANOS(LATIRAD2))) - (P4 * Sin(4 * RADIANOS(LATIRAD2))) + (P6 * Sin(6 * RADIANOS(LATIRAD2))) - (P8 * Sin(8 * RADIANOS(LATIRAD2))) + SSUL * Sin(10 * RADIANOS(LATIRAD2))) / P0
        LATIRAD4 = (Num2 / 0.9996 + (P2 * Sin(2 * RADIANOS(LATIRAD3))) - (P4 * Sin(4 * RADIANOS(LATIRAD3))) + (P6 * Sin(6 * RADIANOS(LATIRAD3))) - (P8 * Sin(8 * RADIANOS(LATIRAD3))) + SSUL * Sin(10 * RADIANOS(LATIRAD3))) / P0
        LATIRAD5 = (Num2 / 0.9996 + (P2 * Sin(2 * RADIANOS(LATIRAD4))) - (P4 * Sin(4 * RADIANOS(LATIRAD4))) + (P6 * Sin(6 * RADIANOS(LATIRAD4))) - (P8 * Sin(8 * RADIANOS(LATIRAD4))) + SSUL * Sin(10 * RADIANOS(LATIRAD4))) / P0

        ' Prime-vertical radius N at the footpoint latitude.
        raio_primeira_vertical = Esferoide / Sqrt(1.0 - E_1 ^ 2 * Sin(RADIANOS(LATIRAD5)) ^ 2)

        ' MU is the sine of one arc second, so each COEF term comes out in arc seconds.
        UM_SEGUNDO = 0.0002777777777777778
        MU = Sin(RADIANOS(UM_SEGUNDO))
        LATIRAD = LATIRAD5 * PI / 180
        ' The constant multipliers undo the 0.9996 scale and the 1e-6 units of DeltaX:
        ' 1.000800480256128 is 1/0.9996², and 1e12 turns DeltaX² back into square metres. The
        ' later COEF lines follow the same pattern with higher powers of 0.9996 and of ten.
        COEF_VII = Tan(LATIRAD) / (2 * raio_primeira_vertical ^ 2 * MU) * (1 + e_segunda_excentricidade ^ 2 * Cos(LATIRAD) ^ 2) * 1.000800480256128 * 1.0E+12
        TERMO_VII = COEF_VII * DeltaX ^ 2
        COEF_VIII = Tan(LATIRAD) / (24 * raio_primeira_vertical ^ 4 * MU) * (5 + 3 * Tan(LATIRAD) ^ 2 + 6 * e_segunda_excentricidade ^ 2 * Cos(LATIRAD) ^ 2 - 6 * e_segunda_excentricidade ^ 2 * Sin(LATIRAD) ^ 2 - 3 * e_segunda_excentricidade ^ 4 * Cos(LATIRAD) ^ 4 - 9 * e_segunda_excentricidade ^ 4 * Cos(LATIRAD) ^ 2 * Sin(LATIRAD) ^ 2) * 1.0016016012808964 * 1.0E+24
        TERMO_VIII = COEF_VIII * DeltaX ^ 4
        COEF_IX = Tan(LATIRAD) / (720 * raio_primeira_vertical ^ 6 * MU) * (61 + 90 * Tan(LATIRAD) ^ 2 + 45 * Tan(LATIRAD) ^ 4 + 107 * e_segunda_excentricidade ^ 2 * Cos(LATIRAD) ^ 2 - 162 * e_segunda_excentricidade ^ 2 * Sin(LATIRAD) ^ 2 - 45 * e_segunda_excentricidade ^ 2 * Tan(LATIRAD) ^ 2 * Sin(LATIRAD) ^ 2) * 1.0024033635872278 * 1.0E+36
        TERMO_IX = COEF_IX * DeltaX ^ 6
        COEF_X = 1 / Cos(LATIRAD) / (raio_primeira_vertical * MU) * 1.0004001600640255E+06
        TERMO_X = COEF_X * DeltaX
        COEF_XI = 1 / (Cos(LATIRAD) * 6 * raio_primeira_vertical ^ 3 * MU) * (1 + 2 * Tan(LATIRAD) ^ 2 + e_segunda_excentricidade ^ 2 * Cos(LATIRAD) ^ 2) * 1.001200960640384E+18
        TERMO_XI = COEF_XI * DeltaX ^ 3
        COEF_XII = 1 / (Cos(LATIRAD) * 120 * raio_primeira_vertical ^ 5 * MU) * (5 + 28 * Tan(LATIRAD) ^ 2 + 24 * Tan(LATIRAD) ^ 4 + 6 * e_segunda_excentricidade ^ 2 * Cos(LATIRAD) ^ 2 + 8 * e_segunda_excentricidade ^ 2 * Sin(LATIRAD) ^ 2) * 1.0020024022417931E+30
        TERMO_XII = COEF_XII * DeltaX ^ 5
        ' Longitude difference from the central meridian in arc seconds, as an odd-power series in
        ' DeltaX.
        DELTA_LONG = TERMO_X - TERMO_XI + TERMO_XII
        COEF_XV = Tan(LATIRAD) / raio_primeira_vertical / MU * 1.0E+06 / 0.9996
        TERMO_XV = COEF_XV * DeltaX
        COEF_XVI = Tan(LATIRAD) / (3 * raio_primeira_vertical ^ 3 * MU) * (1 + Tan(LATIRAD) ^ 2 - e_segunda_excentricidade ^ 2 * Cos(LATIRAD) ^ 2 - 2 * e_segunda_excentricidade ^ 4 * Cos(LATIRAD) ^ 4) * 1.0E+18 / 0.9988004799360002
        TERMO_XVI = COEF_XVI * DeltaX ^ 3
        COEF_XVII = Tan(LATIRAD) / 15 / raio_primeira_vertical ^ 5 / MU * (2 + 5 * Tan(LATIRAD) ^ 2 + 3 * Tan(LATIRAD) ^ 4) * 1.0E+30 / 0.9980015993601282
        TERMO_XVII = COEF_XVII * DeltaX ^ 5
        Dim graus As Double
        Dim grau As String
        Dim minuto As String
        Dim segundo As String
        ' The tan(φ) series in arc seconds is turned into degrees and made negative east of the
        ' central meridian.
        If b > 500000 Then
            CONVERGENCIA = (TERMO_XV - TERMO_XVI + TERMO_XVII) / 3600 * -1
        Else
            CONVERGENCIA = (TERMO_XV - TERMO_XVI + TERMO_XVII) / 3600
        End If
        ' Meridiano is taken as a positive west longitude, so a point east of it (easting above
        ' 500,000) lowers the value; for example, Meridiano 51 with DELTA_LONG of 1800 seconds
        ' gives 50.5 degrees.
        If b > 500000 Then
            graus = (Meridiano) - DELTA_LONG / 3600
        Else
            graus = (Meridiano) + DELTA_LONG / 3600
        End If
        ' Fix and Abs drop the sign, so the hemisphere is carried only by the W or S suffix.
        ' Seconds get three decimals, carry into the minutes when they round to 60, and have the
        ' point replaced by a comma.
        grau = Math.Abs(Fix(graus))
        ' For graus = 50.5, the parts are 50, 30 and 00.000, giving 50°30'00,000" W. A value of
        ' 50.99999999 rounds the seconds to 60.000, which becomes 00.000 with minuto 60, then 0
        ' with grau 51.
        minuto = Math.Abs(Fix((graus - Fix(graus)) * 60))
        segundo = Format(Math.Abs(((graus - Fix(graus)) * 60 - Fix((graus - Fix(graus)) * 60)) * 60), "00.000")
        If Mid(segundo, 1, 2) = "60" Then segundo = "00" & Mid(segundo, 3) : minuto = minuto + 1
        If minuto = "60" Then minuto = "0" : grau = grau + 1
        segundo = Replace(segundo, ".", ",")
        VLO = grau & "°" & minuto & "'" & segundo & Chr(34) & " W"
        ' Same text as VLO but with no hemisphere letter, keeping the trailing space.
        VLODEC = grau & "°" & minuto & "'" & segundo & Chr(34) & " "
        ' Latitude is the footpoint latitude minus the VII correction, plus VIII, minus IX, each
        ' converted from seconds to degrees.
        graus = (LATIRAD5 - TERMO_VII / 3600 + TERMO_VIII / 3600 - TERMO_IX / 3600)
        grau = Math.Abs(Fix(graus))
        minuto = Math.Abs(Fix((graus - Fix(graus)) * 60))
        segundo = Format(Math.Abs(((graus - Fix(graus)) * 60 - Fix((graus - Fix(graus)) * 60)) * 60), "00.000")
        If Mid(segundo, 1, 2) = "60" Then segundo = "00" & Mid(segundo, 3) : minuto = minuto + 1
        If minuto = "60" Then minuto = "0" : grau = grau + 1
        segundo = Replace(segundo, ".", ",")
        VLA = grau & "°" & minuto & "'" & segundo & Chr(34) & " S"
        VLADEC = grau & "°" & minuto & "'" & segundo & Chr(34) & " "
    End Sub
    ''' <summary>
    ''' Inverts the point with a compact series in the third flattening and evaluates the point
    ''' scale factor. Only the semi-major axis follows IDATUM; the flattening is always the fixed
    ''' Achatamento value.
    ''' </summary>
    Private Sub CALCULA_FATOR_ESCALAX()
        ' PI is assigned here, so it is a writable variable rather than the Math.PI constant, and
        ' CONVERTE_UTMGEOX reads the same name for its degree-radian conversions.
        PI = 3.14159265358979
        Dim a As Double
        If IDATUM = 0 Then a = 6378160
        If IDATUM = 1 Then a = 6378388
        If IDATUM = 2 Then a = 6378137
        If IDATUM = 3 Then a = 6378137
        Dim Achatamento As Double
        Dim CMC As Double
        Dim LONCMC(12) As Double
        Dim n As Double
        Dim fi As Double
        Dim E As Double
        Dim E2 As Double
        Dim n2 As Double
        Dim fi1 As Double
        Dim B1 As Double
        Dim B11 As Double
        Dim t1 As Double
        Dim t21 As Double
        Dim a1 As Double
        Dim A2 As Double
        Dim Pontox As Double
        Dim Pontoy As Double
        Dim TERMO1 As Double
        Dim TERMO2 As Double
        Dim TERMO3 As Double
        Dim DELTA_FI As Double
        Dim LATIRAD As Double
        Dim LONGRAD As Double
        Dim Msub As Double
        Dim gamabarra As Double
        Dim k As Double
        Dim ka As Double
        Dim DIF_FATOR As Double
        Achatamento = 0.003352891869237217
        Pontox = Val(VUTMX)
        Pontoy = Val(VUTMY)
        ' CMC is the central meridian as a negative, west longitude in degrees.
        CMC = Val(ComboBox4.Text) * -1
        ' Slot 0 is the false northing, slot 1 the false easting and slot 2 the central scale
        ' factor; only these three slots are read here.
        LONCMC(0) = 1.0E+07
        LONCMC(1) = 500000
        LONCMC(2) = 0.9996
        ' n = f/(2 − f), the third flattening.
        n = (2 / Achatamento - 1) ^ -1
        ' VB names are case-insensitive, so A1 here and a1 later are the same variable. It holds
        ' the meridian-arc ratio only until fi1 is computed, and A2 is likewise reused for B11²
        ' further down.
        A1 = 1 + 3 * n * (-1 + 1.75 * n * (1 - n / 0.79))
        A2 = 1 - A1 + 4.0E-10
        t1 = 3 * n * (1 - n / 0.269)
        t21 = 1.88 * t1
        ' fi1 is the first footpoint-latitude guess in radians, negative for northings below
        ' 10,000,000; the next step refines it with a cos² series.
        fi1 = (Pontoy - LONCMC(0)) * (1 - Achatamento) / ((LONCMC(2) * A1) * a)
        n2 = (Cos(fi1)) ^ 2
        fi = fi1 + A2 * n2 * Tan(fi1) * (1 + t1 * n2 * (1 + t21 * n2))
        ' t1 and t21 are reused for tan(fi) and its square.
        t1 = Tan(fi)
        t21 = (t1) ^ 2
        ' E is the first eccentricity squared, 2f − f², and E2 the second, e²/(1 − e²); n2 then
        ' becomes η² = e'²·cos²φ.
        E = 2 * Achatamento - Achatamento ^ 2 '' 1a--excentricidade
        E2 = (E / (1 - E)) '' 2a--excentricidade
        n2 = E2 * (Cos(fi)) ^ 2
        B1 = Sqrt(1 + n2)
        ' B11 is (x − 500,000)/(k0·N), since N = a/((1 − f)·sqrt(1 + η²)). It keeps its sign, so
        ' points west of the meridian give negative values.
        B11 = (B1 * (1 - Achatamento) * (Pontox - LONCMC(1))) / (a * LONCMC(2))
        A2 = B11 ^ 2
        TERMO1 = (t1 * A2) / 2
        TERMO2 = t21 * (1 - n2 * (2 + 3 * n2)) + n2 * (2 - n2)
        TERMO3 = 4 + 3 * t21 * (2 + t21)
        ' Correction from the footpoint latitude to the point's latitude, in radians.
        DELTA_FI = TERMO1 * (-1 - n2 + (A2 / 12) * (5 + 3 * TERMO2 - (A2 / 2) * TERMO3))
        a1 = 1 + 2 * t21 + n2 - (A2 / 20) * (5.5 + 4 * t21 * (7 + 6 * t21))
        ' a1 now holds the longitude difference from the central meridian in radians, which
        ' LONGRAD adds to CMC.
        a1 = (B11 / Cos(fi)) * (1 - (A2 / 6) * a1)
        LATIRAD = fi + DELTA_FI
        LONGRAD = (PI * CMC / 180) + a1
        Msub = (a1 * Sin(LATIRAD)) + ((a1 ^ 3 / 3) * Sin(LATIRAD) * (Cos(LATIRAD) ^ 2) * (1 + (3 * n2) + (2 * n2 ^ 2))) + (((a1 ^ 5) / 15) * (Sin(LATIRAD)) * (Cos(LATIRAD) ^ 4) * (2 - t21))
        ' gamabarra is the point scale factor, k0 times a series in (Δλ·cosφ)²; on the central
        ' meridian a1 is 0, so it equals 0.9996.
        gamabarra = LONCMC(2) * (1 + ((a1 ^ 2 * Cos(LATIRAD) ^ 2) / 2) * (1 + n2) + ((a1 ^ 4 * Cos(LATIRAD) ^ 4) / 24) * (5 - 4 * t21 + 14 * n2 + 13 * (n2 ^ 2) - 28 * t21 * n2 + 4 * n2 ^ 3 - 48 * t21 * (n2 ^ 2) - 24 * t21 * (n2 ^ 3)) + ((a1 ^ 6 * Cos(LATIRAD) ^ 6) / 720) * (61 - 148 * t21 + 16 * t21 ^ 2))
        k = 1 + n2 + ((a1 ^ 2 * Cos(LATIRAD) ^ 2) / 12) * (5 - 4 * t21 + 42 * n2 + 13 * (n2 ^ 2))
        ka = LONCMC(2) * (1 + ((a1 ^ 2 * Cos(LATIRAD) ^ 2) / 2) * (k))
        DIF_FATOR = gamabarra - ka
        ' Only gamabarra is stored, with eight decimals.
        VFATORESCALA = Format(gamabarra, "#0.00000000")
    End Sub
    ''' <summary>
    ''' Drops the signs of VLACM and VLOCM, then restores them from ComboBox3 for latitude and by
    ''' always making longitude west. It then applies the spherical formulas k = k0/sqrt(1 −
    ''' (cosφ·sinΔλ)²) and convergence ≈ Δλ·sinφ.
    ''' </summary>
    Private Sub CALCULA_CONVERGENCIA_FATORDEESCALA()
        Dim VLACM_DEC As Double
        Dim VLAGRA_STR As String
        Dim VLAMIN_STR As String
        Dim VLASEG_STR As String
        Dim VLOCM_DEC As Double
        Dim VLOGRA_STR As String
        Dim VLOMIN_STR As String
        Dim VLOSEG_STR As String
        Dim IGRA As Integer
        Dim LONCMC1(12) As Double
        Dim LAT_2 As Double
        Dim LON_2 As Double
        Dim LON_MC1 As Double
        Dim DELTA_LON1 As Double
        Dim K_COS As Double
        Dim GAMABARRA_SINAL As Double
        Dim SINAL As String
        Dim A_Str As String
        Dim B_Str As String
        Dim C_Str As String
        Dim D_Str As String
        Dim E_Str As String
        Dim F_Str As String
        Dim G_Str As String
        Dim H_Str As String
        ' The latitude is packed into a D.MMSSsssss number: degrees, two-digit minutes, two-digit
        ' seconds and five decimal digits of seconds, so 23.5 becomes 23.3000000. The longitude is
        ' packed the same way below.
        VLACM_DEC = VLACM
        VLAGRA_STR = Math.Abs(Fix(VLACM_DEC))
        VLAMIN_STR = Math.Abs(Fix((VLACM_DEC - Fix(VLACM_DEC)) * 60))
        VLASEG_STR = Format(Math.Abs(((VLACM_DEC - Fix(VLACM_DEC)) * 60 - Fix((VLACM_DEC - Fix(VLACM_DEC)) * 60)) * 60), "00.00000")
        A_Str = VLAGRA_STR
        B_Str = VLAMIN_STR.PadLeft(2, "0")
        C_Str = Fix(Val(VLASEG_STR)).ToString.PadLeft(2, "0")
        D_Str = Val(VLASEG_STR).ToString
        D_Str = Fix((Val(D_Str) - Fix(Val(C_Str))) * 100000).ToString.PadLeft(5, "0")
        VLOCM_DEC = VLOCM
        VLOGRA_STR = Math.Abs(Fix(VLOCM_DEC))
        VLOMIN_STR = Math.Abs(Fix((VLOCM_DEC - Fix(VLOCM_DEC)) * 60))
        VLOSEG_STR = Format(Math.Abs(((VLOCM_DEC - Fix(VLOCM_DEC)) * 60 - Fix((VLOCM_DEC - Fix(VLOCM_DEC)) * 60)) * 60), "00.00000")
        E_Str = VLOGRA_STR
        F_Str = VLOMIN_STR.PadLeft(2, "0")
        G_Str = Fix(Val(VLOSEG_STR)).ToString.PadLeft(2, "0")
        H_Str = Val(VLOSEG_STR).ToString
        H_Str = Fix((Val(H_Str) - Fix(Val(G_Str))) * 100000).ToString.PadLeft(5, "0")
        LAT_2 = (Val(A_Str & "." & B_Str & C_Str & D_Str))
        LON_2 = (Val(E_Str & "." & F_Str & G_Str & H_Str))
        LON_2 = LON_2 * -1

        ' Only "S" makes the latitude negative; "N" or any other text keeps it positive.
        If ComboBox3.Text = "N" Then
            LAT_2 = LAT_2
        Else
            If ComboBox3.Text = "S" Then
                LAT_2 = LAT_2 * -1
            End If
        End If

        Dim D_SINAL As Double
        Dim D_LAT2_ABS As Double
        Dim D_LAT2_ABS_TRUNC As Double
        Dim D_LAT2_ABS_MIN As Double
        Dim D_LAT2_ABS_MIN_TRUNC As Double
        Dim D_LAT2_ABS_SEG As Double

        Dim D_SINAL1 As Double
        Dim D_LON2_ABS As Double
        Dim D_LON2_ABS_TRUNC As Double
        Dim D_LON2_ABS_MIN As Double
        Dim D_LON2_ABS_MIN_TRUNC As Double
        Dim D_LON2_ABS_SEG As Double

        ' The packed values are unpacked back to signed decimal degrees: 23.3000000 gives 23 +
        ' 30/60 + 0/3600 = 23.5. Sign keeps the hemisphere, and a zero value stays zero.
        D_SINAL = Sign(LAT_2)
        D_LAT2_ABS = LAT_2 * D_SINAL
        D_LAT2_ABS_TRUNC = Int(D_LAT2_ABS)
        D_LAT2_ABS_MIN = (D_LAT2_ABS - D_LAT2_ABS_TRUNC) * 100

        D_LAT2_ABS_MIN_TRUNC = Int(D_LAT2_ABS_MIN)
        D_LAT2_ABS_SEG = (D_LAT2_ABS_MIN - D_LAT2_ABS_MIN_TRUNC) * 100

        D_SINAL1 = Sign(LON_2)
        D_LON2_ABS = LON_2 * D_SINAL1
        D_LON2_ABS_TRUNC = Int(D_LON2_ABS)
        D_LON2_ABS_MIN = (D_LON2_ABS - D_LON2_ABS_TRUNC) * 100

        D_LON2_ABS_MIN_TRUNC = Int(D_LON2_ABS_MIN)
        D_LON2_ABS_SEG = (D_LON2_ABS_MIN - D_LON2_ABS_MIN_TRUNC) * 100
        LAT_2 = ((D_LAT2_ABS_TRUNC) + (D_LAT2_ABS_MIN_TRUNC) / 60 + (D_LAT2_ABS_SEG / 3600)) * D_SINAL
        LON_2 = ((D_LON2_ABS_TRUNC) + (D_LON2_ABS_MIN_TRUNC) / 60 + (D_LON2_ABS_SEG / 3600)) * D_SINAL1

        ' Int floors, so IGRA is the central meridian of the 6-degree zone: longitude -51.5 gives
        ' Int(-8.58) = -9, then -54 + 3 = -51. LONCMC1(0) becomes Int(-8.5) + 31 = 22.
        IGRA = (Int(LON_2 / 6) * 6) + 3
        LONCMC1(0) = Int(IGRA / 6) + 31

        LON_MC1 = IGRA
        LONCMC1(1) = Int(LON_MC1 / 6) + 31

        LONCMC1(2) = 0.9996
        K_COS = Cos(RADIANOS(LAT_2))
        DELTA_LON1 = (LON_2 - LON_MC1)
        ' Spherical scale factor; for example, latitude -23.5 and Δλ -0.5 give 0.9996/0.999968 ≈
        ' 0.999632.
        LONCMC1(7) = LONCMC1(2) / (Sqrt(1 - (K_COS * Sin(RADIANOS(DELTA_LON1))) ^ 2))
        ' Convergence in degrees as Δλ·sinφ: the same point gives about 0.199, shown as +0°11' and
        ' about 58 seconds. SINAL keeps the sign because the formatting below takes absolute
        ' values.
        GAMABARRA_SINAL = (LON_2 - LON_MC1) * Sin(RADIANOS(LAT_2))
        If GAMABARRA_SINAL < 0 Then
            SINAL = "-"
        Else
            SINAL = "+"
        End If

        VLACM_DEC = GAMABARRA_SINAL
        VLAGRA_STR = Math.Abs(Fix(VLACM_DEC))
        VLAMIN_STR = Math.Abs(Fix((VLACM_DEC - Fix(VLACM_DEC)) * 60))
        VLASEG_STR = Format(Math.Abs(((VLACM_DEC - Fix(VLACM_DEC)) * 60 - Fix((VLACM_DEC - Fix(VLACM_DEC)) * 60)) * 60), "00.000")
        If Mid(VLASEG_STR, 1, 2) = "60" Then VLASEG_STR = "00" & Mid(VLASEG_STR, 3) : VLAMIN_STR = VLAMIN_STR + 1
        If VLAMIN_STR = "60" Then VLAMIN_STR = "0" : VLAGRA_STR = VLAGRA_STR + 1
        ' Unlike VLO and VLA, these seconds keep whatever decimal separator Format produced.
        VCM = SINAL & VLAGRA_STR & "°" & VLAMIN_STR & "'" & VLASEG_STR & Chr(34) & " "
        ' Overwrites any value CALCULA_FATOR_ESCALAX stored in VFATORESCALA.
        VFATORESCALA = Format(LONCMC1(7), "#0.00000000")
    End Sub
End Class
