Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports MEMORIALINCRA
Imports Microsoft.Win32

''' <summary>
''' The two SIGEF dialogs through their Lisp functions, as cadhost calls them. Each test has its own
''' registry key (MEMREG pointed at a test key) and its own XDRV folder under the temp folder.
''' </summary>
Public Class PARCELASIGEFTests
    Implements IDisposable

    ''' <summary>
    ''' The code whose folder Instalar fills under PARCELAS. The CONSULTAR tests use it as the
    ''' parcel that is found, and "desconhecido" as the one that is not.
    ''' </summary>
    Private Const CODIGO As String = "3f2a9c1e-5b7d-4e8a-9c0f-1a2b3c4d5e6f"
    ''' <summary>
    ''' A new GUID for each instance keeps the folders of different tests apart. The trailing "/"
    ''' lets the paths below be built by plain concatenation.
    ''' </summary>
    Private ReadOnly XDRV As String = Path.Combine(Path.GetTempPath(), "memorialincra002-" & Guid.NewGuid().ToString("N")) & "/"
    Private ReadOnly SIGEF As String = XDRV & "SIGEF/"

    Public Sub New()
        ' MEMREG is a shared module field, so this moves the dialogs' registry use to a test key.
        ' The key is deleted first so each test starts without it, which the first-run test relies
        ' on.
        ModMEMORIALINCRA.MEMREG = "Software\Valnero\MEMORIALINCRA002TESTS"
        Registry.CurrentUser.DeleteSubKeyTree(ModMEMORIALINCRA.MEMREG, False)
        Directory.CreateDirectory(SIGEF)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(ModMEMORIALINCRA.MEMREG, False)
        ' The recursive delete also removes SIGEF and every CSV written during the test.
        Directory.Delete(XDRV, True)
    End Sub

    ''' <summary>Writes VXDRV and, when given, the saved XCODIGO.</summary>
    Private Sub Gravar(Optional xcodigo As String = Nothing)
        Using k = Registry.CurrentUser.CreateSubKey(ModMEMORIALINCRA.MEMREG)
            ' VXDRV receives the temp folder path, including its trailing slash.
            k.SetValue("VXDRV", XDRV)
            If xcodigo IsNot Nothing Then k.SetValue("XCODIGO", xcodigo)
        End Using
    End Sub

    Private Function Salvo() As String
        Using k = Registry.CurrentUser.OpenSubKey(ModMEMORIALINCRA.MEMREG)
            ' Gives "" when XCODIGO is absent. It is called only after Gravar or the dialog has
            ' created the key.
            Return CStr(k.GetValue("XCODIGO", ""))
        End Using
    End Function

    ''' <summary>Puts CSV files of a code under XDRV\SIGEF, as CONSULTASIGEF leaves them.</summary>
    Private Sub Csv(codigo As String, ParamArray tabelas As String())
        For Each t In tabelas
            ' Files are named code-table.csv, for example "A-limites.csv". The content is just the
            ' table name, because Existem checks only that the file exists.
            File.WriteAllText(SIGEF & codigo & "-" & t & ".csv", t)
        Next
    End Sub

    ''' <summary>Installs the CONSULTASIGEF stand-in under XDRV\SIGEF with the parcel CODIGO in its folder.</summary>
    Private Sub Instalar()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CONSULTASIGEF.exe"), SIGEF & "CONSULTASIGEF.EXE")
        Directory.CreateDirectory(SIGEF & "PARCELAS/" & CODIGO)
        For Each t In {"informa", "vertices", "limites"}
            ' Each CSV holds the table name and the code, separated by ";".
            File.WriteAllText(SIGEF & "PARCELAS/" & CODIGO & "/" & t & ".csv", t & ";" & CODIGO)
        Next
    End Sub

    Private Function Existem(codigo As String) As Boolean
        ' All three tables are required. Code "B" has only informa and vertices, so it counts as
        ' having no data.
        Return {"informa", "vertices", "limites"}.All(Function(t) File.Exists(SIGEF & codigo & "-" & t & ".csv"))
    End Function

    ''' <summary>
    ''' Calls the Lisp function on a UI thread and runs script on its dialog; gives (XRETCOD, XCODIGO).
    ''' The script must close the dialog.
    ''' </summary>
    Private Shared Function Chamar(csv As Boolean, script As Action(Of Form)) As Tuple(Of Integer, String)
        Dim r As ResultBuffer = Nothing
        Dim c As New ClassPARCELASIGEF
        ' The chosen Lisp function runs on the UI thread that Dialogs.Run provides. r is assigned
        ' there and read only after Run returns.
        Dialogs.Run(Sub() r = If(csv, c.FPARCELASIGEFCSV(New ResultBuffer()), c.FPARCELASIGEF(New ResultBuffer())),
            Sub(f)
                script(f)
                ' Checked right after the script, so a script that forgets to close the dialog
                ' fails here with a clear message.
                If f.Visible Then Throw New Exception("the dialog stayed open")
            End Sub)
        Dim a = r.AsArray()
        ' The first item is XRETCOD and the second is XCODIGO.
        Return Tuple.Create(CInt(a(0).Value), CStr(a(1).Value))
    End Function

    Private Shared Function Estado(f As FormPARCELASIGEF) As String
        ' A one-line summary of the dialog, for example "A +importar +visualizar" when both
        ' buttons are enabled.
        Return f.TXTCODIGO.Text & If(f.BTIMPORTAR.Enabled, " +importar", "") & If(f.BTVISUALIZAR.Enabled, " +visualizar", "")
    End Function

    <Fact>
    Public Sub FPARCELASIGEF_FirstRun_CreatesMemregAndSairReturns2()
        Dim r = Chamar(False, Sub(f) CType(f, FormPARCELASIGEF).BTSAIR.PerformClick())
        ' On a first run SAIR gives 2 and an empty code. The next assertion shows the dialog
        ' created the MEMREG key.
        Assert.Equal(Tuple.Create(2, ""), r)
        Assert.NotNull(Registry.CurrentUser.OpenSubKey(ModMEMORIALINCRA.MEMREG))
    End Sub

    <Fact>
    Public Sub FPARCELASIGEF_TypedOrPastedCode_EnablesOnlyWithItsThreeFiles()
        ' Saved code A already has its three files, so the dialog should open with both buttons
        ' enabled.
        Gravar("A")
        Csv("A", "informa", "vertices", "limites")
        Csv("B", "informa", "vertices")
        Csv("C", "informa", "vertices", "limites")
        Dim estados As New List(Of String)
        Dim r = Chamar(False,
            Sub(f)
                Dim d = CType(f, FormPARCELASIGEF)
                estados.Add(Estado(d))
                ' B lacks limites, so both buttons go off and the saved code stays A.
                d.TXTCODIGO.Text = "B"
                estados.Add(Estado(d) & " salvo=" & Salvo())
                ' The pasted text carries spaces. The expected state "C …" shows that COLAR trims
                ' it, enables the buttons and saves C.
                Clipboard.SetText(" C ")
                d.BTCOLAR.PerformClick()
                estados.Add(Estado(d) & " salvo=" & Salvo())
                ' D has no files, so both buttons go off again.
                d.TXTCODIGO.Text = "D"
                estados.Add(Estado(d))
                d.Close()
            End Sub)
        Assert.Equal({"A +importar +visualizar", "B salvo=A", "C +importar +visualizar salvo=C", "D"}, estados)
        ' Closed from the title bar: the last check found no data.
        Assert.Equal(Tuple.Create(0, "C"), r)
    End Sub

    <Fact>
    Public Sub CONSULTAR_KnownParcel_WritesItsFilesAndImportarReturns1()
        Gravar()
        Instalar()
        Dim depois As String = Nothing
        Dim r = Chamar(False,
            Sub(f)
                Dim d = CType(f, FormPARCELASIGEF)
                d.TXTCODIGO.Text = CODIGO
                d.BTCONSULTAR.PerformClick()
                depois = Estado(d)
                d.BTIMPORTAR.PerformClick()
            End Sub)
        ' The successful query must show only this one message.
        Assert.Equal({"PARCELA CONSULTADA COM SUCESSO!"}, Dialogs.Messages)
        Assert.Equal(CODIGO & " +importar +visualizar", depois)
        Assert.True(Existem(CODIGO))
        Assert.Equal(CODIGO, Salvo())
        Assert.Equal(Tuple.Create(1, CODIGO), r)
    End Sub

    <Fact>
    Public Sub CONSULTAR_UnknownCodeOrMissingHelper_NotFound()
        Gravar()
        Instalar()
        Dim estados As New List(Of String)
        Dim r = Chamar(False,
            Sub(f)
                Dim d = CType(f, FormPARCELASIGEF)
                d.TXTCODIGO.Text = "desconhecido"
                d.BTCONSULTAR.PerformClick()
                estados.Add(Estado(d))
                File.Delete(SIGEF & "CONSULTASIGEF.EXE")
                d.TXTCODIGO.Text = CODIGO
                d.BTCONSULTAR.PerformClick()
                estados.Add(Estado(d))
                d.BTSAIR.PerformClick()
            End Sub)
        ' Both the unknown code and the missing helper program must end in the same not-found
        ' message.
        Assert.Equal({"PARCELA NÃO ENCONTARADA", "PARCELA NÃO ENCONTARADA"}, Dialogs.Messages)
        Assert.Equal({"desconhecido", CODIGO}, estados)
        ' After both failed queries, SIGEF holds only PARCELAS: the deleted helper is gone and no
        ' CSV was written.
        Assert.Equal({"PARCELAS"}, Directory.GetFileSystemEntries(SIGEF).Select(Function(p) Path.GetFileName(p)))
        ' SAIR gives 2 while keeping the last code typed.
        Assert.Equal(Tuple.Create(2, CODIGO), r)
    End Sub

    ''' <summary>
    ''' Holds the argument that Abrir intercepted.
    ''' </summary>
    Private Shared Endereco As String

    ''' <summary>
    ''' A Harmony prefix. Returning False skips the real Process.Start, so no browser opens and the
    ''' caller receives __result.
    ''' </summary>
    Private Shared Function Abrir(fileName As String, ByRef __result As Process) As Boolean
        Endereco = fileName
        __result = Nothing
        Return False
    End Function

    <Fact>
    Public Sub VISUALIZAR_StartsTheSigefPageOfTheSavedCode()
        Gravar("A")
        Csv("A", "informa", "vertices", "limites")
        Dim h As New HarmonyLib.Harmony("memorialincra002.tests")
        ' Only the Start(String) overload is patched.
        h.Patch(GetType(Process).GetMethod("Start", {GetType(String)}), New HarmonyLib.HarmonyMethod(GetType(PARCELASIGEFTests), NameOf(Abrir)))
        Try
            Endereco = Nothing
            Chamar(False,
                Sub(f)
                    CType(f, FormPARCELASIGEF).BTVISUALIZAR.PerformClick()
                    CType(f, FormPARCELASIGEF).BTSAIR.PerformClick()
                End Sub)
        Finally
            ' Unpatched in Finally, so a failing assertion still leaves Process.Start intact for
            ' the other tests.
            h.UnpatchAll("memorialincra002.tests")
        End Try
        ' The SIGEF detail page address must end with the saved code A and a slash.
        Assert.Equal("https://sigef.incra.gov.br/geo/parcela/detalhe/A/", Endereco)
    End Sub

    <Fact>
    Public Sub FPARCELASIGEFCSV_RerunsHelperForSavedCode_1WithFilesElse0()
        Instalar()
        Dim importar As Action(Of Form) = Sub(f) CType(f, FormPARCELASIGEFCSV).BTIMPORTAR.PerformClick()
        ' The CSV variant takes the code from the registry, not from a text box. With CODIGO
        ' saved, the helper writes the files and the result is 1.
        Gravar(CODIGO)
        Assert.Equal(Tuple.Create(1, CODIGO), Chamar(True, importar))
        Assert.True(Existem(CODIGO))
        Gravar("desconhecido")
        ' An unknown saved code gives 0 but is still returned as XCODIGO.
        Assert.Equal(Tuple.Create(0, "desconhecido"), Chamar(True, importar))
    End Sub

End Class
