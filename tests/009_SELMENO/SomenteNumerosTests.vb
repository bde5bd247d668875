Public Class SomenteNumerosTests

    ' Other parts clean a CNPJ/CPF with it before it is sent or compared.
    <Fact>
    Public Sub SomenteNumeros_KeepsOnlyTheDigits()
        Assert.Equal("12345678000190", SELMENO.Module1.SomenteNumeros("12.345.678/0001-90"))
        Assert.Equal("0123", SELMENO.Module1.SomenteNumeros(" 0a1²2-3 "))
        Assert.Equal("", SELMENO.Module1.SomenteNumeros("abc"))
        Assert.Equal("", SELMENO.Module1.SomenteNumeros(""))
        Assert.Equal("", SELMENO.Module1.SomenteNumeros(Nothing))
    End Sub

End Class
