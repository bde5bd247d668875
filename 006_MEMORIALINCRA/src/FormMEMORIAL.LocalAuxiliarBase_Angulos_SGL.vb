' Converts UTM grid coordinates to geodetic latitude, longitude and grid convergence. It also
' formats angles as degree-minute-second text, derives leg azimuths between consecutive stored
' points, and fills local-system output arrays for a closed polygon. CALCULA_LOCAL_AUXILIAR_BASE
' works only on its arguments and returns through ByRef parameters. The SGL routines read and
' write form-wide arrays such as XCOORDX/XCOORDY/XCOORDZ and XCellsI2 through XCellsI20. XSGL, set
' by the RB1 and RB2 handlers, decides which SGL path CALCULA_LOCAL_SGL takes, and FAZMT feeds
' FCDEGGMS, with RADIANOS and GRAUS doing the unit changes.
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts one UTM grid point to latitude (LATBASE), longitude (LONBASE) and grid convergence
    ''' (CONVERGENCIA), all in decimal degrees. XA and XE enter only as Math.Sqrt(XA^2 - XE^2)/XA and
    ''' XE^2, so they act as the semi-major and semi-minor axes. EBASE and NBASE are the point's
    ''' easting and northing.
    ''' </summary>
    Private Sub CALCULA_LOCAL_AUXILIAR_BASE(ByVal NOMEDATUM As String, ByVal SEMIEIXOA As Double, ByVal SEMIEIXOB As Double, ByVal MERIDIANO As Integer, ByVal NOMEBASE As String, ByVal EBASE As Double, ByVal NBASE As Double, ByVal ALTBASE As Double, ByRef LATBASE As Double, ByRef LONBASE As Double, ByRef CONVERGENCIA As Double)
        'SUBROTINA DE CÁLCULO AUXILIAR BASE
        Dim XA As Double
        Dim XE As Double
        Dim XHEM As Integer
        Dim XFE As Double
        Dim XFN As Double
        XA = SEMIEIXOA
        XE = SEMIEIXOB
        ' XHEM holds the meridian argument, and only its magnitude is used later, through XHEM *
        ' Math.Sign(XHEM).
        XHEM = MERIDIANO
        XFE = EBASE
        XFN = NBASE
        ' Sets the form-wide PI that the degree conversion in D_AE1 below relies on.
        PI = 3.14159265358979
        Dim D_AE1, D_AN1, D_AF1, D_AO1, D_AP1, D_AQ1, DPHI2 As Double, DLAMR2 As Double, D_AL1, D_AM1, D_X2, D_Y2, D_P2, D_DEN2, D_LON2, D_AZ1 As Double
        Dim D_AH1, D_AI1, D_AJ1, D_AK1 As Double
        Dim XINCE As Double, XINCN As Double
        Dim DLAMZ As Double, DFIZ As Double
        ' Absolute easting offset from 500000: 450000 gives 50000, and 560000 gives -60000 times
        ' -1, so 60000. Which side the point lies on is recovered later by testing XFE > 500000.
        XINCE = (500000 - XFE) * Math.Sign(500000 - XFE)
        ' Northing measured down from 10000000, so an input of 9000000 gives 1000000, and the
        ' latitude is derived from this distance.
        XINCN = 10000000 - XFN
        '*** Área 1    
        Dim D_S As Double, D_T As Double, D_W As Double, D_X As Double, D_Y As Double
        ' D_S here and D_T, D_W, D_X, D_Y below are series in the eccentricity Math.Sqrt(XA^2 -
        ' XE^2)/XA up to its tenth power. Each is scaled by XA*(1 - e^2) to give a meridian-arc
        ' coefficient.
        D_S = (1 + 0.75 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 2 + 0.703125 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 4 + 0.68359375 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 6 + 0.67291259765625 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 8 + 0.6661834716796875 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 10)
        ' Meridian arc length per degree of latitude, in XA's unit; for an Earth-sized ellipsoid
        ' in metres it is about 111000.
        D_AE1 = D_S * XA * (1 - ((XA ^ 2 - XE ^ 2) / (XA ^ 2))) * PI / 180
        ' First guess for the footpoint latitude in degrees: the northing offset is divided by the
        ' 0.9996 scale factor and by the arc per degree, so 1000000 gives about 9.0.
        DPHI2 = XINCN / 0.9996 * (1 / D_AE1)
        '*** Área 2
        D_T = (3.0 / 4) * (Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XA) ^ 2 + (15.0 / 16) * (Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XA) ^ 4 + (525.0 / 512) * (Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XA) ^ 6 + (2205.0 / 2048) * (Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XA) ^ 8 + (72765.0 / 65536) * (Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XA) ^ 10
        D_AN1 = D_T * XA * (1 - ((XA ^ 2 - XE ^ 2) / (XA ^ 2))) / 2
        '*** Área 3
        D_W = 0.234375 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 4 + 0.41015625 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 6 + 0.538330078125 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 8 + 0.63446044921875 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 10
        D_AF1 = D_W * XA * (1 - ((XA ^ 2 - XE ^ 2) / (XA ^ 2))) / 4
        '*** Área 4
        D_X = 0.068359375 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 6 + 0.15380859375 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 8 + 0.23792266845703125 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 10
        D_AO1 = D_X * XA * (1 - ((XA ^ 2 - XE ^ 2) / (XA ^ 2))) / 6
        '*** Área 5
        D_Y = 0.01922607421875 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 8 + 0.0528717041015625 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 10
        D_AP1 = D_Y * XA * (1 - ((XA ^ 2 - XE ^ 2) / (XA ^ 2))) / 8
        '*** Área 6
        D_AQ1 = 0.00487518310546875 * (Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 10 * XA * (1 - ((XA ^ 2 - XE ^ 2) / (XA ^ 2))) / 10
        ' Fixed-point refinement of the footpoint latitude: each pass adds the periodic arc terms
        ' evaluated at the previous estimate. DLAMR2 is only a scratch estimate here and is
        ' overwritten with the longitude offset further down. The last pass feeds DPHI2 back into
        ' itself.
        DLAMR2 = 1 / D_AE1 * (XINCN / 0.9996 + D_AN1 * Math.Sin(2 * RADIANOS(DPHI2)) - D_AF1 * Math.Sin(4 * RADIANOS(DPHI2)) + D_AO1 * Math.Sin(6 * RADIANOS(DPHI2)) - D_AP1 * Math.Sin(8 * RADIANOS(DPHI2)) + D_AQ1 * Math.Sin(10 * RADIANOS(DPHI2)))
        DPHI2 = 1 / D_AE1 * (XINCN / 0.9996 + D_AN1 * Math.Sin(2 * RADIANOS(DLAMR2)) - D_AF1 * Math.Sin(4 * RADIANOS(DLAMR2)) + D_AO1 * Math.Sin(6 * RADIANOS(DLAMR2)) - D_AP1 * Math.Sin(8 * RADIANOS(DLAMR2)) + D_AQ1 * Math.Sin(10 * RADIANOS(DLAMR2)))
        DLAMR2 = 1 / D_AE1 * (XINCN / 0.9996 + D_AN1 * Math.Sin(2 * RADIANOS(DPHI2)) - D_AF1 * Math.Sin(4 * RADIANOS(DPHI2)) + D_AO1 * Math.Sin(6 * RADIANOS(DPHI2)) - D_AP1 * Math.Sin(8 * RADIANOS(DPHI2)) + D_AQ1 * Math.Sin(10 * RADIANOS(DPHI2)))
        DPHI2 = 1 / D_AE1 * (XINCN / 0.9996 + D_AN1 * Math.Sin(2 * RADIANOS(DLAMR2)) - D_AF1 * Math.Sin(4 * RADIANOS(DLAMR2)) + D_AO1 * Math.Sin(6 * RADIANOS(DLAMR2)) - D_AP1 * Math.Sin(8 * RADIANOS(DLAMR2)) + D_AQ1 * Math.Sin(10 * RADIANOS(DLAMR2)))
        DPHI2 = 1 / D_AE1 * (XINCN / 0.9996 + D_AN1 * Math.Sin(2 * RADIANOS(DPHI2)) - D_AF1 * Math.Sin(4 * RADIANOS(DPHI2)) + D_AO1 * Math.Sin(6 * RADIANOS(DPHI2)) - D_AP1 * Math.Sin(8 * RADIANOS(DPHI2)) + D_AQ1 * Math.Sin(10 * RADIANOS(DPHI2)))
        '*** Cálculo do termo B
        D_AL1 = Math.Tan(RADIANOS(DPHI2) * Math.Sign(DPHI2)) / (720 * ((XA / Math.Sqrt(1 - (((XA ^ 2 - XE ^ 2) / XA ^ 2) * (Math.Sin(RADIANOS(DPHI2)) ^ 2)))) ^ 6) * Math.Sin(RADIANOS(0.000277777777777777))) * ((61 + 90 * (Math.Tan(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 2 + 45 * ((Math.Tan(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 4) + 107 * ((Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XE)) ^ 2 * ((Math.Cos(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 2) - 162 * ((Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XE)) ^ 2 * (Math.Sin(RADIANOS(DPHI2) * Math.Sign(DPHI2)) ^ 2) - 45 * ((Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XE)) ^ 2 * ((Math.Tan(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 2) * ((Math.Sin(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 2))) * 1.0024033635872278 * 1.0E+36 'Parcela de Correção de Latitude
        D_AH1 = Math.Tan(RADIANOS(DPHI2) * Math.Sign(DPHI2)) / (2 * ((XA / Math.Sqrt(1 - (((XA ^ 2 - XE ^ 2) / XA ^ 2) * (Math.Sin(RADIANOS(DPHI2)) ^ 2)))) ^ 2) * Math.Sin(RADIANOS(0.000277777777777777))) * (1 + (((XA ^ 2 - XE ^ 2) / (XE ^ 2)) * ((Math.Cos(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 2))) * 1.000800480256128 * 1.0E+12 'Termo A 
        D_AI1 = Math.Tan(RADIANOS(DPHI2) * Math.Sign(DPHI2)) / (24 * ((XA / Math.Sqrt(1 - (((XA ^ 2 - XE ^ 2) / XA ^ 2) * (Math.Sin(RADIANOS(DPHI2)) ^ 2)))) ^ 4) * Math.Sin(RADIANOS(0.000277777777777777))) * (5 + (3 * ((Math.Tan(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 2)) + (6 * (((Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XE))) ^ 2 * ((Math.Cos(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 2)) - (6 * (((Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XE))) ^ 2 * (Math.Sin(RADIANOS(DPHI2) * Math.Sign(DPHI2)) ^ 2)) - (3 * (((Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XE))) ^ 4 * ((Math.Cos(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 4)) - (9 * (((Math.Sqrt(XA ^ 2 - (XE ^ 2)) / XE))) ^ 4 * ((Math.Cos(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 4) * (Math.Sin(RADIANOS(DPHI2) * Math.Sign(DPHI2)) ^ 2))) * 1.0016016012808964 * 1.0E+24 'Termo E
        ' Easting offset scaled by 1e-6 so its powers stay small; the matching powers of ten sit
        ' inside each coefficient.
        DLAMZ = 0.000001 * XINCE
        ' Latitude in degrees: footpoint latitude in seconds minus the alternating series in the
        ' offset, divided by 3600.
        DFIZ = (DPHI2 * 3600 - D_AH1 * (DLAMZ ^ 2) + D_AI1 * (DLAMZ ^ 4) - D_AL1 * (DLAMZ ^ 6)) / 3600
        LATBASE = DFIZ
        '*** Cálculo do termo C
        D_AJ1 = 1 / Math.Cos(RADIANOS(DPHI2) * Math.Sign(DPHI2)) / (120 * ((XA / Math.Sqrt(1 - (((XA ^ 2 - XE ^ 2) / XA ^ 2) * (Math.Sin(RADIANOS(DPHI2)) ^ 2)))) ^ 5) * Math.Sin(RADIANOS(0.000277777777777777))) * (5 + 28 * ((Math.Tan(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 2) + 24 * (Math.Tan(RADIANOS(DPHI2) * Math.Sign(DPHI2)) ^ 4) + 6 * (((XA ^ 2 - XE ^ 2) / (XE ^ 2))) * (Math.Cos(RADIANOS(DPHI2) * Math.Sign(DPHI2)) ^ 2) + 8 * (((XA ^ 2 - XE ^ 2) / (XE ^ 2))) * (Math.Sin(RADIANOS(DPHI2) * Math.Sign(DPHI2)) ^ 2)) * 1.002002402241793 * 1.0E+30
        D_AK1 = 1 / Math.Cos(RADIANOS(DPHI2) * Math.Sign(DPHI2)) / ((XA / Math.Sqrt(1 - (((XA ^ 2 - XE ^ 2) / XA ^ 2) * (Math.Sin(RADIANOS(DPHI2)) ^ 2)))) * Math.Sin(RADIANOS(0.000277777777777777))) * 1.0004001600640255 * 1.0E+6
        D_AL1 = 1 / Math.Cos(RADIANOS(DPHI2) * Math.Sign(DPHI2)) / (6 * ((XA / Math.Sqrt(1 - (((XA ^ 2 - XE ^ 2) / XA ^ 2) * (Math.Sin(RADIANOS(DPHI2)) ^ 2)))) ^ 3) * Math.Sin(RADIANOS(0.000277777777777777))) * (1 + 2 * ((Math.Tan(RADIANOS(DPHI2) * Math.Sign(DPHI2))) ^ 2) + (((XA ^ 2 - XE ^ 2) / (XE ^ 2))) * (Math.Cos(RADIANOS(DPHI2) * Math.Sign(DPHI2)) ^ 2)) * 1.001200960640384 * 1.0E+18 'Termo D
        ' Longitude offset from the central meridian in degrees. Every term is odd in DLAMZ, so it
        ' is zero at 500000 and grows with distance from it.
        DLAMR2 = (D_AK1 * DLAMZ - D_AL1 * DLAMZ ^ 3 + D_AJ1 * DLAMZ ^ 5) / 3600
        ' East of 500000 the offset is subtracted from |XHEM|, and west of it the offset is added.
        ' LONBASE is therefore a positive west longitude, not a signed one.
        If (XFE > 500000) Then
            D_LON2 = (XHEM * Math.Sign(XHEM)) - DLAMR2
        Else
            D_LON2 = (XHEM * Math.Sign(XHEM)) + DLAMR2
        End If
        LONBASE = D_LON2
        '*** Cálculo do azimute de Gauss 
        D_AE1 = Math.Tan(RADIANOS(DPHI2)) / (15 * ((XA / Math.Sqrt(1 - ((Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 2) * (Math.Sin(RADIANOS(DPHI2)) ^ 2))) ^ 5) * 4.84813681107636E-06) * (2 + 5 * Math.Tan(RADIANOS(DPHI2)) ^ 2 + 3 * (Math.Tan(RADIANOS(DPHI2))) ^ 4) * 1.002002402241793 * 1.0E+30
        D_AL1 = Math.Tan(RADIANOS(DPHI2)) / ((XA / Math.Sqrt(1 - ((Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 2) * (Math.Sin(RADIANOS(DPHI2)) ^ 2))) * 4.84813681107636E-06) * 1.0004001600640255 * 1.0E+6
        D_AM1 = Math.Tan(RADIANOS(DPHI2)) / (3 * ((XA / Math.Sqrt(1 - ((Math.Sqrt(XA ^ 2 - XE ^ 2) / XA) ^ 2) * (Math.Sin(RADIANOS(DPHI2)) ^ 2))) ^ 3) * 4.84813681107636E-06) * (1 + (Math.Tan(RADIANOS(DPHI2))) ^ 2 - (((Math.Sqrt(XA ^ 2 - XE ^ 2)) / (XE)) ^ 2 * (Math.Cos(RADIANOS(DPHI2))) ^ 2) - 2 * (((Math.Sqrt(XA ^ 2 - XE ^ 2)) / (XE)) ^ 4 * (Math.Cos(RADIANOS(DPHI2))) ^ 4)) * 1.001200960640384 * 1.0E+18
        D_X2 = 0.9996
        D_Y2 = 1
        D_P2 = Math.Cos(RADIANOS(DFIZ))
        D_DEN2 = D_X2 / (Math.Sqrt(D_Y2 - (D_P2 * Math.Sin(RADIANOS(D_LON2 - (XHEM * Math.Sign(XHEM))))) ^ 2))
        D_X2 = XA * Math.Sqrt(1 - ((XA ^ 2 - XE ^ 2) / XA ^ 2)) / (1 - ((XA ^ 2 - XE ^ 2) / XA ^ 2) * Math.Sin(RADIANOS(DFIZ)) ^ 2)
        D_Y2 = D_X2 / (D_X2 + ALTBASE) * D_DEN2
        ' Convergence in degrees from odd powers of DLAMZ, negated east of 500000 so the two sides
        ' of the central meridian get opposite signs.
        If XFE > 500000 Then
            D_AZ1 = (D_AL1 * DLAMZ - D_AM1 * DLAMZ ^ 3 + D_AE1 * DLAMZ ^ 5) / 3600 * (-1)
        Else
            D_AZ1 = (D_AL1 * DLAMZ - D_AM1 * DLAMZ ^ 3 + D_AE1 * DLAMZ ^ 5) / 3600
        End If
        CONVERGENCIA = D_AZ1
    End Sub
    ''' <summary>
    ''' Degrees to radians, with pi taken as 4 * Math.Atan(1). The ByRef argument is only read.
    ''' </summary>
    Private Function RADIANOS(ByRef ANGG As Double) As Double
        RADIANOS = ANGG * (4 * Math.Atan(1) / 180)
    End Function
    ''' <summary>
    ''' Inverse of RADIANOS.
    ''' </summary>
    Private Function GRAUS(ByRef ANGR As Double) As Double
        GRAUS = ANGR * (180 / (4 * Math.Atan(1)))
    End Function
    ''' <summary>
    ''' Formats decimal degrees as degrees, minutes and seconds text with NCD decimals on the
    ''' seconds. ISTR picks a latitude suffix, a longitude suffix or a signed plain angle.
    ''' </summary>
    Public Function FCDEGGMS(ByVal ANGDEC As Double, ByVal NCD As Integer, ByVal ISTR As String) As String
        Dim GG As Double, MM As Double, SS As Double
        Dim GGS As String, MMS As String, SSS As String
        Dim IGMS As String
        ' Fix truncates toward zero, so -12.5 gives GG -12, MM -30 and SS 0. The text then uses
        ' magnitudes, and the sign returns as a hemisphere letter or a leading minus.
        GG = Fix(ANGDEC)
        MM = Fix((ANGDEC - GG) * 60)
        SS = ((ANGDEC - GG) * 60 - MM) * 60
        GGS = Math.Abs(GG)
        MMS = Format(Math.Abs(MM), "00")
        SSS = ""
        ' NCD of -1 drops the seconds and the closing quote. An NCD outside -1 to 4 leaves the
        ' seconds text empty.
        If NCD = -1 Then SSS = ""
        If NCD = 0 Then SSS = Format(Math.Abs(SS), "00")
        If NCD = 1 Then SSS = Format(Math.Abs(SS), "00.0")
        If NCD = 2 Then SSS = Format(Math.Abs(SS), "00.00")
        If NCD = 3 Then SSS = Format(Math.Abs(SS), "00.000")
        If NCD = 4 Then SSS = Format(Math.Abs(SS), "00.0000")
        ' Seconds that round to 60, at any number of decimals, carry into the minutes and, when
        ' minutes reach 60, into the degrees. The parts are magnitudes, so the carry adds to them.
        If Mid(SSS, 1, 2) = "60" Then
            SSS = "00" & Mid(SSS, 3)
            MMS = Format(Math.Abs(MM) + 1, "00")
            If MMS = "60" Then
                MMS = "00"
                GGS = Math.Abs(GG) + 1
            End If
        End If
        ' The quote mark is appended after the carry check, so the two-character test above sees
        ' only digits.
        If NCD > -1 Then SSS = SSS + Chr(34)
        ' Any period in the seconds becomes a comma, so 5.3 seconds at one decimal prints as 05,3.
        SSS = Replace(SSS, ".", ",")
        Select Case ISTR
            ' Zero latitude counts as south and zero longitude as west, because only values above
            ' zero get N or E.
            Case "LAT"
                IGMS = "S"
                If (ANGDEC > 0) Then IGMS = "N"
                FCDEGGMS = GGS + "°" & MMS & "'" & SSS & IGMS
            Case "LON"
                IGMS = "W"
                If (ANGDEC > 0) Then IGMS = "E"
                FCDEGGMS = GGS + "°" & MMS & "'" & SSS & IGMS
            Case Else
                IGMS = ""
                ' The sign comes from ANGDEC, not GG, so -0.5 still prints as -0°30'.
                If (ANGDEC < 0) Then IGMS = "-"
                FCDEGGMS = IGMS + GGS + "°" & MMS & "'" & SSS
        End Select
    End Function
    ''' <summary>
    ''' Azimuth of the leg from stored point II-1 to point II, clockwise from north and formatted
    ''' with NCDA decimals. Point 0 gets 0.
    ''' </summary>
    Public Function FAZMT(ByVal II As Integer) As String
        Dim XE As Double
        Dim XN As Double
        Dim XEAN As Double
        Dim XNAN As Double
        Dim AZM As Double

        ' para o primeiro ponto não se calcula acimuth
        If II = 0 Then
            AZM = 0
        Else
            XE = XCOORDX(II)
            XN = XCOORDY(II)
            XEAN = XCOORDX(II - 1)
            XNAN = XCOORDY(II - 1)
            If (XE - XEAN) < 0 Then
                ' Math.Atan measures from east, counterclockwise; 450 minus it gives a clockwise
                ' bearing from north, and 180 is added for westward legs. Example: dE = -1, dN = 1
                ' gives atan -45, then 675, then 315 after the wrap.
                AZM = 450 - GRAUS(Math.Atan((XN - XNAN) / (XE - XEAN))) + 180
            Else
                AZM = 450 - GRAUS(Math.Atan((XN - XNAN) / (XE - XEAN)))
            End If
            ' After one subtraction, eastward legs land in 0 to 180 and westward legs in 180 to
            ' 360. A leg due north, where the division by zero gives infinity, comes out as 360
            ' rather than 0.
            If AZM > 360 Then AZM = AZM - 360
        End If
        FAZMT = FCDEGGMS(AZM, NCDA, "")
    End Function
    ''' <summary>
    ''' Any XSGL other than 1 or 2 leaves the output arrays untouched.
    ''' </summary>
    Private Sub CALCULA_LOCAL_SGL()
        If XSGL = 1 Then
            CALCULA_LOCAL_SGL1()
        End If
        If XSGL = 2 Then
            CALCULA_LOCAL_SGL2()
        End If
    End Sub
    ''' <summary>
    ''' Feeds the stored coordinates unchanged into ConvertLatLonAltToSgl1 through XCellsI2,
    ''' XCellsI4 and XCellsI6, then copies the XCellsI16 to XCellsI20 results into the text arrays.
    ''' </summary>
    Private Sub CALCULA_LOCAL_SGL1()
        ' XCells13 gets the negated number in ComboBox4, and Val yields 0 for non-numeric text.
        XCells13 = -Val(ComboBox4.Text)
        XCells15 = 2
        XNCDA = NCDA
        ' Only the first XNPT - 1 points are converted; the slot at XCELLNPT is filled afterwards
        ' with a copy of point 0.
        XCELLNPT = XNPT - 1
        Dim I As Integer
        For I = 0 To XCELLNPT - 1
            XCellsI2(I) = XCOORDX(I)
            XCellsI4(I) = XCOORDY(I)
            XCellsI6(I) = XCOORDZ(I)
        Next
        ConvertLatLonAltToSgl1()
        For I = 0 To XCELLNPT - 1
            ' Coordinates use NCDC decimals and distances use NCDD. The UTM distance and azimuth
            ' columns are blanked, and XAZMTL takes XCellsI19 without formatting.
            XCOORDTLX(I) = XCellsI16(I).ToString("F" & NCDC)
            XCOORDTLY(I) = XCellsI17(I).ToString("F" & NCDC)
            XCOORDTLZ(I) = XCellsI18(I).ToString("F" & NCDC)
            XDISTUTM(I) = ""
            XDISTTL(I) = XCellsI20(I).ToString("F" & NCDD)
            XAZMUTM(I) = ""
            XAZMTL(I) = XCellsI19(I)
        Next
        ' Repeats the first converted point as the last, closing the outline.
        XCOORDTLX(XCELLNPT) = XCellsI16(0).ToString("F" & NCDC)
        XCOORDTLY(XCELLNPT) = XCellsI17(0).ToString("F" & NCDC)
        XCOORDTLZ(XCELLNPT) = XCellsI18(0).ToString("F" & NCDC)
        ' Perimeter and the two areas become fixed-point text with 2, 4 and 2 decimals.
        XPERILOCAL = XCells111.ToString("F2")
        XAREALOCHA = XCells19.ToString("F4")
        XAREALOCM2 = XCells191.ToString("F2")
    End Sub
    ''' <summary>
    ''' Same flow as CALCULA_LOCAL_SGL1, except that each point first passes through
    ''' CONVERTE_UTMGEO.
    ''' </summary>
    Private Sub CALCULA_LOCAL_SGL2()
        XCells13 = -Val(ComboBox4.Text)
        XCells15 = 2
        XNCDA = NCDA
        XCELLNPT = XNPT - 1
        Dim I As Integer
        For I = 0 To XCELLNPT - 1
            ' CONVERTE_UTMGEO works through shared fields: VUTMX and VUTMY must be set before the
            ' call, and VLODEC and VLADEC are read right after it, so this order matters.
            VUTMX = XCOORDX(I)
            VUTMY = XCOORDY(I)
            CONVERTE_UTMGEO()
            ' XCellsI2 receives VLODEC and XCellsI4 receives VLADEC, while the height is copied
            ' unchanged.
            XCellsI2(I) = VLODEC
            XCellsI4(I) = VLADEC
            XCellsI6(I) = XCOORDZ(I)
        Next
        ConvertLatLonAltToSgl2()
        For I = 0 To XCELLNPT - 1
            XCOORDTLX(I) = XCellsI16(I).ToString("F" & NCDC)
            XCOORDTLY(I) = XCellsI17(I).ToString("F" & NCDC)
            XCOORDTLZ(I) = XCellsI18(I).ToString("F" & NCDC)
            XDISTUTM(I) = ""
            XDISTTL(I) = XCellsI20(I).ToString("F" & NCDD)
            XAZMUTM(I) = ""
            XAZMTL(I) = XCellsI19(I)
        Next
        XCOORDTLX(XCELLNPT) = XCellsI16(0).ToString("F" & NCDC)
        XCOORDTLY(XCELLNPT) = XCellsI17(0).ToString("F" & NCDC)
        XCOORDTLZ(XCELLNPT) = XCellsI18(0).ToString("F" & NCDC)
        XPERILOCAL = XCells111.ToString("F2")
        XAREALOCHA = XCells19.ToString("F4")
        XAREALOCM2 = XCells191.ToString("F2")
    End Sub
    ''' <summary>
    ''' Runs on every change of RB1, checked or unchecked, and sets XSGL to 1 without testing
    ''' Checked.
    ''' </summary>
    Private Sub RB1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB1.CheckedChanged
        XSGL = 1
    End Sub
    ''' <summary>
    ''' Same as the RB1 handler, setting XSGL to 2.
    ''' </summary>
    Private Sub RB2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB2.CheckedChanged
        XSGL = 2
    End Sub
End Class
