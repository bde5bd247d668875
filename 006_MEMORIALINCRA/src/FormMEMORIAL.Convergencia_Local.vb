' Works out a meridian convergence for one geodetic point and turns the parcel's vertex list into
' local-plane coordinates, distances, azimuths, perimeter and area. CALCULA_CONVERGENCIAX reads
' latitude and longitude from the fields VLACM and VLOCM in packed degrees.minutes-seconds form.
' It uses the ellipsoid chosen by IDATUM and the reference longitude typed in ComboBox4, and
' writes the angle as text to VCM. CALCULA_LOCAL reads the shared vertex arrays
' XCOORDX/XCOORDY/XCOORDZ, XPONTO and XNPT, and takes the mean vertex as a base point. Its helper
' calls supply XCONV and a per-vertex XFATOR, and it fills the shared string arrays and the
' perimeter and area fields, formatted by NCDC, NCDD and NCDA.
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a scaled distance XBREQ from the meridian-arc series plus even powers of the
    ''' longitude offset, then recovers a latitude XALFAI from it by series reversion. It then forms
    ''' the odd-power offset X_CONSTANTE_PROJ_TM and combines tan(XALFAI) with powers 1, 3 and 5 of
    ''' that offset into the angle written to VCM.
    ''' </summary>
    Private Sub CALCULA_CONVERGENCIAX()
        Dim XLACM, XLOCM As Double
        XLACM = VLACM
        XLOCM = VLOCM
        Dim XCCM As Double

        ' XMC is the central scale factor used in the divisions; the series terms below repeat
        ' 0.9996 as a literal, so both must change together.
        Const XMC As Double = 0.9996
        ' Longitude offsets are taken in arc seconds times XMC_EF; each term later multiplies by
        ' the matching power of ten (10^8 for the square, 10^16 for the fourth power, and so on)
        ' to undo that scaling.
        Const XMC_EF As Double = 0.0001

        Dim XNOSFUSO As Double
        ' Negated, this value is the longitude subtracted from the point's longitude in every
        ' offset term.
        XNOSFUSO = Val(ComboBox4.Text) * (-1)
        Dim XA, XB As Double
        ' IDATUM 0 to 3 each pick a semi-major axis XA and semi-minor axis XB; any other value
        ' leaves both at zero, and the divisions that follow give NaN.
        If IDATUM = 0 Then
            XA = 6378160.0
            XB = 6356774.71919531
        End If
        If IDATUM = 1 Then
            XA = 6378388.0
            XB = 6356911.94612795
        End If
        If IDATUM = 2 Then
            XA = 6378137.0
            XB = 6356752.31424518
        End If
        If IDATUM = 3 Then
            XA = 6378137.0
            XB = 6356752.31414

        End If
        Dim XAEQ, XBEQ, XEXCEQ, XE2EQ As Double
        XAEQ = XA
        XBEQ = XB

        ' First eccentricity e = sqrt(a² − b²)/a; XE2EQ holds e².
        XEXCEQ = Math.Sqrt(Math.Pow(XAEQ, 2.0) - Math.Pow(XBEQ, 2.0)) / XAEQ
        XE2EQ = Math.Pow(XEXCEQ, 2.0)
        Dim XEEQ, XFEQ, XGEQ, XHEQ As Double
        Dim XMEQ, XNEQQ, XPEQ, XQEQ, XREQ, XSEQ, XENEQ As Double
        Dim XEE, XE2EX, XE4EX, XE6EX, XE8EX, XE10EX As Double
        XEE = XEXCEQ
        XE2EX = Math.Pow(XEE, 2.0)
        XE4EX = Math.Pow(XEE, 4.0)
        XE6EX = Math.Pow(XEE, 6.0)
        XE8EX = Math.Pow(XEE, 8.0)
        XE10EX = Math.Pow(XEE, 10.0)

        ' XFEQ, XGEQ, XENEQ, XSEQ, XREQ and XQEQ are the coefficients of the meridian-arc series
        ' in even powers of e up to e^10.
        XFEQ = 0.75 * XE2EX + 0.9375 * XE4EX + 1.025390625 * XE6EX + _
            1.07666015625 * XE8EX + 1.1103057861328125 * XE10EX
        XEEQ = XFEQ * XAEQ * (1 - XE2EQ) / 2
        XGEQ = 1 + 0.75 * XE2EX + 0.703125 * XE4EX + 0.68359375 * XE6EX + _
            0.67291259765625 * XE8EX + 0.6661834716796875 * XE10EX
        ' XHEQ is the arc per degree of the leading term; multiplied by XROEQ (180/π, since 4·atan
        ' 1 = π) it gives A·a·(1 − e²) per radian, used at 175 and 182.
        XHEQ = XGEQ * XAEQ * (1 - XE2EQ) * PI / 180
        Dim XROEQ, XLO, X_LONGITUDE_MED_INT_SEGUNDO_EQ, XLONG_REF_G_INT, XLONG_REF_G_INT_SEGUNDO_EQ As Double
        Dim X_LONGITUDE_MED, X_LONGITUDE_MED_SEGUNDO_EQ, XLONG_REF_G, XLONG_REF_G_SEGUNDO_EQ As Double

        XROEQ = 180 / (Math.Atan(1) * 4)
        ' Decodes packed D.MMSS. For −45.3015: XLO = 1 + Int(−45.3015) = −45, the remainder ×100
        ' is −30.15, Int gives −31 < 0, so minutes = Int(−29.15)/60 = −0.5. Seconds are (−30.15 +
        ' 30)·100/3600. Total −45.504167°.
        If XLOCM < 0 Then
            XLO = (1 + Int(XLOCM))
        Else
            XLO = (Int(XLOCM))
        End If

        X_LONGITUDE_MED_INT_SEGUNDO_EQ = (XLOCM - XLO) * 100

        If Int(X_LONGITUDE_MED_INT_SEGUNDO_EQ) < 0 Then
            X_LONGITUDE_MED = (Int(X_LONGITUDE_MED_INT_SEGUNDO_EQ + 1) / 60)
            X_LONGITUDE_MED_SEGUNDO_EQ = XLO + X_LONGITUDE_MED + ((X_LONGITUDE_MED_INT_SEGUNDO_EQ - (1 + Int(X_LONGITUDE_MED_INT_SEGUNDO_EQ))) * 100 / 3600)
        Else
            X_LONGITUDE_MED = (Int(X_LONGITUDE_MED_INT_SEGUNDO_EQ) / 60)
            X_LONGITUDE_MED_SEGUNDO_EQ = XLO + X_LONGITUDE_MED + ((X_LONGITUDE_MED_INT_SEGUNDO_EQ - Int(X_LONGITUDE_MED_INT_SEGUNDO_EQ)) * 100 / 3600)
        End If

        Dim X_LATITUDE_MED_INT, X_LATITUDE_MED_INT_SEGUNDO_EQ, X_LATITUDE_MED, X_LATITUDE_MED_SEGUNDO_EQ As Double
        XENEQ = 0.234375 * XE4EX + 0.41015625 * XE6EX + 0.538330078125 * XE8EX + _
           0.63446044921875 * XE10EX

        XSEQ = 0.068359375 * XE6EX + 0.15380859375 * XE8EX + _
            0.23792266845703125 * XE10EX

        XREQ = 0.01922607421875 * XE8EX + 0.0528717041015625 * XE10EX
        XQEQ = 0.00487518310546875 * XE10EX
        ' The latitude is decoded the same way into X_LATITUDE_MED_SEGUNDO_EQ, in decimal degrees.
        If XLACM < 0 Then
            X_LATITUDE_MED_INT = (1 + Int(XLACM))
        Else
            X_LATITUDE_MED_INT = Int(XLACM)
        End If

        X_LATITUDE_MED_INT_SEGUNDO_EQ = (XLACM - X_LATITUDE_MED_INT) * 100

        If Int(X_LATITUDE_MED_INT_SEGUNDO_EQ) < 0 Then
            X_LATITUDE_MED = (Int(X_LATITUDE_MED_INT_SEGUNDO_EQ + 1) / 60)
            X_LATITUDE_MED_SEGUNDO_EQ = X_LATITUDE_MED_INT + X_LATITUDE_MED + ((X_LATITUDE_MED_INT_SEGUNDO_EQ - (1 + Int(X_LATITUDE_MED_INT_SEGUNDO_EQ))) * 100 / 3600)
        Else
            X_LATITUDE_MED = (Int(X_LATITUDE_MED_INT_SEGUNDO_EQ) / 60)
            X_LATITUDE_MED_SEGUNDO_EQ = X_LATITUDE_MED_INT + X_LATITUDE_MED + ((X_LATITUDE_MED_INT_SEGUNDO_EQ - Int(X_LATITUDE_MED_INT_SEGUNDO_EQ)) * 100 / 3600)
        End If
        Dim XLONG_REF_G_INT2, XLONG_REF_G_INT_SEGUNDO_EQ2, XLONG_REF_G2, XLONG_REF_G_SEGUNDO_EQ2 As Double
        Dim XNEQ1, XBEQ1 As Double
        Dim XDSEQ1, XYSEQ1, XYNSEQ1, XNSEQ1 As Double
        ' Decodes the longitude again into XLONG_REF_G_SEGUNDO_EQ2, the same value as
        ' X_LONGITUDE_MED_SEGUNDO_EQ.
        If XLOCM < 0 Then
            XLONG_REF_G_INT2 = (1 + Int(XLOCM))
        Else
            XLONG_REF_G_INT2 = (Int(XLOCM))
        End If

        XLONG_REF_G_INT_SEGUNDO_EQ2 = (XLOCM - XLONG_REF_G_INT2) * 100

        If Int(XLONG_REF_G_INT_SEGUNDO_EQ2) < 0 Then
            XLONG_REF_G2 = (Int(XLONG_REF_G_INT_SEGUNDO_EQ2 + 1) / 60)
            XLONG_REF_G_SEGUNDO_EQ2 = XLONG_REF_G_INT2 + XLONG_REF_G2 + ((XLONG_REF_G_INT_SEGUNDO_EQ2 - (1 + Int(XLONG_REF_G_INT_SEGUNDO_EQ2))) * 100 / 3600)
        Else
            XLONG_REF_G2 = (Int(XLONG_REF_G_INT_SEGUNDO_EQ2) / 60)
            XLONG_REF_G_SEGUNDO_EQ2 = XLONG_REF_G_INT2 + XLONG_REF_G2 + ((XLONG_REF_G_INT_SEGUNDO_EQ2 - Int(XLONG_REF_G_INT_SEGUNDO_EQ2)) * 100 / 3600)
        End If

        ' Radius of curvature in the prime vertical, N = a/sqrt(1 − e²·sin²φ), reused by every
        ' later term.
        XNEQ1 = XAEQ / Math.Sqrt(1 - XE2EQ * Math.Pow(Math.Sin(X_LATITUDE_MED_SEGUNDO_EQ * PI / 180), 2.0))
        ' Meridian arc to the latitude, times 0.9996. The series is odd in latitude, so
        ' multiplying by its sign makes southern latitudes give the same positive distance as
        ' northern ones.
        XDSEQ1 = 0.9996 * (XAEQ * (1 - XE2EQ) * (XGEQ * (X_LATITUDE_MED_SEGUNDO_EQ * PI / 180) - 0.5 * XFEQ * Math.Sin(2 * RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ)) + 0.25 * XENEQ * Math.Sin(4 * RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ)) - (1 / 6) * XSEQ * Math.Sin(6 * RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ)) + _
            0.125 * XREQ * Math.Sin(8 * RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ)) - 0.1 * XQEQ * Math.Sin(10 * RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ))) * Math.Sign(X_LATITUDE_MED_SEGUNDO_EQ))

        ' Second-order term: N·sinφ·cosφ times the squared offset. For a 3° offset, 10800″·0.0001
        ' = 1.08, squared 1.1664, and 10^8 restores the scale.
        XBEQ1 = (XNEQ1) * (Math.Sin(RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ * Math.Sign(X_LATITUDE_MED_SEGUNDO_EQ)))) * Math.Cos(RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ * Math.Sign(X_LATITUDE_MED_SEGUNDO_EQ))) * 2.35044305389E-11 / 2 * (0.9996 * (10 ^ 8)) * (((X_LONGITUDE_MED_SEGUNDO_EQ - XNOSFUSO) * 3600 * XMC_EF * Math.Sign((X_LONGITUDE_MED_SEGUNDO_EQ - XNOSFUSO) * 3600 * XMC_EF)) ^ 2)

        ' Second eccentricity squared, XPEQ = (a² − b²)/b². The terms use it as XPEQ·cos²φ.
        XNEQQ = Math.Sqrt(Math.Pow(XAEQ, 2.0) - Math.Pow(XBEQ, 2.0)) / XBEQ
        XPEQ = Math.Pow(XNEQQ, 2.0)

        ' Despite its name, XLONG_REF_G_SEGUNDO_EQ is decoded from the latitude VLACM and equals
        ' X_LATITUDE_MED_SEGUNDO_EQ.
        If XLACM < 0 Then
            XLONG_REF_G_INT = (1 + Int(XLACM))
        Else
            XLONG_REF_G_INT = (Int(XLACM))
        End If
        XLONG_REF_G_INT_SEGUNDO_EQ = (XLACM - XLONG_REF_G_INT) * 100

        If Int(XLONG_REF_G_INT_SEGUNDO_EQ) < 0 Then
            XLONG_REF_G = (Int(XLONG_REF_G_INT_SEGUNDO_EQ + 1) / 60)
            XLONG_REF_G_SEGUNDO_EQ = XLONG_REF_G_INT + XLONG_REF_G + ((XLONG_REF_G_INT_SEGUNDO_EQ - (1 + Int(XLONG_REF_G_INT_SEGUNDO_EQ))) * 100 / 3600)
        Else
            XLONG_REF_G = (Int(XLONG_REF_G_INT_SEGUNDO_EQ) / 60)
            XLONG_REF_G_SEGUNDO_EQ = XLONG_REF_G_INT + XLONG_REF_G + ((XLONG_REF_G_INT_SEGUNDO_EQ - Int(XLONG_REF_G_INT_SEGUNDO_EQ)) * 100 / 3600)

        End If

        ' Fourth-order term over 24 with the factor 5 − tan²φ + 9·XPEQ·cos²φ + 4·XPEQ²·cos⁴φ;
        ' 10^16 undoes the fourth power of the 0.0001 scaling.
        XYSEQ1 = 5.5245825495862E-22 * XNEQ1
        XYNSEQ1 = (XYSEQ1) * (Math.Sin(RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ * Math.Sign(X_LATITUDE_MED_SEGUNDO_EQ)))) * (Math.Cos(RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ * Math.Sign(X_LATITUDE_MED_SEGUNDO_EQ))) ^ 3) / 24
        'Grupamento 3
        Dim XC1EQ, XCSEQ1 As Double
        Dim XD1EQ, XCS2EQ, XCS3EQ As Double
        XC1EQ = 5
        XD1EQ = 9 * XPEQ
        XCS2EQ = Math.Pow(Math.Tan(RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ * Math.Sign(X_LATITUDE_MED_SEGUNDO_EQ))), 2.0)

        XCSEQ1 = XC1EQ - XCS2EQ + XD1EQ * Math.Pow(Math.Cos(RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ * Math.Sign(X_LATITUDE_MED_SEGUNDO_EQ))), 2.0)
        XCS3EQ = 4 * Math.Pow(XPEQ, 2.0)
        XNSEQ1 = XYNSEQ1 * (XCSEQ1 + XCS3EQ * Math.Pow(Math.Cos(RADIANOS(X_LATITUDE_MED_SEGUNDO_EQ * Math.Sign(X_LATITUDE_MED_SEGUNDO_EQ))), 4.0)) * 0.9996 * (10 ^ 16) * (((X_LONGITUDE_MED_SEGUNDO_EQ - XNOSFUSO) * 3600 * XMC_EF * Math.Sign((X_LONGITUDE_MED_SEGUNDO_EQ - XNOSFUSO) * 3600 * XMC_EF)) ^ 4)

        ' XYSEQ1, XYNSEQ1 and XCSEQ1 are reassigned for each order. Each group must read them
        ' before the next group overwrites them, so the order of these blocks matters.
        XYSEQ1 = 1.29852166793243E-32 * XNEQ1
        XYNSEQ1 = (Math.Sin(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ)))) * (Math.Pow(Math.Cos(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 5.0) / 720)

        Dim XC5EQ, XC6EQ, XCS2EQ1, XCS4EQ, XD5EQ, XD6EQ, XDSEQ6 As Double

        XC5EQ = 61
        XC6EQ = 58
        XCS2EQ1 = Math.Pow(Math.Tan(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 2.0)
        XCSEQ1 = XC5EQ - (XC6EQ * XCS2EQ1)

        XCS4EQ = Math.Pow(Math.Tan(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 4.0)
        XD5EQ = 270 * XPEQ
        XD6EQ = 330 * XPEQ

        ' Sixth-order term over 720; 10^24 matches the sixth power of the scaled offset.
        XDSEQ6 = XYSEQ1 * (XYNSEQ1 * (XCSEQ1 + XCS4EQ + XD5EQ * (Math.Pow(Math.Cos(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 2)) - (XD6EQ) * (Math.Pow(Math.Sin(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 2.0))) * 0.9996 * (10 ^ 24)) * (0.0001 * ((XNOSFUSO * Math.Sign(XNOSFUSO)) - (XLONG_REF_G_SEGUNDO_EQ2 * Math.Sign(XLONG_REF_G_SEGUNDO_EQ2))) * 3600 * Math.Sign(0.0001 * ((XLONG_REF_G_SEGUNDO_EQ2 * Math.Sign(XNOSFUSO)) - (XNOSFUSO * Math.Sign(XLONG_REF_G_SEGUNDO_EQ2))) * 3600)) ^ 6

        Dim XAREQ, XBREQ As Double
        ' XBREQ adds the arc and the even-power terms. Dividing by 0.9996·A·a·(1 − e²) gives
        ' XAREQ, a first latitude estimate in radians.
        XBREQ = XDSEQ1 + XBEQ1 + XNSEQ1 + XDSEQ6
        XAREQ = XBREQ / (XMC * XHEQ * XROEQ)
        Dim XUI, XULI, XINTUI, XDEGUI As Double
        XUI = XENEQ * XAEQ * (1 - XE2EQ) / 4
        XULI = XSEQ * XAEQ * (1 - XE2EQ) / 6
        XINTUI = XREQ * XAEQ * (1 - XE2EQ) / 8
        XDEGUI = XQEQ * XAEQ * (1 - XE2EQ) / 10

        ' XMEQ is the derivative of the arc series at XAREQ. XSIREQ at 201 divides the arc's
        ' residual by it, which is a Newton step.
        XMEQ = XHEQ * XROEQ - 2 * XEEQ * Math.Cos(2 * XAREQ) + 4 * XUI * Math.Cos(4 * XAREQ) - 6 * XULI * Math.Cos(6 * XAREQ) + 8 * XINTUI * Math.Cos(8 * XAREQ) - 10 * XDEGUI * Math.Cos(10 * XAREQ)

        Dim XP2EQ, XPOEQ, XMMEQ, XZAEQ, XZBEQ, XZCEQ, XTREQ As Double
        Dim XROREQ, XSIREQ, XQMEQ, XPSIEQ As Double

        ' XQEQ, XP2EQ, XPOEQ, XMMEQ and XTREQ come from higher derivatives of the arc series at
        ' XAREQ, cut after the sin 6 terms. They feed the reversion coefficients XZAEQ to XQMEQ.
        XQEQ = -1 / XMEQ * (2 * XEEQ * Math.Sin(2 * XAREQ) - 8 * XUI * Math.Sin(4 * XAREQ) + 18 * XULI * Math.Sin(6 * XAREQ))

        XP2EQ = -1 / XMEQ * ((4 / 3) * XEEQ * Math.Cos(2 * XAREQ) - ((32 / 3) * (XUI * Math.Cos(4 * XAREQ)) + 36 * XULI * Math.Cos(6 * XAREQ)))

        XPOEQ = -1 / XMEQ * ((2 / 3) * XEEQ * Math.Sin(2 * XAREQ) + (32 / 3) * XUI * Math.Sin(4 * XAREQ) - 54 * XULI * Math.Sin(6 * XAREQ))

        XMMEQ = -1 / XMEQ * ((4 / 15) * XEEQ * Math.Cos(2 * XAREQ) + (128 / 15) * XUI * Math.Cos(4 * XAREQ) - 64.8 * XULI * Math.Cos(6 * XAREQ))

        XZAEQ = XP2EQ + 2 * Math.Pow(XQEQ, 2.0)
        XZBEQ = XPOEQ + 5 * XQEQ * XP2EQ + 5 * Math.Pow(XQEQ, 3.0)
        XZCEQ = XMMEQ + 6 * XQEQ * XPOEQ + 3 * Math.Pow(XP2EQ, 2.0) + 21 * Math.Pow(XQEQ, 2.0) * XP2EQ + 14 * Math.Pow(XQEQ, 4.0)
        XTREQ = -1 / XMEQ * ((4 / 15) * XEEQ * Math.Sin(2 * XAREQ) - (128 / 15) * XUI * Math.Sin(4 * XAREQ) + 64.8 * XULI * Math.Sin(6 * XAREQ))

        XROREQ = XQEQ
        XSIREQ = (XEEQ * Math.Sin(2 * XAREQ) - XUI * Math.Sin(4 * XAREQ) + XULI * Math.Sin(6 * XAREQ) - XINTUI * Math.Sin(8 * XAREQ) + XDEGUI * Math.Sin(10 * XAREQ)) / XMEQ

        XQMEQ = XTREQ + 7 * ((XQEQ * XMMEQ) + (XP2EQ * XPOEQ)) + 28 * ((Math.Pow(XQEQ, 2.0) * XPOEQ) + (XQEQ * Math.Pow(XP2EQ, 2.0))) + 84 * Math.Pow(XQEQ, 3.0) * XP2EQ + 42 * Math.Pow(XQEQ, 5.0)
        ' Inverts the arc series as a power series in the Newton step up to the sixth power;
        ' XALFAI = XAREQ + XPSIEQ at 244.
        XPSIEQ = XSIREQ + XROREQ * (Math.Pow(XSIREQ, 2.0)) + XZAEQ * (Math.Pow(XSIREQ, 3.0)) + XZBEQ * (Math.Pow(XSIREQ, 4.0)) + _
            XZCEQ * (Math.Pow(XSIREQ, 5.0)) + XQMEQ * (Math.Pow(XSIREQ, 6.0))
        ' First-order offset term, N·cosφ times the offset; 10000 undoes the 0.0001 scaling.
        Dim XCNEQ1, XKEQ1, XLOEQ1 As Double

        'GRUPAMENTO 7

        XCNEQ1 = XNEQ1 * Math.Cos(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))) * 4.84813681107636E-06 * 0.9996 * 10000 * (((XLONG_REF_G_SEGUNDO_EQ2 - XNOSFUSO) * 3600 * XMC_EF * Math.Sign((XLONG_REF_G_SEGUNDO_EQ2 - XNOSFUSO) * 3600 * XMC_EF)))
        ' Third-order term over 6 with the factor 1 − tan²φ + XPEQ·cos²φ and 10^12.
        XLOEQ1 = 1.13952694919095E-16 * XNEQ1 * (Math.Pow(Math.Cos(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 3.0) / 6)

        Dim XC7EQ, XD8EQ, XCS222EQ As Double

        XC7EQ = 1
        XD8EQ = XPEQ

        XCS222EQ = Math.Pow(Math.Tan(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 2.0)
        XCSEQ1 = XC7EQ - XCS222EQ + XD8EQ * Math.Pow(Math.Cos(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 2.0)
        XKEQ1 = XLOEQ1 * (XCSEQ1) * 0.9996 * (10 ^ 12) * (0.0001 * ((XNOSFUSO * Math.Sign(XNOSFUSO)) - (XLONG_REF_G_SEGUNDO_EQ2 * Math.Sign(XLONG_REF_G_SEGUNDO_EQ2))) * 3600) ^ 3 * Math.Sign(0.0001 * ((XNOSFUSO * Math.Sign(XNOSFUSO)) - (XLONG_REF_G_SEGUNDO_EQ2 * Math.Sign(XLONG_REF_G_SEGUNDO_EQ2))) * 3600)

        Dim XC9EQ, XC9EQ1, XC10EQ1, XC7SEQ2, XC7SEQ3, XC7SEQ1 As Double
        Dim XC8SEQ2, XC8SEQ3, XC8SEQ1, XC11EQ As Double
        ' Fifth-order term over 120 with 5 − 18·tan²φ + tan⁴φ + 14·XPEQ·cos²φ − 58·XPEQ·sin²φ, and
        ' 10^20.
        XC9EQ = 120
        XC9EQ1 = 5
        XC10EQ1 = 18
        XC7SEQ2 = Math.Pow(Math.Tan(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 2.0)
        XC7SEQ3 = XC10EQ1 * XC7SEQ2

        XC7SEQ1 = XC9EQ1 - XC7SEQ3 + Math.Pow(Math.Tan(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 4.0)
        XC8SEQ2 = 14 * XPEQ
        XC8SEQ3 = 58 * XPEQ
        XC8SEQ1 = XC7SEQ1 + XC8SEQ2 * Math.Pow(Math.Cos(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 2.0) - XC8SEQ3 * Math.Pow(Math.Sin(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 2.0)
        XC11EQ = 2.6783932024479E-27 * XNEQ1 * Math.Pow(Math.Cos(RADIANOS(XLONG_REF_G_SEGUNDO_EQ * Math.Sign(XLONG_REF_G_SEGUNDO_EQ))), 5.0) / XC9EQ * XC8SEQ1 * 0.9996 * (10 ^ 20) * (0.0001 * ((XNOSFUSO * Math.Sign(XNOSFUSO)) - (XLONG_REF_G_SEGUNDO_EQ2 * Math.Sign(XLONG_REF_G_SEGUNDO_EQ2))) * 3600 * Math.Sign(0.0001 * ((XNOSFUSO * Math.Sign(XNOSFUSO)) - (XLONG_REF_G_SEGUNDO_EQ2 * Math.Sign(XLONG_REF_G_SEGUNDO_EQ2))) * 3600)) ^ 5

        Dim X_CONSTANTE_PROJ_TM As Double
        ' Sum of the odd-power terms, used at 251 to 255 in powers 5, 3 and 1.
        X_CONSTANTE_PROJ_TM = (XCNEQ1 + XKEQ1 + XC11EQ)
        XCCM = 0

        Dim XSEN1SEG As Double
        XSEN1SEG = 4.84813681E-06

        Dim XALFAI As Double
        XALFAI = (XAREQ + XPSIEQ)
        Dim XNI1, XAI1, XO1 As Double
        ' GRUPAMENTO 11 DA CG
        XNI1 = XAEQ / Math.Pow((1 - XE2EQ * (Math.Pow(Math.Sin(XALFAI), 2.0))), 0.5)
        XAI1 = Math.Tan(XALFAI)
        XO1 = Math.Pow(XPEQ, 0.5) * Math.Cos(XALFAI)
        Dim XLC_INT, XQC_INT As Double
        XQC_INT = ((2 + 5 * Math.Pow(XAI1, 2.0) + 3 * Math.Pow(XAI1, 4.0)) * Math.Pow(X_CONSTANTE_PROJ_TM, 5.0) * (Math.Tan(XALFAI) / (15 * Math.Pow(XNI1, 5.0) * XSEN1SEG * XMC ^ 5)))

        Dim XLC_INT2, XLC_INT3 As Double
        XLC_INT2 = (1 + (Math.Pow(XAI1, 2.0)) - (Math.Pow(XO1, 2.0)) - 2 * (Math.Pow(XO1, 4.0))) * (-1) * (Math.Pow(X_CONSTANTE_PROJ_TM, 3.0)) * (Math.Tan(XALFAI) / (3 * Math.Pow(XNI1, 3.0) * XSEN1SEG * XMC ^ 3))
        XLC_INT3 = ((Math.Tan(XALFAI) / (XNI1 * XSEN1SEG * XMC)) * X_CONSTANTE_PROJ_TM)

        XLC_INT = ((XQC_INT + XLC_INT2 + XLC_INT3) / 3600)
        ' Only the magnitude is kept; the packed result at 278 is always its negation.
        XQC_INT = Math.Abs(XLC_INT)

        ' LC DD
        Dim X_LCTM_EL_DD_INT As Double

        If XQC_INT < 0 Then
            X_LCTM_EL_DD_INT = (1 + Int(XQC_INT))
        Else
            X_LCTM_EL_DD_INT = (Int(XQC_INT))
        End If

        ' LC MINUTO
        Dim X_LCTM_EL_MINUTO_INT, X_LCTM_EL_MINUTO_DECIMAL As Double

        ' Splits degrees into whole minutes and seconds, then packs them as −(D + MM/100 +
        ' SS/10000). For 0.7575°: 45 minutes and 27 seconds give −0.4527.
        X_LCTM_EL_MINUTO_INT = (XQC_INT - (X_LCTM_EL_DD_INT)) * 60
        X_LCTM_EL_MINUTO_DECIMAL = Int(X_LCTM_EL_MINUTO_INT)

        XLC_INT = Math.Abs(Int(X_LCTM_EL_MINUTO_INT) - (X_LCTM_EL_MINUTO_INT)) * 60
        XQC_INT = (XLC_INT / 10000)

        XLC_INT = -((X_LCTM_EL_MINUTO_DECIMAL / 100) + X_LCTM_EL_DD_INT + XQC_INT)
        XCCM = XLC_INT
        ' Continuing the example, "#00.000000" gives "-00.452700". The first three characters and
        ' characters 5 and 6 form "-00°45'", and the seconds become "27.00".
        VCM = Format(XCCM, "#00.000000")
        VCM = Mid(VCM, 1, 3) & "°" & Mid(VCM, 5, 2) & "'" & Format(XQC_INT * 10000, "00.00") & """ "

    End Sub
    ''' <summary>
    ''' Local plane projection. The mean vertex is the base point, and each vertex is placed by its
    ''' grid distance from the base divided by XFATOR, at the grid direction plus XCONV. Results are
    ''' written to the shared string arrays.
    ''' </summary>
    Private Sub CALCULA_LOCAL()

        Dim XI, XX, XNPTDIST As Integer
        Dim XFUSO As Integer
        Dim XMC As String
        Dim XA, XB As Double
        ' PI is a shared field, assigned here, and also read by CALCULA_CONVERGENCIAX.
        PI = 3.14159265358979
        ' A text label passed to both helpers; it is not the Double scale factor of the other
        ' method.
        XMC = "*"
        If IDATUM = 0 Then
            XA = 6378160.0
            XB = 6356774.71919531
        End If
        If IDATUM = 1 Then
            XA = 6378388.0
            XB = 6356911.94612795
        End If
        If IDATUM = 2 Then
            XA = 6378137.0
            XB = 6356752.31424518
        End If
        If IDATUM = 3 Then
            XMC = "SIRGAS2000"
            XA = 6378137.0
            XB = 6356752.31414
        End If
        XFUSO = Val(ComboBox4.Text) * (-1)

        Dim XAREATLM2, XAREATLHA As Double
        Dim XXBASE, XYBASE, XZBASE As Double
        XXBASE = 0
        XYBASE = 0
        XZBASE = 0
        ' The last point repeats the first, so XNPTDIST counts distinct vertices. The centroid and
        ' side loops stop before the duplicate, while XI + 1 still reaches it for the closing
        ' side.
        XNPTDIST = XNPT - 1
        Dim XPERIMETROTL As Double

        For XI = 0 To XNPTDIST - 1
            XXBASE = XXBASE + Val(XCOORDX(XI))
            XYBASE = XYBASE + Val(XCOORDY(XI))
            XZBASE = XZBASE + Val(XCOORDZ(XI))
        Next
        Dim XBASE As String = "BASE"
        Dim XAC, XOC, XZC, XMC_EL, XMC_EN, XNSMAX As Double
        ' The base point is the mean of the distinct vertices; an XNPTDIST of 0 gives 0/0, NaN.
        XAC = XXBASE / XNPTDIST
        XOC = XYBASE / XNPTDIST
        XZC = XZBASE / XNPTDIST
        ' Offsets added to every local coordinate, so the base point itself lands at (150000,
        ' 250000).
        XMC_EL = 150000
        XMC_EN = 250000
        XX = 1
        If XX = 1 Then
            XNSMAX = XZC
        End If

        Dim XVACM, XVOCM, XCONV, XFATOR As Double
        ' XVACM, XVOCM and XCONV are passed to the per-vertex helper; XCONV is added to every
        ' azimuth and direction below.
        CALCULA_LOCAL_AUXILIAR_BASE(XMC, XA, XB, XFUSO, XBASE, XAC, XOC, XZC, XVACM, XVOCM, XCONV)

        Dim XN As String
        Dim X1UTM, Y1UTM, X2UTM, Y2UTM As Double
        Dim XDIST_UTM, XDIST_T, AZ_UTM, AZ_U_TL As Double
        Dim XDIST_H_UTM, XTETALOCAL, VTETALOC As Double
        Dim XGRAUS, XMINUTOS, XGRAUSTL, XMINUTOSTL As Integer
        Dim XSEGUNDOS, XSEGUNDOSTL As Double
        Dim XDIST_TL, XCOORDLX, XCOORDLY As Double
        Dim XTLX(9999) As Double
        Dim XTLY(9999) As Double

        XPERIMETROTL = 0
        For XI = 0 To XNPTDIST - 1
            XN = XPONTO(XI)
            X1UTM = Val(XCOORDX(XI))
            Y1UTM = Val(XCOORDY(XI))
            ' The XFATOR of the side's starting vertex scales both this side's length and the
            ' vertex's distance from the base.
            CALCULA_LOCAL_AUXILIAR_COORD(XMC, XA, XB, XFUSO, XBASE, XAC, XOC, XZC, XVACM, XVOCM, XN, X1UTM, Y1UTM, XFATOR)
            X2UTM = Val(XCOORDX(XI + 1))
            Y2UTM = Val(XCOORDY(XI + 1))
            XDIST_UTM = Math.Sqrt(Math.Pow(Y2UTM - Y1UTM, 2.0) + Math.Pow(X2UTM - X1UTM, 2.0))
            ' Azimuth clockwise from north. For dx = −1, dy = 1: atan = −45°, so 450 + 45 + 180 =
            ' 675, then 675 − 360 = 315. When dx is exactly 0, dy/dx is ±Infinity and atan gives
            ' ±90°.
            If X2UTM - X1UTM < 0 Then
                AZ_UTM = 450 - GRAUS(Math.Atan((Y2UTM - Y1UTM) / (X2UTM - X1UTM))) + 180
            Else
                AZ_UTM = 450 - GRAUS(Math.Atan((Y2UTM - Y1UTM) / (X2UTM - X1UTM)))
            End If
            ' One subtraction is enough because the raw value lies between 90 and 720. The local
            ' azimuth is corrected only when negative.
            If AZ_UTM > 360 Then AZ_UTM = AZ_UTM - 360
            If XX = 1 Then
                If AZ_UTM + XCONV < 0 Then
                    AZ_U_TL = AZ_UTM + XCONV + 360
                Else
                    AZ_U_TL = AZ_UTM + XCONV
                End If
            End If

            ' Direction from the base point to the vertex, clockwise from north via acos of the
            ' north component. A vertex on the base point gives 0/0.
            XDIST_H_UTM = Math.Sqrt(Math.Pow(XOC - Y1UTM, 2.0) + Math.Pow(XAC - X1UTM, 2.0))
            If X1UTM - XAC < 0 Then
                XTETALOCAL = 360 - GRAUS(Math.Acos((Y1UTM - XOC) / XDIST_H_UTM))
            Else
                XTETALOCAL = GRAUS(Math.Acos((Y1UTM - XOC) / XDIST_H_UTM))
            End If
            XGRAUS = CInt(Int(XTETALOCAL * Math.Sign(XTETALOCAL)) * Math.Sign(XTETALOCAL))
            XMINUTOS = CInt(Int((XTETALOCAL * Math.Sign(XTETALOCAL) - Int(XTETALOCAL * Math.Sign(XTETALOCAL))) * 60))
            XSEGUNDOS = ((XTETALOCAL * Math.Sign(XTETALOCAL) - Int(XTETALOCAL * Math.Sign(XTETALOCAL))) * 60 - Int((XTETALOCAL * Math.Sign(XTETALOCAL) - Int(XTETALOCAL * Math.Sign(XTETALOCAL))) * 60)) * 60
            If XX = 1 Then
                If XTETALOCAL + XCONV < 0 Then
                    VTETALOC = XTETALOCAL + XCONV + 360
                Else
                    VTETALOC = XTETALOCAL + XCONV
                End If
            End If
            XGRAUSTL = CInt(Int(VTETALOC * Math.Sign(VTETALOC)) * Math.Sign(VTETALOC))
            XMINUTOSTL = CInt(Int((VTETALOC * Math.Sign(VTETALOC) - Int(VTETALOC * Math.Sign(VTETALOC))) * 60))
            XSEGUNDOSTL = ((VTETALOC * Math.Sign(VTETALOC) - Int(VTETALOC * Math.Sign(VTETALOC))) * 60 - Int((VTETALOC * Math.Sign(VTETALOC) - Int(VTETALOC * Math.Sign(VTETALOC))) * 60)) * 60
            ' Example: VTETALOC = 90°, grid distance 100, XFATOR 1 gives (150100, 250000).
            XDIST_TL = XDIST_H_UTM / XFATOR
            XCOORDLX = Math.Sin(RADIANOS(VTETALOC)) * XDIST_TL + XMC_EL
            XCOORDLY = Math.Cos(RADIANOS(VTETALOC)) * XDIST_TL + XMC_EN
            XTLX(XI) = XCOORDLX
            XTLY(XI) = XCOORDLY
            ' NCDC 0 to 4 selects the decimals; any other value leaves the entry unchanged.
            If NCDC = 0 Then XCOORDTLX(XI) = XTLX(XI).ToString("F0")
            If NCDC = 1 Then XCOORDTLX(XI) = XTLX(XI).ToString("F1")
            If NCDC = 2 Then XCOORDTLX(XI) = XTLX(XI).ToString("F2")
            If NCDC = 3 Then XCOORDTLX(XI) = XTLX(XI).ToString("F3")
            If NCDC = 4 Then XCOORDTLX(XI) = XTLX(XI).ToString("F4")
            If NCDC = 0 Then XCOORDTLY(XI) = XTLY(XI).ToString("F0")
            If NCDC = 1 Then XCOORDTLY(XI) = XTLY(XI).ToString("F1")
            If NCDC = 2 Then XCOORDTLY(XI) = XTLY(XI).ToString("F2")
            If NCDC = 3 Then XCOORDTLY(XI) = XTLY(XI).ToString("F3")
            If NCDC = 4 Then XCOORDTLY(XI) = XTLY(XI).ToString("F4")
            ' The perimeter adds side lengths divided by each side's XFATOR.
            XDIST_T = XDIST_UTM / XFATOR
            XPERIMETROTL = XPERIMETROTL + XDIST_T
            ' NCDD sets the decimals of both distance arrays.
            If NCDD = 0 Then XDISTUTM(XI) = XDIST_UTM.ToString("F0")
            If NCDD = 1 Then XDISTUTM(XI) = XDIST_UTM.ToString("F1")
            If NCDD = 2 Then XDISTUTM(XI) = XDIST_UTM.ToString("F2")
            If NCDD = 3 Then XDISTUTM(XI) = XDIST_UTM.ToString("F3")
            If NCDD = 4 Then XDISTUTM(XI) = XDIST_UTM.ToString("F4")
            If NCDD = 0 Then XDISTTL(XI) = XDIST_T.ToString("F0")
            If NCDD = 1 Then XDISTTL(XI) = XDIST_T.ToString("F1")
            If NCDD = 2 Then XDISTTL(XI) = XDIST_T.ToString("F2")
            If NCDD = 3 Then XDISTTL(XI) = XDIST_T.ToString("F3")
            If NCDD = 4 Then XDISTTL(XI) = XDIST_T.ToString("F4")
            ' FCDEGGMS formats azimuths with NCDA.
            XAZMUTM(XI) = FCDEGGMS(AZ_UTM, NCDA, "")
            XAZMTL(XI) = FCDEGGMS(AZ_U_TL, NCDA, "")
        Next
        XPERILOCAL = XPERIMETROTL.ToString("F3")
        ' Closes the local ring at index XNPTDIST for the area loop; these two strings always use
        ' three decimals.
        XTLX(XNPTDIST) = XTLX(0)
        XTLY(XNPTDIST) = XTLY(0)
        XCOORDTLX(XNPTDIST) = XTLX(0).ToString("F3")
        XCOORDTLY(XNPTDIST) = XTLY(0).ToString("F3")
        XXBASE = 0
        XYBASE = 0
        ' The loop runs one step past the closing vertex and reads index XNPTDIST + 1. That entry is
        ' still zero in the fresh arrays, so the step adds nothing. The 10000-element arrays
        ' therefore allow at most 9998 distinct vertices.
        For XI = 0 To XNPTDIST
            XXBASE = XXBASE + XTLX(XI) * XTLY(XI + 1)
            XYBASE = XYBASE + XTLY(XI) * XTLX(XI + 1)
        Next
        ' Shoelace area. The ring is closed, so the 150000/250000 offsets cancel. A unit square
        ' gives sums 2 and 0, so area 1; Abs makes the vertex order irrelevant.
        XAREATLM2 = Math.Abs((XXBASE - XYBASE) / 2)
        XAREALOCM2 = XAREATLM2.ToString("F5")
        ' Hectares are square metres divided by 10000.
        XAREATLHA = Math.Abs((XXBASE - XYBASE) / 2 / 10000)
        XAREALOCHA = XAREATLHA.ToString("F5")

    End Sub

End Class
