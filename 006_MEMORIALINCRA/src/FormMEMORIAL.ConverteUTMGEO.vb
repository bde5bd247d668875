' Converts a UTM easting and northing held in form fields into geographic latitude and longitude.
' The results are stored in form fields both as decimal degrees and as degree-minute-second text.
' The coordinates are rounded, scaled by the rectifying radius and run back through a tenth-order
' series in the third flattening. That gives the tangent of the conformal latitude, which a fixed
' chain of Newton steps using ATanH turns into geodetic latitude. IDATUM picks the ellipsoid, two
' combo boxes give the central meridian and hemisphere, and NCDC and NCDG set the input rounding
' and the seconds precision.
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    Private Sub CONVERTE_UTMGEO()
        Dim Xnro As Double, Ynro As Double
        Dim zonalon0 As Integer
        Dim d As Integer

        ' Rounds the input to NCDC decimals: the en-US format always writes a point, which Val
        ' reads back. For example, "712345.6789" with NCDC=2 becomes 712345.68.
        Xnro = Val(Val(VUTMX).ToString("F" & NCDC, System.Globalization.CultureInfo.CreateSpecificCulture("en-US")))
        Ynro = Val(Val(VUTMY).ToString("F" & NCDC, System.Globalization.CultureInfo.CreateSpecificCulture("en-US")))
        ' The central meridian is read as a whole number of degrees and is made negative below, so
        ' 45 becomes -45, which puts it west of Greenwich.
        zonalon0 = Val(ComboBox4.Text)

        Dim a As Double, b As Double, Ec As Double, FE As Double
        Dim ns As Double, k0 As Double, ku As Double, n As Double, ra0 As Double

        Dim B1 As Double, B2 As Double, B3 As Double, B4 As Double, B5 As Double, B6 As Double, B7 As Double

        Dim xi As Double, ni As Double
        Dim Fl As Double, Lau As Double, xiu As Double, niu As Double

        Dim dFu As Double, FII As Double, dFII As Double
        Dim FioFI As Double, FI1 As Double, FI2 As Double, FI3 As Double, FI4 As Double, FI5 As Double, FI6 As Double, FI7 As Double

        Dim G9 As Double
        Dim FIW As Double, FIGr As Double
        Dim w1 As Double

        Dim FI2Gr As Double, FIiGr As Double

        zonalon0 = zonalon0 * -1

        ' If the text is neither "N" nor "S", d stays 0 and the Else branches below handle it as
        ' the southern case.
        If ComboBox3.Text = "N" Then d = 1
        If ComboBox3.Text = "S" Then d = -1

        ' a is the equatorial radius and b the polar radius in metres. IDATUM is expected to be 0
        ' to 3.
        If IDATUM = 0 Then
            a = 6378160
            b = 6356774.71919531
        End If
        If IDATUM = 1 Then
            a = 6378388
            b = 6356911.94612795
        End If
        If IDATUM = 2 Then
            a = 6378137
            b = 6356752.31424518
        End If
        If IDATUM = 3 Then
            a = 6378137
            b = 6356752.31414036
        End If

        ' Ec is the first eccentricity.
        Ec = Math.Sqrt(1 - ((b / a) ^ 2))
        ' UTM scale factor on the central meridian; FE is the false easting.
        k0 = 0.9996
        ku = k0
        ns = (1 - Math.Sqrt(1 - (Ec * Ec))) / (1 + Math.Sqrt(1 - (Ec * Ec)))
        FE = 500000
        ' Third flattening; every series below is a power series in n.
        n = (a - b) / (a + b)
        ' Rectifying radius: the ellipsoid's meridian arc per radian of latitude. For a=6378137 it
        ' is about 6367449 m, so ku*ra0 is about 6364902.
        ra0 = (a / (1 + n)) * (1 + (1 / 4) * n ^ 2 + (1 / 64) * n ^ 4 + (1 / 256) * n ^ 6 + (25 / 16384) * n ^ 8 + (49 / 65536) * n ^ 10)

        ' Coefficients of the inverse series for the harmonics 2, 4, … 14 of xiu and niu, each
        ' truncated at n^10.
        B1 = 0.5 * n - 0.6666666666666666 * n ^ 2 + 0.3854166666666667 * n ^ 3 - 0.002777777777777778 * n ^ 4 - 0.158203125 * n ^ 5 + 0.15905919312169312 * n ^ 6 - 0.13967600343088624 * n ^ 7 + 0.11728137696050643 * n ^ 8 - 0.07564682993845204 * n ^ 9 + 0.031220110524583594 * n ^ 10
        B2 = 0.020833333333333332 * n ^ 2 + 0.06666666666666667 * n ^ 3 - 0.3034722222222222 * n ^ 4 + 0.4380952380952381 * n ^ 5 - 0.2890188388723545 * n ^ 6 + 0.04285796957671958 * n ^ 7 + 0.07104472954787625 * n ^ 8 - 0.0825257127682723 * n ^ 9 + 0.10655334542825998 * n ^ 10
        B3 = 0.035416666666666666 * n ^ 3 - 0.04404761904761905 * n ^ 4 - 0.046651785714285715 * n ^ 5 + 0.06138668430335097 * n ^ 6 + 0.15952069210207231 * n ^ 7 - 0.3639893916847042 * n ^ 8 + 0.26628241074442655 * n ^ 9 - 0.04074740799829801 * n ^ 10
        B4 = 0.02726314484126984 * n ^ 4 - 0.021825396825396824 * n ^ 5 - 0.11439745921516754 * n ^ 6 + 0.1869933461600128 * n ^ 7 + 0.042295589017865495 * n ^ 8 - 0.24099671496199274 * n ^ 9 - 0.017036401873367607 * n ^ 10
        B5 = 0.02841641865079365 * n ^ 5 - 0.027268468414301746 * n ^ 6 - 0.1253518412047058 * n ^ 7 + 0.1838313515830877 * n ^ 8 + 0.20204924280973116 * n ^ 9 - 0.5153270518502853 * n ^ 10
        B6 = 0.03233083094085698 * n ^ 6 - 0.031533210231126894 * n ^ 7 - 0.17070029912733595 * n ^ 8 + 0.2501531511367821 * n ^ 9 + 0.3279611048084538 * n ^ 10
        B7 = 0.03973552796306703 * n ^ 7 - 0.03993272440972094 * n ^ 8 - 0.23917275861375797 * n ^ 9 + 0.34215442318796035 * n ^ 10

        ' Northings in the south count down from 10,000,000, so xiu is always a distance from the
        ' equator. For example, Y=7,500,000 gives 2,500,000/6364902 ≈ 0.3928 rad.
        If d = 1 Then
            xiu = Ynro / (ku * ra0)
        Else
            xiu = (10000000 - Ynro) / (ku * ra0)
        End If

        ' Easting offset from the central meridian. For example, X=600000 gives niu ≈ 0.01571.
        niu = (Xnro - FE) / (ku * ra0)

        ' Removing the series turns the ellipsoidal coordinates into those of a sphere: xi and ni.
        xi = xiu - (B1 * Math.Sin(2 * xiu) * ModXSGL.Cosh(2 * niu) + B2 * Math.Sin(4 * xiu) * ModXSGL.Cosh(4 * niu) + B3 * Math.Sin(6 * xiu) * ModXSGL.Cosh(6 * niu) + B4 * Math.Sin(8 * xiu) * ModXSGL.Cosh(8 * niu) + B5 * Math.Sin(10 * xiu) * ModXSGL.Cosh(10 * niu) + B6 * Math.Sin(12 * xiu) * ModXSGL.Cosh(12 * niu) + B7 * Math.Sin(14 * xiu) * ModXSGL.Cosh(14 * niu))
        ni = niu - (B1 * Math.Cos(2 * xiu) * ModXSGL.Sinh(2 * niu) + B2 * Math.Cos(4 * xiu) * ModXSGL.Sinh(4 * niu) + B3 * Math.Cos(6 * xiu) * ModXSGL.Sinh(6 * niu) + B4 * Math.Cos(8 * xiu) * ModXSGL.Sinh(8 * niu) + B5 * Math.Cos(10 * xiu) * ModXSGL.Sinh(10 * niu) + B6 * Math.Cos(12 * xiu) * ModXSGL.Sinh(12 * niu) + B7 * Math.Cos(14 * xiu) * ModXSGL.Sinh(14 * niu))
        ' Tangent of the conformal latitude, which is the target value for the Newton solve below.
        Fl = Math.Sin(xi) / (Math.Sqrt((ModXSGL.Sinh(ni) ^ 2) + (Math.Cos(xi) ^ 2)))
        ' Longitude difference from the central meridian, in radians.
        Lau = Math.Atan(ModXSGL.Sinh(ni) / Math.Cos(xi))
        'The 7 steps below calculate the latitude in this module
        'First iteration
        FioFI = Fl
        ' dFu is sinh(e·atanh(e·sinφ)), using τ=tanφ. FII is the gap between the conformal tangent
        ' that this τ would give and Fl, and dFII is its derivative with respect to τ.
        dFu = ModXSGL.Sinh(Ec * ATanH(Ec * FioFI / Math.Sqrt(1 + (FioFI ^ 2))))
        FII = FioFI * Math.Sqrt(1 + (dFu ^ 2)) - dFu * Math.Sqrt(1 + (FioFI ^ 2)) - Fl
        dFII = (Math.Sqrt((1 + (dFu ^ 2)) * (1 + (FioFI ^ 2))) - (dFu * FioFI)) * (1 - (Ec ^ 2)) * Math.Sqrt(1 + (FioFI ^ 2)) / (1 + (1 - (Ec ^ 2)) * (FioFI ^ 2))

        'Second
        FI1 = (FioFI - (FII / dFII))
        dFu = ModXSGL.Sinh(Ec * ATanH(Ec * FI1 / Math.Sqrt(1 + (FI1 ^ 2))))
        FII = FI1 * Math.Sqrt(1 + (dFu ^ 2)) - dFu * Math.Sqrt(1 + (FI1 ^ 2)) - Fl
        dFII = (Math.Sqrt((1 + (dFu ^ 2)) * (1 + (FI1 ^ 2))) - (dFu * FI1)) * (1 - (Ec ^ 2)) * Math.Sqrt(1 + (FI1 ^ 2)) / (1 + (1 - (Ec ^ 2)) * (FI1 ^ 2))

        'Third
        FI2 = (FI1 - (FII / dFII))
        dFu = ModXSGL.Sinh(Ec * ATanH(Ec * FI2 / Math.Sqrt(1 + (FI2 ^ 2))))
        FII = FI2 * Math.Sqrt(1 + (dFu ^ 2)) - dFu * Math.Sqrt(1 + (FI2 ^ 2)) - Fl
        dFII = (Math.Sqrt((1 + (dFu ^ 2)) * (1 + (FI2 ^ 2))) - (dFu * FI2)) * (1 - (Ec ^ 2)) * Math.Sqrt(1 + (FI2 ^ 2)) / (1 + (1 - (Ec ^ 2)) * (FI2 ^ 2))

        'Fourth
        FI3 = (FI2 - (FII / dFII))
        dFu = ModXSGL.Sinh(Ec * ATanH(Ec * FI3 / Math.Sqrt(1 + (FI3 ^ 2))))
        FII = FI3 * Math.Sqrt(1 + (dFu ^ 2)) - dFu * Math.Sqrt(1 + (FI3 ^ 2)) - Fl
        dFII = (Math.Sqrt((1 + (dFu ^ 2)) * (1 + (FI3 ^ 2))) - (dFu * FI3)) * (1 - (Ec ^ 2)) * Math.Sqrt(1 + (FI3 ^ 2)) / (1 + (1 - (Ec ^ 2)) * (FI3 ^ 2))

        'Fifth
        FI4 = (FI3 - (FII / dFII))
        dFu = ModXSGL.Sinh(Ec * ATanH(Ec * FI4 / Math.Sqrt(1 + (FI4 ^ 2))))
        FII = FI4 * Math.Sqrt(1 + (dFu ^ 2)) - dFu * Math.Sqrt(1 + (FI4 ^ 2)) - Fl
        dFII = (Math.Sqrt((1 + (dFu ^ 2)) * (1 + (FI4 ^ 2))) - (dFu * FI4)) * (1 - (Ec ^ 2)) * Math.Sqrt(1 + (FI4 ^ 2)) / (1 + (1 - (Ec ^ 2)) * (FI4 ^ 2))

        'Sixth
        FI5 = (FI4 - (FII / dFII))
        dFu = ModXSGL.Sinh(Ec * ATanH(Ec * FI5 / Math.Sqrt(1 + (FI5 ^ 2))))
        FII = FI5 * Math.Sqrt(1 + (dFu ^ 2)) - dFu * Math.Sqrt(1 + (FI5 ^ 2)) - Fl
        dFII = (Math.Sqrt((1 + (dFu ^ 2)) * (1 + (FI5 ^ 2))) - (dFu * FI5)) * (1 - (Ec ^ 2)) * Math.Sqrt(1 + (FI5 ^ 2)) / (1 + (1 - (Ec ^ 2)) * (FI5 ^ 2))

        'Seventh
        FI6 = (FI5 - (FII / dFII))
        dFu = ModXSGL.Sinh(Ec * ATanH(Ec * FI6 / Math.Sqrt(1 + (FI6 ^ 2))))
        FII = FI6 * Math.Sqrt(1 + (dFu ^ 2)) - dFu * Math.Sqrt(1 + (FI6 ^ 2)) - Fl
        dFII = (Math.Sqrt((1 + (dFu ^ 2)) * (1 + (FI6 ^ 2))) - (dFu * FI6)) * (1 - (Ec ^ 2)) * Math.Sqrt(1 + (FI6 ^ 2)) / (1 + (1 - (Ec ^ 2)) * (FI6 ^ 2))
        FI7 = (FI6 - (FII / dFII))

        'Lau is the Longitude in radians.
        'lets convert again to degrees...
        FI2Gr = Lau * 180 / PI
        ' Geodetic latitude in degrees, taken from the final tangent.
        G9 = Math.Atan(FI7) * 180 / PI

        ' Only the magnitude is kept; the hemisphere alone sets the sign.
        FIGr = Math.Abs(G9)

        'Change signal if south.
        If d = 1 Then
            FIiGr = FIGr
        Else
            FIiGr = FIGr * -1
        End If

        FIW = FI2Gr
        ' Absolute longitude. For example, a meridian of -45 with an offset of 0.9 gives -44.1.
        w1 = zonalon0 + FIW

        'Creating Degree Minute Seconds

        Dim graus As Integer
        Dim minutos As Integer
        Dim segundos As Double

        Dim gx As Integer
        Dim minx As Integer
        Dim segx As Double

        Dim LATGMS As String
        Dim LONGMS As String

        graus = CInt(Fix(Math.Abs(FIiGr))) * Math.Sign(FIiGr)
        minutos = CInt(Fix(Math.Abs(60 * (FIiGr - graus))))
        segundos = 3600 * (Math.Abs(FIiGr - graus) - minutos / 60)

        LATGMS = graus & "°" & minutos & "'" & segundos.ToString("F5") & """"

        'Degree Minute Seconds

        gx = CInt(Fix(w1)) * Math.Sign(G9)
        minx = CInt(Fix(Math.Abs(60 * (w1 - gx))))
        segx = 3600 * (Math.Abs(w1 - gx) - minx / 60)

        LONGMS = gx & "°" & minx & "'" & segx.ToString("F5") & """"

        'End of Degree minute Seconds


        VLOD = w1 ' converts longitude to decimal degrees
        Dim t1 As Double = w1
        Dim m1 As String
        Dim g1 As String
        Dim s1 As String

        ' Longitude

        g1 = Math.Abs(Fix(t1))
        m1 = Math.Abs(Fix((t1 - Fix(t1)) * 60))
        s1 = ""
        ' NCDG picks 0 to 4 decimal places for the seconds; any other value leaves the seconds
        ' empty.
        If NCDG = 0 Then s1 = Format(Math.Abs((((t1 - Fix(t1)) * 60) - Fix((t1 - Fix(t1)) * 60)) * 60), "00")
        If NCDG = 1 Then s1 = Format(Math.Abs((((t1 - Fix(t1)) * 60) - Fix((t1 - Fix(t1)) * 60)) * 60), "00.0")
        If NCDG = 2 Then s1 = Format(Math.Abs((((t1 - Fix(t1)) * 60) - Fix((t1 - Fix(t1)) * 60)) * 60), "00.00")
        If NCDG = 3 Then s1 = Format(Math.Abs((((t1 - Fix(t1)) * 60) - Fix((t1 - Fix(t1)) * 60)) * 60), "00.000")
        If NCDG = 4 Then s1 = Format(Math.Abs((((t1 - Fix(t1)) * 60) - Fix((t1 - Fix(t1)) * 60)) * 60), "00.0000")
        ' Seconds that round to 60 carry into the minutes, and 60 minutes into the degrees.
        If Mid(s1, 1, 2) = "60" Then s1 = "00" & Mid(s1, 3) : m1 = m1 + 1
        ' m1 and g1 are strings, so the carry converts them to numbers and back. For example,
        ' 59.99996" with NCDG=4 formats as "60.0000", which becomes "00.0000", and the minute is
        ' increased by one.
        If m1 = "60" Then m1 = "0" : g1 = g1 + 1
        ' The seconds in the text always use a comma as the decimal separator.
        s1 = Replace(s1, ".", ",")

        ' The longitude text is always labelled " W", and VLODEC is always written with a leading
        ' minus.
        VLO = g1 & "°" & m1 & "'" & s1 & """" & " W"
        VLODEC = ("-") & g1 & "°" & m1 & "'" & s1 & """" & " "
        VLOCM = w1
        ' Signed decimal latitude: negative in the southern branch.
        VLAD = FIiGr
        Dim t2 As Double = FIiGr
        Dim m2 As String
        Dim g2 As String
        Dim s3 As String

        ' latitude

        g2 = Math.Abs(Fix(t2))
        m2 = Math.Abs(Fix((t2 - Fix(t2)) * 60))
        s3 = ""
        If NCDG = 0 Then s3 = Format(Math.Abs((((t2 - Fix(t2)) * 60) - Fix((t2 - Fix(t2)) * 60)) * 60), "00")
        If NCDG = 1 Then s3 = Format(Math.Abs((((t2 - Fix(t2)) * 60) - Fix((t2 - Fix(t2)) * 60)) * 60), "00.0")
        If NCDG = 2 Then s3 = Format(Math.Abs((((t2 - Fix(t2)) * 60) - Fix((t2 - Fix(t2)) * 60)) * 60), "00.00")
        If NCDG = 3 Then s3 = Format(Math.Abs((((t2 - Fix(t2)) * 60) - Fix((t2 - Fix(t2)) * 60)) * 60), "00.000")
        If NCDG = 4 Then s3 = Format(Math.Abs((((t2 - Fix(t2)) * 60) - Fix((t2 - Fix(t2)) * 60)) * 60), "00.0000")
        ' Same carry of 60 seconds and 60 minutes as for the longitude.
        If Mid(s3, 1, 2) = "60" Then s3 = "00" & Mid(s3, 3) : m2 = m2 + 1
        If m2 = "60" Then m2 = "0" : g2 = g2 + 1
        s3 = Replace(s3, ".", ",")


        ' The hemisphere letter is copied from the combo box, not derived from the sign.
        VLA = g2 & "°" & m2 & "'" & s3 & """" & " " & ComboBox3.Text
        Dim newsinal As String = ""
        ' Only the decimal-style text carries a minus sign, taken from the signed latitude.
        If t2 < 0 Then newsinal = "-"
        VLADEC = (newsinal) & g2 & "°" & m2 & "'" & s3 & """" & " "
        VLACM = FIiGr

    End Sub

    ''' <summary>
    ''' Inverse hyperbolic tangent as ½·ln((1+x)/(1−x)); it is only finite for |x|&lt;1. For
    ''' example, 0.5 gives ln 3/2 ≈ 0.5493. The callers pass e·sinφ, whose size stays below 1
    ''' because e&lt;1.
    ''' </summary>
    Function ATanH(ByVal value As Double) As Double
        Return Math.Log((1 + value) / (1 - value)) / 2
    End Function

End Class
