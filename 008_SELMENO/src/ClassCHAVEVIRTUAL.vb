''' <summary>
''' Command CHAVEVIRTUAL reads the IVE and IDI registry values into XIVE and XIDI, then shows
''' FormCHAVEVIRTUAL as a modal dialog.
''' </summary>
Public Class ClassCHAVEVIRTUAL
    <CommandMethod("CHAVEVIRTUAL")>
    Public Sub CHAVEVIRTUAL()
        XIVE = Registry.GetValue("HKEY_CURRENT_USER\Software\Valnero", "IVE", "")
        XIDI = Registry.GetValue("HKEY_CURRENT_USER\Software\Valnero", "IDI", "")
        Using F As New FormCHAVEVIRTUAL
            F.ShowDialog()
        End Using
    End Sub
End Class
