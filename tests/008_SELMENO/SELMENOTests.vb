Imports System.Reflection
Imports Microsoft.Win32

' CHAVEVIRTUAL (008) as cadhost runs it: the command reads IVE and IDI and opens the form, each
' script works it as a user would. The values under HKCU\Software\Valnero are the test's own (IDEV
' names a test-only key) and are put back in Dispose. The licence server is never answered.
Public Class SELMENOTests
    Implements IDisposable

    Const BASE = "Software\Valnero"
    Const IDEV = "TESTE_CHAVEVIRTUAL_008"
    ''' <summary>
    ''' Holds the user's own values, so that Dispose can restore them. Nothing means the value did
    ''' not exist.
    ''' </summary>
    ReadOnly saved As New Dictionary(Of String, Object)

    Public Sub New()
        Using k = Registry.CurrentUser.CreateSubKey(BASE)
            For Each n In {"IDEV", "IVE", "IDI"}
                ' GetValue gives Nothing for an absent value, and Dispose later deletes that value
                ' instead of restoring it.
                saved(n) = k.GetValue(n)
            Next
            ' From here on, the command looks up the device values under
            ' BASE\TESTE_CHAVEVIRTUAL_008.
            k.SetValue("IDEV", IDEV)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dim empty As Boolean
        Using k = Registry.CurrentUser.CreateSubKey(BASE)
            For Each n In saved.Keys
                ' With False as its second argument, DeleteValue does not throw when the value is
                ' already absent.
                If saved(n) Is Nothing Then k.DeleteValue(n, False) Else k.SetValue(n, saved(n))
            Next
            k.DeleteSubKeyTree(IDEV, False)
            ' The key is checked before it is closed. BASE is removed only when it has no values
            ' and no subkeys left.
            empty = k.ValueCount = 0 AndAlso k.SubKeyCount = 0
        End Using
        If empty Then Registry.CurrentUser.DeleteSubKey(BASE, False)
    End Sub

    ''' <summary>
    ''' Optional values default to empty strings, so the form opens with those fields blank.
    ''' </summary>
    Private Shared Sub Prepare(idi As String, ive As String, Optional nserie As String = "", Optional tipo As String = "", Optional email As String = "", Optional cgc As String = "")
        Using k = Registry.CurrentUser.CreateSubKey(BASE)
            k.SetValue("IDI", idi) : k.SetValue("IVE", ive)
        End Using
        Using k = Registry.CurrentUser.CreateSubKey(BASE & "\" & IDEV)
            k.SetValue("NSERIE", nserie) : k.SetValue("NTIPO", tipo) : k.SetValue("NEMAIL", email) : k.SetValue("NCGC", cgc)
        End Using
    End Sub

    ' Runs the command; script gets the form while it is shown and must close it.
    Private Shared Sub Command(script As Action(Of Form))
        ' Call lets the statement begin with New.
        Dialogs.Run(Sub() Call New Global.SELMENO.ClassCHAVEVIRTUAL().CHAVEVIRTUAL(), script)
    End Sub

    Private Shared Function Habilitar(f As Form) As String
        ' Only the boxes opened by this click are returned, joined by "|" so that several boxes
        ' can be told apart from one.
        Dialogs.Messages.Clear()
        CType(f.Controls("BTHABILITAR"), Button).PerformClick()
        Return String.Join("|", Dialogs.Messages)
    End Function

    <Fact>
    Public Sub CHAVEVIRTUAL_FillsTheFormFromTheRegistry_AndSAIRCloses()
        Prepare("BR", "V18", "T123456", "A", "a@b.example", "12345678901")
        Dim shown = False
        Command(Sub(f)
                    shown = True
                    Assert.Equal({"T123456", "A", "V18", "a@b.example", "12345678901"},
                                 {"TXTNSE", "TXTTIPO", "TXTVERSAO", "TXTEMAIL", "TXTCGC"}.Select(Function(n) f.Controls(n).Text))
                    ' The serial field takes 7 characters under V18; compare 6 under V15.
                    Assert.Equal(7, CType(f.Controls("TXTNSE"), TextBox).MaxLength)
                    CType(f.Controls("BTSAIR"), Button).PerformClick()
                End Sub)
        Assert.True(shown)
    End Sub

    <Fact>
    Public Sub HABILITAR_RefusesEachMissingFieldInItsLanguage_AndFocusesIt()
        Prepare("EN", "V18")
        Command(Sub(f)
                    ' Each tuple holds a control, a refused value, the expected message and an
                    ' accepted value. All four fields start out refused, so each click stops at
                    ' the first field still refused, in this order. Fixing that field lets the
                    ' next click reach the next field.
                    Dim steps = {("TXTNSE", "T12", "Enter Serial Number!*****", "T123456"),
                                 ("TXTTIPO", "", "Enter Type!", "A"),
                                 ("TXTEMAIL", "ab", "Enter Email!", "a@b.example"),
                                 ("TXTCGC", "1234567890", "Enter KEY!", "12345678901")}
                    For Each s In steps
                        f.Controls(s.Item1).Text = s.Item2
                    Next
                    For Each s In steps
                        Assert.Equal(s.Item3, Habilitar(f))
                        ' The refused field receives focus.
                        Assert.Same(f.Controls(s.Item1), f.ActiveControl)
                        f.Controls(s.Item1).Text = s.Item4
                    Next
                    f.Close()
                End Sub)
    End Sub

    <Fact>
    Public Sub HABILITAR_WithAllFields_IsRefusedWithoutServer_AndWritesNoProtection()
        Prepare("BR", "V18", "T123456", "A", "a@b.example", "12345678901")
        Command(Sub(f)
                    Dim m = Habilitar(f)
                    Assert.StartsWith("Não foi possivel conectar ao servidor." & vbCrLf, m)
                    ' No "|" means only one box was shown.
                    Assert.DoesNotContain("|", m)
                    Assert.True(f.Visible)
                    f.Close()
                End Sub)
        Using k = Registry.CurrentUser.OpenSubKey(BASE & "\" & IDEV)
            ' A refused request leaves none of these values under the test key.
            For Each n In {"XCHAVEV", "ITIPOPROT", "TIPOPROT", "NSERIE0", "NEMPRESA"}
                Assert.Null(k.GetValue(n))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SerialLength_IsSixThroughV15()
        Prepare("BR", "V15")
        Command(Sub(f)
                    Assert.Equal(6, CType(f.Controls("TXTNSE"), TextBox).MaxLength)
                    f.Close()
                End Sub)
    End Sub

    <Fact>
    Public Sub CGC_TakesDigitsOnly()
        Prepare("BR", "V18")
        Command(Sub(f)
                    ' OnKeyPress is protected, so it is called by reflection to raise KeyPress as
                    ' typing would. Handled being True means the character is dropped.
                    Dim keyPress = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
                    Dim handled = Function(c As Char)
                                      Dim e As New KeyPressEventArgs(c)
                                      keyPress.Invoke(f.Controls("TXTCGC"), {e})
                                      Return e.Handled
                                  End Function
                    ' Letters and "-" are dropped, while digits and backspace (ChrW(8)) get
                    ' through.
                    Assert.Equal({True, True, False, False}, {"a"c, "-"c, "7"c, ChrW(8)}.Select(handled))
                    f.Close()
                End Sub)
    End Sub

    <Theory>
    <InlineData("BR", "HABILITAR CHAVE VIRTUAL (BR)", "NÚMERO DE  SERIE", "CPF / CNPJ", "HABILITAR", "SAIR")>
    <InlineData("EN", "ENABLE VIRTUAL KEY (EN)", "SERIAL NUMBER", "KEY", "ENABLE", "GO OUT")>
    <InlineData("FR", "ACTIVER LA CLÉ VIRTUELLE (FR)", "NUMÉRO DE SÉRIE", "CLÉ", "ACTIVER", "SORTIR")>
    <InlineData("ES", "HABILITAR LLAVE VIRTUAL (ES)", "NUMERO DE SERIE", "CLAVE", "PERMITIR", "SALIR")>
    Public Sub Labels_FollowTheLanguage(idi As String, ParamArray texts As String())
        Prepare(idi, "V18")
        Command(Sub(f)
                    ' The expected texts come in this order: the form caption, Label1, Label5,
                    ' then the two buttons.
                    Assert.Equal(texts, {f.Text, f.Controls("Label1").Text, f.Controls("Label5").Text, f.Controls("BTHABILITAR").Text, f.Controls("BTSAIR").Text})
                    f.Close()
                End Sub)
    End Sub

End Class
