' Lets the user enter or paste a parcel code, then checks whether the three CSV files for that
' code (-informa, -vertices, -limites) exist in the SIGEF folder under XDRV. Import and viewing
' are enabled only when all three files are present. Results go back through ModMEMORIALINCRA:
' XCODIGO holds the last code that passed the check, and XRETCOD is 1 when the files exist, 0 when
' they do not, and 2 when the user leaves with BTSAIR. Consulting runs an external executable for
' the code and waits for it before checking the files again, and a code that passes is saved in
' the user's registry so the next Load restores it.
Option Explicit On

Imports Microsoft.Win32

Public Class FormPARCELASIGEF
    Private Sub FormPARCELASIGEF_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Restores the last saved code from the current user's registry key; if the value is
        ' absent, an empty string is used.
        ModMEMORIALINCRA.K_MEMREG = Registry.CurrentUser.OpenSubKey(ModMEMORIALINCRA.MEMREG)
        ModMEMORIALINCRA.XCODIGO = ModMEMORIALINCRA.K_MEMREG.GetValue("XCODIGO", "").ToString
        ModMEMORIALINCRA.K_MEMREG.Close()

        TXTCODIGO.Text = ModMEMORIALINCRA.XCODIGO
        ' Assigning text equal to the current text does not raise TextChanged, so the check is
        ' called explicitly to set the buttons even then.
        SUBVERIBTTXTCODIGO()

    End Sub

    Private Sub TXTCODIGO_TextChanged(sender As Object, e As EventArgs) Handles TXTCODIGO.TextChanged
        SUBVERIBTTXTCODIGO()
    End Sub
    ''' <summary>
    ''' The same check runs on load and on every text change. On success it sets the button state,
    ''' XRETCOD, XCODIGO and the saved registry value together, so they always match.
    ''' </summary>
    Private Sub SUBVERIBTTXTCODIGO()
        ' XDRV is joined directly to "SIGEF\", so it must end with a path separator. For example,
        ' XDRV "C:\DADOS\" and code "123" give "C:\DADOS\SIGEF\123-informa.csv".
        Dim DIRTXT As String = ModMEMORIALINCRA.XDRV + "SIGEF\" & TXTCODIGO.Text + "-informa.csv"
        Dim DIRTXT1 As String = ModMEMORIALINCRA.XDRV + "SIGEF\" & TXTCODIGO.Text + "-vertices.csv"
        Dim DIRTXT2 As String = ModMEMORIALINCRA.XDRV + "SIGEF\" & TXTCODIGO.Text + "-limites.csv"

        If My.Computer.FileSystem.FileExists(DIRTXT) = True And My.Computer.FileSystem.FileExists(DIRTXT1) = True And My.Computer.FileSystem.FileExists(DIRTXT2) = True Then
            BTIMPORTAR.Enabled = True
            BTVISUALIZAR.Enabled = True
            ModMEMORIALINCRA.XCODIGO = TXTCODIGO.Text.Trim
            ModMEMORIALINCRA.XRETCOD = 1
            ' CreateSubKey opens the key, or creates it if it is missing, so saving also works the
            ' first time.
            ModMEMORIALINCRA.K_MEMREG = Registry.CurrentUser.CreateSubKey(ModMEMORIALINCRA.MEMREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
            ModMEMORIALINCRA.K_MEMREG.SetValue("XCODIGO", ModMEMORIALINCRA.XCODIGO, RegistryValueKind.String)
            ModMEMORIALINCRA.K_MEMREG.Close()
        Else
            ModMEMORIALINCRA.XRETCOD = 0
            BTIMPORTAR.Enabled = False
            BTVISUALIZAR.Enabled = False
        End If
    End Sub

    Private Sub BTCOLAR_Click(sender As Object, e As EventArgs) Handles BTCOLAR.Click
        ' Setting the text raises TextChanged, which runs the file check on the pasted code.
        TXTCODIGO.Text = Clipboard.GetText.Trim
    End Sub

    Private Sub BTCONSULTAR_Click(sender As Object, e As EventArgs) Handles BTCONSULTAR.Click
        ModMEMORIALINCRA.XCODIGO = TXTCODIGO.Text.Trim

        Try
            ModMEMORIALINCRA.XRETCOD = 1
            Dim processInf As New System.Diagnostics.ProcessStartInfo

            'configura o nome do ficheiro
            Dim DIREXE As String = ModMEMORIALINCRA.XDRV + "SIGEF\CONSULTASIGEF.EXE"


            'abre o executavel
            processInf.FileName = DIREXE

            ' The trimmed code is the executable's only argument, and the "runas" verb asks
            ' Windows to start it elevated.
            processInf.Arguments = ModMEMORIALINCRA.XCODIGO
            processInf.Verb = "runas"

            Dim processProcura As System.Diagnostics.Process = System.Diagnostics.Process.Start(processInf)
            ' Blocks the form until the external tool exits, so the file check below sees whatever
            ' that run left in the folder.
            processProcura.WaitForExit()
            processProcura.Dispose()

            Dim DIRTXT As String = ModMEMORIALINCRA.XDRV + "SIGEF\" + ModMEMORIALINCRA.XCODIGO + "-informa.csv"
            Dim DIRTXT1 As String = ModMEMORIALINCRA.XDRV + "SIGEF\" + ModMEMORIALINCRA.XCODIGO + "-vertices.csv"
            Dim DIRTXT2 As String = ModMEMORIALINCRA.XDRV + "SIGEF\" + ModMEMORIALINCRA.XCODIGO + "-limites.csv"

            If My.Computer.FileSystem.FileExists(DIRTXT) = True And My.Computer.FileSystem.FileExists(DIRTXT1) = True And My.Computer.FileSystem.FileExists(DIRTXT2) = True Then
                BTIMPORTAR.Enabled = True
                BTVISUALIZAR.Enabled = True
                ModMEMORIALINCRA.K_MEMREG = Registry.CurrentUser.CreateSubKey(ModMEMORIALINCRA.MEMREG, RegistryKeyPermissionCheck.ReadWriteSubTree)
                ModMEMORIALINCRA.K_MEMREG.SetValue("XCODIGO", ModMEMORIALINCRA.XCODIGO, RegistryValueKind.String)
                ModMEMORIALINCRA.K_MEMREG.Close()
                MsgBox("PARCELA CONSULTADA COM SUCESSO!")

            Else
                ModMEMORIALINCRA.XRETCOD = 0
                BTIMPORTAR.Enabled = False
                BTVISUALIZAR.Enabled = False
                MsgBox("PARCELA NÃO ENCONTARADA")

            End If

        Catch
            ' Any failure starting or waiting for the executable, such as a missing file or a
            ' declined elevation prompt, is reported the same way as a parcel that was not found.
            ModMEMORIALINCRA.XRETCOD = 0
            BTIMPORTAR.Enabled = False
            BTVISUALIZAR.Enabled = False
            MsgBox("PARCELA NÃO ENCONTARADA")

        End Try


    End Sub

    Private Sub BTVISUALIZAR_Click(sender As Object, e As EventArgs) Handles BTVISUALIZAR.Click
        Dim URLINCRA As String
        ' Opens the parcel's detail page on the public SIGEF site in the default browser. The
        ' button is enabled only after a check that set XCODIGO to the code shown.
        URLINCRA = "https://sigef.incra.gov.br/geo/parcela/detalhe/" + ModMEMORIALINCRA.XCODIGO + "/"
        Process.Start(URLINCRA)
    End Sub

    Private Sub BTIMPORTAR_Click(sender As Object, e As EventArgs) Handles BTIMPORTAR.Click
        ' Closes without touching XRETCOD, which the same check that enabled this button left at
        ' 1.
        Me.Close()

    End Sub

    Private Sub BTSAIR_Click(sender As Object, e As EventArgs) Handles BTSAIR.Click
        ' 2 marks an exit through this button, distinct from 1 (files found) and 0 (files missing
        ' or consult failed).
        ModMEMORIALINCRA.XRETCOD = 2
        Me.Close()
    End Sub
End Class
