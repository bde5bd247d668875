Public Class ClassCHAVEVIRTUAL
    <CommandMethod("CHAVEVIRTUAL")>
    Public Sub CHAVEVIRTUAL()
        Call New FormCHAVEVIRTUAL().ShowDialog()
    End Sub
End Class
