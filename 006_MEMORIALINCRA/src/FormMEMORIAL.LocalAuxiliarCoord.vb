' Computes a combined scale factor for the line between a surveyed point and a base point,
' returned through FATOR. The point's UTM easting and northing are first inverted to a latitude
' and a longitude magnitude, using meridian-arc series coefficients and a fixed number of
' footpoint iterations. These are averaged with LATBASE and LONBASE to get a midpoint. At that
' midpoint a grid point scale factor and an elevation factor based on a mean ellipsoid radius are
' multiplied. The procedure relies on the form-level RADIANOS helper and sets the form-level PI
' before BM uses it.
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inverse UTM for a southern-hemisphere grid point, then the combined scale factor for the
    ''' line from it to the point at LATBASE/LONBASE. B and C are the ellipsoid axes, F and G the
    ''' easting and northing, D the central meridian in degrees, and ALTBASE the elevation in B's units.
    ''' </summary>
    Private Sub CALCULA_LOCAL_AUXILIAR_COORD(ByVal NOMEDATUM As String, ByVal SEMIEIXOA As Double, ByVal SEMIEIXOB As Double, ByVal MERIDIANO As Integer, ByVal NOMEBASE As String, ByVal EBASE As Double, ByVal NBASE As Double, ByVal ALTBASE As Double, ByVal LATBASE As Double, ByVal LONBASE As Double, ByVal NOMEPONTO As String, ByVal EPONTO As Double, ByVal NPONTO As Double, ByRef FATOR As Double)

        Dim B, C, F, G As Double
        Dim D As Integer
        B = SEMIEIXOA
        C = SEMIEIXOB
        D = MERIDIANO
        F = EPONTO
        G = NPONTO

        Dim N, DN, M, DM, FE, FN, DFE, BM, p1, p2, p3, p4 As Double
        Dim LP, rBA As Double
        Const rAR As Double = 4.84813681107636E-06

        PI = 3.14159265358979

        ' N is the signed offset from the 500000 false easting, and DN drops the sign. So F =
        ' 420000 and F = 580000 both give DN = 80000, and the side is recovered later from F
        ' itself.
        N = 500000 - F
        DN = N * Math.Sign(N)
        ' M is the distance from the 10000000 false northing, positive only for
        ' southern-hemisphere northings; G = 7400000 gives M = 2600000.
        M = 10000000 - G
        DM = M

        ' p1 to p4 all hold a² − b², so Sqrt(p) / B is the first eccentricity in every series
        ' below.
        p1 = Math.Pow(B, 2) - Math.Pow(C, 2)
        p2 = Math.Pow(B, 2) - Math.Pow(C, 2)
        p3 = Math.Pow(B, 2) - Math.Pow(C, 2)
        p4 = Math.Pow(B, 2) - Math.Pow(C, 2)


        Dim D00007, D00008, D00009, D0000A, D0000B, D0000C As Double


        ' D00007 is the leading meridian-arc coefficient, a power series in the eccentricity up to
        ' the tenth power.
        D00007 = 1 + (3 / 4) * (Math.Sqrt(p1) / B) ^ 2 + (45 / 64) * (Math.Sqrt(p2) / B) ^ 4 + (175 / 256) * (Math.Sqrt(p3) / B) ^ 6 + (11025 / 16384) * (Math.Sqrt(p4) / B) ^ 8 + (43659 / 65536) * (Math.Sqrt(p1) / B) ^ 10


        ' BM is the meridian arc length per degree of latitude, a(1 − e²)·D00007·π/180. FE divides
        ' the unscaled distance M / 0.9996 by it to get a first footpoint latitude guess in
        ' degrees.
        BM = D00007 * B * (1 - ((Math.Pow(B, 2) - Math.Pow(C, 2)) / (Math.Pow(B, 2)))) * PI / 180
        FE = DM / 0.9996 * (1 / BM)

        ' D00008 to D0000C are the coefficients of the sin 2φ to sin 10φ terms; the rD values
        ' scale them by a(1 − e²) and divide by the multiple of φ.
        D00008 = 3 / 4 * (Math.Sqrt(p1) / B) ^ 2 + (15 / 16) * (Math.Sqrt(p2) / B) ^ 4 + (525 / 512) * (Math.Sqrt(p3) / B) ^ 6 + (2205 / 2048) * (Math.Sqrt(p4) / B) ^ 8 + (72765 / 65536) * (Math.Sqrt(p1) / B) ^ 10

        D00009 = 15 / 64 * (Math.Sqrt(p1) / B) ^ 4 + (105 / 256) * (Math.Sqrt(p2) / B) ^ 6 + (2205 / 4096) * (Math.Sqrt(p3) / B) ^ 8 + (10395 / 16384) * (Math.Sqrt(p4) / B) ^ 10

        D0000A = (35 / 512) * (Math.Sqrt(p1) / B) ^ 6 + (315 / 2048) * (Math.Sqrt(p2) / B) ^ 8 + (31185 / 131072) * (Math.Sqrt(p3) / B) ^ 10

        D0000B = (315 / 16384) * (Math.Sqrt(p1) / B) ^ 8 + (3465 / 65536) * (Math.Sqrt(p2) / B) ^ 10

        D0000C = (639 / 131072) * (Math.Sqrt(p1) / B) ^ 10

        Dim rD00008, rD00009, rD0000A, rD0000B, rD0000C As Double
        rD00008 = D00008 * B * (1 - ((Math.Pow(B, 2) - Math.Pow(C, 2)) / (Math.Pow(B, 2)))) / 2
        rD00009 = D00009 * B * (1 - ((Math.Pow(B, 2) - Math.Pow(C, 2)) / (Math.Pow(B, 2)))) / 4
        rD0000A = D0000A * B * (1 - ((Math.Pow(B, 2) - Math.Pow(C, 2)) / (Math.Pow(B, 2)))) / 6
        rD0000B = D0000B * B * (1 - ((Math.Pow(B, 2) - Math.Pow(C, 2)) / (Math.Pow(B, 2)))) / 8
        rD0000C = D0000C * B * (1 - ((Math.Pow(B, 2) - Math.Pow(C, 2)) / (Math.Pow(B, 2)))) / 10

        '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////

        Dim FF1, FF2, FF3, FF4, FF5, FF6, FF7 As Double
        ' Each step adds the periodic arc terms at the previous latitude and divides by BM again.
        ' Exactly five passes are made with no convergence test, and FF5 is taken as the footpoint
        ' latitude in degrees.
        FF1 = 1 / BM * (M / 0.9996 + rD00008 * Math.Sin(2 * RADIANOS(FE)) - rD00009 * Math.Sin(4 * RADIANOS(FE)) + rD0000A * Math.Sin(6 * RADIANOS(FE)) - rD0000B * Math.Sin(8 * RADIANOS(FE)) + rD0000C * Math.Sin(10 * RADIANOS(FE)))
        FF2 = 1 / BM * (M / 0.9996 + rD00008 * Math.Sin(2 * RADIANOS(FF1)) - rD00009 * Math.Sin(4 * RADIANOS(FF1)) + rD0000A * Math.Sin(6 * RADIANOS(FF1)) - rD0000B * Math.Sin(8 * RADIANOS(FF1)) + rD0000C * Math.Sin(10 * RADIANOS(FF1)))
        FF3 = 1 / BM * (M / 0.9996 + rD00008 * Math.Sin(2 * RADIANOS(FF2)) - rD00009 * Math.Sin(4 * RADIANOS(FF2)) + rD0000A * Math.Sin(6 * RADIANOS(FF2)) - rD0000B * Math.Sin(8 * RADIANOS(FF2)) + rD0000C * Math.Sin(10 * RADIANOS(FF2)))
        FF4 = 1 / BM * (M / 0.9996 + rD00008 * Math.Sin(2 * RADIANOS(FF3)) - rD00009 * Math.Sin(4 * RADIANOS(FF3)) + rD0000A * Math.Sin(6 * RADIANOS(FF3)) - rD0000B * Math.Sin(8 * RADIANOS(FF3)) + rD0000C * Math.Sin(10 * RADIANOS(FF3)))
        FF5 = 1 / BM * (M / 0.9996 + rD00008 * Math.Sin(2 * RADIANOS(FF4)) - rD00009 * Math.Sin(4 * RADIANOS(FF4)) + rD0000A * Math.Sin(6 * RADIANOS(FF4)) - rD0000B * Math.Sin(8 * RADIANOS(FF4)) + rD0000C * Math.Sin(10 * RADIANOS(FF4)))

        FF6 = Math.Tan(RADIANOS(FF5) * Math.Sign(FF5))

        Dim V7 As Double
        ' V7 is reused as a power of the prime-vertical radius at FF5: 720·N⁶ here, then 2·N²,
        ' 24·N⁴, 120·N⁵, N and 6·N³ for the later coefficients.
        V7 = 720 * Math.Pow(B / Math.Sqrt(1 - (((B ^ 2) - (C ^ 2)) / (B ^ 2)) * (Math.Sin(RADIANOS(FF5))) ^ 2), 6)

        Dim D26, B16, J16, N16, D16 As Double

        ' D26 is one arc second in degrees, so dividing by its sine expresses each coefficient in
        ' arc seconds.
        D26 = 0.000277777777777777

        ' N16, B16 and J16 are the sixth-, second- and fourth-order latitude coefficients. Their
        ' 1.0E+36, 1.0E+12 and 1.0E+24 factors equal (10^6)^6, ^2 and ^4, undoing the 0.000001
        ' scaling that LP applies to DN.
        N16 = FF6 / (V7 * Math.Sin(RADIANOS(D26))) * (61 + 90 * Math.Tan(RADIANOS(FF5) * Math.Sign(FF5)) ^ 2 + 45 * Math.Tan(RADIANOS(FF5) * Math.Sign(FF5)) ^ 4 + 107 * (Math.Sqrt(B ^ 2 - C ^ 2) / C) ^ 2 * (Math.Cos(RADIANOS(FF5) * Math.Sign(FF5))) ^ 2 - 162 * (Math.Sqrt(B ^ 2 - C ^ 2) / C) ^ 2 * (Math.Sin(RADIANOS(FF5) * Math.Sign(FF5))) ^ 2 - 45 * (Math.Sqrt(B ^ 2 - C ^ 2) / C) ^ 2 * (Math.Tan(RADIANOS(FF5) * Math.Sign(FF5))) ^ 2 * (Math.Sin(RADIANOS(FF5) * Math.Sign(FF5))) ^ 2) * 1.0024033635872278 * 1.0E+36

        FF7 = Math.Tan(RADIANOS(FF5) * Math.Sign(FF5))

        V7 = 2 * Math.Pow(B / Math.Sqrt(1 - (((B ^ 2) - (C ^ 2)) / (B ^ 2)) * (Math.Sin(RADIANOS(FF5))) ^ 2), 2)

        D26 = 0.000277777777777777
        B16 = FF7 / (V7 * Math.Sin(RADIANOS(D26))) * (1 + (((B ^ 2) - (C ^ 2)) / C ^ 2) * (Math.Cos(RADIANOS(FF5) * Math.Sign(FF5))) ^ 2) * 1.000800480256128 * 1.0E+12

        FF7 = Math.Tan(RADIANOS(FF5) * Math.Sign(FF5))
        V7 = 24 * Math.Pow(B / Math.Sqrt(1 - ((((B) ^ 2) - ((C) ^ 2)) / ((B) ^ 2)) * ((Math.Sin(RADIANOS(FF5))) ^ 2)), 4)
        D26 = 0.000277777777777777

        J16 = FF7 / (V7 * Math.Sin(RADIANOS(D26))) * (5 + 3 * Math.Tan(RADIANOS(FF5) * Math.Sign(FF5)) ^ 2 + 6 * (Math.Sqrt(B ^ 2 - C ^ 2) / C) ^ 2 * (Math.Cos(RADIANOS(FF5) * Math.Sign(FF5))) ^ 2 - 6 * (Math.Sqrt(B ^ 2 - C ^ 2) / C) ^ 2 * (Math.Sin(RADIANOS(FF5) * Math.Sign(FF5))) ^ 2 - 3 * (Math.Sqrt(B ^ 2 - C ^ 2) / C) ^ 4 * (Math.Cos(RADIANOS(FF5) * Math.Sign(FF5))) ^ 4 - 9 * (Math.Sqrt(B ^ 2 - C ^ 2) / C) ^ 4 * (Math.Cos(RADIANOS(FF5) * Math.Sign(FF5))) ^ 4 * (Math.Sin(RADIANOS(FF5) * Math.Sign(FF5))) ^ 2) * 1.0016016012808964 * 1.0E+24

        ' LP is the easting offset in millions of meters; DN = 80000 gives LP = 0.08, which keeps
        ' the high powers small.
        LP = 0.000001 * DN

        ' FN is the latitude in degrees: the footpoint latitude in seconds minus the even-power
        ' easting corrections, divided back by 3600. It is a magnitude, since M and FF5 are
        ' positive south of the equator.
        FN = (FF5 * 3600 - B16 * Math.Pow(LP, 2) + J16 * Math.Pow(LP, 4) - N16 * Math.Pow(LP, 6)) / 3600

        Dim V28, V27, X16, T16, R16 As Double

        V28 = 1 / Math.Cos(RADIANOS(FF5) * Math.Sign(FF5))

        V7 = 120 * Math.Pow(B / Math.Sqrt(1 - ((((B) ^ 2) - ((C) ^ 2)) / ((B) ^ 2)) * ((Math.Sin(RADIANOS(FF5))) ^ 2)), 5)

        D26 = 0.000277777777777777

        ' X16, T16 and R16 are the fifth-, first- and third-order longitude coefficients. Each is
        ' built on the secant of FF5 and scaled back by powers of 10^6 like the latitude terms.
        X16 = V28 / (V7 * Math.Sin(RADIANOS(D26))) * (5 + 28 * Math.Tan(RADIANOS(FF5) * Math.Sign(FF5)) ^ 2 + 24 * Math.Tan(RADIANOS(FF5) * Math.Sign(FF5)) ^ 4 + 6 * (((B ^ 2) - (C ^ 2)) / (C ^ 2)) * ((Math.Cos(RADIANOS(FF5) * Math.Sign(FF5))) ^ 2) + 8 * (((B ^ 2) - (C ^ 2)) / (C ^ 2)) * ((Math.Sin(RADIANOS(FF5) * Math.Sign(FF5))) ^ 2)) * 1.002002402241793 * 1.0E+30

        V27 = 1 / Math.Cos(RADIANOS(FF5) * Math.Sign(FF5))
        V7 = B / Math.Sqrt(1 - (((B ^ 2) - (C ^ 2)) / (B ^ 2)) * (Math.Sin(RADIANOS(FF5))) ^ 2)

        D26 = 0.000277777777777777
        T16 = V27 / (V7 * Math.Sin(RADIANOS(D26))) * 1.0004001600640255 * 1.0E+6

        Dim V29 As Double

        V29 = 1 / Math.Cos(RADIANOS(FF5) * Math.Sign(FF5))
        V7 = 6 * Math.Pow(B / Math.Sqrt(1 - ((((B) ^ 2) - ((C) ^ 2)) / ((B) ^ 2)) * ((Math.Sin(RADIANOS(FF5))) ^ 2)), 3)

        D26 = 0.000277777777777777

        R16 = V29 / (V7 * Math.Sin(RADIANOS(D26))) * (1 + 2 * Math.Tan(RADIANOS(FF5) * Math.Sign(FF5)) ^ 2 + ((B ^ 2) - (C ^ 2)) / (C ^ 2) * Math.Cos(RADIANOS(FF5) * Math.Sign(FF5)) ^ 2) * 1.001200960640384 * 1.0E+18

        ' FE is reused for the longitude offset from the central meridian in degrees, never
        ' negative because LP comes from DN.
        FE = (T16 * LP - R16 * Math.Pow(LP, 3) + X16 * Math.Pow(LP, 5)) / 3600

        ' DFE is a longitude magnitude that shrinks eastward, as western longitudes do. With D =
        ' −51 and FE = 0.8, F = 580000 gives 50.2 and F = 420000 gives 51.8.
        If F > 500000 Then
            DFE = D * Math.Sign(D) - FE
        Else
            DFE = D * Math.Sign(D) + FE
        End If

        Dim FR1, FR2, FR3 As Double


        FR1 = (Math.Tan(RADIANOS(FF5))) / (15 * (Math.Pow(B / Math.Sqrt(1 - ((Math.Sqrt(p1) / B) ^ 2) * Math.Sin(RADIANOS(FF5)) ^ 2), 5)) * rAR) * (2 + 5 * (Math.Tan(RADIANOS(FF5))) ^ 2 + 3 * Math.Pow((Math.Tan(RADIANOS(FF5))), 4)) * 1.002002402241793 * 1.0E+30

        FR2 = Math.Tan(RADIANOS(FF5)) / (B / Math.Sqrt(1 - ((Math.Sqrt(p1) / B) ^ 2) * Math.Sin(RADIANOS(FF5)) ^ 2) * rAR) * 1.0004001600640255 * 1.0E+6

        FR3 = (Math.Tan(RADIANOS(FF5))) / (3 * Math.Pow(B / Math.Sqrt(1 - ((Math.Sqrt(p1) / B) ^ 2) * (Math.Sin(RADIANOS(FF5))) ^ 2), 3) * rAR) * (1 + (Math.Tan(RADIANOS(FF5))) ^ 2 - ((Math.Sqrt(p1) / C) ^ 2) * (Math.Cos(RADIANOS(FF5)) ^ 2) - 2 * (Math.Sqrt(p1) / C) ^ 4 * (Math.Cos(RADIANOS(FF5))) ^ 4) * 1.001200960640384 * 1.0E+18

        Dim V1, V2 As Double

        ' N16 below is the grid point scale factor at the midpoint, 0.9996 / √(1 − (cos φm · sin
        ' Δλ)²), where Δλ is the mean longitude minus the central meridian magnitude.
        V1 = 0.9996
        V2 = 1
        ' Mean latitude of this point and LATBASE.
        B16 = (FN + LATBASE) / 2

        X16 = Math.Cos(RADIANOS(B16))
        ' LONBASE is averaged directly with DFE, so it must be a longitude magnitude in the same
        ' convention, just as LATBASE must match FN.
        B16 = (DFE + LONBASE) / 2 - D * Math.Sign(D)
        N16 = V1 / (Math.Sqrt(V2 - ((X16 * Math.Sin(RADIANOS(B16))) ^ 2)))
        ' V1 becomes a√(1 − e²), so J16 is the mean radius a√(1 − e²)/(1 − e² sin² φm) at the
        ' midpoint latitude.
        V1 = B * Math.Sqrt(1 - (((B ^ 2) - (C ^ 2)) / (B ^ 2)))
        V2 = 1

        X16 = ((B ^ 2) - (C ^ 2)) / (B ^ 2)

        B16 = (FN + LATBASE) / 2
        J16 = V1 / (V2 - (X16 * ((Math.Sin(RADIANOS(B16))) ^ 2)))
        ' Elevation factor R/(R + h): with J16 ≈ 6370000 and ALTBASE = 800 it is about 0.999874.
        V1 = J16 / (J16 + ALTBASE)

        ' rBA, the elevation factor times the point scale factor, is the only value returned
        ' through FATOR.
        rBA = V1 * N16

        If F > 500000 Then
            T16 = (FR2 * LP - FR3 * Math.Pow(LP, 3) + FR1 * Math.Pow(LP, 5)) / 3600 * (-1)
        Else
            T16 = (FR2 * LP - FR3 * Math.Pow(LP, 3) + FR1 * Math.Pow(LP, 5)) / 3600
        End If

        FATOR = rBA

    End Sub

End Class
