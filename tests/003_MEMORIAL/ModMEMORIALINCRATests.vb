Public Class ModMEMORIALINCRATests

    ' Numbers in the boundary descriptions are written the Brazilian way.
    <Fact>
    Public Sub CONVNUMMIL_CONVSTRMIL_WritePtBrNumbers()
        Assert.Equal("1.234,57", MEMORIAL.ModMEMORIALINCRA.CONVNUMMIL(1234.567, 2))
        Assert.Equal("-1.234.567", MEMORIAL.ModMEMORIALINCRA.CONVNUMMIL(-1234567.4, 0))
        Assert.Equal("1.234,500", MEMORIAL.ModMEMORIALINCRA.CONVSTRMIL("1234.5", 3))
        ' Val reads a dot only and stops at the first other character.
        Assert.Equal("1,00", MEMORIAL.ModMEMORIALINCRA.CONVSTRMIL("1,5", 2))
        Assert.Equal("0,0", MEMORIAL.ModMEMORIALINCRA.CONVSTRMIL("abc", 1))
    End Sub

End Class
