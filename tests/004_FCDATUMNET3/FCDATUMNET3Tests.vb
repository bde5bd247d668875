Imports System.Globalization
Imports System.IO
Imports System.Net
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime

Public Class FCDATUMNET3Tests

    ''' <summary>
    ''' Each argument becomes a Lisp value chosen by its runtime type: Short becomes Int16, Double
    ''' becomes Double, and anything else becomes Text. Datum indexes and meridians must therefore
    ''' be written as Short literals such as 3S.
    ''' </summary>
    Private Shared Function Args(ParamArray values As Object()) As ResultBuffer
        Dim list As New List(Of TypedValue)
        For Each v In values
            Select Case True
                Case TypeOf v Is Short : list.Add(New TypedValue(LispDataType.Int16, v))
                Case TypeOf v Is Double : list.Add(New TypedValue(LispDataType.Double, v))
                Case Else : list.Add(New TypedValue(LispDataType.Text, v))
            End Select
        Next
        Return New ResultBuffer(list.ToArray())
    End Function

    Private Shared Function Values(r As ResultBuffer) As Double()
        ' Every returned item is converted with CDbl, so this helper suits only functions that
        ' return numbers.
        Return r.AsArray().Select(Function(v) CDbl(v.Value)).ToArray()
    End Function

    ' Metres between two points a few tens of metres apart (latitude, longitude in degrees).
    Private Shared Function Metres(lat1 As Double, lon1 As Double, lat2 As Double, lon2 As Double) As Double
        ' A flat approximation of 111320 m per degree, with longitude scaled by the cosine of the
        ' first latitude. For example, 0.001° of latitude is about 111.3 m, which is good enough
        ' at these distances.
        Dim dn = (lat2 - lat1) * 111320.0
        Dim de = (lon2 - lon1) * 111320.0 * Math.Cos(lat1 * Math.PI / 180)
        Return Math.Sqrt(dn * dn + de * de)
    End Function

    ' -23.5, -46.6 in SIRGAS2000, zone 23S (meridian 45°W): 7400218.860 N, 336625.132 E.
    <Fact>
    Public Sub FCGEOUTM_GivesNorthingEastingMeridian()
        Dim r = Values(New FCDATUMNET3.ClassFCDATUM().FCGEOUTM(Args(3S, -23.5, -46.6)))
        ' The precision argument rounds both values to 2 decimals before comparing them, which is
        ' about a centimetre here.
        Assert.Equal(7400218.86, r(0), 2)
        Assert.Equal(336625.132, r(1), 2)
        ' 45°W comes back as a positive 45.
        Assert.Equal(45.0, r(2))
        ' The fourth value is the meridian convergence packed as degrees.minutes-seconds, so
        ' 0.3817 reads as 0°38'17".
        Assert.Equal(0.3817, r(3), 4)
    End Sub

    <Fact>
    Public Sub FCUTMGEO_BringsTheUtmPointBack()
        ' The inputs are FCGEOUTM's full-precision outputs, so the round trip can be checked to 8
        ' decimals.
        Dim r = Values(New FCDATUMNET3.ClassFCDATUM().FCUTMGEO(Args(3S, 336625.13185735629, 7400218.8602548456, 45S)))
        Assert.Equal(-23.5, r(0), 8)
        Assert.Equal(-46.6, r(1), 8)
        ' The third value is the same packed convergence that FCGEOUTM gives, here with more
        ' digits.
        Assert.Equal(0.3817305374, r(2), 8)
    End Sub

    <Fact>
    Public Sub FCUTMGEO2_GivesPointConvergenceAndScale()
        Dim r = Values(New FCDATUMNET3.ClassFCDATUM().FCUTMGEO2(Args(3S, 336625.13185735629, 7400218.8602548456, 45S, "S", "W")))
        Assert.Equal(-23.5, r(0), 8)
        Assert.Equal(-46.6, r(1), 8)
        ' Convergence in decimal degrees (0°38'17" packed by FCGEOUTM), scale factor above 0.9996.
        Assert.Equal(0.638, r(2), 3)
        Assert.Equal(0.99992786, r(3), 8)
    End Sub

    ' Meridian 0: the zone comes from |longitude|, Truncate(|lon|/6)*6+3, always positive.
    <Fact>
    Public Sub FCGEOUTM2_MeridianZeroPicksTheZone_OtherMeridianIsKept()
        Dim c As New FCDATUMNET3.ClassFCDATUM()
        ' At -46.6, Truncate(46.6/6)*6+3 = 7*6+3 = 45, so meridian 0 reproduces plain FCGEOUTM
        ' exactly.
        Assert.Equal(Values(c.FCGEOUTM(Args(3S, -23.5, -46.6))), Values(c.FCGEOUTM2(Args(3S, -23.5, -46.6, 0S))))
        ' At -48.5, Truncate(48.5/6) is 8, and 8*6+3 gives 51.
        Assert.Equal(51.0, Values(c.FCGEOUTM2(Args(3S, -23.5, -48.5, 0S)))(2))
        ' A positive 46.6 also gives 45, because only the absolute longitude is used.
        Assert.Equal(45.0, Values(c.FCGEOUTM2(Args(3S, -23.5, 46.6, 0S)))(2))
        ' Forcing meridian 51 puts -46.6 about 4.4° east of it, which pushes the easting far above
        ' the 500000 false easting, into the 900000–1000000 range.
        Dim forced = Values(c.FCGEOUTM2(Args(3S, -23.5, -46.6, 51S)))
        Assert.Equal(51.0, forced(2))
        Assert.InRange(forced(1), 900000.0, 1000000.0)
    End Sub

    ' RTM: factor 0.999995, false easting 400000, southern false northing 5000000.
    <Fact>
    Public Sub FCGEORTM_GivesRtmNorthingEasting()
        ' The meridian (47) and the hemisphere letters are passed explicitly. The northing near
        ' 2.4 million follows from the southern false northing of 5000000.
        Dim r = Values(New FCDATUMNET3.ClassFCDATUM().FCGEORTM(Args(3S, -23.5, -46.6, 47S, "S", "W")))
        Assert.Equal(2400044.791, r(0), 2)
        Assert.Equal(440856.438, r(1), 2)
    End Sub

    <Fact>
    Public Sub FCRTMGEO_BringsTheRtmPointBack_WithoutMessageBoxes()
        Dim r As Double() = Nothing
        ' Running inside Dialogs.Run records any message box in Dialogs.Messages instead of
        ' leaving it waiting for a click.
        Dialogs.Run(Sub() r = Values(New FCDATUMNET3.ClassFCDATUM().FCRTMGEO(Args(3S, 440856.43766167486, 2400044.7911253325, 47S, "S", "W"))))
        Assert.Equal(-23.5, r(0), 8)
        Assert.Equal(-46.6, r(1), 8)
        ' Its working values go to the debug output, not to message boxes the user must close.
        Assert.Empty(Dialogs.Messages)
    End Sub

    ' SAD-69 to SIRGAS2000 moves a point in São Paulo some 50-80 m; the way back returns it.
    <Fact>
    Public Sub FCDATUM_ShiftsByTensOfMetres_AndBack()
        Dim c As New FCDATUMNET3.ClassFCDATUM()
        ' Converts from datum index 0 to index 3 at an altitude of 800 m.
        Dim r = Values(c.FCDATUM(Args(0S, 3S, -23.5, -46.6, 800.0)))
        Assert.InRange(Metres(-23.5, -46.6, r(0), r(1)), 50.0, 80.0)
        ' The height may move by up to 10 m either way.
        Assert.InRange(r(2), 790.0, 810.0)
        ' Swapping the two indexes converts the point back.
        Dim back = Values(c.FCDATUM(Args(3S, 0S, r(0), r(1), r(2))))
        ' The return trip must land within 0.1 m of the start.
        Assert.InRange(Metres(-23.5, -46.6, back(0), back(1)), 0.0, 0.1)
    End Sub

    <Fact>
    Public Sub FCDATUM2X_ShiftsByTensOfMetres()
        Dim r = Values(New FCDATUMNET3.ClassFCDATUM().FCDATUM2X(Args(0S, 3S, -23.5, -46.6, 800.0)))
        Assert.InRange(Metres(-23.5, -46.6, r(0), r(1)), 50.0, 80.0)
        Assert.InRange(r(2), 790.0, 810.0)
    End Sub

    <Fact>
    Public Sub FCDATUM2_ShiftsByTensOfMetres_KeepsTheHeight()
        Dim r = Values(New FCDATUMNET3.ClassFCDATUM().FCDATUM2(Args(0S, 3S, -23.5, -46.6, 800.0)))
        Assert.InRange(Metres(-23.5, -46.6, r(0), r(1)), 50.0, 80.0)
        ' FCDATUM2 moves only latitude and longitude, so the height must come back exactly.
        Assert.Equal(800.0, r(2))
    End Sub

    <Fact>
    Public Sub UnknownDatumIndex()
        Dim c As New FCDATUMNET3.ClassFCDATUM()
        ' The ellipsoid lists are indexed with it, so these fail; the host prints the error.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() c.FCGEOUTM(Args(9S, -23.5, -46.6)))
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() c.FCUTMGEO(Args(9S, 336625.13, 7400218.86, 45S)))
        ' The If chains leave the axes at zero: NaN.
        Assert.True(Values(c.FCGEORTM(Args(9S, -23.5, -46.6, 47S, "S", "W"))).All(Function(v) Double.IsNaN(v)))
        ' A pair outside the table has no translation: the point comes back unchanged.
        Assert.Equal({-23.5, -46.6, 800.0}, Values(c.FCDATUM2X(Args(0S, 9S, -23.5, -46.6, 800.0))))
    End Sub

    <Fact>
    Public Sub FCDEGGMS_GivesTheDocumentedText()
        Dim saved = CultureInfo.CurrentCulture
        ' The invariant culture fixes the decimal point as "." for the expected texts, and Finally
        ' restores the previous culture.
        CultureInfo.CurrentCulture = CultureInfo.InvariantCulture
        Try
            Dim c As New FCDATUMNET3.ClassFCDATUM()
            Assert.Equal("23°30'00.000""S", c.FCDEGGMS(Args(-23.5, "LAT")))
            Assert.Equal("46°36'00.000""W", c.FCDEGGMS(Args(-46.6, "LON")))
            ' 10.085° is 10°5'06": the minutes are not zero-padded here, while the seconds are
            ' padded to two digits.
            Assert.Equal("10°5'06.000""E", c.FCDEGGMS(Args(10.085, "LON")))
            ' ANG keeps the minus sign and adds no hemisphere letter.
            Assert.Equal("-0°30'00.000""", c.FCDEGGMS(Args(-0.5, "ANG")))
            ' A latitude of exactly zero still gets "S".
            Assert.Equal("0°0'00.000""S", c.FCDEGGMS(Args(0.0, "LAT")))
        Finally
            CultureInfo.CurrentCulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub FIMGOLE_WritesMyimgAndPutsItOnTheClipboard()
        Dim dir = Path.Combine(Path.GetTempPath(), "fimgole-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Try
            Dim src = Path.Combine(dir, "src.png")
            ' A solid 40×30 source image, so the size of the output can be checked.
            Using bm As New Bitmap(40, 30)
                Using g = Graphics.FromImage(bm)
                    g.Clear(Color.Blue)
                End Using
                bm.Save(src, Imaging.ImageFormat.Png)
            End Using
            Dim myimg = Path.Combine(dir, "myimg.jpg")
            Dim sizes As New List(Of Size)
            Dialogs.Run(
                Sub()
                    ' The angle 10 runs first and 0 second, so the second reading shows that
                    ' myimg.jpg was rewritten.
                    For Each ang In {10.0, 0.0}
                        ' Cleared first, so ContainsImage proves that this call put the image on
                        ' the clipboard.
                        Clipboard.Clear()
                        Assert.Equal(src, CStr(New FCDATUMNET3.ClassFCDATUM().FIMGOLE(Args(src, ang)).AsArray()(0).Value))
                        ' Read through a MemoryStream so the file is not held open when the next
                        ' call overwrites it.
                        Using img = Image.FromStream(New MemoryStream(File.ReadAllBytes(myimg)))
                            sizes.Add(img.Size)
                        End Using
                        Assert.True(Clipboard.ContainsImage())
                    Next
                End Sub)
            ' A turned image gets 5 px more each way; an angle of 0 keeps the size.
            Assert.Equal({New Size(45, 35), New Size(40, 30)}, sizes.ToArray())
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub FIMGIMP_DownloadsFromTheServer_ErrorIsSwallowed()
        ' Port 0 lets the system pick a free port. The probe then stops so HttpListener can take
        ' that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim body = Text.Encoding.ASCII.GetBytes("survey image bytes")
        Dim listener As New HttpListener()
        listener.Prefixes.Add(url)
        listener.Start()
        Dim server = Threading.Tasks.Task.Run(
            Sub()
                ' Serves exactly two requests, one for each FIMGIMP call. server.Wait later
                ' confirms that both arrived.
                For n = 1 To 2
                    Dim ctx = listener.GetContext()
                    ' Only /img.jpg gets a 200 status. The 404 reply carries the same body, which
                    ' must not be saved.
                    ctx.Response.StatusCode = If(ctx.Request.Url.AbsolutePath = "/img.jpg", 200, 404)
                    ctx.Response.OutputStream.Write(body, 0, body.Length)
                    ctx.Response.Close()
                Next
            End Sub)
        Dim target = Path.Combine(Path.GetTempPath(), "fimgimp-" & Guid.NewGuid().ToString("N") & ".jpg")
        Try
            Dim c As New FCDATUMNET3.ClassFCDATUM()
            Assert.Equal(target, CStr(c.FIMGIMP(Args(url & "img.jpg", target)).AsArray()(0).Value))
            Assert.Equal(body, File.ReadAllBytes(target))
            File.Delete(target)
            ' A missing file on the server: no exception, the path still comes back.
            Assert.Equal(target, CStr(c.FIMGIMP(Args(url & "none.jpg", target)).AsArray()(0).Value))
            ' The 404 reply must leave no file behind.
            Assert.False(File.Exists(target))
            Assert.True(server.Wait(5000))
        Finally
            listener.Close()
            ' File.Delete does not throw when the file is already gone, so this cleanup works on
            ' every path.
            File.Delete(target)
        End Try
    End Sub

End Class
