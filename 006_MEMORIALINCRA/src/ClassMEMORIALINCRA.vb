''' <summary>
''' Comando MEMORIALINCRA: cria a chave MEMREG quando falta (o Load do formulário a abre) e
''' mostra o FormMEMORIAL como diálogo.
''' </summary>
Public Class ClassMEMORIALINCRA

    <Teigha.Runtime.CommandMethod("MEMORIALINCRA")> _
    Public Sub MEMORIALINCRA()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(MEMREG).Close()
        Using F As New FormMEMORIAL
            F.ShowDialog()
        End Using
    End Sub

End Class
