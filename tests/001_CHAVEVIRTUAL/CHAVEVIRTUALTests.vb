Imports System.Reflection
Imports Microsoft.Win32

' CHAVEVIRTUAL as cadhost runs it: the command opens the form, each script works it as a user would.
' The values under HKCU\Software\Valnero are the test's own (IDEV names a test-only key) and are put
' back in Dispose. The licence server is never answered: no test gets a yes.
Public Class CHAVEVIRTUALTests
    Implements IDisposable

    ''' <summary>
    ''' The base key under HKCU that CHAVEVIRTUAL reads IVE from. The constructor and Dispose open
    ''' it with CreateSubKey, which also creates it when it is absent.
    ''' </summary>
    Const BASE = "Software\Valnero"
    ''' <summary>
    ''' This value is written to IDEV in the base key. It is also the name of the subkey that
    ''' Prepare fills, and Dispose deletes that whole subkey.
    ''' </summary>
    Const IDEV = "TESTE_CHAVEVIRTUAL_001"
    ''' <summary>
    ''' The earlier IDEV and IVE values, or Nothing where a value did not exist. xUnit makes a new
    ''' instance for each test, so each test snapshots and restores on its own.
    ''' </summary>
    ReadOnly saved As New Dictionary(Of String, Object)

    Public Sub New()
        Using k = Registry.CurrentUser.CreateSubKey(BASE)
            For Each n In {"IDEV", "IVE"}
                ' GetValue gives Nothing for a missing value, and that Nothing later makes Dispose
                ' delete the value instead of writing it back.
                saved(n) = k.GetValue(n)
            Next
            ' This is written before any test runs, so IDEV names the subkey that Prepare writes
            ' the serial, type, email and CGC into.
            k.SetValue("IDEV", IDEV)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' It is computed while k is still open, but the base key itself is deleted only after the
        ' Using has closed that handle.
        Dim empty As Boolean
        Using k = Registry.CurrentUser.CreateSubKey(BASE)
            For Each n In saved.Keys
                ' The False argument makes DeleteValue ignore a value that is already gone.
                If saved(n) Is Nothing Then k.DeleteValue(n, False) Else k.SetValue(n, saved(n))
            Next
            ' Removes the test subkey with everything Prepare or the form wrote into it. A missing
            ' subkey is not an error.
            k.DeleteSubKeyTree(IDEV, False)
            empty = k.ValueCount = 0 AndAlso k.SubKeyCount = 0
        End Using
        ' The base key is deleted only when nothing is left in it. A machine that never had the
        ' key ends without one, and a key that still holds other data is kept.
        If empty Then Registry.CurrentUser.DeleteSubKey(BASE, False)
    End Sub

    ''' <summary>
    ''' The optional fields default to empty strings, so Prepare("V18") writes all four test-subkey
    ''' values as empty.
    ''' </summary>
    Private Shared Sub Prepare(ive As String, Optional nserie As String = "", Optional tipo As String = "", Optional email As String = "", Optional cgc As String = "")
        Using k = Registry.CurrentUser.CreateSubKey(BASE)
            k.SetValue("IVE", ive)
        End Using
        Using k = Registry.CurrentUser.CreateSubKey(BASE & "\" & IDEV)
            k.SetValue("NSERIE", nserie) : k.SetValue("NTIPO", tipo) : k.SetValue("NEMAIL", email) : k.SetValue("NCGC", cgc)
        End Using
    End Sub

    ' Runs the command; script gets the form while it is shown and must close it.
    Private Shared Sub Command(script As Action(Of Form))
        ' CHAVEVIRTUAL blocks in ShowDialog until the script closes the form, so every script must
        ' end with SAIR or Close.
        Dialogs.Run(Sub() Call New Global.CHAVEVIRTUAL.ClassCHAVEVIRTUAL().CHAVEVIRTUAL(), script)
    End Sub

    Private Shared Function Habilitar(f As Form) As String
        ' Cleared first, so the joined result holds only the messages raised by this one click. An
        ' empty string means no message was shown.
        Dialogs.Messages.Clear()
        CType(f.Controls("BTHABILITAR"), Button).PerformClick()
        Return String.Join("|", Dialogs.Messages)
    End Function

    <Fact>
    Public Sub CHAVEVIRTUAL_FillsTheFormFromTheRegistry_AndSAIRCloses()
        Prepare("V18", "T123456", "A", "a@b.example", "12345678901")
        Dim shown = False
        Command(Sub(f)
                    shown = True
                    ' The expected texts line up with the control names by position: serial, type,
                    ' the version taken from IVE, email, and CGC.
                    Assert.Equal({"T123456", "A", "V18", "a@b.example", "12345678901"},
                                 {"TXTNSE", "TXTTIPO", "TXTVERSAO", "TXTEMAIL", "TXTCGC"}.Select(Function(n) f.Controls(n).Text))
                    ' With IVE "V18" the serial box takes 7 characters. Compare
                    ' SerialLength_IsSixBeforeV16, where "V15" gives 6.
                    Assert.Equal(7, CType(f.Controls("TXTNSE"), TextBox).MaxLength)
                    CType(f.Controls("BTSAIR"), Button).PerformClick()
                End Sub)
        Assert.True(shown)
    End Sub

    <Fact>
    Public Sub HABILITAR_RefusesEachMissingField_AndFocusesIt()
        Prepare("V18")
        Command(Sub(f)
                    ' Each tuple holds the control, a bad value, the expected refusal and a good
                    ' value. For example, "T12" is 3 characters, short of the 7 allowed.
                    Dim steps = {("TXTNSE", "T12", "Informe o Numero de Serie!*****", "T123456"),
                                 ("TXTTIPO", "", "Informe o Tipo!", "A"),
                                 ("TXTEMAIL", "ab", "Informe o Email!", "a@b.example"),
                                 ("TXTCGC", "1234567890", "Informe o CPF ou CNPJ!", "12345678901")}
                    For Each s In steps
                        f.Controls(s.Item1).Text = s.Item2
                    Next
                    ' All four fields start bad and are fixed one at a time in this order. Each
                    ' click therefore proves that this field is checked before the fields after
                    ' it.
                    For Each s In steps
                        Assert.Equal(s.Item3, Habilitar(f))
                        Assert.Same(f.Controls(s.Item1), f.ActiveControl)
                        f.Controls(s.Item1).Text = s.Item4
                    Next
                    f.Close()
                End Sub)
    End Sub

    <Fact>
    Public Sub HABILITAR_WithAllFields_IsRefusedWithoutServer_AndWritesNoProtection()
        Prepare("V18", "T123456", "A", "a@b.example", "12345678901")
        Command(Sub(f)
                    ' No server answers, so the click ends in this refusal and the form stays
                    ' open.
                    Assert.Equal("Não foi possivel conectar ao servidor!", Habilitar(f))
                    Assert.True(f.Visible)
                    f.Close()
                End Sub)
        Using k = Registry.CurrentUser.OpenSubKey(BASE & "\" & IDEV)
            ' After the refusal, none of these values may exist in the test subkey.
            For Each n In {"XCHAVEV", "ITIPOPROT", "TIPOPROT", "NSERIE0", "NEMPRESA"}
                Assert.Null(k.GetValue(n))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SerialLength_IsSixBeforeV16()
        Prepare("V15")
        Command(Sub(f)
                    Assert.Equal(6, CType(f.Controls("TXTNSE"), TextBox).MaxLength)
                    f.Close()
                End Sub)
    End Sub

    <Fact>
    Public Sub CGC_TakesDigitsOnly()
        Prepare("V18")
        Command(Sub(f)
                    ' OnKeyPress is protected on Control, so it is reached by reflection. Invoking
                    ' it on TXTCGC runs the form's KeyPress handling as typing would, and Handled
                    ' = True means the character was rejected.
                    Dim keyPress = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
                    Dim handled = Function(c As Char)
                                      Dim e As New KeyPressEventArgs(c)
                                      keyPress.Invoke(f.Controls("TXTCGC"), {e})
                                      Return e.Handled
                                  End Function
                    ' Letters and "-" are rejected, while digits and backspace (ChrW(8)) pass.
                    Assert.Equal({True, True, False, False}, {"a"c, "-"c, "7"c, ChrW(8)}.Select(handled))
                    f.Close()
                End Sub)
    End Sub

End Class
