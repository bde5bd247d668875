Imports System.Math
Imports System.Globalization
Module ModMEMORIAL
    Public MICREG As String = "Software\Valnero"
    ''' <summary>
    ''' MEMREG is a subkey path nested under MICREG.
    ''' </summary>
    Public MEMREG As String = "Software\Valnero\MEMORIALINCRA"
    ''' <summary>
    ''' Module-level holders for the keys at the two paths above.
    ''' </summary>
    Public K_MEMREG As Microsoft.Win32.RegistryKey
    Public K_MICREG As Microsoft.Win32.RegistryKey
    Public FLAGOK As Boolean
    Public XDRV As String
    Public XDRVT As String
    ''' <summary>
    ''' Module-wide I; routines that declare a local I, such as the form's SGL routines, shadow it.
    ''' </summary>
    Public I As Integer
    Public X01 As String,
           X02 As String,
           X03 As String,
           X04 As String,
           X05 As String,
           X06 As String,
           X07 As String,
           X08 As String,
           X09 As String,
           X10 As String,
           X11 As String,
           X12 As String,
           X13 As String,
           X14 As String,
           X15 As String,
           X16 As String,
           X17 As String,
           X18 As String,
           X19 As String,
           X20 As String,
           X21 As String,
           X22 As String,
           X23 As String,
           X23A As String,
           X23B As String,
           X24 As String,
           X25 As String,
           X26 As String,
           X27 As String,
           X28 As String,
           X29 As String,
           X30 As String,
           X31 As String,
           X32 As String,
           X33 As String,
           X34 As String,
           X35 As String,
           X36 As String,
           X37 As String,
           X38 As String,
           X39 As String,
           X40 As String,
           X41 As String,
           X42 As String,
           X43 As String,
           X44 As String,
           X45 As String,
           X46 As String,
           X47 As String,
           X48 As String,
           X49 As String,
           X50 As String,
           X51 As String,
           X52 As String,
           X53 As String,
           X54 As String,
           X55 As String,
           X56 As String,
           X57 As String,
           X58 As String,
           X59 As String,
           X60 As String,
           X61 As String,
           X62 As String,
           X63 As String,
           X64 As String,
           X65 As String,
           X66 As String,
           X67 As String,
           X68 As String,
           X69 As String,
           X70 As String,
           X71 As String,
           X72 As String,
           X73 As String,
           X74 As String,
           X75 As String,
           X76 As String,
           X77 As String,
           X78 As String,
           X79 As String,
           X80 As String,
           X81 As String,
           X82 As String,
           X83 As String,
           X84 As String,
           X85 As String,
           X86 As String,
           X87 As String,
           X88 As String,
           X89 As String,
           X90 As String
    ''' <summary>
    ''' The "N" format under pt-BR groups thousands with periods and uses a comma for decimals, so
    ''' 1234.5 with DD = 2 gives 1.234,50.
    ''' </summary>
    Public Function CONVNUMMIL(ByVal VV As Double, ByVal DD As Integer) As String
        Return VV.ToString("N" & DD, CultureInfo.CreateSpecificCulture("pt-BR"))
    End Function
    ''' <summary>
    ''' Val reads only a period as the decimal point and stops at the first character it cannot use.
    ''' So "1234.5" gives 1.234,50, "1.234,50" reads as 1.234 and gives 1,23, and non-numeric text
    ''' gives 0,00.
    ''' </summary>
    Public Function CONVSTRMIL(ByVal VV As String, ByVal DD As Integer) As String
        Return Val(VV).ToString("N" & DD, CultureInfo.CreateSpecificCulture("pt-BR"))
    End Function
End Module
