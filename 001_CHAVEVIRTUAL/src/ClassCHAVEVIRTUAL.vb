''' <summary>
''' Registers the CHAVEVIRTUAL command, which shows FormCHAVEVIRTUAL as a modal dialog and disposes
''' it once closed.
''' </summary>
Public Class ClassCHAVEVIRTUAL
    <CommandMethod("CHAVEVIRTUAL")>
    Public Sub CHAVEVIRTUAL()
        Using F As New FormCHAVEVIRTUAL
            F.ShowDialog()
        End Using
    End Sub
End Class
