''' <summary>
''' ModXSGL (SGL do INCRA) sobre quadrados de 100 m de lado em UTM, fuso de meridiano 45° W,
''' hemisfério sul, vértices SW, SE, NE, NW. As geográficas SIRGAS2000 dos mesmos vértices foram
''' dadas pelo FCUTMGEO2 da parte 004. A coleção evita que outro teste use as células ao mesmo tempo.
''' </summary>
<Collection("ModXSGL")>
Public Class ModXSGLTests

    ' Preenche as células como CALCULA_LOCAL_SGL1/SGL2 do formulário e chama o cálculo.
    Private Shared Sub Calcula(sgl As Integer, i2 As String(), i4 As String(), ncda As Integer)
        XCells13 = -45
        XCells15 = 2
        XNCDA = ncda
        XCELLNPT = 4
        For i = 0 To 3
            XCellsI2(i) = i2(i)
            XCellsI4(i) = i4(i)
            XCellsI6(i) = "100"
        Next
        If sgl = 1 Then ConvertLatLonAltToSgl1() Else ConvertLatLonAltToSgl2()
    End Sub

    <Fact>
    Public Sub Sgl2_SquareOnTheMeridian_GivesAreaPerimeterAzimuthsAtTheFalseOrigin()
        ' UTM E 499950 a 500050, N 7400000 a 7400100, em graus decimais.
        Calcula(2, {"-45.000489752792696", "-44.999510247207304", "-44.999510250547161", "-45.000489749452839"},
                {"-23.5101947150323", "-23.5101947150323", "-23.509291428917948", "-23.509291428917948"}, 0)
        ' 100 m de UTM com fator 0,9996 são 100,04 m no terreno.
        Assert.InRange(XCells19, 1.0, 1.0016)
        Assert.Equal(XCells19 * 10000, XCells191, 6)
        Assert.InRange(XCells111, 400.1, 400.2)
        Assert.Equal({"90°00'00""", "0°00'00""", "270°00'00""", "180°00'00"""}, XCellsI19.Take(4))
        For i = 0 To 3
            Assert.InRange(XCellsI20(i), 100.03, 100.05)
            Assert.InRange(XCellsI18(i), 99.99, 100.0)
        Next
        ' A origem é a média dos vértices: E 150000, N 250000.
        Assert.Equal(150000, XCellsI16.Take(4).Average(), 3)
        Assert.Equal(250000, XCellsI17.Take(4).Average(), 3)
        Assert.True(XCellsI16(1) > XCellsI16(0) AndAlso XCellsI17(2) > XCellsI17(1))
    End Sub

    <Fact>
    Public Sub Sgl1_FromUtm_AgreesWithSgl2_FromTheFormsDegreesMinutesSecondsText()
        ' UTM E 300000 a 300100, N 7400000 a 7400100 (convergência 0°46'51"); as geográficas como
        ' CONVERTE_UTMGEO escreve VLODEC e VLADEC (segundos com 4 casas, vírgula decimal).
        Calcula(2, {"-46°57'30,8415"" ", "-46°57'27,3177"" ", "-46°57'27,2697"" ", "-46°57'30,7935"" "},
                {"-23°29'52,3685"" ", "-23°29'52,4128"" ", "-23°29'49,1629"" ", "-23°29'49,1186"" "}, 2)
        Dim e2 = XCellsI16.Take(4).ToArray(), n2 = XCellsI17.Take(4).ToArray(), u2 = XCellsI18.Take(4).ToArray()
        Dim az2 = XCellsI19.Take(4).ToArray(), area2 = XCells191, peri2 = XCells111
        Calcula(1, {"300000", "300100", "300100", "300000"}, {"7400000", "7400000", "7400100", "7400100"}, 2)
        For i = 0 To 3
            Assert.Equal(e2(i), XCellsI16(i), 0.005)
            Assert.Equal(n2(i), XCellsI17(i), 0.005)
            Assert.Equal(u2(i), XCellsI18(i), 0.001)
            Assert.Matches("^" & (450 - 90 * i) Mod 360 & "°46'5\d,\d\d""$", XCellsI19(i))
        Next
        Assert.Equal(az2(0).Substring(0, 6), XCellsI19(0).Substring(0, 6))
        Assert.InRange(XCells191, 9998.2, 9998.7)
        Assert.Equal(area2, XCells191, 0.5)
        Assert.Equal(peri2, XCells111, 0.01)
    End Sub

End Class
