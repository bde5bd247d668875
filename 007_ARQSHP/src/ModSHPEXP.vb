''' <summary>
''' Public shared values: a registry subkey path and key holder, integer flags, a pi constant, and
''' coordinate numbers and texts.
''' </summary>
Module ModSHPEXP
    Public IESREG As String = "Software\\Valnero\\IMPEXPSHP"
    Public K_IESREG As Microsoft.Win32.RegistryKey
    Public FLGSHP As Integer
    Public PI As Double = 3.14159265358979
    Public ITIPO As Integer
    Public UTMX As Double
    Public UTMY As Double
    Public XUTMX As String
    Public XUTMY As String

End Module
