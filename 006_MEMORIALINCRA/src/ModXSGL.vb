''' <summary>
''' Cálculo no Sistema Geodésico Local (SGL) do INCRA, usado pelo FormMEMORIAL em
''' CALCULA_LOCAL_SGL1 e CALCULA_LOCAL_SGL2. A troca de valores é feita pelas células abaixo: o
''' formulário preenche XCELLNPT, XNCDA, XCells13, XCells15 e as entradas XCellsI2, I4 e I6, chama
''' ConvertLatLonAltToSgl1 (UTM) ou ConvertLatLonAltToSgl2 (geográficas) e lê as saídas XCellsI16 a
''' I20 e os totais XCells111, XCells19 e XCells191. Elipsóide SIRGAS2000 (GRS80).
''' </summary>
Module ModXSGL
    'ELIPSOIDE SIRGAS2000 (GRS80)
    Private Const XSGA As Double = 6378137.0
    Private Const XSGF As Double = 1 / 298.257222101
    'ORIGEM FALSA DO SISTEMA LOCAL, A MESMA DE CALCULA_LOCAL
    Private Const XSGE0 As Double = 150000
    Private Const XSGN0 As Double = 250000

    Public XCELLNPT As Integer 'NUMERO DE VERTICES DISTINTOS (A REPETICAO DO VERTICE 0 NAO CONTA)
    Public XNCDA As Integer 'CASAS DECIMAIS DOS SEGUNDOS DO AZIMUTE (-1 A 4)
    Public XCells13 As Double 'MERIDIANO CENTRAL DO FUSO EM GRAUS, NEGATIVO A OESTE
    Public XCells15 As Integer 'HEMISFERIO DAS COORDENADAS UTM: 2 = SUL
    ''' <summary>
    ''' Entradas, como texto, como o formulário as guarda: UTM E e N (SGL1) ou longitude e latitude
    ''' (SGL2), e altitude elipsoidal. Os números são lidos com Val (ponto decimal); longitude e
    ''' latitude também podem vir em graus, minutos e segundos como o formulário escreve em VLODEC e
    ''' VLADEC, por exemplo "-45°0'01,7631"" ".
    ''' </summary>
    Public XCellsI2(9999) As String
    Public XCellsI4(9999) As String
    Public XCellsI6(9999) As String
    'SAIDAS: COORDENADAS LOCAIS E, N, U DE CADA VERTICE; AZIMUTE (TEXTO) E DISTANCIA DO LADO I -> I + 1
    Public XCellsI16(9999) As Double
    Public XCellsI17(9999) As Double
    Public XCellsI18(9999) As Double
    Public XCellsI19(9999) As String
    Public XCellsI20(9999) As Double
    Public XCells111 As Double 'PERIMETRO (m)
    Public XCells19 As Double 'AREA (ha)
    Public XCells191 As Double 'AREA (m2)

    Public Function Cosh(ByVal X As Double) As Double
        Return (Math.Exp(X) + Math.Exp(-X)) / 2
    End Function

    Public Function Sinh(ByVal X As Double) As Double
        Return (Math.Exp(X) - Math.Exp(-X)) / 2
    End Function

    ''' <summary>
    ''' Vértices em UTM (E em XCellsI2, N em XCellsI4) no fuso de meridiano central XCells13,
    ''' hemisfério sul quando XCells15 = 2; convertidos para geográficas e depois para o SGL.
    ''' </summary>
    Public Sub ConvertLatLonAltToSgl1()
        Dim I As Integer
        Dim XLAT(XCELLNPT) As Double
        Dim XLON(XCELLNPT) As Double
        Dim XALT(XCELLNPT) As Double
        For I = 0 To XCELLNPT - 1
            UTMGEO(Val(XCellsI2(I)), Val(XCellsI4(I)), XLAT(I), XLON(I))
            XALT(I) = Val(XCellsI6(I))
        Next
        CALCULA_SGL(XLAT, XLON, XALT)
    End Sub

    ''' <summary>
    ''' Vértices em geográficas: longitude em XCellsI2, latitude em XCellsI4 (graus decimais ou
    ''' texto em graus, minutos e segundos) e altitude elipsoidal em XCellsI6.
    ''' </summary>
    Public Sub ConvertLatLonAltToSgl2()
        Dim I As Integer
        Dim XLAT(XCELLNPT) As Double
        Dim XLON(XCELLNPT) As Double
        Dim XALT(XCELLNPT) As Double
        For I = 0 To XCELLNPT - 1
            XLON(I) = GRAUSDEC(XCellsI2(I))
            XLAT(I) = GRAUSDEC(XCellsI4(I))
            XALT(I) = Val(XCellsI6(I))
        Next
        CALCULA_SGL(XLAT, XLON, XALT)
    End Sub

    ''' <summary>
    ''' Geodésicas -> cartesianas geocêntricas -> topocêntricas (leste, norte, cima) na origem da
    ''' média das latitudes, longitudes e altitudes dos vértices. E = 150000 + leste,
    ''' N = 250000 + norte, U = altitude da origem + cima. Lados de I para I + 1, o último de volta ao
    ''' vértice 0; perímetro pela soma dos lados e área pela fórmula de Gauss sobre E, N.
    ''' </summary>
    Private Sub CALCULA_SGL(ByVal XLAT() As Double, ByVal XLON() As Double, ByVal XALT() As Double)
        Dim I, J As Integer
        Dim XLAT0, XLON0, XALT0 As Double
        Dim X0, Y0, Z0, X, Y, Z As Double
        Dim SF, CF, SL, CL As Double
        Dim XLESTE(XCELLNPT), XNORTE(XCELLNPT) As Double
        Dim DE, DN, AZ, XSOMA As Double

        XLAT0 = 0
        XLON0 = 0
        XALT0 = 0
        For I = 0 To XCELLNPT - 1
            XLAT0 = XLAT0 + XLAT(I)
            XLON0 = XLON0 + XLON(I)
            XALT0 = XALT0 + XALT(I)
        Next
        XLAT0 = XLAT0 / XCELLNPT
        XLON0 = XLON0 / XCELLNPT
        XALT0 = XALT0 / XCELLNPT
        GEOXYZ(XLAT0, XLON0, XALT0, X0, Y0, Z0)
        SF = Math.Sin(XLAT0 * Math.PI / 180)
        CF = Math.Cos(XLAT0 * Math.PI / 180)
        SL = Math.Sin(XLON0 * Math.PI / 180)
        CL = Math.Cos(XLON0 * Math.PI / 180)

        For I = 0 To XCELLNPT - 1
            GEOXYZ(XLAT(I), XLON(I), XALT(I), X, Y, Z)
            X = X - X0
            Y = Y - Y0
            Z = Z - Z0
            XLESTE(I) = -SL * X + CL * Y
            XNORTE(I) = -SF * CL * X - SF * SL * Y + CF * Z
            XCellsI16(I) = XSGE0 + XLESTE(I)
            XCellsI17(I) = XSGN0 + XNORTE(I)
            XCellsI18(I) = XALT0 + CF * CL * X + CF * SL * Y + SF * Z
        Next

        XCells111 = 0
        XSOMA = 0
        For I = 0 To XCELLNPT - 1
            J = I + 1
            If J = XCELLNPT Then J = 0
            DE = XLESTE(J) - XLESTE(I)
            DN = XNORTE(J) - XNORTE(I)
            XCellsI20(I) = Math.Sqrt(DE ^ 2 + DN ^ 2)
            ' Azimute a partir do norte, no sentido horário, de 0 a 360.
            AZ = Math.Atan2(DE, DN) * 180 / Math.PI
            If AZ < 0 Then AZ = AZ + 360
            XCellsI19(I) = FCDEGGMS(AZ, XNCDA)
            XCells111 = XCells111 + XCellsI20(I)
            XSOMA = XSOMA + XLESTE(I) * XNORTE(J) - XLESTE(J) * XNORTE(I)
        Next
        XCells191 = Math.Abs(XSOMA) / 2
        XCells19 = XCells191 / 10000
    End Sub

    ''' <summary>
    ''' Latitude, longitude (graus) e altitude elipsoidal -> X, Y, Z geocêntricos (m).
    ''' </summary>
    Private Sub GEOXYZ(ByVal XLAT As Double, ByVal XLON As Double, ByVal XALT As Double, ByRef X As Double, ByRef Y As Double, ByRef Z As Double)
        Dim E2, FI, LB, RN As Double
        E2 = XSGF * (2 - XSGF)
        FI = XLAT * Math.PI / 180
        LB = XLON * Math.PI / 180
        RN = XSGA / Math.Sqrt(1 - E2 * Math.Sin(FI) ^ 2)
        X = (RN + XALT) * Math.Cos(FI) * Math.Cos(LB)
        Y = (RN + XALT) * Math.Cos(FI) * Math.Sin(LB)
        Z = (RN * (1 - E2) + XALT) * Math.Sin(FI)
    End Sub

    ''' <summary>
    ''' UTM -> geográficas pela série de Krüger (transversa de Mercator inversa) até n^4: fator de
    ''' escala 0,9996, E falso 500000, N falso 10000000 no hemisfério sul (XCells15 = 2).
    ''' </summary>
    Private Sub UTMGEO(ByVal XE As Double, ByVal XN As Double, ByRef XLAT As Double, ByRef XLON As Double)
        Dim N, A, CSI, ETA, CSI1, ETA1, CHI, XN0 As Double
        Dim J As Integer
        N = XSGF / (2 - XSGF)
        A = XSGA / (1 + N) * (1 + N ^ 2 / 4 + N ^ 4 / 64)
        Dim BT() As Double = {0, N / 2 - 2 / 3 * N ^ 2 + 37 / 96 * N ^ 3 - 1 / 360 * N ^ 4, N ^ 2 / 48 + N ^ 3 / 15 - 437 / 1440 * N ^ 4, 17 / 480 * N ^ 3 - 37 / 840 * N ^ 4, 4397 / 161280 * N ^ 4}
        Dim DT() As Double = {0, 2 * N - 2 / 3 * N ^ 2 - 2 * N ^ 3 + 116 / 45 * N ^ 4, 7 / 3 * N ^ 2 - 8 / 5 * N ^ 3 - 227 / 45 * N ^ 4, 56 / 15 * N ^ 3 - 136 / 35 * N ^ 4, 4279 / 630 * N ^ 4}
        XN0 = 0
        If XCells15 = 2 Then XN0 = 10000000
        CSI = (XN - XN0) / (0.9996 * A)
        ETA = (XE - 500000) / (0.9996 * A)
        CSI1 = CSI
        ETA1 = ETA
        For J = 1 To 4
            CSI1 = CSI1 - BT(J) * Math.Sin(2 * J * CSI) * Cosh(2 * J * ETA)
            ETA1 = ETA1 - BT(J) * Math.Cos(2 * J * CSI) * Sinh(2 * J * ETA)
        Next
        ' CHI é a latitude conforme; a série em DT leva à latitude geodésica.
        CHI = Math.Asin(Math.Sin(CSI1) / Cosh(ETA1))
        XLAT = CHI
        For J = 1 To 4
            XLAT = XLAT + DT(J) * Math.Sin(2 * J * CHI)
        Next
        XLAT = XLAT * 180 / Math.PI
        XLON = XCells13 + Math.Atan2(Sinh(ETA1), Math.Cos(CSI1)) * 180 / Math.PI
    End Sub

    ''' <summary>
    ''' Lê um número com ponto decimal (Val) ou um texto em graus, minutos e segundos com vírgula
    ''' decimal nos segundos e "-" à frente quando negativo, como VLODEC e VLADEC do formulário.
    ''' </summary>
    Private Function GRAUSDEC(ByVal XTXT As String) As Double
        Dim XP() As String
        Dim XSINAL As Double = 1
        XTXT = Trim(XTXT)
        If InStr(XTXT, "°") = 0 Then Return Val(XTXT)
        If Left(XTXT, 1) = "-" Then
            XSINAL = -1
            XTXT = Mid(XTXT, 2)
        End If
        XP = Split(Replace(Replace(Replace(XTXT, ",", "."), "'", "°"), Chr(34), "°") & "°°", "°")
        Return XSINAL * (Val(XP(0)) + Val(XP(1)) / 60 + Val(XP(2)) / 3600)
    End Function

    ''' <summary>
    ''' Azimute em graus -> texto como o FCDEGGMS do formulário: graus, minutos com dois dígitos,
    ''' segundos com NCD casas (vírgula decimal) e aspas; NCD = -1 omite os segundos. O valor é
    ''' arredondado na última casa mostrada antes de separar, e 360° volta a 0°.
    ''' </summary>
    Private Function FCDEGGMS(ByVal ANGDEC As Double, ByVal NCD As Integer) As String
        Dim XSEG, SS As Double
        Dim GG, MM As Integer
        Dim SSS As String
        If NCD < 0 Then
            XSEG = Math.Round(ANGDEC * 60) * 60
        Else
            XSEG = Math.Round(ANGDEC * 3600, NCD)
        End If
        If XSEG >= 1296000 Then XSEG = XSEG - 1296000
        GG = Fix(XSEG / 3600)
        MM = Fix((XSEG - GG * 3600) / 60)
        SS = XSEG - GG * 3600 - MM * 60
        SSS = ""
        If NCD = 0 Then SSS = Format(SS, "00")
        If NCD = 1 Then SSS = Format(SS, "00.0")
        If NCD = 2 Then SSS = Format(SS, "00.00")
        If NCD = 3 Then SSS = Format(SS, "00.000")
        If NCD = 4 Then SSS = Format(SS, "00.0000")
        If NCD > -1 Then SSS = SSS + Chr(34)
        SSS = Replace(SSS, ".", ",")
        FCDEGGMS = GG & "°" & Format(MM, "00") & "'" & SSS
    End Function

End Module
