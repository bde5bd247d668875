' Runs the external consultation executable for the code already held in XCODIGO, then closes.
' XRETCOD reports whether the three CSV files for that code now exist in the SIGEF folder (1) or
' not (0). The text box only displays the code, and edits to it are not used.
Option Explicit On

Imports Microsoft.Win32
Public Class FormPARCELASIGEFCSV
    Private Sub FormPARCELASIGEFCSV_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TXTCODIGO.Text = ModMEMORIALINCRA.XCODIGO
    End Sub


    Private Sub BTIMPORTAR_Click(sender As Object, e As EventArgs) Handles BTIMPORTAR.Click

        Try
            Dim processInf As New System.Diagnostics.ProcessStartInfo

            'configura o nome do ficheiro
            Dim DIREXE As String = ModMEMORIALINCRA.XDRV + "SIGEF\CONSULTASIGEF.EXE"


            'abre o executavel
            processInf.FileName = DIREXE

            ' The argument comes from XCODIGO, not from the text box.
            processInf.Arguments = ModMEMORIALINCRA.XCODIGO
            processInf.Verb = "runas"

            Dim processProcura As System.Diagnostics.Process = System.Diagnostics.Process.Start(processInf)
            processProcura.WaitForExit()
            processProcura.Dispose()

            Dim DIRTXT As String = ModMEMORIALINCRA.XDRV + "SIGEF\" + ModMEMORIALINCRA.XCODIGO + "-informa.csv"
            Dim DIRTXT1 As String = ModMEMORIALINCRA.XDRV + "SIGEF\" + ModMEMORIALINCRA.XCODIGO + "-vertices.csv"
            Dim DIRTXT2 As String = ModMEMORIALINCRA.XDRV + "SIGEF\" + ModMEMORIALINCRA.XCODIGO + "-limites.csv"

            If My.Computer.FileSystem.FileExists(DIRTXT) = True And My.Computer.FileSystem.FileExists(DIRTXT1) = True And My.Computer.FileSystem.FileExists(DIRTXT2) = True Then
                ModMEMORIALINCRA.XRETCOD = 1
            Else
                ModMEMORIALINCRA.XRETCOD = 0
            End If

        Catch
            ' Any exception while starting or waiting for the executable counts as files missing.
            ModMEMORIALINCRA.XRETCOD = 0
        End Try


        ' Reached on every path, after XRETCOD has been set.
        Me.Close()

    End Sub
End Class
