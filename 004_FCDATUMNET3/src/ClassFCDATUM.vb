' Exposes AutoLISP functions that convert coordinates among six datums: geographic to UTM and
' back, geographic to and from a transverse Mercator grid offset by 400000 east and 5000000 north
' with a 0.999995 factor, and datum shifts by Molodensky formulas or by way of Earth-centred XYZ.
' Two more rotate an image onto the clipboard and download a file. Each Lisp entry copies its
' arguments by position into instance fields, calls a private converter that reads them and writes
' its results to other fields, then returns those fields. Shared fields such as UTME, MC and LATGR
' keep whatever the last call left. GMSDEG and DEGGMS switch between decimal degrees and packed
' DD.MMSS numbers.
Imports System.Drawing
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Implementing IExtensionApplication makes AutoCAD call Initialize when the assembly loads and
''' Terminate when AutoCAD shuts down. The LispFunction attributes below register each entry under
''' its quoted name.
''' </summary>
Public Class ClassFCDATUM
    Implements IExtensionApplication

    Dim ed As Editor

    ''' <summary>
    ''' Datum index used by the grid converters: 0 SAD-69, 1 Córrego Alegre, 2 WGS-84, 3 SIRGAS2000,
    ''' 4 Datum 73, 5 ETRS89, matching the branches and lists in each converter.
    ''' </summary>
    Dim IDAT As Integer
    ''' <summary>
    ''' Source and target datum indices for the FCDATUM family. The numbering is the same as IDAT,
    ''' though CONV_DATUM and CONV_DATUM2X only have branches for 0 to 3.
    ''' </summary>
    Dim IDAT1 As Integer
    Dim IDAT2 As Integer
    ''' <summary>
    ''' Central meridian supplied by the caller as a whole-degree magnitude to FCGEORTM and
    ''' FCGEOUTM2. In CONV_GEOUTM2 a value of 0 means the meridian is derived from the longitude.
    ''' </summary>
    Dim IMEC As Integer
    ''' <summary>
    ''' Central meridian magnitude in whole degrees. It is an input to FCRTMGEO, FCUTMGEO and
    ''' FCUTMGEO2 and the output of CONV_GEOUTM and CONV_GEOUTM2, so it holds whichever of these ran
    ''' last. CALCULA_CONVERGENCIA_FATORDEESCALA reads it directly.
    ''' </summary>
    Dim MC As Integer

    ''' <summary>
    ''' Decimal degrees, negative south and west. These are the inputs of the geographic-to-grid
    ''' entries, which CONV_GEORTM, CONV_GEOUTM and CONV_GEOUTM2 read from here, and the outputs of
    ''' CONV_UTMGEO.
    ''' </summary>
    Dim LATGR As Double
    Dim LAT1GR As Double
    Dim LAT2GR As Double
    Dim LONGR As Double
    Dim LON1GR As Double
    Dim LON2GR As Double
    ''' <summary>
    ''' Ellipsoidal heights in metres for the datum conversions: ALT1 in, ALT2 out.
    ''' </summary>
    Dim ALT As Double
    Dim ALT1 As Double
    Dim ALT2 As Double

    Dim LATGMS As String
    Dim LAT1GMS As String
    Dim LAT2GMS As String
    Dim LONGMS As String
    Dim LON1GMS As String
    Dim LON2GMS As String

    ''' <summary>
    ''' Grid coordinates in metres. FCUTMGEO and FCUTMGEO2 write their inputs here, and CONV_GEOUTM
    ''' and CONV_GEOUTM2 write their results here. CONV_GEORTM declares locals with the same names,
    ''' so it never touches these fields.
    ''' </summary>
    Dim UTMN As Double
    Dim UTME As Double
    ''' <summary>
    ''' Meridian convergence as a signed packed DD.MMSS number (see DEGGMS), written by CONV_UTMGEO
    ''' and by both geographic-to-UTM converters.
    ''' </summary>
    Dim CM As Double

    ''' <summary>
    ''' Coordinates on the 400000/5000000 grid: output of CONV_GEORTM and input of FCRTMGEO.
    ''' </summary>
    Dim RTMN As Double
    Dim RTME As Double

    ''' <summary>
    ''' Hemisphere letters, compared case-sensitively with "N", "S", "W" and "E". Each converter
    ''' decides on its own what any other text means.
    ''' </summary>
    Dim NS As String
    Dim EW As String

    ''' <summary>
    ''' Results of CONV_RTMGEO, CONV_UTMGEO2 and CALCULA_CONVERGENCIA_FATORDEESCALA: latitude and
    ''' longitude in signed decimal degrees, convergence in decimal degrees, and the point scale
    ''' factor.
    ''' </summary>
    Dim VVLATDEC As Double
    Dim VVLONDEC As Double
    Dim VVCM As Double
    Dim VVFE As Double
    Dim VVNS As String
    Dim VVEW As String

    Dim VVLATGMS1 As String
    Dim VVLATGMS2 As String
    Dim VVLONGMS1 As String
    Dim VVLONGMS2 As String

    ''' <summary>
    ''' Semi-axes in metres and flattening f = (a − b)/a for two ellipsoids. The flattening
    ''' initialisers depend on running after the axis initialisers, which VB does because it runs
    ''' field initialisers in declaration order.
    ''' </summary>
    Dim ASE2 As Double = 6378137
    Dim BSE2 As Double = 6356752.3142
    Dim FSE2 As Double = (ASE2 - BSE2) / ASE2
    Dim ASE3 As Double = 6378137
    Dim BSE3 As Double = 6356752.31414
    Dim FSE3 As Double = (ASE3 - BSE3) / ASE3

    ''' <summary>
    ''' Nothing to set up when AutoCAD loads the assembly; the fields get their values from each
    ''' Lisp call.
    ''' </summary>
    Private Sub Initialize() Implements IExtensionApplication.Initialize
        Exit Sub
    End Sub
    ''' <summary>
    ''' Nothing to release at shutdown.
    ''' </summary>
    Private Sub Terminate() Implements IExtensionApplication.Terminate
        Exit Sub
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <LispFunction("FIMGOLE")> _
    Public Function FIMGOLE(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FIMGOLE expects (path angle): an image file path and a rotation in degrees. It draws the
        ' image rotated onto a white canvas, saves it as myimg.jpg in the same folder, puts the
        ' result on the Windows clipboard and returns the path it was given. If an argument is
        ' missing, GetValue throws IndexOutOfRangeException.
        Dim a As Array = rbfArgs.AsArray
        Dim argVaR1 As TypedValue = a.GetValue(0)
        Dim argVaR2 As TypedValue = a.GetValue(1)

        Dim ARQR As String
        Dim ANGBORDA As Single

        ' Both Value properties are Object. Late-bound conversion turns a Lisp real or integer
        ' into Single, and throws InvalidCastException on text that is not numeric.
        ARQR = argVaR1.Value
        ANGBORDA = argVaR2.Value

        ' The output path shares the input's folder, and any earlier myimg.jpg there is replaced.
        Dim MYIMG As String = IO.Path.Combine(IO.Path.GetDirectoryName(ARQR), "myimg.jpg")

        ' New Bitmap(path) keeps the source file open until img1 is disposed below.
        Dim img1 As System.Drawing.Image = New Bitmap(ARQR)

        Dim espessura As Integer
        Dim compr As Integer
        ' A zero angle keeps the canvas at the image's size. Any other angle adds a 5-pixel margin
        ' to width and height whatever its size, so rotated pixels beyond that margin are cut off.
        ' For a 200×100 image turned 3°, the canvas is 205×105.
        If ANGBORDA = 0 Then
            espessura = 0
            compr = 0
        Else
            espessura = 5
            compr = 5
        End If
        Dim bm As New Bitmap(img1.Width + espessura, img1.Height + compr)
        ' Copying the DPI keeps the saved JPEG's physical size equal to the source's.
        bm.SetResolution(img1.HorizontalResolution, img1.VerticalResolution)

        ' GDI+ prepends each transform, so points are moved up by the image height, rotated about
        ' the origin, then moved back. The pivot is therefore the image's bottom-left corner, and
        ' a positive angle turns clockwise on screen. With height 100, the corner (0,100) goes to
        ' (0,0), stays there under rotation, and returns to (0,100).
        Using g As Graphics = Graphics.FromImage(bm)
            g.Clear(Color.White)
            g.TranslateTransform(0, img1.Height)
            g.RotateTransform(ANGBORDA)
            g.TranslateTransform(0, -img1.Height)
            g.DrawImage(img1, New PointF(0, 0))
        End Using

        ' Both bitmaps are disposed once the JPEG is written, which also releases the lock on the
        ' source file.
        bm.Save(MYIMG, System.Drawing.Imaging.ImageFormat.Jpeg)
        img1.Dispose()
        bm.Dispose()

        ' Image.FromFile keeps myimg.jpg locked. Copying the image into a memory stream and
        ' disposing image2 frees the file while a usable copy remains.
        Dim image2 As System.Drawing.Image = System.Drawing.Image.FromFile(MYIMG)

        Dim str As New IO.MemoryStream
        image2.Save(str, System.Drawing.Imaging.ImageFormat.Jpeg)
        image2.Dispose()
        ' Rewinding is required because FromStream reads from the current position. The stream
        ' stays open because an image made by FromStream needs its stream for as long as the image
        ' lives.
        str.Position = 0
        image2 = System.Drawing.Image.FromStream(str)

        ' The clipboard, not the return value, carries the rotated image to the user for pasting.
        Clipboard.SetImage(image2)

        ' Returns the original path, not the path of myimg.jpg.
        Return New ResultBuffer( _
            New TypedValue(LispDataType.Text, ARQR) _
        )
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <LispFunction("FIMGIMP")> _
    Public Function FIMGIMP(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FIMGIMP expects (url filename) and downloads the url's content to that file with
        ' WebClient, replacing any existing file.
        Dim a As Array = rbfArgs.AsArray
        Dim argVaR1 As TypedValue = a.GetValue(0)
        Dim argVaR2 As TypedValue = a.GetValue(1)

        Dim NURL As String
        Dim FILENAME As String

        NURL = argVaR1.Value
        FILENAME = argVaR2.Value
        ' Every exception is swallowed, whether from a bad url, a network failure or a locked
        ' target. The function therefore returns FILENAME whether or not the download worked, and
        ' a caller that needs to know must check the file itself.
        Try
            Dim wc = New System.Net.WebClient
            wc.DownloadFile(NURL, FILENAME)
        Catch
        End Try

        Return New ResultBuffer( _
            New TypedValue(LispDataType.Text, FILENAME) _
        )
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <LispFunction("FCGEORTM")> _
    Public Function FCGEORTM(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FCGEORTM expects (datum lat lon meridian NS EW): a datum index, decimal degrees negative
        ' south and west, the meridian as a whole-degree magnitude, and hemisphere letters. It
        ' returns (northing easting) on the 400000/5000000 grid. The northing branch is chosen
        ' from the sign of the latitude.
        Dim a As Array = rbfArgs.AsArray

        Dim argVaR As TypedValue = a.GetValue(0)
        IDAT = argVaR.Value

        Dim argVaR1 As TypedValue = a.GetValue(1)
        LATGR = argVaR1.Value

        Dim argVaR2 As TypedValue = a.GetValue(2)
        LONGR = argVaR2.Value

        Dim argVaR3 As TypedValue = a.GetValue(3)
        IMEC = argVaR3.Value

        Dim argVaR4 As TypedValue = a.GetValue(4)
        NS = argVaR4.Value

        Dim argVaR5 As TypedValue = a.GetValue(5)
        EW = argVaR5.Value

        ' CONV_GEORTM writes RTMN and RTME, which are returned next.
        CONV_GEORTM(IDAT, LATGR, LONGR, IMEC, NS, EW)

        ' Northing comes first in the returned list.
        Return New ResultBuffer( _
            New TypedValue(LispDataType.Double, RTMN), _
            New TypedValue(LispDataType.Double, RTME) _
        )
    End Function

    ''' <summary>
    ''' Computes transverse Mercator coordinates as series in P, the longitude offset from the
    ''' meridian in units of 10000 arc seconds. Northing is a meridian-arc term plus even powers of
    ''' P, and easting uses odd powers; every term is scaled by 0.999995. Each coefficient uses
    ''' |LAT| and the prime-vertical radius a/√(1 − e² sin²φ), so hemisphere and side only enter at
    ''' the end. The powers of ten after each coefficient cancel the 10⁻⁴ⁿ that P's unit brings into
    ''' Pⁿ.
    ''' </summary>
    Private Sub CONV_GEORTM(ByVal XIDATUM As Integer, ByVal XLATGR As Double, ByVal XLONGR As Double, ByVal XMC As Integer, ByVal XNS As String, ByVal XEW As String)
        Dim A_3 As Double
        Dim n As Double
        Dim H0 As Double
        Dim P As Double
        ' These locals hide the UTME and UTMN fields of the class, so results leave only through
        ' RTMN and RTME.
        Dim UTME As Double
        Dim UTMN As Double
        Dim A_5 As Double
        Dim LIM1 As Integer

        'variaveis
        Dim LAT As Double
        ' The angles come from the LATGR and LONGR fields. FCGEORTM passes the same values as
        ' XLATGR and XLONGR, so any other caller must fill the fields first.
        LAT = LATGR
        Dim LON As Double
        LON = LONGR

        ' LIM1 is the signed meridian. 45 with "W" becomes −45; with "E" or any other text it
        ' stays 45.
        LIM1 = XMC

        If XEW = "W" Then
            LIM1 = LIM1 * -1
        End If
        If XEW = "E" Then
            LIM1 = LIM1
        End If

        ' Semi-major axis A_3 and semi-minor axis A_5 in metres for each datum index. An index
        ' outside 0 to 5 leaves both at 0, which makes e2 = 0/0 = NaN and every result NaN.
        If XIDATUM = 0 Then 'SAD-69
            A_3 = 6378160.0
            A_5 = 6356774.719
        End If
        If XIDATUM = 1 Then 'COR-ALEG
            A_3 = 6378388.0
            A_5 = 6356912.0
        End If
        If XIDATUM = 2 Then 'WGS-84
            A_3 = 6378137.0
            A_5 = 6356752.31424518
        End If
        If XIDATUM = 3 Then 'SIRGAS2000
            A_3 = 6378137.0
            A_5 = 6356752.3141
        End If
        If XIDATUM = 4 Then 'DATUM-73
            A_3 = 6378388.0
            A_5 = 6356911.9
        End If
        If XIDATUM = 5 Then 'ETRS89
            A_3 = 6378137.0
            A_5 = 6356752.3141
        End If

        Dim e2 As Double, e As Double
        Dim A_2 As Double, A_3A As Double, A_3B As Double, A_3C As Double, A_3D As Double, A_4 As Double

        ' e2 is the first eccentricity √(a² − b²)/a and e the second, √(a² − b²)/b, not their
        ' squares. The series below raise them to even powers.
        e2 = (Math.Sqrt((A_3 ^ 2) - (A_5 ^ 2))) / A_3
        e = (Math.Sqrt((A_3 ^ 2) - (A_5 ^ 2))) / A_5
        ' Coefficients of the meridian-arc series in powers of e2, used in ARCO as A_2·φ −
        ' A_3A/2·sin 2φ + A_3B/4·sin 4φ and so on.
        A_2 = 1 + (3 / 4) * (e2 ^ 2) + (45 / 64) * (e2 ^ 4) + (175 / 256) * (e2 ^ 6) + (11025 / 16384) * (e2 ^ 8) + (43659 / 65536) * (e2 ^ 10)
        A_3A = (3 / 4) * (e2 ^ 2) + (15 / 16) * (e2 ^ 4) + (525 / 512) * (e2 ^ 6) + (2205 / 2048) * (e2 ^ 8) + (72765 / 65536) * (e2 ^ 10)
        A_3B = (15 / 64) * (e2 ^ 4) + (105 / 256) * (e2 ^ 6) + (2205 / 4096) * (e2 ^ 8) + (10395 / 16384) * (e2 ^ 10)
        A_3C = (35 / 512) * (e2 ^ 6) + (315 / 2048) * (e2 ^ 8) + (31185 / 131072) * (e2 ^ 10)
        A_3D = (315 / 16384) * (e2 ^ 8) + (3465 / 65536) * (e2 ^ 10)
        A_4 = (639 / 131072) * (e2 ^ 10)

        Dim S2 As Double
        Dim S4 As Double
        Dim ARCO As Double
        Dim HI As Double
        Dim HFE As Double
        Dim H4 As Double

        ' Sixth-order northing coefficient, multiplied by P⁶. LAT*Math.Sign(LAT) is |LAT|, and the
        ' sin² in the radius ignores the sign anyway. For a southern point this therefore equals
        ' the value at the mirrored northern latitude.
        S2 = 1.29852166793243E-32 * (A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT)) ^ 2)) * Math.Sin(RADIANOS(LAT * Math.Sign(LAT))) * Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) ^ 5 / 720 * (61 - 58 * Math.Tan(RADIANOS(LAT * Math.Sign(LAT))) ^ 2 + Math.Tan(RADIANOS(LAT * Math.Sign(LAT))) ^ 4 + 270 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) ^ 2 - 330 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Sin(RADIANOS(LAT * Math.Sign(LAT))) ^ 2) * 0.999995 * 1.0E+24

        ' Fifth-order easting coefficient, multiplied by P⁵ together with n and H0 in UTME.
        S4 = 2.6783932024479E-27 * (A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT)) ^ 2)) * Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) ^ 5 / 120 * (5 - 18 * Math.Tan(RADIANOS(LAT * Math.Sign(LAT))) ^ 2 + Math.Tan(RADIANOS(LAT * Math.Sign(LAT))) ^ 4 + 14 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) ^ 2 - 58 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Sin(RADIANOS(LAT * Math.Sign(LAT))) ^ 2) * 0.999995 * 1.0E+20

        'NORTE
        ARCO = A_3 * (1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2) * (A_2 * (LAT * Math.Sign(LAT) * Math.PI / 180) - A_3A * Math.Sin(RADIANOS(2 * LAT) * Math.Sign(LAT)) / 2 + A_3B * Math.Sin(RADIANOS(4 * LAT) * Math.Sign(LAT)) / 4 - A_3C * Math.Sin(RADIANOS(6 * LAT) * Math.Sign(LAT)) / 6 + A_3D * Math.Sin(RADIANOS(8 * LAT) * Math.Sign(LAT)) / 8 - A_4 * Math.Sin(RADIANOS(10 * LAT) * Math.Sign(LAT)) / 10)
        ' ARCO, just above, is the meridian arc length in metres from the equator to |LAT|, since
        ' every sine argument is multiplied by Math.Sign(LAT). HI scales it by 0.999995 and is the
        ' zero-order northing.
        HI = 0.999995 * ARCO

        ' Second-order northing coefficient, multiplied by P². It is proportional to N sinφ cosφ,
        ' and 99999500 is 0.999995·10⁸, matching the 10⁻⁸ in P².
        HFE = A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT)) ^ 2) * Math.Sin(RADIANOS(LAT * Math.Sign(LAT))) * Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) * 0.0000000000235044305389 / 2 * 99999500.0

        ' Fourth-order northing coefficient, multiplied by P⁴.
        H4 = 5.5245825495862E-22 * (A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT)) ^ 2)) * Math.Sin(RADIANOS(LAT * Math.Sign(LAT))) * Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) ^ 3 / 24 * (5 - Math.Tan(RADIANOS(LAT * Math.Sign(LAT))) ^ 2 + 9 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) ^ 2 + 4 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 4 * Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) ^ 4) * 0.999995 * 1.0E+16

        'LESTE
        n = A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT)) ^ 2) * Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) * 0.00000484813681107636 * 0.999995 * 10000

        ' n, just above, is the first-order easting coefficient (N cos φ times constants), so n·P
        ' gives most of the distance from the meridian. H0 is the third-order coefficient.
        H0 = 1.13952694919095E-16 * (A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT)) ^ 2)) * (Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) ^ 3 / 6) * (1 - Math.Tan(RADIANOS(LAT * Math.Sign(LAT))) ^ 2 + (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Cos(RADIANOS(LAT * Math.Sign(LAT))) ^ 2) * 0.999995 * 1.0E+12

        'Calculo das diferenças em segundos
        P = 0.0001 * ((LON - LIM1) * 3600) * Math.Sign(0.0001 * ((LON - LIM1) * 3600))

        ' P is |ΔLON| in units of 10000 arc-seconds: LON -44.5 against meridian -45 gives
        ' 1800″, so P = 0.18. Odd powers of P go into easting and even powers into northing.
        If LIM1 < LON Then
            ' A point east of the meridian (LIM1 < LON) lies on the plus side of 400000. With LON
            ' −44.5 and LIM1 −45 the easting is 400000 plus the series; with LON −45.3 it is
            ' 400000 minus it. When LON equals LIM1, P is 0 and both branches give 400000.
            UTME = 400000.0 + (n * P + H0 * P ^ 3 + S4 * P ^ 5)
        Else
            UTME = 400000.0 - (n * P + H0 * P ^ 3 + S4 * P ^ 5)
        End If

        ' Southern latitudes count down from 5000000. LAT = 0 takes the northern branch and gives
        ' a northing of 0, while a latitude just south of it gives nearly 5000000.
        If LAT < 0 Then
            UTMN = 5000000 - (HI + HFE * P ^ 2 + H4 * P ^ 4 + S2 * P ^ 6)
        Else
            UTMN = HI + HFE * P ^ 2 + H4 * P ^ 4 + S2 * P ^ 6
        End If

        ' These are the only outputs, and FCGEORTM returns them.
        RTMN = UTMN
        RTME = UTME
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------

    <LispFunction("FCRTMGEO")> _
    Public Function FCRTMGEO(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FCRTMGEO expects (datum easting northing meridian NS EW) on the 400000/5000000 grid. It
        ' returns (latitude longitude) in signed decimal degrees through VVLATDEC and VVLONDEC.
        Dim a As Array = rbfArgs.AsArray

        Dim argVaR As TypedValue = a.GetValue(0)
        IDAT = argVaR.Value

        Dim argVaR1 As TypedValue = a.GetValue(1)
        RTME = argVaR1.Value

        Dim argVaR2 As TypedValue = a.GetValue(2)
        RTMN = argVaR2.Value

        Dim argVaR3 As TypedValue = a.GetValue(3)
        MC = argVaR3.Value

        Dim argVaR4 As TypedValue = a.GetValue(4)
        NS = argVaR4.Value

        Dim argVaR5 As TypedValue = a.GetValue(5)
        EW = argVaR5.Value

        ' CONV_RTMGEO receives the values as arguments and writes VVLATDEC and VVLONDEC.
        CONV_RTMGEO(IDAT, RTME, RTMN, MC, NS, EW)

        Return New ResultBuffer( _
            New TypedValue(LispDataType.Double, VVLATDEC), _
            New TypedValue(LispDataType.Double, VVLONDEC) _
        )
    End Function

    ''' <summary>
    ''' Inverts that grid. The footpoint latitude is recovered from the northing by iterating the
    ''' meridian-arc series. Series in P, the easting offset in units of 10⁶ m, then apply: even
    ''' powers correct the latitude and odd powers give the longitude difference. Coefficients
    ''' divide by powers of the radius N and by sin 1″ (RADIANOS(0.000277777777777777) is one arc
    ''' second), so corrections come out in arc seconds.
    ''' </summary>
    Private Sub CONV_RTMGEO(ByVal XIDATUM As Integer, ByVal XRTME As Double, ByVal XRTMN As Double, ByVal XMC As Integer, ByVal XNS As String, ByVal XEW As String)
        Dim A_3 As Double
        Dim A_5 As Double
        Dim B8 As Double
        Dim B9 As Double
        Dim B10 As Double
        Dim B11 As Double
        Dim B16 As Double
        Dim B25 As Double
        Dim B30 As Double
        Dim B38 As Double
        Dim B42 As Double
        Dim B48 As Double
        Dim P As Double
        Dim XLATDEC As Double
        Dim LAT4GMS0 As Double
        Dim LAT4GMS1 As Double
        Dim LAT4GMS2 As Double
        Dim XLONDEC As Double
        Dim LON1GMS0 As Double
        Dim LON1GMS1 As Double
        Dim LON1GMS2 As Double

        ' Same axes per datum index as CONV_GEORTM, with the same NaN results for an index outside
        ' 0 to 5.
        If XIDATUM = 0 Then 'SAD-69
            A_3 = 6378160.0
            A_5 = 6356774.719
        End If
        If XIDATUM = 1 Then 'COR-ALEG
            A_3 = 6378388.0
            A_5 = 6356912.0
        End If
        If XIDATUM = 2 Then 'WGS-84
            A_3 = 6378137.0
            A_5 = 6356752.31424518
        End If
        If XIDATUM = 3 Then 'SIRGAS2000
            A_3 = 6378137.0
            A_5 = 6356752.3141
        End If
        If XIDATUM = 4 Then 'DATUM-73
            A_3 = 6378388.0
            A_5 = 6356911.9
        End If
        If XIDATUM = 5 Then 'ETRS89
            A_3 = 6378137.0
            A_5 = 6356752.3141
        End If

        ' Signed meridian, negative when EW is "W".
        Dim LIM1A As Integer
        LIM1A = XMC
        If XEW = "W" Then
            LIM1A = LIM1A * -1
        End If
        If XEW = "E" Then
            LIM1A = LIM1A
        End If

        Dim XUTME As Double
        Dim XUTMN As Double

        XUTME = XRTME
        XUTMN = XRTMN

        Dim NS1 As String

        NS1 = XNS

        '(1)- Análise de UTME
        Dim B1 As Double
        ' B1 is the unsigned distance from the 400000 line; easting 385000 gives 15000. Which side
        ' the point lies on is decided later from XUTME itself.
        B1 = (400000.0 - XUTME) * Math.Sign(400000.0 - XUTME)

        '(2)- Análise de UTMN
        Dim B2 As Double
        ' For a southern point produced by CONV_GEORTM, northing = 5000000 − (HI + even terms). B2
        ' is therefore HI plus the even terms: the scaled meridian arc plus corrections that B30,
        ' B38 and B16 later remove.
        B2 = 5000000 - XUTMN

        Dim LAT1 As Double, LAT2 As Double, LAT3 As Double, LAT4 As Double, LAT5 As Double, LAT4GR As Double
        Dim B49 As Double, B50 As Double, B51 As Double
        Dim A_2 As Double, A_3A As Double
        ' These are the same arc coefficients as A_2 and A_3A in CONV_GEORTM, written with decimal
        ' constants and √(a² − b²)/a in place of e2.
        A_2 = 1 + 0.75 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 2 + 0.703125 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 4 + 0.68359375 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 6 + 0.67291259765625 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 8 + 0.6661834716796875 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 10
        A_3A = 0.75 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 2 + 0.9375 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 4 + 1.025390625 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 6 + 1.07666015625 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 8 + 1.1103057861328125 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 10
        Dim B4 As Double, B5 As Double, B6 As Double, b7 As Double

        '(3)--
        'Calculo das Latitudes
        Dim RM As Double
        ' RM is the leading arc-series term per degree of latitude, a(1 − e²)·A_2·π/180, about
        ' 111.1 km on these ellipsoids.
        RM = A_2 * A_3 * (1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2) * Math.PI / 180
        ' First latitude guess in degrees, ignoring the sine terms. B2 = 2600000 on WGS-84 gives
        ' about 23.4°.
        LAT1 = B2 / 0.999995 * (1 / RM)
        Dim B3 As Double
        ' B3 and B8 to B11 are the sine-term amplitudes of the arc series divided by 2, 4, 6, 8
        ' and 10. The arc in metres is thus RM·φ − B3 sin 2φ + B8 sin 4φ − B9 sin 6φ + B10 sin 8φ
        ' − B11 sin 10φ, with φ in degrees.
        B3 = A_3A * A_3 * (1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2) / 2
        ' B4 to b7 repeat the A_3B, A_3C, A_3D and A_4 coefficients of CONV_GEORTM.
        B4 = 0.234375 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 4 + 0.41015625 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 6 + 0.538330078125 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 8 + 0.63446044921875 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 10
        B5 = 0.068359375 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 6 + 0.15380859375 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 8 + 0.23792266845703125 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 10
        B6 = 0.01922607421875 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 8 + 0.0528717041015625 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 10
        b7 = 0.00487518310546875 * ((Math.Sqrt(A_3 ^ 2 - A_5 ^ 2)) / A_3) ^ 10

        B8 = B4 * A_3 * (1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2) / 4
        B9 = B5 * A_3 * (1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2) / 6
        B10 = B6 * A_3 * (1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2) / 8
        B11 = b7 * A_3 * (1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2) / 10

        ' Fixed-point inversion of the arc formula: each line puts the previous latitude into the
        ' sine terms and solves for φ again. Five refinements follow LAT1 with no convergence
        ' test. The sine terms are small beside RM·φ, so successive values settle quickly.
        LAT2 = 1 / RM * (B2 / 0.999995 + B3 * Math.Sin(2 * RADIANOS(LAT1)) - B8 * Math.Sin(4 * RADIANOS(LAT1)) + B9 * Math.Sin(6 * RADIANOS(LAT1)) - B10 * Math.Sin(8 * RADIANOS(LAT1)) + B11 * Math.Sin(10 * RADIANOS(LAT1)))
        LAT3 = 1 / RM * (B2 / 0.999995 + B3 * Math.Sin(2 * RADIANOS(LAT2)) - B8 * Math.Sin(4 * RADIANOS(LAT2)) + B9 * Math.Sin(6 * RADIANOS(LAT2)) - B10 * Math.Sin(8 * RADIANOS(LAT2)) + B11 * Math.Sin(10 * RADIANOS(LAT2)))
        LAT4 = 1 / RM * (B2 / 0.999995 + B3 * Math.Sin(2 * RADIANOS(LAT3)) - B8 * Math.Sin(4 * RADIANOS(LAT3)) + B9 * Math.Sin(6 * RADIANOS(LAT3)) - B10 * Math.Sin(8 * RADIANOS(LAT3)) + B11 * Math.Sin(10 * RADIANOS(LAT3)))
        LAT5 = 1 / RM * (B2 / 0.999995 + B3 * Math.Sin(2 * RADIANOS(LAT4)) - B8 * Math.Sin(4 * RADIANOS(LAT4)) + B9 * Math.Sin(6 * RADIANOS(LAT4)) - B10 * Math.Sin(8 * RADIANOS(LAT4)) + B11 * Math.Sin(10 * RADIANOS(LAT4)))
        ' LAT4GR, the footpoint latitude in degrees, is the latitude whose scaled meridian arc
        ' equals B2. Every coefficient below is evaluated there.
        LAT4GR = 1 / RM * (B2 / 0.999995 + B3 * Math.Sin(2 * RADIANOS(LAT5)) - B8 * Math.Sin(4 * RADIANOS(LAT5)) + B9 * Math.Sin(6 * RADIANOS(LAT5)) - B10 * Math.Sin(8 * RADIANOS(LAT5)) + B11 * Math.Sin(10 * RADIANOS(LAT5)))

        ' Sixth-order latitude correction, used as −B16·P⁶ in B49. Like B30 and B38 it carries tan
        ' φ, so these corrections vanish at the equator. The 1.0E+36 cancels the 10⁻³⁶ that P⁶
        ' brings.
        B16 = Math.Tan(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) / (720 * (A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT4GR)) ^ 2)) ^ 6 * Math.Sin(RADIANOS(0.000277777777777777))) * (61 + 90 * Math.Tan(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2 + 45 * Math.Tan(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 4 + 107 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Cos(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2 - 162 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Sin(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2 - 45 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Tan(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2 * Math.Sin(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2) * 1.0000300005250071 * 1.0E+36

        ' Fifth-order longitude term, added as B25·P⁵ in B50.
        B25 = 1 / Math.Cos(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) / (120 * (A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT4GR)) ^ 2)) ^ 5 * Math.Sin(RADIANOS(0.000277777777777777))) * (5 + 28 * Math.Tan(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2 + 24 * Math.Tan(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 4 + 6 * ((A_3 ^ 2 - A_5 ^ 2) / A_5 ^ 2) * Math.Cos(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2 + 8 * ((A_3 ^ 2 - A_5 ^ 2) / A_5 ^ 2) * Math.Sin(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2) * 1.0000250003750044 * 1.0E+30

        ' Second-order latitude correction; B30·P² is subtracted from the footpoint latitude in
        ' arc seconds.
        B30 = Math.Tan(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) / (2 * (A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT4GR)) ^ 2)) ^ 2 * Math.Sin(RADIANOS(0.000277777777777777))) * (1 + (A_3 ^ 2 - A_5 ^ 2) / A_5 ^ 2 * Math.Cos(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2) * 1.0000100000750005 * 1000000000000.0

        ' Fourth-order latitude correction, added as B38·P⁴.
        B38 = Math.Tan(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) / (24 * (A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT4GR)) ^ 2)) ^ 4 * Math.Sin(RADIANOS(0.000277777777777777))) * (5 + 3 * Math.Tan(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2 + 6 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Cos(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2 - 6 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 2 * Math.Sin(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2 - 3 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 4 * Math.Cos(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 4 - 9 * (Math.Sqrt(A_3 ^ 2 - A_5 ^ 2) / A_5) ^ 4 * Math.Cos(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 4 * Math.Sin(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2) * 1.0000200002500026 * 1.0E+24

        ' First-order longitude term. sec φ/(N sin 1″) turns one metre of easting offset into arc
        ' seconds, and the 10⁶ factor matches P's unit, so B42·P is the bulk of the longitude
        ' difference in seconds.
        B42 = 1 / Math.Cos(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) / (A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT4GR)) ^ 2) * Math.Sin(RADIANOS(0.000277777777777777))) * 1.0000050000250003 * 1000000.0

        ' Third-order longitude term, subtracted as B48·P³.
        B48 = 1 / Math.Cos(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) / (6 * (A_3 / Math.Sqrt(1 - (A_3 ^ 2 - A_5 ^ 2) / A_3 ^ 2 * Math.Sin(RADIANOS(LAT4GR)) ^ 2)) ^ 3 * Math.Sin(RADIANOS(0.000277777777777777))) * (1 + 2 * Math.Tan(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2 + (A_3 ^ 2 - A_5 ^ 2) / A_5 ^ 2 * Math.Cos(RADIANOS(LAT4GR) * Math.Sign(LAT4GR)) ^ 2) * 1.0000150001500012 * 1.0E+18

        ' P is the easting offset in millions of metres; B1 = 15000 gives P = 0.015. Each
        ' coefficient's power of ten cancels the 10⁻⁶ⁿ in Pⁿ.
        P = 0.000001 * B1
        ' Latitude magnitude in degrees: the footpoint in arc seconds minus the even corrections,
        ' divided by 3600.
        B49 = (LAT4GR * 3600 - B30 * P ^ 2 + B38 * P ^ 4 - B16 * P ^ 6) / 3600
        ' Longitude difference from the meridian in degrees. It is computed from the unsigned
        ' offset, so its direction comes from the next test.
        B50 = (B42 * P - B48 * P ^ 3 + B25 * P ^ 5) / 3600

        ' A point east of the 400000 line adds the difference to the signed meridian: LIM1A −45
        ' with B50 0.2 gives −44.8. At or west of the line the difference is subtracted.
        If XUTME > 400000 Then
            B51 = LIM1A + B50
        Else
            B51 = LIM1A - B50
        End If

        ' Working values, named after spreadsheet cells, go to the debug output only.
        Debug.Print("E4 = " & XUTME.ToString("F4"))
        Debug.Print("F4 = " & XUTMN.ToString("F4"))
        Debug.Print("G4 = " & NS1)
        Debug.Print("H4 = " & B1.ToString("F4"))
        Debug.Print("I4 = " & B2.ToString("F4"))
        Debug.Print("J4 = " & LAT1.ToString("F8"))
        Debug.Print("K4 = " & LAT2.ToString("F8"))
        Debug.Print("L4 = " & LAT3.ToString("F8"))
        Debug.Print("M4 = " & LAT4.ToString("F8"))
        Debug.Print("N4 = " & LAT5.ToString("F8"))
        Debug.Print("O4 = " & LAT4GR.ToString("F8"))
        Debug.Print("P4 = " & B49.ToString("F8"))
        Debug.Print("Q4 = " & B50.ToString("F9"))
        Debug.Print("R4 = " & B51.ToString("F8"))
        Debug.Print("S4 = " & A_2.ToString("F9"))
        Debug.Print("T4 = " & A_3A.ToString("F9"))
        Debug.Print("U4 = " & String.Format("{0,5:0.00000e+00}", B4))
        Debug.Print("V4 = " & String.Format("{0,8:0.00000e+00}", B5))
        Debug.Print("W4 = " & String.Format("{0,11:0.00000e+00}", B6))
        Debug.Print("X4 = " & String.Format("{0,14:0.00000e+00}", b7))
        Debug.Print("Y4 = " & RM.ToString("F4"))
        Debug.Print("Z4 = " & B3.ToString("F5"))
        Debug.Print("AA4 = " & B8.ToString("F8"))
        Debug.Print("AB4 = " & B9.ToString("F9"))
        Debug.Print("AC4 = " & String.Format("{0,5:0.00000e+00}", B10))
        Debug.Print("AD4 = " & String.Format("{0,8:0.00000e+00}", B11))
        Debug.Print("AE4 = " & B16.ToString("F9"))
        Debug.Print("AF4 = " & B25.ToString("F9"))
        Debug.Print("AG4 = " & B30.ToString("F6"))
        Debug.Print("AH4 = " & B38.ToString("F5"))
        Debug.Print("AI4 = " & B42.ToString("F5"))
        Debug.Print("AJ4 = " & B48.ToString("F7"))
        Debug.Print("AK4 = " & P.ToString("F8"))

        ' The latitude sign comes from NS alone. Text other than "N" or "S" leaves XLATDEC at 0.
        If XNS = "N" Then
            XLATDEC = B49
        End If
        If XNS = "S" Then
            XLATDEC = B49 * -1
        End If

        ' Degree, minute and second parts of both results; −23.5, for instance, gives −23, 30 and
        ' 0. These parts are used only by the Debug.Print lines that follow.
        LAT4GMS0 = Int(XLATDEC * Math.Sign(XLATDEC)) * Math.Sign(XLATDEC)
        LAT4GMS1 = Int((XLATDEC * Math.Sign(XLATDEC) - Int(XLATDEC * Math.Sign(XLATDEC))) * 60)
        LAT4GMS2 = ((XLATDEC * Math.Sign(XLATDEC) - Int(XLATDEC * Math.Sign(XLATDEC))) * 60 - Int((XLATDEC * Math.Sign(XLATDEC) - Int(XLATDEC * Math.Sign(XLATDEC))) * 60)) * 60

        XLONDEC = B51
        LON1GMS0 = Int(XLONDEC * Math.Sign(XLONDEC)) * Math.Sign(XLONDEC)
        LON1GMS1 = Int((XLONDEC * Math.Sign(XLONDEC) - Int(XLONDEC * Math.Sign(XLONDEC))) * 60)
        LON1GMS2 = ((XLONDEC * Math.Sign(XLONDEC) - Int(XLONDEC * Math.Sign(XLONDEC))) * 60 - Int((XLONDEC * Math.Sign(XLONDEC) - Int(XLONDEC * Math.Sign(XLONDEC))) * 60)) * 60

        Debug.Print("AL4 = " & XLATDEC.ToString("F8"))
        Debug.Print("AM4 = " & LAT4GMS0.ToString("F0"))
        Debug.Print("AN4 = " & LAT4GMS1.ToString("F0"))
        Debug.Print("AO4 = " & LAT4GMS2.ToString("F4"))
        Debug.Print("AP4 = " & XLONDEC.ToString("F8"))
        Debug.Print("AQ4 = " & LON1GMS0.ToString("F0"))
        Debug.Print("AR4 = " & LON1GMS1.ToString("F0"))
        Debug.Print("AS4 = " & LON1GMS2.ToString("F4"))

        ' These are the only results kept, and FCRTMGEO returns them.
        VVLONDEC = XLONDEC
        VVLATDEC = XLATDEC
    End Sub

    '--- UTM - GEO-----------------------------------------------------------------
    <LispFunction("FCUTMGEO")> _
    Public Function FCUTMGEO(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FCUTMGEO expects (datum easting northing meridian). It returns (latitude longitude
        ' convergence), with the angles in decimal degrees and the convergence as packed DD.MMSS.
        ' CONV_UTMGEO treats every point as south and west, with the meridian given as a positive
        ' magnitude.
        Dim a As Array = rbfArgs.AsArray

        Dim argVaR As TypedValue = a.GetValue(0)
        IDAT = argVaR.Value

        Dim argVaR1 As TypedValue = a.GetValue(1)
        UTME = argVaR1.Value

        Dim argVaR2 As TypedValue = a.GetValue(2)
        UTMN = argVaR2.Value

        Dim argVaR3 As TypedValue = a.GetValue(3)
        MC = argVaR3.Value

        ' CONV_UTMGEO takes no parameters. It reads IDAT, UTME, UTMN and MC, set just above, and
        ' writes LATGR, LONGR and CM.
        CONV_UTMGEO()

        Return New ResultBuffer( _
            New TypedValue(LispDataType.Double, LATGR), _
            New TypedValue(LispDataType.Double, LONGR), _
            New TypedValue(LispDataType.Double, CM) _
        )
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <LispFunction("FCUTMGEO2")> _
    Public Function FCUTMGEO2(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FCUTMGEO2 expects (datum easting northing meridian NS EW). It returns (latitude
        ' longitude convergence scale): decimal degrees, convergence in decimal degrees, and the
        ' point scale factor.
        Dim a As Array = rbfArgs.AsArray
        Dim argVaR As TypedValue = a.GetValue(0)
        IDAT = argVaR.Value
        Dim argVaR1 As TypedValue = a.GetValue(1)
        UTME = argVaR1.Value
        Dim argVaR2 As TypedValue = a.GetValue(2)
        UTMN = argVaR2.Value
        Dim argVaR3 As TypedValue = a.GetValue(3)
        MC = argVaR3.Value
        Dim argVaR4 As TypedValue = a.GetValue(4)
        NS = argVaR4.Value
        Dim argVaR5 As TypedValue = a.GetValue(5)
        EW = argVaR5.Value
        ' Order matters here. CALCULA_CONVERGENCIA_FATORDEESCALA reads VVLATDEC and VVLONDEC,
        ' which CONV_UTMGEO2 has just written, as well as the MC field set above.
        CONV_UTMGEO2(IDAT, UTME, UTMN, MC, NS, EW)
        CALCULA_CONVERGENCIA_FATORDEESCALA(VVLATDEC, VVLONDEC, NS, EW)
        ' Unlike FCUTMGEO, the convergence here is in plain decimal degrees, not packed DD.MMSS.
        Return New ResultBuffer( _
            New TypedValue(LispDataType.Double, VVLATDEC), _
            New TypedValue(LispDataType.Double, VVLONDEC), _
            New TypedValue(LispDataType.Double, VVCM), _
            New TypedValue(LispDataType.Double, VVFE) _
        )
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub CONV_UTMGEO2(ByVal XIDATUM As Integer, ByVal XUTME As Double, ByVal XUTMN As Double, ByVal XMC As Integer, ByVal XNS As String, ByVal XEW As String)
        ' Inverse UTM by series in the third flattening. The grid point is scaled to ξ and η on a
        ' sphere of radius k0·A, and the series in BT1–BT7 map them back to spherical ξ′ and η′.
        ' Those give the tangent of the conformal latitude and the longitude difference, and
        ' Newton steps turn that tangent into the geodetic latitude.
        Dim FE, A, BT1, BT2, BT3, BT4, BT5, BT6, BT7, PB, PA, E, N0, K, n, E2, CSI As Double
        Dim DT0, TAU1, SIG1, FT1, DT1, TAU2, SIG2, FT2, DT2, TAU3, ETA, SIG3, FT3, DT3, TAU4, SIG4, FT4, DT4, TAU5, SIG5, FT5 As Double
        Dim CSI1, DT5, TAU6, SIG6, FT6, DT6, TAU7, ETA1, TAUL, LBD, TAU0, SIG0, FT0 As Double
        Dim LATGMSX, LONGMSX As String
        Dim PHI1GR, PHI2GR, PHI3GR, PHI4GR, PHI5GR, PHI6GR, PHI7GR, PHIABS, LATDEC, DLBGR, LONDEC, DLBABS As Double
        Dim LATD, LOND As Integer
        Dim LBDGR As Double

        'Variaveis
        Dim NORTE As Double = XUTMN
        Dim LESTE As Double = XUTME
        Dim MC As Integer = XMC
        ' This local MC hides the class field and is made negative for "W", so LONDEC below is
        ' signed. The field keeps the positive value for CALCULA_CONVERGENCIA_FATORDEESCALA.
        If XEW = "W" Then
            MC = MC * -1
        End If
        If XEW = "E" Then
            MC = MC
        End If

        ' Any NS other than "N" leaves SignQ at 0 and so takes the southern branches below.
        Dim SignQ As Integer
        If XNS = "N" Then
            SignQ = +1
        End If
        If XNS = "S" Then
            SignQ = -1
        End If

        'Definicao dos Parametros do seu Elipsoide
        If XIDATUM = 0 Then 'SAD-69
            ' Axes per datum index. An index outside 0 to 5 leaves PA and PB at 0, which makes
            ' PB/PA = NaN and every result NaN.
            PA = 6378160.0
            PB = 6356774.71919531
        End If
        If XIDATUM = 1 Then 'Córrego Alegre
            PA = 6378388.0
            PB = 6356911.94612795
        End If
        If XIDATUM = 2 Then 'WGS-84
            PA = 6378137.0
            PB = 6356752.31424518
        End If
        If XIDATUM = 3 Then 'SIRGAS2000
            PA = 6378137.0
            PB = 6356752.31414036
        End If
        If XIDATUM = 4 Then 'DATUM-73
            PA = 6378388.0
            PB = 6356911.9
        End If
        If XIDATUM = 5 Then 'ETRS89
            PA = 6378137.0
            PB = 6356752.3141
        End If

        ' E is the first eccentricity itself, and E2 holds the same value, not its square. The
        ' Newton steps use both names interchangeably.
        E = Math.Sqrt(1 - ((PB / PA) ^ 2))
        E2 = E
        ' K is the UTM scale factor on the central meridian.
        N0 = 0 '(para UTM)
        K = 0.9996

        Dim LATM, LONM As Integer
        Dim LATS, LONS As Double
        Dim K0 As Double = K
        ' n equals (a − b)/(a + b) because √(1 − e²) = b/a, the same value as N2 below; the series
        ' use N2.
        n = (1 - Math.Sqrt(1 - E * E)) / (1 + Math.Sqrt(1 - E * E))
        ' False easting of the UTM grid.
        FE = 500000

        Dim N2 As Double = (PA - PB) / (PA + PB)
        ' A is the rectifying radius: a meridian quadrant is A·π/2 long, and a northing divided by
        ' k0·A is the rectifying latitude ξ in radians.
        A = PA / (1 + N2) * (1 + 0.25 * N2 ^ 2 + 0.015625 * N2 ^ 4 + 0.00390625 * N2 ^ 6 + 0.00152587890625 * N2 ^ 8 + 0.0007476806640625 * N2 ^ 10)

        ' Coefficients of the inverse series, each a polynomial in N2 up to the tenth power. BTk
        ' multiplies the terms in 2k·ξ and 2k·η.
        BT1 = 0.5 * N2 - 0.6666666666666666 * N2 ^ 2 + 0.3854166666666667 * N2 ^ 3 - 0.002777777777777778 * N2 ^ 4 - 0.158203125 * N2 ^ 5 + 0.15905919312169312 * N2 ^ 6 - 0.13967600343088624 * N2 ^ 7 + 0.11728137696050643 * N2 ^ 8 - 0.07564682993845204 * N2 ^ 9 + 0.031220110524583594 * N2 ^ 10
        BT2 = 0.020833333333333332 * N2 ^ 2 + 0.06666666666666667 * N2 ^ 3 - 0.3034722222222222 * N2 ^ 4 + 0.4380952380952381 * N2 ^ 5 - 0.2890188388723545 * N2 ^ 6 + 0.04285796957671958 * N2 ^ 7 + 0.07104472954787625 * N2 ^ 8 - 0.0825257127682723 * N2 ^ 9 + 0.10655334542825998 * N2 ^ 10
        BT3 = 0.035416666666666666 * N2 ^ 3 - 0.04404761904761905 * N2 ^ 4 - 0.046651785714285715 * N2 ^ 5 + 0.06138668430335097 * N2 ^ 6 + 0.15952069210207231 * N2 ^ 7 - 0.3639893916847042 * N2 ^ 8 + 0.26628241074442655 * N2 ^ 9 - 0.04074740799829801 * N2 ^ 10
        BT4 = 0.02726314484126984 * N2 ^ 4 - 0.021825396825396824 * N2 ^ 5 - 0.11439745921516754 * N2 ^ 6 + 0.1869933461600128 * N2 ^ 7 + 0.042295589017865495 * N2 ^ 8 - 0.24099671496199274 * N2 ^ 9 - 0.017036401873367607 * N2 ^ 10
        BT5 = 0.02841641865079365 * N2 ^ 5 - 0.027268468414301746 * N2 ^ 6 - 0.1253518412047058 * N2 ^ 7 + 0.1838313515830877 * N2 ^ 8 + 0.20204924280973116 * N2 ^ 9 - 0.5153270518502853 * N2 ^ 10
        BT6 = 0.03233083094085698 * N2 ^ 6 - 0.031533210231126894 * N2 ^ 7 - 0.17070029912733595 * N2 ^ 8 + 0.2501531511367821 * N2 ^ 9 + 0.3279611048084538 * N2 ^ 10
        BT7 = 0.03973552796306703 * N2 ^ 7 - 0.03993272440972094 * N2 ^ 8 - 0.23917275861375797 * N2 ^ 9 + 0.34215442318796035 * N2 ^ 10

        ' ξ is measured from the equator in both hemispheres. A southern northing of 7400000 gives
        ' (10000000 − 7400000)/(k0·A).
        If SignQ = 1 Then
            CSI = NORTE / (K0 * A)
        Else
            CSI = (10000000 - NORTE) / (K0 * A)
        End If
        ' η is signed: negative west of the 500000 line, which makes LBD and the longitude
        ' difference negative there.
        ETA = (LESTE - FE) / (K0 * A)

        ' ξ′ and η′ are the coordinates on the conformal sphere, found by subtracting the series
        ' in sin·cosh and cos·sinh.
        CSI1 = CSI - (BT1 * Math.Sin(2 * CSI) * Math.Cosh(2 * ETA) + BT2 * Math.Sin(4 * CSI) * Math.Cosh(4 * ETA) + BT3 * Math.Sin(6 * CSI) * Math.Cosh(6 * ETA) + BT4 * Math.Sin(8 * CSI) * Math.Cosh(8 * ETA) + BT5 * Math.Sin(10 * CSI) * Math.Cosh(10 * ETA) + BT6 * Math.Sin(12 * CSI) * Math.Cosh(12 * ETA) + BT7 * Math.Sin(14 * CSI) * Math.Cosh(14 * ETA))
        ETA1 = ETA - (BT1 * Math.Cos(2 * CSI) * Math.Sinh(2 * ETA) + BT2 * Math.Cos(4 * CSI) * Math.Sinh(4 * ETA) + BT3 * Math.Cos(6 * CSI) * Math.Sinh(6 * ETA) + BT4 * Math.Cos(8 * CSI) * Math.Sinh(8 * ETA) + BT5 * Math.Cos(10 * CSI) * Math.Sinh(10 * ETA) + BT6 * Math.Cos(12 * CSI) * Math.Sinh(12 * ETA) + BT7 * Math.Cos(14 * CSI) * Math.Sinh(14 * ETA))
        ' TAUL is the tangent of the conformal latitude, tan χ = sin ξ′/√(sinh²η′ + cos²ξ′).
        TAUL = Math.Sin(CSI1) / Math.Sqrt(Math.Sinh(ETA1) ^ 2 + Math.Cos(CSI1) ^ 2)
        ' Longitude difference in radians from tan λ = sinh η′/cos ξ′. Math.Atan returns a value
        ' within ±90°.
        LBD = Math.Atan(Math.Sinh(ETA1) / Math.Cos(CSI1))

        'iteracao 1
        TAU0 = TAUL
        ' Newton iteration for τ = tan φ, solving τ√(1 + σ²) − σ√(1 + τ²) = TAUL with σ =
        ' sinh(e·atanh(e·τ/√(1 + τ²))). FT is the residual and DT its derivative. The iteration
        ' starts from TAUL and runs exactly seven steps with no convergence test. ATanH returns
        ' NaN for 0, so τ = 0 makes every later step NaN.
        SIG0 = Math.Sinh(E * ATanH(E * TAU0 / Math.Sqrt(1 + TAU0 ^ 2)))
        FT0 = TAU0 * Math.Sqrt(1 + SIG0 ^ 2) - SIG0 * Math.Sqrt(1 + TAU0 ^ 2) - TAUL
        DT0 = (Math.Sqrt((1 + SIG0 ^ 2) * (1 + TAU0 ^ 2)) - SIG0 * TAU0) * (1 - E ^ 2) * Math.Sqrt(1 + TAU0 ^ 2) / (1 + (1 - E ^ 2) * TAU0 ^ 2)
        TAU1 = TAU0 - FT0 / DT0
        'iteracao 2
        SIG1 = Math.Sinh(E2 * ATanH(E2 * TAU1 / Math.Sqrt(1 + TAU1 ^ 2)))
        FT1 = TAU1 * Math.Sqrt(1 + SIG1 ^ 2) - SIG1 * Math.Sqrt(1 + TAU1 ^ 2) - TAUL
        DT1 = (Math.Sqrt((1 + SIG1 ^ 2) * (1 + TAU1 ^ 2)) - SIG1 * TAU1) * (1 - E2 ^ 2) * Math.Sqrt(1 + TAU1 ^ 2) / (1 + (1 - E2 ^ 2) * TAU1 ^ 2)
        TAU2 = TAU1 - FT1 / DT1
        'iteracao 3
        SIG2 = Math.Sinh(E2 * ATanH(E2 * TAU2 / Math.Sqrt(1 + TAU2 ^ 2)))
        FT2 = TAU2 * Math.Sqrt(1 + SIG2 ^ 2) - SIG2 * Math.Sqrt(1 + TAU2 ^ 2) - TAUL
        DT2 = (Math.Sqrt((1 + SIG2 ^ 2) * (1 + TAU2 ^ 2)) - SIG2 * TAU2) * (1 - E2 ^ 2) * Math.Sqrt(1 + TAU2 ^ 2) / (1 + (1 - E2 ^ 2) * TAU2 ^ 2)
        TAU3 = TAU2 - FT2 / DT2
        'iteracao 4
        SIG3 = Math.Sinh(E2 * ATanH(E2 * TAU3 / Math.Sqrt(1 + TAU3 ^ 2)))
        FT3 = TAU3 * Math.Sqrt(1 + SIG3 ^ 2) - SIG3 * Math.Sqrt(1 + TAU3 ^ 2) - TAUL
        DT3 = (Math.Sqrt((1 + SIG3 ^ 2) * (1 + TAU3 ^ 2)) - SIG3 * TAU3) * (1 - E2 ^ 2) * Math.Sqrt(1 + TAU3 ^ 2) / (1 + (1 - E2 ^ 2) * TAU3 ^ 2)
        TAU4 = TAU3 - FT3 / DT3
        'iteracao 5
        SIG4 = Math.Sinh(E2 * ATanH(E2 * TAU4 / Math.Sqrt(1 + TAU4 ^ 2)))
        FT4 = TAU4 * Math.Sqrt(1 + SIG4 ^ 2) - SIG4 * Math.Sqrt(1 + TAU4 ^ 2) - TAUL
        DT4 = (Math.Sqrt((1 + SIG4 ^ 2) * (1 + TAU4 ^ 2)) - SIG4 * TAU4) * (1 - E2 ^ 2) * Math.Sqrt(1 + TAU4 ^ 2) / (1 + (1 - E2 ^ 2) * TAU4 ^ 2)
        TAU5 = TAU4 - FT4 / DT4
        'iteracao 6
        SIG5 = Math.Sinh(E2 * ATanH(E2 * TAU5 / Math.Sqrt(1 + TAU5 ^ 2)))
        FT5 = TAU5 * Math.Sqrt(1 + SIG5 ^ 2) - SIG5 * Math.Sqrt(1 + TAU5 ^ 2) - TAUL
        DT5 = (Math.Sqrt((1 + SIG5 ^ 2) * (1 + TAU5 ^ 2)) - SIG5 * TAU5) * (1 - E2 ^ 2) * Math.Sqrt(1 + TAU5 ^ 2) / (1 + (1 - E2 ^ 2) * TAU5 ^ 2)
        TAU6 = TAU5 - FT5 / DT5
        'iteracao 7
        SIG6 = Math.Sinh(E2 * ATanH(E2 * TAU6 / Math.Sqrt(1 + TAU6 ^ 2)))
        FT6 = TAU6 * Math.Sqrt(1 + SIG6 ^ 2) - SIG6 * Math.Sqrt(1 + TAU6 ^ 2) - TAUL
        DT6 = (Math.Sqrt((1 + SIG6 ^ 2) * (1 + TAU6 ^ 2)) - SIG6 * TAU6) * (1 - E2 ^ 2) * Math.Sqrt(1 + TAU6 ^ 2) / (1 + (1 - E2 ^ 2) * TAU6 ^ 2)
        TAU7 = TAU6 - FT6 / DT6

        LBDGR = LBD * 180 / Math.PI
        ' PHI1GR to PHI6GR convert the earlier steps to degrees, but only PHI7GR feeds the result.
        PHI1GR = Math.Atan(TAU1) * 180 / Math.PI
        PHI2GR = Math.Atan(TAU2) * 180 / Math.PI
        PHI3GR = Math.Atan(TAU3) * 180 / Math.PI
        PHI4GR = Math.Atan(TAU4) * 180 / Math.PI
        PHI5GR = Math.Atan(TAU5) * 180 / Math.PI
        PHI6GR = Math.Atan(TAU6) * 180 / Math.PI
        PHI7GR = Math.Atan(TAU7) * 180 / Math.PI
        ' The sign comes from SignQ, not from the iteration, so a southern point yields a negative
        ' latitude.
        PHIABS = Math.Abs(PHI7GR)
        If SignQ = 1 Then
            LATDEC = PHIABS
        Else
            LATDEC = PHIABS * -1
        End If
        DLBGR = LBDGR
        ' MC is signed by EW. With MC −45 and an easting west of 500000, LBD is negative and
        ' LONDEC falls below −45.
        LONDEC = MC + DLBGR
        DLBABS = Math.Abs(DLBGR)

        ' latitude
        LATD = CInt(Fix(Math.Abs(LATDEC))) * Math.Sign(LATDEC)
        ' Builds the display string LATGMSX; −23.5 gives −23°30'0.00000". It and LONGMSX stay
        ' local to this routine.
        LATM = CInt(Fix(Math.Abs(60 * (LATDEC - LATD))))
        LATS = 3600 * (Math.Abs(LATDEC - LATD) - LATM / 60)
        LATGMSX = LATD & "°" & LATM & "'" & LATS.ToString("F5") & """"

        ' longitude
        LOND = CInt(Fix(LONDEC)) * Math.Sign(PHI7GR)
        LONM = CInt(Fix(Math.Abs(60 * (LONDEC - LOND))))
        LONS = 3600 * (Math.Abs(LONDEC - LOND) - LONM / 60)
        LONGMSX = LOND & "°" & LONM & "'" & LONS.ToString("F5") & """"

        ' Results for FCUTMGEO2 and for CALCULA_CONVERGENCIA_FATORDEESCALA, which is called next.
        VVLONDEC = LONDEC
        VVLATDEC = LATDEC
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub CONV_UTMGEO()
        ' Inverse UTM by series in arc seconds. The footpoint latitude comes from the arc series,
        ' then latitude and longitude corrections and the convergence are taken in powers of P.
        ' The routine reads IDAT, UTME, UTMN and MC from the fields and assumes the southern false
        ' northing of 10000000 and west longitudes. It writes LATGR and LONGR in decimal degrees
        ' and CM as packed DD.MMSS.
        Dim SA, SB, FI, EX1, EX2, A_2, A_3A, A_3B, A_3C, A_3D, A_4, RM, B3, B8, B9, B10, B11 As Double
        Dim SAD_69, COR_ALEG, WGS_84, SIRGAS2000, DATUM_73, ETRS89 As Integer
        Dim XIDATUM As Integer = IDAT
        Dim P, DX, B2, LAT0, LAT1, LAT2, LAT3, LAT4, LAT5, LAT6, LAT7 As Double
        Dim SAD_69W, COR_ALEGW, WGS_84W, SIRGAS2000W, DATUM_73W, ETRS89W As String
        Dim XUTME As Double = UTME
        Dim XUTMN As Double = UTMN
        Dim XMC As Double = MC

        SAD_69 = 0
        COR_ALEG = 1
        WGS_84 = 2
        SIRGAS2000 = 3
        DATUM_73 = 4
        ETRS89 = 5
        SAD_69W = "SAD-69"
        COR_ALEGW = "Córrego Alegre"
        WGS_84W = "WGS-84"
        SIRGAS2000W = "SIRGAS2000"
        DATUM_73W = "PT-DATUM 73"
        ETRS89W = "PT-TM06/ETRS89"

        Dim NR, SEN1, PHI, T7, T7P, T8, T8P, T9, T9P As Double
        Dim ASAD_69 As Double = 6378160.0
        Dim ACOR_ALEG As Double = 6378388.0
        Dim AWGS_84 As Double = 6378137.0
        Dim ASIRGAS2000 As Double = 6378137.0
        Dim ADATUM_73 As Double = 6378388.0
        Dim AETRS89 As Double = 6378137.0
        Dim ID_ELIPSE As Integer
        Dim LATGMSX, LONGMSX, XCM, T10, T10P, T11, T11P, T12, T12P, DLON As Double
        Dim FSAD_69 As Double = 298.25000004
        Dim FCOR_ALEG As Double = 297.00074502
        Dim FWGS_84 As Double = 298.257223563
        Dim FSIRGAS2000 As Double = 298.257222101
        Dim FDATUM_73 As Double = 297
        Dim FETRS89 As Double = 298.257222101
        Dim LINHA1 As Integer = 33
        Dim LINHA2 As Integer = LINHA1 + 6
        Dim LINHA3 As Integer = LINHA2 + 6
        Dim LINHA4 As Integer = LINHA3 + 6
        Dim LINHA5 As Integer = LINHA4 + 6
        Dim LINHA6 As Integer = LINHA5 + 6
        Dim LINHA7 As Integer = LINHA6 + 6
        ' ID_ELIPSE is 1-based and is turned back into a 0-based list index. An IDAT outside 0 to
        ' 5 makes the list indexer throw ArgumentOutOfRangeException.
        ID_ELIPSE = IDAT + 1

        Dim T15, T15P, T16, T16P, T17, T17P, CONV As Double
        Dim LSTA, LSTF As List(Of Double)
        LSTA = New List(Of Double)(New Double() {ASAD_69, ACOR_ALEG, AWGS_84, ASIRGAS2000, ADATUM_73, AETRS89})
        SA = LSTA(ID_ELIPSE - 1)
        LSTF = New List(Of Double)(New Double() {FSAD_69, FCOR_ALEG, FWGS_84, FSIRGAS2000, FDATUM_73, FETRS89})
        FI = LSTF(ID_ELIPSE - 1)
        ' Semi-minor axis from a and inverse flattening: b = a(1 − 1/f). EX1 and EX2 are the first
        ' and second eccentricities, not squared.
        SB = SA * (1 - 1 / FI)
        EX1 = Math.Sqrt(SA ^ 2 - SB ^ 2) / SA
        EX2 = Math.Sqrt(SA ^ 2 - SB ^ 2) / SB

        ' Same meridian-arc coefficients as CONV_RTMGEO, computed from EX1.
        A_2 = 1 + 0.75 * EX1 ^ 2 + 0.703125 * EX1 ^ 4 + 0.68359375 * EX1 ^ 6 + 0.67291259765625 * EX1 ^ 8 + 0.6661834716796875 * EX1 ^ 10
        A_3A = 0.75 * EX1 ^ 2 + 0.9375 * EX1 ^ 4 + 1.025390625 * EX1 ^ 6 + 1.07666015625 * EX1 ^ 8 + 1.1103057861328125 * EX1 ^ 10
        A_3B = 0.234375 * EX1 ^ 4 + 0.41015625 * EX1 ^ 6 + 0.538330078125 * EX1 ^ 8 + 0.63446044921875 * EX1 ^ 10
        A_3C = 0.068359375 * EX1 ^ 6 + 0.15380859375 * EX1 ^ 8 + 0.23792266845703125 * EX1 ^ 10
        A_3D = 0.01922607421875 * EX1 ^ 8 + 0.0528717041015625 * EX1 ^ 10
        A_4 = 0.00487518310546875 * EX1 ^ 10

        ' RM and B3 to B11 play the roles described in CONV_RTMGEO: the arc in metres is RM·φ − B3
        ' sin 2φ + B8 sin 4φ − …, with φ in degrees.
        RM = A_2 * SA * (1 - EX1 ^ 2) * Math.PI / 180
        B3 = A_3A * SA * (1 - EX1 ^ 2) / 2
        B8 = A_3B * SA * (1 - EX1 ^ 2) / 4
        B9 = A_3C * SA * (1 - EX1 ^ 2) / 6
        B10 = A_3D * SA * (1 - EX1 ^ 2) / 8
        B11 = A_4 * SA * (1 - EX1 ^ 2) / 10

        ' P is the unsigned easting offset from 500000 in millions of metres. East or west is
        ' decided later from XUTME.
        DX = Math.Abs(500000 - XUTME)
        P = 0.000001 * DX
        ' B2 reads the northing against the southern false northing: 7400000 gives 2600000.
        B2 = 10000000.0 - XUTMN
        ' A first guess followed by seven substitutions into the arc series. This is the same
        ' fixed-point scheme as CONV_RTMGEO, but with 0.9996 and two more passes.
        LAT0 = B2 / 0.9996 * 1 / RM
        LAT1 = (B2 / 0.9996 + B3 * Math.Sin(2 * RADIANOS(LAT0)) - B8 * Math.Sin(4 * RADIANOS(LAT0)) + B9 * Math.Sin(6 * RADIANOS(LAT0)) - B10 * Math.Sin(8 * RADIANOS(LAT0)) + B11 * Math.Sin(10 * RADIANOS(LAT0))) / RM
        LAT2 = (B2 / 0.9996 + B3 * Math.Sin(2 * RADIANOS(LAT1)) - B8 * Math.Sin(4 * RADIANOS(LAT1)) + B9 * Math.Sin(6 * RADIANOS(LAT1)) - B10 * Math.Sin(8 * RADIANOS(LAT1)) + B11 * Math.Sin(10 * RADIANOS(LAT1))) / RM
        LAT3 = (B2 / 0.9996 + B3 * Math.Sin(2 * RADIANOS(LAT2)) - B8 * Math.Sin(4 * RADIANOS(LAT2)) + B9 * Math.Sin(6 * RADIANOS(LAT2)) - B10 * Math.Sin(8 * RADIANOS(LAT2)) + B11 * Math.Sin(10 * RADIANOS(LAT2))) / RM
        LAT4 = (B2 / 0.9996 + B3 * Math.Sin(2 * RADIANOS(LAT3)) - B8 * Math.Sin(4 * RADIANOS(LAT3)) + B9 * Math.Sin(6 * RADIANOS(LAT3)) - B10 * Math.Sin(8 * RADIANOS(LAT3)) + B11 * Math.Sin(10 * RADIANOS(LAT3))) / RM
        LAT5 = (B2 / 0.9996 + B3 * Math.Sin(2 * RADIANOS(LAT4)) - B8 * Math.Sin(4 * RADIANOS(LAT4)) + B9 * Math.Sin(6 * RADIANOS(LAT4)) - B10 * Math.Sin(8 * RADIANOS(LAT4)) + B11 * Math.Sin(10 * RADIANOS(LAT4))) / RM
        LAT6 = (B2 / 0.9996 + B3 * Math.Sin(2 * RADIANOS(LAT5)) - B8 * Math.Sin(4 * RADIANOS(LAT5)) + B9 * Math.Sin(6 * RADIANOS(LAT5)) - B10 * Math.Sin(8 * RADIANOS(LAT5)) + B11 * Math.Sin(10 * RADIANOS(LAT5))) / RM
        LAT7 = (B2 / 0.9996 + B3 * Math.Sin(2 * RADIANOS(LAT6)) - B8 * Math.Sin(4 * RADIANOS(LAT6)) + B9 * Math.Sin(6 * RADIANOS(LAT6)) - B10 * Math.Sin(8 * RADIANOS(LAT6)) + B11 * Math.Sin(10 * RADIANOS(LAT6))) / RM

        ' Prime-vertical radius N at the footpoint latitude LAT7.
        NR = SA / Math.Sqrt(1 - EX1 ^ 2 * Math.Sin(RADIANOS(LAT7)) ^ 2)
        ' sin 1″, the factor that turns the series results into arc seconds.
        SEN1 = Math.Sin(RADIANOS(1 / 3600))
        PHI = LAT7 * Math.PI / 180

        ' T7, T8 and T9 are the second-, fourth- and sixth-order latitude corrections, in arc
        ' seconds once multiplied by P², P⁴ and P⁶. The 10¹², 10²⁴ and 10³⁶ factors cancel P's
        ' 10⁻⁶ scaling.
        T7 = Math.Tan(PHI) / (2 * NR ^ 2 * SEN1) * (1 + EX2 ^ 2 * Math.Cos(PHI) ^ 2) * 1.000800480256128 * 1000000000000.0
        T7P = T7 * P ^ 2
        T8 = Math.Tan(PHI) / (24 * NR ^ 4 * SEN1) * (5 + 3 * Math.Tan(PHI) ^ 2 + 6 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 - 6 * EX2 ^ 2 * Math.Sin(PHI) ^ 2 - 3 * EX2 ^ 4 * Math.Cos(PHI) ^ 4 - 9 * EX2 ^ 4 * Math.Cos(PHI) ^ 2 * Math.Sin(PHI) ^ 2) * 1.0016016012808964 * 1.0E+24
        T8P = T8 * P ^ 4
        T9 = Math.Tan(PHI) / (720 * NR ^ 6 * SEN1) * (61 + 90 * Math.Tan(PHI) ^ 2 + 45 * Math.Tan(PHI) ^ 4 + 107 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 - 162 * EX2 ^ 2 * Math.Sin(PHI) ^ 2 - 45 * EX2 ^ 2 * Math.Tan(PHI) ^ 2 * Math.Sin(PHI) ^ 2) * 1.0024033635872278 * 1.0E+36
        T9P = T9 * P ^ 6

        ' T10, T11 and T12 are the first-, third- and fifth-order longitude terms. DLON = T10P −
        ' T11P + T12P is the unsigned longitude difference in arc seconds.
        T10 = 1 / Math.Cos(PHI) / (NR * SEN1) * 1000400.1600640255
        T10P = T10 * P
        T11 = 1 / (Math.Cos(PHI) * 6 * NR ^ 3 * SEN1) * (1 + 2 * Math.Tan(PHI) ^ 2 + EX2 ^ 2 * Math.Cos(PHI) ^ 2) * 1.001200960640384E+18
        T11P = T11 * P ^ 3
        T12 = 1 / (Math.Cos(PHI) * 120 * NR ^ 5 * SEN1) * (5 + 28 * Math.Tan(PHI) ^ 2 + 24 * Math.Tan(PHI) ^ 4 + 6 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 + 8 * EX2 ^ 2 * Math.Sin(PHI) ^ 2) * 1.0020024022417931E+30
        T12P = T12 * P ^ 5
        DLON = T10P - T11P + T12P

        ' T15 to T17 are the convergence terms in arc seconds; each grows with tan φ and with P.
        T15 = Math.Tan(PHI) / NR / SEN1 * 1000000.0 / 0.9996
        T15P = T15 * P
        T16 = Math.Tan(PHI) / (3 * NR ^ 3 * SEN1) * (1 + Math.Tan(PHI) ^ 2 - EX2 ^ 2 * Math.Cos(PHI) ^ 2 - 2 * EX2 ^ 4 * Math.Cos(PHI) ^ 4) * 1.0E+18 / 0.9988004799360002
        T16P = T16 * P ^ 3
        T17 = Math.Tan(PHI) / 15 / NR ^ 5 / SEN1 * (2 + 5 * Math.Tan(PHI) ^ 2 + 3 * Math.Tan(PHI) ^ 4) * 1.0E+30 / 0.9980015993601282
        T17P = T17 * P ^ 5

        ' Convergence is negative east of the 500000 line and positive at or west of it, and is
        ' converted to degrees.
        If XUTME > 500000 Then
            CONV = (T15P - T16P + T17P) / 3600 * -1
        Else
            CONV = (T15P - T16P + T17P) / 3600
        End If

        ' Latitude in degrees is LAT7 minus the even corrections. DEGGMS packs it as DD.MMSS, the
        ' −1 makes it south, and GMSDEG unpacks it, keeping DEGGMS's rounding: 23.5 becomes 23.30,
        ' then −23.30, then −23.5.
        LATGMSX = DEGGMS(LAT7 - T7P / 3600 + T8P / 3600 - T9P / 3600) * -1
        LATGR = GMSDEG(LATGMSX)

        ' East of the line, the longitude difference reduces the meridian magnitude: MC 45 with
        ' DLON 1800″ gives 44.5, which becomes −44.5 after packing and negation. West of the line
        ' it gives −45.5.
        If XUTME > 500000 Then
            LONGMSX = DEGGMS(XMC - DLON / 3600) * -1
        Else
            LONGMSX = DEGGMS(XMC + DLON / 3600) * -1
        End If
        LONGR = GMSDEG(LONGMSX)

        ' Convergence is packed as DD.MMSS on its magnitude and then given back its sign; −0.5°
        ' becomes −0.30.
        XCM = Math.Sign(CONV) * DEGGMS(Math.Sign(CONV) * CONV)
        CM = XCM
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <LispFunction("FCGEOUTM2")> _
    Public Function FCGEOUTM2(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FCGEOUTM2 expects (datum lat lon meridian): decimal degrees negative south, the
        ' longitude's sign dropped, and a meridian magnitude where 0 means choose it from the
        ' longitude. It returns (northing easting meridian convergence), with the convergence as
        ' packed DD.MMSS.
        Dim a As Array = rbfArgs.AsArray

        Dim argVaR As TypedValue = a.GetValue(0)
        IDAT = argVaR.Value

        Dim argVaR1 As TypedValue = a.GetValue(1)
        LATGR = argVaR1.Value

        Dim argVaR2 As TypedValue = a.GetValue(2)
        LONGR = argVaR2.Value

        Dim argVaR3 As TypedValue = a.GetValue(3)
        IMEC = argVaR3.Value

        ' CONV_GEOUTM2 reads IDAT, LATGR, LONGR and IMEC from the fields and writes UTMN, UTME, MC
        ' and CM.
        CONV_GEOUTM2()

        Return New ResultBuffer( _
            New TypedValue(LispDataType.Double, UTMN), _
            New TypedValue(LispDataType.Double, UTME), _
            New TypedValue(LispDataType.Double, MC), _
            New TypedValue(LispDataType.Double, CM) _
        )
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub CONV_GEOUTM2()
        ' Forward UTM by series in P, the longitude offset from the meridian in units of 10000 arc
        ' seconds. Northing is 0.9996 times the meridian arc plus even powers of P; easting is
        ' 500000 minus odd powers; convergence uses odd powers. Every coefficient works on
        ' |latitude| and |longitude|. Each power of ten cancels the 10⁻⁴ⁿ that P's unit brings
        ' into Pⁿ.
        Dim SAD_69, COR_ALEG, WGS_84, SIRGAS2000, DATUM_73, ETRS89 As Integer
        Dim SA, SB, FI, EX1, EX2, A_2, A_3A, A_3B, A_3C, A_3D, A_4 As Double
        Dim SAD_69W, COR_ALEGW, WGS_84W, SIRGAS2000W, DATUM_73W, ETRS89W As String
        Dim ASAD_69, ACOR_ALEG, AWGS_84, ASIRGAS2000, ADATUM_73, AETRS89 As Double
        Dim XIDATUM As Integer = IDAT
        Dim PHI, ARCO, T1, LAM As Double
        Dim MC1 As Integer
        Dim DLS, P, NR, SEN1, T2, T2P, FSAD_69, FCOR_ALEG, FWGS_84, FSIRGAS2000, FDATUM_73, FETRS89 As Double
        Dim XLATDEC As Double = LATGR
        Dim XLONDEC As Double = LONGR

        SAD_69 = 0
        COR_ALEG = 1
        WGS_84 = 2
        SIRGAS2000 = 3
        DATUM_73 = 4
        ETRS89 = 5
        SAD_69W = "SAD-69"
        COR_ALEGW = "Córrego Alegre"
        WGS_84W = "WGS-84"
        SIRGAS2000W = "SIRGAS2000"
        DATUM_73W = "PT-DATUM 73"
        ETRS89W = "PT-TM06/ETRS89"
        ASAD_69 = 6378160.0
        ACOR_ALEG = 6378388.0
        AWGS_84 = 6378137.0
        ASIRGAS2000 = 6378137.0
        ADATUM_73 = 6378388.0
        AETRS89 = 6378137.0
        FSAD_69 = 298.25000004
        FCOR_ALEG = 297.00074502
        FWGS_84 = 298.257223563
        FSIRGAS2000 = 298.257222101
        FDATUM_73 = 297
        FETRS89 = 298.257222101

        Dim T3, T3P, T3A, T3AP, NORTE, T4, T4P, T5, T5P As Double
        ' ID_ELIPSE is 1-based and is turned back into a 0-based list index. An IDAT outside 0 to
        ' 5 throws ArgumentOutOfRangeException.
        Dim ID_ELIPSE As Integer = IDAT + 1
        Dim XCM, T5A, T5AP, LESTE, T12, T12P, T13, T13P, T13A, T13AP, CONV As Double
        Dim LSTA, LSTF As List(Of Double)
        LSTA = New List(Of Double)(New Double() {ASAD_69, ACOR_ALEG, AWGS_84, ASIRGAS2000, ADATUM_73, AETRS89})
        SA = LSTA(ID_ELIPSE - 1)
        LSTF = New List(Of Double)(New Double() {FSAD_69, FCOR_ALEG, FWGS_84, FSIRGAS2000, FDATUM_73, FETRS89})
        FI = LSTF(ID_ELIPSE - 1)
        SB = SA * (1 - 1 / FI)
        EX1 = Math.Sqrt(SA ^ 2 - SB ^ 2) / SA
        EX2 = Math.Sqrt(SA ^ 2 - SB ^ 2) / SB

        A_2 = 1 + 0.75 * EX1 ^ 2 + 0.703125 * EX1 ^ 4 + 0.68359375 * EX1 ^ 6 + 0.67291259765625 * EX1 ^ 8 + 0.6661834716796875 * EX1 ^ 10
        A_3A = 0.75 * EX1 ^ 2 + 0.9375 * EX1 ^ 4 + 1.025390625 * EX1 ^ 6 + 1.07666015625 * EX1 ^ 8 + 1.1103057861328125 * EX1 ^ 10
        A_3B = 0.234375 * EX1 ^ 4 + 0.41015625 * EX1 ^ 6 + 0.538330078125 * EX1 ^ 8 + 0.63446044921875 * EX1 ^ 10
        A_3C = 0.068359375 * EX1 ^ 6 + 0.15380859375 * EX1 ^ 8 + 0.23792266845703125 * EX1 ^ 10
        A_3D = 0.01922607421875 * EX1 ^ 8 + 0.0528717041015625 * EX1 ^ 10
        A_4 = 0.00487518310546875 * EX1 ^ 10

        ' PHI is |latitude| in radians, so every term below is the same for a point and its mirror
        ' across the equator. The hemisphere only enters at NORTE.
        PHI = RADIANOS(Math.Abs(LATGR))
        ' Meridian arc length in metres from the equator to PHI. T1 = 0.9996·ARCO is the
        ' zero-order northing.
        ARCO = SA * (1 - EX1 ^ 2) * (A_2 * PHI - A_3A / 2 * Math.Sin(2 * PHI) + A_3B / 4 * Math.Sin(4 * PHI) - A_3C / 6 * Math.Sin(6 * PHI) + A_3D / 8 * Math.Sin(8 * PHI) - A_4 / 10 * Math.Sin(10 * PHI))
        T1 = 0.9996 * ARCO
        ' LAM is |longitude|, so a west longitude of −44.5 is worked as 44.5 against a meridian of
        ' 45.
        LAM = Math.Abs(LONGR)
        ' With IMEC 0 the meridian is the centre of the 6° band holding LAM: 44.5 gives
        ' Truncate(7.42)·6 + 3 = 45, and 42.0 also gives 45, while 48.0 gives 51.
        If IMEC = 0 Then
            MC1 = CInt(Math.Truncate(Math.Abs(LAM) / 6) * 6 + 3)
        Else
            MC1 = IMEC
        End If
        ' DLS is the signed offset in arc seconds: 44.5 − 45 = −0.5° = −1800″, so P = −0.18. Even
        ' powers of P lose the sign; odd powers keep it.
        DLS = (LAM - MC1) * 3600
        P = DLS * 0.0001
        ' Prime-vertical radius N at PHI.
        NR = SA / Math.Sqrt(1 - EX1 ^ 2 * Math.Sin(PHI) ^ 2)
        ' GMSDEG(0.0001) reads 0°00'01" and returns 1/3600, so SEN1 is sin 1″.
        SEN1 = Math.Sin(RADIANOS(GMSDEG(0.0001)))

        'NORTE
        T2 = NR * Math.Sin(PHI) * Math.Cos(PHI) * SEN1 ^ 2 / 2 * 99960000.0
        ' T2, T3 and T3A are the second-, fourth- and sixth-order northing coefficients. 99960000
        ' is 0.9996·10⁸, matching the 10⁻⁸ in P².
        T2P = T2 * P ^ 2
        T3 = SEN1 ^ 4 * NR * Math.Sin(PHI) * Math.Cos(PHI) ^ 3 / 24 * (5 - Math.Tan(PHI) ^ 2 + 9 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 + 4 * EX2 ^ 4 * Math.Cos(PHI) ^ 4) * 0.9996 * 1.0E+16
        T3P = T3 * P ^ 4
        T3A = SEN1 ^ 6 * NR * Math.Sin(PHI) * Math.Cos(PHI) ^ 5 / 720 * (61 - 58 * Math.Tan(PHI) ^ 2 + Math.Tan(PHI) ^ 4 + 270 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 - 330 * EX2 ^ 2 * Math.Sin(PHI) ^ 2) * 0.9996 * 1.0E+24
        T3AP = T3A * P ^ 6
        ' Southern latitudes count down from 10000000; 0° takes the northern branch and gives 0.
        If LATGR < 0 Then
            NORTE = 10000000.0 - (T1 + T2P + T3P + T3AP)
        Else
            NORTE = T1 + T2P + T3P + T3AP
        End If

        'LESTE
        T4 = NR * Math.Cos(PHI) * SEN1 * 0.9996 * 10000
        ' T4P, T5P and T5AP are the first-, third- and fifth-order easting terms, and they carry
        ' the sign of P.
        T4P = T4 * P
        T5 = SEN1 ^ 3 * NR * Math.Cos(PHI) ^ 3 / 6 * (1 - Math.Tan(PHI) ^ 2 + EX2 ^ 2 * Math.Cos(PHI) ^ 2) * 0.9996 * 1000000000000.0
        T5P = T5 * P ^ 3
        T5A = SEN1 ^ 5 * NR * Math.Cos(PHI) ^ 5 / 120 * (5 - 18 * Math.Tan(PHI) ^ 2 + Math.Tan(PHI) ^ 4 + 14 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 - 58 * EX2 ^ 2 * Math.Sin(PHI) ^ 2) * 0.9996 * 1.0E+20
        T5AP = T5A * P ^ 5
        ' The terms are subtracted because, for west longitudes, a smaller |longitude| means east.
        ' P = −0.18 makes the series negative and LESTE larger than 500000.
        LESTE = 500000 - (T4P + T5P + T5AP)

        'Convergencia
        T12 = Math.Sin(PHI) * 10000
        ' Convergence in arc seconds. T12·P, with T12 = sin φ·10⁴, is the first-order term; with φ
        ' = 23.5° and P = −0.18 it is about −718″.
        T12P = T12 * P
        T13 = SEN1 ^ 2 * Math.Sin(PHI) * Math.Cos(PHI) ^ 2 / 3 * (1 + 3 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 + 2 * EX2 ^ 4 * Math.Cos(PHI) ^ 4) * 1000000000000.0
        T13P = T13 * P ^ 3
        T13A = SEN1 ^ 4 * Math.Sin(PHI) * Math.Cos(PHI) ^ 4 / 15 * (2 - Math.Tan(PHI) ^ 2) * 1.0E+20
        T13AP = T13A * P ^ 5
        ' Divided by 3600 into degrees: −718″ is about −0.1994°.
        CONV = (T12P + T13P + T13AP) / 3600
        ' Packed with its sign restored: −0.1994° is about −0°11'57.7", stored as about −0.11577.
        XCM = Math.Sign(CONV) * DEGGMS(Math.Sign(CONV) * CONV)

        ' Outputs, returned by FCGEOUTM2 as northing, easting, meridian and convergence.
        UTME = LESTE
        UTMN = NORTE
        MC = MC1
        CM = XCM
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <LispFunction("FCGEOUTM")> _
    Public Function FCGEOUTM(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FCGEOUTM expects (datum lat lon) and returns the same four values as FCGEOUTM2, always
        ' choosing the meridian from the longitude.
        Dim a As Array = rbfArgs.AsArray

        Dim argVaR As TypedValue = a.GetValue(0)
        IDAT = argVaR.Value

        Dim argVaR1 As TypedValue = a.GetValue(1)
        LATGR = argVaR1.Value

        Dim argVaR2 As TypedValue = a.GetValue(2)
        LONGR = argVaR2.Value

        CONV_GEOUTM()

        Return New ResultBuffer( _
            New TypedValue(LispDataType.Double, UTMN), _
            New TypedValue(LispDataType.Double, UTME), _
            New TypedValue(LispDataType.Double, MC), _
            New TypedValue(LispDataType.Double, CM) _
        )
    End Function

    ''' <summary>
    ''' Forward UTM through the same steps and constants as CONV_GEOUTM2. The only difference is
    ''' that the meridian always comes from the 6° band of |longitude|; IMEC is never read.
    ''' </summary>
    Private Sub CONV_GEOUTM()
        Dim SAD_69, COR_ALEG, WGS_84, SIRGAS2000, DATUM_73, ETRS89 As Integer
        Dim SA, SB, FI, EX1, EX2, A_2, A_3A, A_3B, A_3C, A_3D, A_4 As Double
        Dim SAD_69W, COR_ALEGW, WGS_84W, SIRGAS2000W, DATUM_73W, ETRS89W As String
        Dim ASAD_69, ACOR_ALEG, AWGS_84, ASIRGAS2000, ADATUM_73, AETRS89 As Double
        Dim XIDATUM As Integer = IDAT
        Dim PHI, ARCO, T1, LAM As Double
        Dim MC1 As Integer
        Dim DLS, P, NR, SEN1, T2, T2P, FSAD_69, FCOR_ALEG, FWGS_84, FSIRGAS2000, FDATUM_73, FETRS89 As Double
        Dim XLATDEC As Double = LATGR
        Dim XLONDEC As Double = LONGR

        SAD_69 = 0
        COR_ALEG = 1
        WGS_84 = 2
        SIRGAS2000 = 3
        DATUM_73 = 4
        ETRS89 = 5
        SAD_69W = "SAD-69"
        COR_ALEGW = "Córrego Alegre"
        WGS_84W = "WGS-84"
        SIRGAS2000W = "SIRGAS2000"
        DATUM_73W = "PT-DATUM 73"
        ETRS89W = "PT-TM06/ETRS89"
        ASAD_69 = 6378160.0
        ACOR_ALEG = 6378388.0
        AWGS_84 = 6378137.0
        ASIRGAS2000 = 6378137.0
        ADATUM_73 = 6378388.0
        AETRS89 = 6378137.0
        FSAD_69 = 298.25000004
        FCOR_ALEG = 297.00074502
        FWGS_84 = 298.257223563
        FSIRGAS2000 = 298.257222101
        FDATUM_73 = 297
        FETRS89 = 298.257222101

        Dim T3, T3P, T3A, T3AP, NORTE, T4, T4P, T5, T5P As Double
        Dim ID_ELIPSE As Integer = IDAT + 1
        Dim XCM, T5A, T5AP, LESTE, T12, T12P, T13, T13P, T13A, T13AP, CONV As Double
        Dim LSTA, LSTF As List(Of Double)
        LSTA = New List(Of Double)(New Double() {ASAD_69, ACOR_ALEG, AWGS_84, ASIRGAS2000, ADATUM_73, AETRS89})
        SA = LSTA(ID_ELIPSE - 1)
        LSTF = New List(Of Double)(New Double() {FSAD_69, FCOR_ALEG, FWGS_84, FSIRGAS2000, FDATUM_73, FETRS89})
        FI = LSTF(ID_ELIPSE - 1)
        SB = SA * (1 - 1 / FI)
        EX1 = Math.Sqrt(SA ^ 2 - SB ^ 2) / SA
        EX2 = Math.Sqrt(SA ^ 2 - SB ^ 2) / SB

        A_2 = 1 + 0.75 * EX1 ^ 2 + 0.703125 * EX1 ^ 4 + 0.68359375 * EX1 ^ 6 + 0.67291259765625 * EX1 ^ 8 + 0.6661834716796875 * EX1 ^ 10
        A_3A = 0.75 * EX1 ^ 2 + 0.9375 * EX1 ^ 4 + 1.025390625 * EX1 ^ 6 + 1.07666015625 * EX1 ^ 8 + 1.1103057861328125 * EX1 ^ 10
        A_3B = 0.234375 * EX1 ^ 4 + 0.41015625 * EX1 ^ 6 + 0.538330078125 * EX1 ^ 8 + 0.63446044921875 * EX1 ^ 10
        A_3C = 0.068359375 * EX1 ^ 6 + 0.15380859375 * EX1 ^ 8 + 0.23792266845703125 * EX1 ^ 10
        A_3D = 0.01922607421875 * EX1 ^ 8 + 0.0528717041015625 * EX1 ^ 10
        A_4 = 0.00487518310546875 * EX1 ^ 10

        PHI = RADIANOS(Math.Abs(LATGR))
        ARCO = SA * (1 - EX1 ^ 2) * (A_2 * PHI - A_3A / 2 * Math.Sin(2 * PHI) + A_3B / 4 * Math.Sin(4 * PHI) - A_3C / 6 * Math.Sin(6 * PHI) + A_3D / 8 * Math.Sin(8 * PHI) - A_4 / 10 * Math.Sin(10 * PHI))
        T1 = 0.9996 * ARCO
        LAM = Math.Abs(LONGR)
        ' Meridian of the 6° band holding LAM: 44.5 gives 45, and 50.2 gives 51.
        MC1 = CInt(Math.Truncate(Math.Abs(LAM) / 6) * 6 + 3)
        DLS = (LAM - MC1) * 3600
        P = DLS * 0.0001
        NR = SA / Math.Sqrt(1 - EX1 ^ 2 * Math.Sin(PHI) ^ 2)
        SEN1 = Math.Sin(RADIANOS(GMSDEG(0.0001)))

        'NORTE
        T2 = NR * Math.Sin(PHI) * Math.Cos(PHI) * SEN1 ^ 2 / 2 * 99960000.0
        T2P = T2 * P ^ 2
        T3 = SEN1 ^ 4 * NR * Math.Sin(PHI) * Math.Cos(PHI) ^ 3 / 24 * (5 - Math.Tan(PHI) ^ 2 + 9 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 + 4 * EX2 ^ 4 * Math.Cos(PHI) ^ 4) * 0.9996 * 1.0E+16
        T3P = T3 * P ^ 4
        T3A = SEN1 ^ 6 * NR * Math.Sin(PHI) * Math.Cos(PHI) ^ 5 / 720 * (61 - 58 * Math.Tan(PHI) ^ 2 + Math.Tan(PHI) ^ 4 + 270 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 - 330 * EX2 ^ 2 * Math.Sin(PHI) ^ 2) * 0.9996 * 1.0E+24
        T3AP = T3A * P ^ 6
        If LATGR < 0 Then
            NORTE = 10000000.0 - (T1 + T2P + T3P + T3AP)
        Else
            NORTE = T1 + T2P + T3P + T3AP
        End If

        'LESTE
        T4 = NR * Math.Cos(PHI) * SEN1 * 0.9996 * 10000
        T4P = T4 * P
        T5 = SEN1 ^ 3 * NR * Math.Cos(PHI) ^ 3 / 6 * (1 - Math.Tan(PHI) ^ 2 + EX2 ^ 2 * Math.Cos(PHI) ^ 2) * 0.9996 * 1000000000000.0
        T5P = T5 * P ^ 3
        T5A = SEN1 ^ 5 * NR * Math.Cos(PHI) ^ 5 / 120 * (5 - 18 * Math.Tan(PHI) ^ 2 + Math.Tan(PHI) ^ 4 + 14 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 - 58 * EX2 ^ 2 * Math.Sin(PHI) ^ 2) * 0.9996 * 1.0E+20
        T5AP = T5A * P ^ 5
        LESTE = 500000 - (T4P + T5P + T5AP)

        'Convergencia
        T12 = Math.Sin(PHI) * 10000
        T12P = T12 * P
        T13 = SEN1 ^ 2 * Math.Sin(PHI) * Math.Cos(PHI) ^ 2 / 3 * (1 + 3 * EX2 ^ 2 * Math.Cos(PHI) ^ 2 + 2 * EX2 ^ 4 * Math.Cos(PHI) ^ 4) * 1000000000000.0
        T13P = T13 * P ^ 3
        T13A = SEN1 ^ 4 * Math.Sin(PHI) * Math.Cos(PHI) ^ 4 / 15 * (2 - Math.Tan(PHI) ^ 2) * 1.0E+20
        T13AP = T13A * P ^ 5
        ' Convergence in degrees, packed below. Its sign follows P, since sin φ is taken at
        ' |latitude|.
        CONV = (T12P + T13P + T13AP) / 3600
        XCM = Math.Sign(CONV) * DEGGMS(Math.Sign(CONV) * CONV)

        ' Results stored for FCGEOUTM. MC is the meridian magnitude that was used.
        UTME = LESTE
        UTMN = NORTE
        MC = MC1
        CM = XCM
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <LispFunction("FCDATUM")> _
    Public Function FCDATUM(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FCDATUM expects (fromDatum toDatum lat lon height) in decimal degrees and metres. It
        ' returns (lat lon height) on the target datum through CONV_DATUM.
        Dim a As Array = rbfArgs.AsArray

        Dim argVaR As TypedValue = a.GetValue(0)
        IDAT1 = argVaR.Value

        Dim argVaR1 As TypedValue = a.GetValue(1)
        IDAT2 = argVaR1.Value

        Dim argVaR2 As TypedValue = a.GetValue(2)
        LAT1GR = argVaR2.Value

        Dim argVaR3 As TypedValue = a.GetValue(3)
        LON1GR = argVaR3.Value

        Dim argVaR4 As TypedValue = a.GetValue(4)
        ALT1 = argVaR4.Value

        ' CONV_DATUM reads IDAT1, IDAT2, LAT1GR, LON1GR and ALT1 and writes LAT2GR, LON2GR and
        ' ALT2.
        CONV_DATUM()

        Return New ResultBuffer( _
            New TypedValue(LispDataType.Double, LAT2GR), _
            New TypedValue(LispDataType.Double, LON2GR), _
            New TypedValue(LispDataType.Double, ALT2) _
        )
    End Function

    ''' <summary>
    ''' Shifts a point between SAD-69, Córrego Alegre, WGS-84 and SIRGAS2000 with Molodensky
    ''' formulas. The offsets TX, TY and TZ come from a six-row table of datum pairs, with the sign
    ''' set by the direction. DA and DF come from the two ellipsoids.
    ''' </summary>
    Private Sub CONV_DATUM()
        Dim SAD_69, COR_ALEG, WGS_84, SIRGAS2000 As Integer
        Dim SAD_69W, COR_ALEGW, WGS_84W, SIRGAS2000W As String
        Dim ASAD_69, ACOR_ALEG, AWGS_84, ASIRGAS2000 As Double
        Dim XIDAT1 As Integer = IDAT1
        Dim A1, RF1, F1, B1, EX1, EX2, DX, DY, DZ, LATR, LATX, LONR, LONX, NR, MR, FSAD_69, FCOR_ALEG, FWGS_84, FSIRGAS2000, XLAT1, XLON1, XALT1 As Double
        Dim XIDAT2 As Integer = IDAT2
        XLAT1 = LAT1GR
        XLON1 = LON1GR
        XALT1 = ALT1
        SAD_69 = 0
        COR_ALEG = 1
        WGS_84 = 2
        SIRGAS2000 = 3
        SAD_69W = "SAD-69"
        COR_ALEGW = "Córrego Alegre"
        WGS_84W = "WGS-84"
        SIRGAS2000W = "SIRGAS2000"
        ASAD_69 = 6378160.0
        ACOR_ALEG = 6378388.0
        AWGS_84 = 6378137.0
        ASIRGAS2000 = 6378137.0
        FSAD_69 = 298.25000004
        FCOR_ALEG = 297.00074502
        FWGS_84 = 298.257223563
        FSIRGAS2000 = 298.257222101

        Dim A2, RF2, F2, DA, DF, DLAT, LAT2R, LAT2G, DLON, LON2R, LON2G, DH, XLAT2, XLON2, XALT2 As Double
        ' Translation table in metres, one row per datum pair in the order of S1 to S6:
        ' SAD-69→Córrego Alegre, SAD-69→WGS-84, Córrego Alegre→WGS-84, SAD-69→SIRGAS2000, Córrego
        ' Alegre→SIRGAS2000, SIRGAS2000→WGS-84. The reverse direction uses the same row negated.
        Dim DX1 As Double = 138.7
        Dim DX2 As Double = -66.87
        ' Row three chains two rows: Córrego Alegre→SAD-69 (the negated first row), then
        ' SAD-69→WGS-84. That gives −138.7 − 66.87 = −205.57, and DY3 and DZ3 follow the same
        ' rule.
        Dim DX3 As Double = -DX1 + DX2
        Dim DX4 As Double = -67.348
        Dim DX5 As Double = -206.048
        Dim DX6 As Double = 0
        Dim TX As Double
        Dim SINAL, ID1 As Integer
        Dim DY1 As Double = -164.4
        Dim DY2 As Double = 4.37
        Dim DY3 As Double = -DY1 + DY2
        Dim DY4 As Double = 3.879
        Dim DY5 As Double = 168.279
        Dim DY6 As Double = 0
        Dim TY As Double
        Dim DZ1 As Double = -34.4
        Dim DZ2 As Double = -38.52
        Dim DZ3 As Double = -DZ1 + DZ2
        Dim DZ4 As Double = -38.223
        Dim DZ5 As Double = -3.823
        Dim DZ6 As Double = 0
        Dim TZ As Double
        Dim INDICE, ID2, S1 As Integer

        ' Each S is 1 for the forward direction of its pair, −1 for the reverse and 0 otherwise,
        ' so at most one of S1 to S6 is nonzero. SMAX and SMIN track the largest and smallest
        ' values, which the selection below uses to find that one.
        If XIDAT1 = SAD_69 And XIDAT2 = COR_ALEG Then
            S1 = 1
        ElseIf XIDAT1 = COR_ALEG And XIDAT2 = SAD_69 Then
            S1 = -1
        Else
            S1 = 0
        End If
        Dim S2, S3, S4, S5, S6 As Integer
        Dim SMAX As Integer = S1
        Dim SMIN As Integer = S1
        If XIDAT1 = SAD_69 And XIDAT2 = WGS_84 Then
            S2 = 1
        ElseIf XIDAT1 = WGS_84 And XIDAT2 = SAD_69 Then
            S2 = -1
        Else
            S2 = 0
        End If
        If S2 > SMAX Then
            SMAX = S2
        End If
        If S2 < SMIN Then
            SMIN = S2
        End If
        If XIDAT1 = COR_ALEG And XIDAT2 = WGS_84 Then
            S3 = 1
        ElseIf XIDAT1 = WGS_84 And XIDAT2 = COR_ALEG Then
            S3 = -1
        Else
            S3 = 0
        End If
        If S3 > SMAX Then
            SMAX = S3
        End If
        If S3 < SMIN Then
            SMIN = S3
        End If
        If XIDAT1 = SAD_69 And XIDAT2 = SIRGAS2000 Then
            S4 = 1
        ElseIf XIDAT1 = SIRGAS2000 And XIDAT2 = SAD_69 Then
            S4 = -1
        Else
            S4 = 0
        End If
        If S4 > SMAX Then
            SMAX = S4
        End If
        If S4 < SMIN Then
            SMIN = S4
        End If
        If XIDAT1 = COR_ALEG And XIDAT2 = SIRGAS2000 Then
            S5 = 1
        ElseIf XIDAT1 = SIRGAS2000 And XIDAT2 = COR_ALEG Then
            S5 = -1
        Else
            S5 = 0
        End If
        If S5 > SMAX Then
            SMAX = S5
        End If
        If S5 < SMIN Then
            SMIN = S5
        End If
        ' Both directions between SIRGAS2000 and WGS-84 give 1. With row six all zero, the shift
        ' for that pair comes from DA and DF alone.
        If XIDAT1 = SIRGAS2000 And XIDAT2 = WGS_84 Then
            S6 = 1
        ElseIf XIDAT1 = WGS_84 And XIDAT2 = SIRGAS2000 Then
            S6 = 1
        Else
            S6 = 0
        End If
        If S6 > SMAX Then
            SMAX = S6
        End If
        If S6 < SMIN Then
            SMIN = S6
        End If

        Dim LSTS As List(Of Integer)
        Dim LSTX, LSTY, LSTZ As List(Of Double)
        LSTS = New List(Of Integer)(New Integer() {S1, S2, S3, S4, S5, S6})
        ' SINAL is the single nonzero S, or 0 when the pair has no row: the same datum, or an
        ' index outside 0 to 3.
        If SMAX <> 0 Then
            SINAL = SMAX
        Else
            SINAL = SMIN
        End If
        ' IndexOf finds the row whose S equals SINAL. With SINAL 0 it finds row one, but
        ' multiplying by 0 makes every offset 0.
        INDICE = LSTS.IndexOf(SINAL) + 1
        LSTX = New List(Of Double)(New Double() {DX1, DX2, DX3, DX4, DX5, DX6})
        ' Example, WGS-84→SAD-69: S2 = −1, so SINAL is −1, INDICE is 2, and TX, TY, TZ are (66.87,
        ' −4.37, 38.52).
        TX = LSTX(INDICE - 1) * SINAL
        ID1 = IDAT1 + 1
        LSTY = New List(Of Double)(New Double() {DY1, DY2, DY3, DY4, DY5, DY6})
        TY = LSTY(INDICE - 1) * SINAL
        LSTZ = New List(Of Double)(New Double() {DZ1, DZ2, DZ3, DZ4, DZ5, DZ6})
        TZ = LSTZ(INDICE - 1) * SINAL
        ID2 = IDAT2 + 1

        ' Axis and inverse flattening for each side. Indices 4 and 5 have no branch here and leave
        ' these at 0, so F = 1/0 is infinite and the results are not finite numbers.
        If IDAT1 = SAD_69 Then
            A1 = ASAD_69
            RF1 = FSAD_69
        End If
        If IDAT2 = SAD_69 Then
            A2 = ASAD_69
            RF2 = FSAD_69
        End If
        If IDAT1 = COR_ALEG Then
            A1 = ACOR_ALEG
            RF1 = FCOR_ALEG
        End If
        If IDAT2 = COR_ALEG Then
            A2 = ACOR_ALEG
            RF2 = FCOR_ALEG
        End If
        If IDAT1 = WGS_84 Then
            A1 = AWGS_84
            RF1 = FWGS_84
        End If
        If IDAT2 = WGS_84 Then
            A2 = AWGS_84
            RF2 = FWGS_84
        End If
        If IDAT1 = SIRGAS2000 Then
            A1 = ASIRGAS2000
            RF1 = FSIRGAS2000
        End If
        If IDAT2 = SIRGAS2000 Then
            A2 = ASIRGAS2000
            RF2 = FSIRGAS2000
        End If

        ' F1, B1 and the eccentricities belong to the source ellipsoid, and every radius below is
        ' evaluated at the source latitude.
        F1 = 1 / RF1
        B1 = A1 * (1 - F1)
        EX1 = Math.Sqrt(A1 ^ 2 - B1 ^ 2) / A1
        EX2 = Math.Sqrt(A1 ^ 2 - B1 ^ 2) / B1
        DX = TX
        DY = TY
        DZ = TZ
        LATX = XLAT1
        LONX = XLON1
        LATR = RADIANOS(LATX)
        LONR = RADIANOS(LONX)
        ' N is the prime-vertical radius. M = N/(1 + e′² cos²φ) equals the meridian radius a(1 −
        ' e²)/(1 − e² sin²φ)^1.5.
        NR = A1 / (1 - EX1 ^ 2 * Math.Sin(LATR) ^ 2) ^ 0.5
        MR = NR / (1 + EX2 ^ 2 * Math.Cos(LATR) ^ 2)
        F2 = 1 / RF2
        DA = A2 - A1
        DF = F2 - F1
        ' Latitude change in degrees from the abridged Molodensky formula, rounded to 14 decimals.
        ' With equal datums every term is 0, and the point comes back unchanged apart from radian
        ' round-off.
        DLAT = Math.Round(1 / MR * ((A1 * DF + F1 * DA) * Math.Sin(2 * LATR) - DX * Math.Sin(LATR) * Math.Cos(LONR) - DY * Math.Sin(LATR) * Math.Sin(LONR) + DZ * Math.Cos(LATR)) * 180 / Math.PI, 14)
        LAT2R = LATR + RADIANOS(DLAT)
        ' Longitude change in degrees. It grows as cos φ falls, becoming very large near a pole.
        DLON = 1 / (NR * Math.Cos(LATR)) * (-DX * Math.Sin(LONR) + DY * Math.Cos(LONR)) * 180 / Math.PI
        LON2R = LONR + RADIANOS(DLON)
        ' Height change in metres. Unlike DLAT it uses the full Molodensky ellipsoid terms −Δa·a/N
        ' + Δf·(b/a)·N·sin²φ.
        DH = DX * Math.Cos(LATR) * Math.Cos(LONR) + DY * Math.Cos(LATR) * Math.Sin(LONR) + DZ * Math.Sin(LATR) - DA * (A1 / NR) + DF * (B1 / A1) * NR * Math.Sin(LATR) ^ 2
        ' Results are converted back to degrees; GRAUS(RADIANOS(x)) can differ from x in the last
        ' bits.
        LAT2G = GRAUS(LAT2R)
        LON2G = GRAUS(LON2R)
        XLAT2 = LAT2G
        XLON2 = LON2G
        XALT2 = XALT1 + DH
        LAT2GR = XLAT2
        LON2GR = XLON2
        ALT2 = XALT2
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <LispFunction("FCDATUM2X")> _
    Public Function FCDATUM2X(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FCDATUM2X takes the same arguments as FCDATUM and returns (lat lon height) through
        ' CONV_DATUM2X.
        Dim a As Array = rbfArgs.AsArray

        Dim argVaR As TypedValue = a.GetValue(0)
        IDAT1 = argVaR.Value

        Dim argVaR1 As TypedValue = a.GetValue(1)
        IDAT2 = argVaR1.Value

        Dim argVaR2 As TypedValue = a.GetValue(2)
        LAT1GR = argVaR2.Value

        Dim argVaR3 As TypedValue = a.GetValue(3)
        LON1GR = argVaR3.Value

        Dim argVaR4 As TypedValue = a.GetValue(4)
        ALT1 = argVaR4.Value

        CONV_DATUM2X()

        Return New ResultBuffer( _
            New TypedValue(LispDataType.Double, LAT2GR), _
            New TypedValue(LispDataType.Double, LON2GR), _
            New TypedValue(LispDataType.Double, ALT2) _
        )
    End Function

    ''' <summary>
    ''' Abridged Molodensky shift using a two-level table of offsets per source and target datum,
    ''' for indices 0 to 3. Flattenings are computed as (a − b)/a from each ellipsoid's a and b.
    ''' When all offsets are 0, the input is copied to the output unchanged. That covers the same
    ''' datum, WGS-84↔SIRGAS2000 and any index outside 0 to 3.
    ''' </summary>
    Private Sub CONV_DATUM2X()
        Dim A2 As Double
        Dim DAT1 As String = ""
        Dim A1 As Double
        Dim DAT2 As String = ""
        A1 = 0
        Dim ALT2X, B2 As Double
        Dim B1 As Double = 0
        A2 = 0
        B2 = 0

        ' Axes per datum. WGS-84 and SIRGAS2000 share a and b here, so Δa and Δf between them are
        ' 0.
        If IDAT1 = 0 Then
            DAT1 = "SAD-69"
            A1 = 6378160.0
            B1 = 6356774.719
        End If
        If IDAT2 = 0 Then
            DAT2 = "SAD-69"
            A2 = 6378160.0
            B2 = 6356774.719
        End If
        If IDAT1 = 1 Then
            DAT1 = "Córrego Alegre"
            A1 = 6378388.0
            B1 = 6356912.0
        End If
        If IDAT2 = 1 Then
            DAT2 = "Córrego Alegre"
            A2 = 6378388.0
            B2 = 6356912.0
        End If
        If IDAT1 = 2 Then
            DAT1 = "WGS-84"
            A1 = 6378137.0
            B1 = 6356752.3141
        End If
        If IDAT2 = 2 Then
            DAT2 = "WGS-84"
            A2 = 6378137.0
            B2 = 6356752.3141
        End If
        If IDAT1 = 3 Then
            DAT1 = "SIRGAS2000"
            A1 = 6378137.0
            B1 = 6356752.3141
        End If
        If IDAT2 = 3 Then
            DAT2 = "SIRGAS2000"
            A2 = 6378137.0
            B2 = 6356752.3141
        End If

        Dim DX, DY, DZ As Double
        Dim XLAT As Double = LAT1GR
        Dim XLON As Double = LON1GR
        Dim XALT As Double = ALT1

        ' Offsets in metres. Each pair's reverse row is the negation of its forward row, and
        ' SIRGAS2000 uses the same rows as WGS-84.
        If IDAT1 = 0 Then
            If IDAT2 = 0 Then
                DX = 0
                DY = 0
                DZ = 0
            End If
            If IDAT2 = 1 Then
                DX = 138.7
                DY = -164.4
                DZ = -34.4
            End If
            If IDAT2 = 2 Then
                DX = -66.87
                DY = 4.37
                DZ = -38.52
            End If
            If IDAT2 = 3 Then
                DX = -66.87
                DY = 4.37
                DZ = -38.52
            End If
        End If
        If IDAT1 = 1 Then
            If IDAT2 = 0 Then
                DX = -138.7
                DY = 164.4
                DZ = 34.4
            End If
            If IDAT2 = 1 Then
                DX = 0
                DY = 0
                DZ = 0
            End If
            If IDAT2 = 2 Then
                DX = -205.57
                DY = 168.77
                DZ = -4.12
            End If
            If IDAT2 = 3 Then
                DX = -205.57
                DY = 168.77
                DZ = -4.12
            End If
        End If
        If IDAT1 = 2 Then
            If IDAT2 = 0 Then
                DX = 66.87
                DY = -4.37
                DZ = 38.52
            End If
            If IDAT2 = 1 Then
                DX = 205.57
                DY = -168.77
                DZ = 4.12
            End If
            If IDAT2 = 2 Then
                DX = 0
                DY = 0
                DZ = 0
            End If
            If IDAT2 = 3 Then
                DX = 0
                DY = 0
                DZ = 0
            End If
        End If
        If IDAT1 = 3 Then
            If IDAT2 = 0 Then
                DX = 66.87
                DY = -4.37
                DZ = 38.52
            End If
            If IDAT2 = 1 Then
                DX = 205.57
                DY = -168.77
                DZ = 4.12
            End If
            If IDAT2 = 2 Then
                DX = 0
                DY = 0
                DZ = 0
            End If
            If IDAT2 = 3 Then
                DX = 0
                DY = 0
                DZ = 0
            End If
        End If

        Dim NR, MR, DLAT As Double
        Dim TX As Double = DX
        Dim TY As Double = DY
        Dim TZ As Double = DZ
        Dim DLON, DH, LAT2, LATD, LATM, LATS, LON2 As Double

        ' Copy path: no shift is applied, so DA and DF alone never move a point in this routine.
        If DX = 0 And DY = 0 And DZ = 0 Then
            LAT2 = LAT1GR
            LON2 = LON1GR
            ALT2X = ALT1
        Else
            ' N and the meridian radius M at the source latitude, from e² = (a² − b²)/a².
            NR = A1 / Math.Sqrt(1 - (A1 ^ 2 - B1 ^ 2) / A1 ^ 2 * Math.Sin(RADIANOS(XLAT)) ^ 2)
            MR = A1 * (1 - (A1 ^ 2 - B1 ^ 2) / A1 ^ 2) / (1 - (A1 ^ 2 - B1 ^ 2) / A1 ^ 2 * Math.Sin(RADIANOS(XLAT)) ^ 2) ^ 1.5
            Dim LOND, LONM, LONS As Double
            ' Latitude change in degrees. The first bracket is a·Δf + f·Δa, with f = (a − b)/a on
            ' each side.
            DLAT = 1 / MR * (((A1 * ((A2 - B2) / A2 - (A1 - B1) / A1) + (A1 - B1) / A1 * (A2 - A1)) * Math.Sin(RADIANOS(2 * XLAT)) - TX * Math.Sin(RADIANOS(XLAT)) * Math.Cos(RADIANOS(XLON)) - TY * Math.Sin(RADIANOS(XLAT)) * Math.Sin(RADIANOS(XLON)) + TZ * Math.Cos(RADIANOS(XLAT))) * (180 / Math.PI))
            DLON = 1 / (NR * Math.Cos(RADIANOS(XLAT))) * (-TX * Math.Sin(RADIANOS(XLON)) + TY * Math.Cos(RADIANOS(XLON))) * (180 / Math.PI)
            ' Height change: (a·Δf + f·Δa)·sin²φ − Δa, plus the offset projected onto the
            ' vertical.
            DH = (A1 * ((A2 - B2) / A2 - (A1 - B1) / A1) + (A1 - B1) / A1 * (A2 - A1)) * Math.Sin(RADIANOS(XLAT)) ^ 2 - (A2 - A1) + TX * Math.Cos(RADIANOS(XLAT)) * Math.Cos(RADIANOS(XLON)) + TY * Math.Cos(RADIANOS(XLAT)) * Math.Sin(RADIANOS(XLON)) + TZ * Math.Sin(RADIANOS(XLAT))
            LAT2 = XLAT + DLAT
            ' Degree, minute and second parts of the new position are formed here, but only LAT2,
            ' LON2 and ALT2X are stored.
            LATD = Int(LAT2 * Math.Sign(LAT2)) * Math.Sign(LAT2)
            LATM = Int((LAT2 * Math.Sign(LAT2) - Int(LAT2 * Math.Sign(LAT2))) * 60)
            LATS = ((LAT2 * Math.Sign(LAT2) - Int(LAT2 * Math.Sign(LAT2))) * 60 - Int((LAT2 * Math.Sign(LAT2) - Int(LAT2 * Math.Sign(LAT2))) * 60)) * 60
            LON2 = XLON + DLON
            LOND = Int(LON2 * Math.Sign(LON2)) * Math.Sign(LON2)
            LONM = Int((LON2 * Math.Sign(LON2) - Int(LON2 * Math.Sign(LON2))) * 60)
            LONS = ((LON2 * Math.Sign(LON2) - Int(LON2 * Math.Sign(LON2))) * 60 - Int((LON2 * Math.Sign(LON2) - Int(LON2 * Math.Sign(LON2))) * 60)) * 60
            ALT2X = XALT + DH
        End If
        ' Outputs for FCDATUM2X, in decimal degrees and metres.
        LAT2GR = LAT2
        LON2GR = LON2
        ALT2 = ALT2X
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <LispFunction("FCDATUM2")> _
    Public Function FCDATUM2(ByVal rbfArgs As ResultBuffer) As ResultBuffer
        ' FCDATUM2 takes the same arguments as FCDATUM and returns (lat lon height) through
        ' CONV_DATUM2, which supports indices 0 to 5.
        Dim a As Array = rbfArgs.AsArray

        Dim argVaR As TypedValue = a.GetValue(0)
        IDAT1 = argVaR.Value

        Dim argVaR1 As TypedValue = a.GetValue(1)
        IDAT2 = argVaR1.Value

        Dim argVaR2 As TypedValue = a.GetValue(2)
        LAT1GR = argVaR2.Value

        Dim argVaR3 As TypedValue = a.GetValue(3)
        LON1GR = argVaR3.Value

        Dim argVaR4 As TypedValue = a.GetValue(4)
        ALT1 = argVaR4.Value

        CONV_DATUM2()

        Return New ResultBuffer( _
            New TypedValue(LispDataType.Double, LAT2GR), _
            New TypedValue(LispDataType.Double, LON2GR), _
            New TypedValue(LispDataType.Double, ALT2) _
        )
    End Function

    ''' <summary>
    ''' Converts by way of Earth-centred XYZ: geodetic to XYZ on the source ellipsoid, a
    ''' translation, then XYZ back to latitude and longitude on the target ellipsoid by fixed-point
    ''' iteration. Each datum has one offset row relative to a common frame, zero for WGS-84,
    ''' SIRGAS2000 and ETRS89. A pair's shift is the source row minus the target row. Height is
    ''' carried through unchanged.
    ''' </summary>
    Private Sub CONV_DATUM2()
        Dim F1, F2, DIF As Double
        Dim DAT1, DAT2 As String
        Dim DX1, DX2, DY1, DY2, DZ1, DZ2, E1, E2, H1, H2 As Double
        Dim ID1, ID2 As Integer
        Dim LAT1, LAT2, LON1, LON2, N1, N2, A1 As Double

        ' Per-datum a, flattening and offset. An index outside 0 to 5 matches no Case and leaves
        ' these at 0.
        Select Case IDAT1
            Case 0
                ID1 = 0
                DAT1 = "SAD-69"
                A1 = 6378160.0
                F1 = 0.00335289187
                DX1 = -67.35
                DY1 = 3.88
                DZ1 = -38.22
            Case 1
                ID1 = 1
                DAT1 = "Córrego Alegre"
                A1 = 6378388.0
                F1 = 0.00336700337
                DX1 = -206.05
                DY1 = 168.28
                DZ1 = -3.82
            Case 2
                ID1 = 2
                DAT1 = "WGS-84"
                A1 = 6378137.0
                F1 = 0.00335281066
                DX1 = 0
                DY1 = 0
                DZ1 = 0
            Case 3
                ID1 = 3
                DAT1 = "SIRGAS2000"
                A1 = 6378137.0
                F1 = 0.00335281068
                DX1 = 0
                DY1 = 0
                DZ1 = 0
            Case 4
                ID1 = 4
                DAT1 = "Datum 73"
                A1 = 6378388.0
                F1 = 0.00336700337
                DX1 = -223.2
                DY1 = 110.2
                DZ1 = 36.6
            Case 5
                ID1 = 5
                DAT1 = "ETRS89"
                A1 = 6378137.0
                F1 = 0.00335281068
                DX1 = 0
                DY1 = 0
                DZ1 = 0
        End Select

        Dim A2 As Double
        Select Case IDAT2
            Case 0
                ID2 = 0
                DAT2 = "SAD-69"
                A2 = 6378160.0
                F2 = 0.00335289187
                DX2 = -67.35
                DY2 = 3.88
                DZ2 = -38.22
            Case 1
                ID2 = 1
                DAT2 = "Córrego Alegre"
                A2 = 6378388.0
                F2 = 0.00336700337
                DX2 = -206.05
                DY2 = 168.28
                DZ2 = -3.82
            Case 2
                ID2 = 2
                DAT2 = "WGS-84"
                A2 = 6378137.0
                F2 = 0.00335281066
                DX2 = 0
                DY2 = 0
                DZ2 = 0
            Case 3
                ID2 = 3
                DAT2 = "SIRGAS2000"
                A2 = 6378137.0
                F2 = 0.00335281068
                DX2 = 0
                DY2 = 0
                DZ2 = 0
            Case 4
                ID2 = 4
                DAT2 = "Datum 73"
                A2 = 6378388.0
                F2 = 0.00336700337
                DX2 = -223.2
                DY2 = 110.2
                DZ2 = 36.6
            Case 5
                ID2 = 5
                DAT2 = "ETRS89"
                A2 = 6378137.0
                F2 = 0.00335281068
                DX2 = 0
                DY2 = 0
                DZ2 = 0
        End Select

        LAT1 = LAT1GR * Math.PI / 180
        LON1 = LON1GR * Math.PI / 180
        H1 = ALT1
        ' E1 is e² = 2f − f², the squared first eccentricity.
        E1 = 2 * F1 - (1 * F1) ^ 2
        N1 = A1 / Math.Sqrt(1 - E1 * Math.Sin(LAT1) ^ 2)
        ' Standard geodetic-to-XYZ conversion with height H1; Z uses N(1 − e²).
        Dim X1 As Double = (N1 + H1) * Math.Cos(LAT1) * Math.Cos(LON1)
        Dim X2 As Double
        Dim Y1 As Double = (N1 + H1) * Math.Cos(LAT1) * Math.Sin(LON1)
        Dim Y2 As Double
        Dim Z1 As Double = (N1 * (1 - E1) + H1) * Math.Sin(LAT1)
        ' The shift is the source row minus the target row. Córrego Alegre→SAD-69 gives (−206.05 +
        ' 67.35, 168.28 − 3.88, −3.82 + 38.22) = (−138.70, 164.40, 34.40). Any pair among WGS-84,
        ' SIRGAS2000 and ETRS89 gives 0.
        X2 = X1 + (DX1 - DX2)
        Y2 = Y1 + (DY1 - DY2)
        Dim Z2 As Double = Z1 + (DZ1 - DZ2)
        E2 = 2 * F2 - (1 * F2) ^ 2
        ' The latitude iteration starts from the source latitude. Each pass recomputes N at the
        ' current latitude, then the latitude from tan φ = (Z + N e² sin φ)/p. It stops when N
        ' changes by no more than 10⁻¹¹ m; a NaN difference also ends the loop, since the
        ' comparison is then false.
        LAT2 = LAT1
        Do
            N2 = A2 / Math.Sqrt(1 - E2 * Math.Sin(LAT2) ^ 2)
            LAT2 = Math.Atan((Z2 + N2 * E2 * Math.Sin(LAT2)) / Math.Sqrt(X2 * X2 + Y2 * Y2))
            DIF = A2 / Math.Sqrt(1 - E2 * Math.Sin(LAT2) ^ 2) - N2
        Loop While Math.Abs(DIF) > 0.00000000001
        ' Math.Atan of Y/X gives a longitude within ±90° only.
        LON2 = Math.Atan(Y2 / X2)
        ' The height is not recomputed from XYZ, so ALT2 equals ALT1.
        H2 = H1
        LAT2GR = LAT2 * 180 / Math.PI
        LON2GR = LON2 * 180 / Math.PI
        ALT2 = H2
    End Sub

    ''' <summary>
    ''' Same pair selection and abridged Molodensky formulas as CONV_DATUM, but with a different
    ''' table. Row five has DY 160.521, and row six holds (0.478, 0.491, −0.297). SIRGAS2000↔WGS-84
    ''' applies row six with the same sign in both directions because S6 is 1 either way.
    ''' </summary>
    Private Sub CONV_DATUMX()
        Dim SAD_69, COR_ALEG, WGS_84, SIRGAS2000 As Integer
        Dim SAD_69W, COR_ALEGW, WGS_84W, SIRGAS2000W As String
        Dim ASAD_69, ACOR_ALEG, AWGS_84, ASIRGAS2000 As Double
        Dim XIDAT1 As Integer = IDAT1
        Dim A1, RF1, F1, B1, EX1, EX2, DX, DY, DZ, LATR, LATX, LONR, LONX, NR, MR, FSAD_69, FCOR_ALEG, FWGS_84, FSIRGAS2000, XLAT1, XLON1, XALT1 As Double
        Dim XIDAT2 As Integer = IDAT2
        XLAT1 = LAT1GR
        XLON1 = LON1GR
        XALT1 = ALT1
        SAD_69 = 0
        COR_ALEG = 1
        WGS_84 = 2
        SIRGAS2000 = 3
        SAD_69W = "SAD-69"
        COR_ALEGW = "Córrego Alegre"
        WGS_84W = "WGS-84"
        SIRGAS2000W = "SIRGAS2000"
        ASAD_69 = 6378160.0
        ACOR_ALEG = 6378388.0
        AWGS_84 = 6378137.0
        ASIRGAS2000 = 6378137.0
        FSAD_69 = 298.25000004
        FCOR_ALEG = 297.00074502
        FWGS_84 = 298.257223563
        FSIRGAS2000 = 298.257222101

        Dim A2, RF2, F2, DA, DF, DLAT, LAT2R, LAT2G, DLON, LON2R, LON2G, DH, XLAT2, XLON2, XALT2 As Double
        Dim DX1 As Double = 138.7
        Dim DX2 As Double = -66.87
        Dim DX3 As Double = -DX1 + DX2
        Dim DX4 As Double = -67.348
        Dim DX5 As Double = -206.048
        Dim DX6 As Double = 0.478
        Dim TX As Double
        Dim SINAL, ID1 As Integer
        Dim DY1 As Double = -164.4
        Dim DY2 As Double = 4.37
        Dim DY3 As Double = -DY1 + DY2
        Dim DY4 As Double = 3.879
        Dim DY5 As Double = 160.52100000000002
        Dim DY6 As Double = 0.491
        Dim TY As Double
        Dim DZ1 As Double = -34.4
        Dim DZ2 As Double = -38.52
        Dim DZ3 As Double = -DZ1 + DZ2
        Dim DZ4 As Double = -38.223
        Dim DZ5 As Double = -3.8230000000000004
        Dim DZ6 As Double = -0.297
        Dim TZ As Double
        Dim INDICE, ID2, S1 As Integer

        If XIDAT1 = SAD_69 And XIDAT2 = COR_ALEG Then
            S1 = 1
        ElseIf XIDAT1 = COR_ALEG And XIDAT2 = SAD_69 Then
            S1 = -1
        Else
            S1 = 0
        End If
        Dim S2, S3, S4, S5, S6 As Integer
        Dim SMAX As Integer = S1
        Dim SMIN As Integer = S1
        If XIDAT1 = SAD_69 And XIDAT2 = WGS_84 Then
            S2 = 1
        ElseIf XIDAT1 = WGS_84 And XIDAT2 = SAD_69 Then
            S2 = -1
        Else
            S2 = 0
        End If
        If S2 > SMAX Then
            SMAX = S2
        End If
        If S2 < SMIN Then
            SMIN = S2
        End If
        If XIDAT1 = COR_ALEG And XIDAT2 = WGS_84 Then
            S3 = 1
        ElseIf XIDAT1 = WGS_84 And XIDAT2 = COR_ALEG Then
            S3 = -1
        Else
            S3 = 0
        End If
        If S3 > SMAX Then
            SMAX = S3
        End If
        If S3 < SMIN Then
            SMIN = S3
        End If
        If XIDAT1 = SAD_69 And XIDAT2 = SIRGAS2000 Then
            S4 = 1
        ElseIf XIDAT1 = SIRGAS2000 And XIDAT2 = SAD_69 Then
            S4 = -1
        Else
            S4 = 0
        End If
        If S4 > SMAX Then
            SMAX = S4
        End If
        If S4 < SMIN Then
            SMIN = S4
        End If
        If XIDAT1 = COR_ALEG And XIDAT2 = SIRGAS2000 Then
            S5 = 1
        ElseIf XIDAT1 = SIRGAS2000 And XIDAT2 = COR_ALEG Then
            S5 = -1
        Else
            S5 = 0
        End If
        If S5 > SMAX Then
            SMAX = S5
        End If
        If S5 < SMIN Then
            SMIN = S5
        End If
        If XIDAT1 = SIRGAS2000 And XIDAT2 = WGS_84 Then
            S6 = 1
        ElseIf XIDAT1 = WGS_84 And XIDAT2 = SIRGAS2000 Then
            S6 = 1
        Else
            S6 = 0
        End If
        If S6 > SMAX Then
            SMAX = S6
        End If
        If S6 < SMIN Then
            SMIN = S6
        End If

        Dim LSTS As List(Of Integer)
        Dim LSTX, LSTY, LSTZ As List(Of Double)
        LSTS = New List(Of Integer)(New Integer() {S1, S2, S3, S4, S5, S6})
        If SMAX <> 0 Then
            SINAL = SMAX
        Else
            SINAL = SMIN
        End If
        INDICE = LSTS.IndexOf(SINAL) + 1
        LSTX = New List(Of Double)(New Double() {DX1, DX2, DX3, DX4, DX5, DX6})
        TX = LSTX(INDICE - 1) * SINAL
        ID1 = IDAT1 + 1
        LSTY = New List(Of Double)(New Double() {DY1, DY2, DY3, DY4, DY5, DY6})
        TY = LSTY(INDICE - 1) * SINAL
        LSTZ = New List(Of Double)(New Double() {DZ1, DZ2, DZ3, DZ4, DZ5, DZ6})
        TZ = LSTZ(INDICE - 1) * SINAL
        ID2 = IDAT2 + 1

        If IDAT1 = SAD_69 Then
            A1 = ASAD_69
            RF1 = FSAD_69
        End If
        If IDAT2 = SAD_69 Then
            A2 = ASAD_69
            RF2 = FSAD_69
        End If
        If IDAT1 = COR_ALEG Then
            A1 = ACOR_ALEG
            RF1 = FCOR_ALEG
        End If
        If IDAT2 = COR_ALEG Then
            A2 = ACOR_ALEG
            RF2 = FCOR_ALEG
        End If
        If IDAT1 = WGS_84 Then
            A1 = AWGS_84
            RF1 = FWGS_84
        End If
        If IDAT2 = WGS_84 Then
            A2 = AWGS_84
            RF2 = FWGS_84
        End If
        If IDAT1 = SIRGAS2000 Then
            A1 = ASIRGAS2000
            RF1 = FSIRGAS2000
        End If
        If IDAT2 = SIRGAS2000 Then
            A2 = ASIRGAS2000
            RF2 = FSIRGAS2000
        End If

        F1 = 1 / RF1
        B1 = A1 * (1 - F1)
        EX1 = Math.Sqrt(A1 ^ 2 - B1 ^ 2) / A1
        EX2 = Math.Sqrt(A1 ^ 2 - B1 ^ 2) / B1
        DX = TX
        DY = TY
        DZ = TZ
        LATX = XLAT1
        LONX = XLON1
        LATR = RADIANOS(LATX)
        LONR = RADIANOS(LONX)
        NR = A1 / (1 - EX1 ^ 2 * Math.Sin(LATR) ^ 2) ^ 0.5
        MR = NR / (1 + EX2 ^ 2 * Math.Cos(LATR) ^ 2)
        F2 = 1 / RF2
        DA = A2 - A1
        DF = F2 - F1
        DLAT = Math.Round(1 / MR * ((A1 * DF + F1 * DA) * Math.Sin(2 * LATR) - DX * Math.Sin(LATR) * Math.Cos(LONR) - DY * Math.Sin(LATR) * Math.Sin(LONR) + DZ * Math.Cos(LATR)) * 180 / Math.PI, 14)
        LAT2R = LATR + RADIANOS(DLAT)
        DLON = 1 / (NR * Math.Cos(LATR)) * (-DX * Math.Sin(LONR) + DY * Math.Cos(LONR)) * 180 / Math.PI
        LON2R = LONR + RADIANOS(DLON)
        DH = DX * Math.Cos(LATR) * Math.Cos(LONR) + DY * Math.Cos(LATR) * Math.Sin(LONR) + DZ * Math.Sin(LATR) - DA * (A1 / NR) + DF * (B1 / A1) * NR * Math.Sin(LATR) ^ 2
        LAT2G = GRAUS(LAT2R)
        LON2G = GRAUS(LON2R)
        XLAT2 = LAT2G
        XLON2 = LON2G
        XALT2 = XALT1 + DH
        LAT2GR = XLAT2
        LON2GR = XLON2
        ALT2 = XALT2
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub CALCULA_CONVERGENCIA_FATORDEESCALA(ByVal XXLATDEC As Double, ByVal XXLONDEC As Double, ByVal XXNS As String, ByVal XXEW As String)
        ' Computes the UTM point scale factor and meridian convergence about the meridian MC from
        ' a latitude and longitude in decimal degrees. Only the magnitudes of the inputs are used;
        ' their signs come from the NS and EW letters. Results go to VVCM, in decimal degrees, and
        ' VVFE, while the formatted strings CMGMS and FESTR stay local.
        Dim VALOR As Double = XXLATDEC
        Dim LATGMSD, LONGMSD, LATDEC, LONDEC As Double
        Dim MCX, FUSO1, MCC, FUSO2 As Integer
        Dim FE As Double
        Dim SINAL As String
        Dim SGLAT, ABLAT, DGLAT, RSLAT, MNLAT, SCLAT, SGLON, ABLON, DGLON As Double
        ' GRS, MINS and SEGS split |VALOR| into whole degrees, whole minutes, and seconds
        ' formatted with five decimals in the current culture.
        Dim GRS As String = CStr(Math.Abs(Fix(VALOR)))
        Dim CMGMS, FESTR, LAT_G, LAT_M, LAT_S, LAT_F, LON_G, LON_M, LON_S, LON_F As String
        Dim MINS As String = CStr(Math.Abs(Fix((VALOR - Fix(VALOR)) * 60)))
        Dim SEGS As String = Format(Math.Abs(((VALOR - Fix(VALOR)) * 60 - Fix((VALOR - Fix(VALOR)) * 60)) * 60), "00.00000")
        LAT_G = GRS
        LAT_M = MINS.PadLeft(2, "0"c)
        Dim RSLON, MNLON, SCLON, CONVM As Double
        ' Val reads only up to the first character that is not part of a '.'-decimal number, so
        ' LAT_S gets the whole seconds whatever separator Format used. CDbl parses SEGS with the
        ' current culture.
        LAT_S = Fix(Val(SEGS)).ToString.PadLeft(2, "0"c)
        LAT_F = CDbl(SEGS).ToString
        ' LAT_F keeps the next five digits of the seconds' fraction, zero-padded, so 07.50000
        ' gives "50000".
        LAT_F = Fix((CDbl(LAT_F) - Fix(Val(LAT_S))) * 100000).ToString.PadLeft(5, "0"c)

        VALOR = XXLONDEC
        GRS = CStr(Math.Abs(Fix(VALOR)))
        MINS = CStr(Math.Abs(Fix((VALOR - Fix(VALOR)) * 60)))
        SEGS = Format(Math.Abs(((VALOR - Fix(VALOR)) * 60 - Fix((VALOR - Fix(VALOR)) * 60)) * 60), "00.00000")
        LON_G = GRS
        LON_M = MINS.PadLeft(2, "0"c)
        LON_S = Fix(Val(SEGS)).ToString.PadLeft(2, "0"c)
        LON_F = CDbl(SEGS).ToString
        LON_F = Fix((CDbl(LON_F) - Fix(Val(LON_S))) * 100000).ToString.PadLeft(5, "0"c)

        ' Builds a packed DD.MMSSfffff number, such as 23.300000000 for 23°30'00.00000". Val is
        ' used because this text always has '.' as its separator.
        LATGMSD = Val(LAT_G & "." & LAT_M & LAT_S & LAT_F)
        LONGMSD = Val(LON_G & "." & LON_M & LON_S & LON_F)

        ' The hemisphere letters set the signs: "W" and "S" negate, and anything else leaves the
        ' value positive.
        If XXEW = "W" Then
            LONGMSD *= -1
        End If
        If XXEW = "E" Then
            LONGMSD = LONGMSD
        End If
        If XXNS = "N" Then
            LATGMSD = LATGMSD
        End If
        If XXNS = "S" Then
            LATGMSD *= -1
        End If

        ' Unpacks the DD.MMSS number back into degrees, minutes and seconds; 23.3 gives 23, about
        ' 30 and about 0.
        SGLAT = Math.Sign(LATGMSD)
        ABLAT = LATGMSD * SGLAT
        DGLAT = Int(ABLAT)
        RSLAT = (ABLAT - DGLAT) * 100
        MNLAT = Int(RSLAT)
        SCLAT = (RSLAT - MNLAT) * 100
        SGLON = Math.Sign(LONGMSD)
        ABLON = LONGMSD * SGLON
        DGLON = Int(ABLON)
        RSLON = (ABLON - DGLON) * 100
        MNLON = Int(RSLON)
        SCLON = (RSLON - MNLON) * 100

        ' Signed decimal degrees again; 23°30'00" with "S" comes back as about −23.5.
        LATDEC = (DGLAT + MNLAT / 60 + SCLAT / 3600) * SGLAT
        LONDEC = (DGLON + MNLON / 60 + SCLON / 3600) * SGLON

        ' MCX is the centre of the 6° band holding LONDEC, since Int rounds toward −∞: −45.45
        ' gives Int(−7.575) = −8 and so −45. FUSO1 = Int(−45/6) + 31 = −8 + 31 = 23.
        MCX = CInt(Int(LONDEC / 6) * 6 + 3)
        FUSO1 = CInt(Int(MCX / 6) + 31)
        ' Scale factor and convergence are taken about MC, the meridian the point was converted
        ' with, even where the point lies beyond the edge of that meridian's zone.
        MCC = If(XXEW = "W", -MC, MC)
        ' FUSO2 is the same band number for MCC; −45 gives 23.
        FUSO2 = CInt(Int(MCC / 6) + 31)

        'Fator de escala
        FE = 0.9996 / Math.Sqrt(1 - (Math.Cos(RADIANOS(LATDEC)) * Math.Sin(RADIANOS(LONDEC - MCC))) ^ 2)

        'Convergencia meridiana
        CONVM = (LONDEC - MCC) * Math.Sin(RADIANOS(LATDEC))
        ' CONVM, computed just above, is the first-order convergence Δλ·sin φ in degrees. LATDEC
        ' −23.5, LONDEC −45.45 and MCC −45 give (−0.45)·(−0.3987) ≈ +0.1794°, so SINAL is "+".
        If CONVM < 0 Then
            SINAL = "-"
        Else
            SINAL = "+"
        End If

        VALOR = CONVM
        ' VVCM keeps the decimal-degree value. CMGMS below renders it as text; 0.1794° gives about
        ' +0°10'45.973".
        VVCM = VALOR
        GRS = CStr(Math.Abs(Fix(VALOR)))
        MINS = CStr(Math.Abs(Fix((VALOR - Fix(VALOR)) * 60)))
        SEGS = Format(Math.Abs(((VALOR - Fix(VALOR)) * 60 - Fix((VALOR - Fix(VALOR)) * 60)) * 60), "00.000")
        CMGMS = SINAL & GRS & "°" & MINS & "'" & SEGS & """ "

        ' FE is 0.9996/√(1 − (cos φ·sin Δλ)²). For the same point, cos 23.5°·sin 0.45° ≈ 0.0072,
        ' giving FE ≈ 0.99963.
        VVFE = FE
        FESTR = Format(FE, "#0.00000000")
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    <LispFunction("FCDEGGMS")> _
    Public Function FCDEGGMS(ByVal rbfArgs As ResultBuffer) As String
        ' FCDEGGMS expects (angle type), with the angle in decimal degrees and the type "LAT",
        ' "LON" or anything else, and returns text. "LAT" adds an N/S suffix, "LON" an E/W suffix,
        ' and any other type a leading "-" for negatives. Seconds have three decimals in the
        ' current culture.
        Dim a As Array = rbfArgs.AsArray
        Dim argVaR As TypedValue = a.GetValue(0)
        Dim GR, MN, SG As Double
        Dim HEMI As String
        Dim ANGD As Double
        Dim TIPO, GMS, GRS, MINS, SEGS As String

        ANGD = argVaR.Value
        Dim argVaR1 As TypedValue = a.GetValue(1)
        TIPO = argVaR1.Value

        ' Fix truncates toward zero, so all three parts share the angle's sign, and their
        ' magnitudes are shown. −23.5 gives −23, −30 and 0, shown as 23°30'00.000"S.
        GR = Fix(ANGD)
        MN = Fix((ANGD - GR) * 60)
        SG = ((ANGD - GR) * 60 - MN) * 60
        GRS = CStr(Math.Abs(GR))
        MINS = CStr(Math.Abs(MN))
        SEGS = Format(Math.Abs(SG), "00.000")

        Select Case TIPO
            Case "LAT"
                HEMI = "S"
                ' Zero is not greater than 0, so 0 is labelled S, or W for "LON".
                If ANGD > 0 Then
                    HEMI = "N"
                End If
                GMS = GRS & "°" & MINS & "'" & SEGS & """" & HEMI
            Case "LON"
                HEMI = "W"
                If ANGD > 0 Then
                    HEMI = "E"
                End If
                GMS = GRS & "°" & MINS & "'" & SEGS & """" & HEMI
            Case Else
                HEMI = ""
                If ANGD < 0 Then
                    HEMI = "-"
                End If
                GMS = HEMI & GRS & "°" & MINS & "'" & SEGS & """"
        End Select

        Return GMS
    End Function

    ''' <summary>
    ''' Turns a packed DD.MMSS number into decimal degrees. 45.3015 means 45°30'15" and gives 45 +
    ''' 30/60 + 15/3600 ≈ 45.504167. The sign is removed first and restored at the end.
    ''' </summary>
    Public Function GMSDEG(ByVal AngGMS As Double) As Double
        Dim W, G, M As Double
        Dim PI As Double = 4 * Math.Atan(1)
        Dim S As Double
        Dim SINAL As Integer = Math.Sign(AngGMS)
        AngGMS *= SINAL
        W = AngGMS
        G = Fix(W)
        ' Rounding to 10 places before Fix keeps a minutes value that lands just below a whole
        ' number, such as 29.99999999999999, from losing a minute.
        W = Math.Round((W - G) * 100, 10)
        M = Fix(W)
        ' S is the seconds, from the two digits after the minutes plus any further decimals: 30.15
        ' leaves 0.15, and times 100 that is 15.
        S = (W - M) * 100
        Return (G + M / 60 + S / 3600) * SINAL
    End Function

    ''' <summary>
    ''' Turns decimal degrees into a packed DD.MMSS number, the inverse of GMSDEG. −45.5 gives
    ''' −45.30, and 23.504167 gives about 23.3015.
    ''' </summary>
    Public Function DEGGMS(ByVal AngDeg As Double) As Double
        Dim W, G, M, PI, S As Double
        Dim SINAL As Integer = Math.Sign(AngDeg)
        AngDeg *= SINAL
        PI = 4 * Math.Atan(1)
        ' Rounding the degrees to 9 decimals, and the minutes to 7, keeps values such as
        ' 45.4999999999997 from splitting into 45°29'59.99999".
        W = Math.Round(AngDeg, 9)
        G = Fix(W)
        W = Math.Round((W - G) * 60, 7)
        If W >= 60 Then
            W -= 60
        End If
        M = Fix(W)
        If M >= 60 Then
            M -= 60
            G += 1
        End If
        S = (W - M) * 60
        ' Seconds that round to 60 at 5 decimals are carried into the minutes.
        If Math.Round(S, 5) >= 60 Then
            S = 60 - Math.Round(S, 5)
            M += 1
            If M + 1 >= 60 Then
                M -= 60
                G += 1
            End If
        End If
        ' Minutes occupy two decimal places and seconds the next ones, so G 23, M 30 and S 15 give
        ' 23.3015.
        Return (G + M / 100 + S / 10000) * SINAL
    End Function

    ''' <summary>
    ''' Degrees to radians, with π computed as 4·atan 1. ByRef has no effect on callers because the
    ''' body only reads ANGG, and expressions are passed as temporary copies.
    ''' </summary>
    Private Function RADIANOS(ByRef ANGG As Double) As Double
        Return ANGG * (4 * Math.Atan(1) / 180)
    End Function

    ''' <summary>
    ''' Radians to degrees, the inverse of RADIANOS.
    ''' </summary>
    Private Function GRAUS(ByRef ANGR As Double) As Double
        Return ANGR * (180 / (4 * Math.Atan(1)))
    End Function

    ''' <summary>
    ''' Inverse hyperbolic tangent written as ½·ln((1/x + 1)/(1/x − 1)), which equals ½·ln((1 +
    ''' x)/(1 − x)) for x ≠ 0. At x = 0, 1/x is +∞ and ∞/∞ gives NaN. For |x| &gt; 1 the ratio is
    ''' negative and the logarithm is NaN.
    ''' </summary>
    Public Function ATanH(ByVal value As Double) As Double
        Return Math.Log((1 / value + 1) / (1 / value - 1)) / 2
    End Function

    ''' <summary>
    ''' Inverse hyperbolic sine, ln(x + √(x² + 1)).
    ''' </summary>
    Public Function ASinH(ByVal value As Double) As Double
        Return Math.Log(value + Math.Sqrt(value * value + 1))
    End Function

End Class
