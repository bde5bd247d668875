Public Class ClassCHAVEVIRTUAL
    <CommandMethod("CHAVEVIRTUAL")>
    Public Sub CHAVEVIRTUAL()
        XIVE = Registry.GetValue("HKEY_CURRENT_USER\Software\Valnero", "IVE", "")
        XIDI = Registry.GetValue("HKEY_CURRENT_USER\Software\Valnero", "IDI", "")
        Call New FormCHAVEVIRTUAL().ShowDialog()
    End Sub
End Class
