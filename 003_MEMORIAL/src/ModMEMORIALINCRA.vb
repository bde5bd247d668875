' Holds module-wide shared state: registry keys and paths, a flag, two drive strings, a counter
' and template paragraph texts, plus two helpers that format numbers in Brazilian Portuguese
' style.
Imports System.Globalization
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Geometry

Module ModMEMORIALINCRA

    Public K_MEMREG As Microsoft.Win32.RegistryKey
    Public K_MICREG As Microsoft.Win32.RegistryKey

    Public MICREG As String = "Software\Valnero"
    Public MEMREG As String = "Software\Valnero\MEMORIALINCRA"

    Public FLAGOK As Boolean
    Public XDRV, XDRVT As String
    Public I As Integer

    Public Function CONVNUMMIL(ByVal VV As Double, ByVal DD As Integer) As String
        ' "N" with DD decimals under pt-BR groups thousands with periods and uses a comma decimal,
        ' so 1234.5 with DD=2 gives "1.234,50".
        CONVNUMMIL = VV.ToString("N" & DD, CultureInfo.CreateSpecificCulture("pt-BR"))
    End Function

    Public Function CONVSTRMIL(ByVal VV As String, ByVal DD As Integer) As String
        ' Val stops at the first character it cannot read and returns 0 for non-numeric text, so
        ' "12,5" parses as 12 and yields "12,00" with DD=2.
        CONVSTRMIL = (Val(VV).ToString("N" & DD, CultureInfo.CreateSpecificCulture("pt-BR")))
    End Function

    'TEXTOS DE PARAGRAFOS DO TEMPLATE
    Public X01, X02, X03, X04, X05, X06, X07, X08, X09, X10 As String
    Public X11, X12, X13, X14, X15, X16, X17, X18, X19, X20 As String
    Public X21, X22, X23, X23A, X23B, X24, X25, X26, X27, X28 As String
    Public X29, X30, X31, X32, X33, X34, X35, X36, X37, X38 As String
    Public X39, X40, X41, X42, X43, X44, X45, X46, X47, X48 As String
    Public X49, X50, X51, X52, X53, X54, X55, X56, X57, X58 As String
    Public X59, X60, X61, X62, X63, X64, X65, X66, X67, X68 As String
    Public X69, X70, X71, X72, X73, X74, X75, X76, X77, X78 As String
    Public X79, X80, X81, X82, X83, X84, X85, X86, X87, X88 As String
    Public X89, X90 As String

End Module
