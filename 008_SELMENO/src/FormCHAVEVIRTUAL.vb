Imports gmap.sodbd
Imports Microsoft.Win32
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.Odbc
Imports System.Math
Imports gmap.PublicCLASS
Imports System.Data.OleDb
Imports gmdb.SODbd.SYSTEMcmdb
Imports gmdb.SODbd
Imports System.Net

Public Class FormCHAVEVIRTUAL

    ''' <summary>
    ''' Runs once when the form opens. It picks captions by the language code in XIDI, fills the
    ''' fields from what an earlier activation saved in the current user's registry, and sizes the
    ''' serial box from the version number. A code other than BR, EN, FR or ES matches no case, so
    ''' the designer captions stay as they are.
    ''' </summary>
    Private Sub FormCHAVEVIRTUAL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Select Case XIDI
            Case "BR"
                Me.Text = "HABILITAR CHAVE VIRTUAL (BR)"
                Label1.Text = "NÚMERO DE  SERIE"
                Label3.Text = "VERSÃO"
                Label4.Text = "EMAIL"
                Label5.Text = "CPF / CNPJ"
                BTHABILITAR.Text = "HABILITAR"
                BTSAIR.Text = "SAIR"
                LBLAGUARDE.Text = "AGUARDE..."
            Case "EN"
                Me.Text = "ENABLE VIRTUAL KEY (EN)"
                Label1.Text = "SERIAL NUMBER"
                Label3.Text = "VERSION"
                Label4.Text = "EMAIL"
                Label5.Text = "KEY"
                BTHABILITAR.Text = "ENABLE"
                BTSAIR.Text = "GO OUT"
                LBLAGUARDE.Text = "HOLD..."
            Case "FR"
                Me.Text = "ACTIVER LA CLÉ VIRTUELLE (FR)"
                Label1.Text = "NUMÉRO DE SÉRIE"
                Label3.Text = "VERSION"
                Label4.Text = "E-MAIL"
                Label5.Text = "CLÉ"
                BTHABILITAR.Text = "ACTIVER"
                BTSAIR.Text = "SORTIR"
                LBLAGUARDE.Text = "TENIR..."
            Case "ES"
                Me.Text = "HABILITAR LLAVE VIRTUAL (ES)"
                Label1.Text = "NUMERO DE SERIE"
                Label3.Text = "VERSIÓN"
                Label4.Text = "EMAIL"
                Label5.Text = "CLAVE"
                BTHABILITAR.Text = "PERMITIR"
                BTSAIR.Text = "SALIR"
                LBLAGUARDE.Text = "RETENER..."
        End Select
        '===============================================================================================================
        Dim REGedit As Microsoft.Win32.RegistryKey
        ' CreateSubKey opens the key when it exists and creates it otherwise, so the read below
        ' does not fail on a machine where nothing was stored yet. The key is closed right after
        ' so the handle is not held while the form is open.
        REGedit = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\VALNERO")
        ' GetValue is called without a default, so when no IDEV value exists it yields Nothing
        ' rather than an empty string. XIDEV then becomes the last part of the per-device key path
        ' built below.
        XIDEV = REGedit.GetValue("IDEV")                                                                             'carregando o IDEV salvo no REGEDIT
        REGedit.Close()
        '-------------------------------------------------------------------------------------------------------------
        Dim REGeditMCC As Microsoft.Win32.RegistryKey
        ' The per-device key holds the four values that the enable button writes, so a second
        ' visit to this form shows what the user typed last time.
        REGeditMCC = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\Valnero\\" + XIDEV)
        ' Each of these reads passes "" as its default, so a missing value leaves its box empty
        ' instead of raising an error.
        TXTNSE.Text = REGeditMCC.GetValue("NSERIE", "")                                                              'carregando o NSERIE salvo no REGEDIT
        TXTTIPO.Text = REGeditMCC.GetValue("NTIPO", "")                                                              'carregando o NTIPO salvo no REGEDIT
        ' The version box is not read from the registry; it always shows XIVE, which is also the
        ' value compared with the server's version later.
        TXTVERSAO.Text = XIVE                                                                                        'carregando a XIVE
        TXTEMAIL.Text = REGeditMCC.GetValue("NEMAIL", "")                                                            'carregando o NEMAIL salvo no REGEDIT
        TXTCGC.Text = REGeditMCC.GetValue("NCGC", "")                                                                'carregando o NCGC salvo no REGEDIT
        REGeditMCC.Close()
        '-------------------------------------------------------------------------------------------------------------
        Dim NUMERO As Integer
        ' Mid with start 2 drops the first character, and the rest is converted implicitly to
        ' Integer; for example an XIVE of "V16" gives "16" and then 16. A remainder that is not a
        ' number makes this conversion throw.
        NUMERO = Mid(XIVE, 2)                                                                                        '" 06....99"
        ' Versions above 15 take a seven-character serial and a wider box, and 15 and below take
        ' six. With 16 the limit is 7 and the width 160, and with 15 it is 6 and 140. This limit
        ' also drives the auto-advance in TXTNSE_TextChanged.
        If NUMERO > 15 Then
            TXTNSE.MaxLength = 7
            TXTNSE.Width = 160
        Else
            TXTNSE.MaxLength = 6
            TXTNSE.Width = 140
        End If
        ' Puts the cursor in the serial box so typing can start at once.
        TXTNSE.Focus()
    End Sub

    ''' <summary>
    ''' Closes the form without saving anything or contacting the server.
    ''' </summary>
    Private Sub BTSAIR_Click(sender As Object, e As EventArgs) Handles BTSAIR.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter moves on to the type box, giving a keyboard-only path through the fields: serial,
    ''' type, email, CGC, then the enable button.
    ''' </summary>
    Private Sub TXTNSE_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTNSE.KeyPress
        If e.KeyChar = Chr(13) Then TXTTIPO.Focus()
    End Sub

    ''' <summary>
    ''' Once the serial reaches the MaxLength chosen at load (6 or 7), focus jumps to the type box
    ''' without Enter. Equals needs an exact match, and MaxLength keeps typed text from going beyond
    ''' it.
    ''' </summary>
    Private Sub TXTNSE_TextChanged(sender As Object, e As EventArgs) Handles TXTNSE.TextChanged
        If TXTNSE.TextLength.Equals(TXTNSE.MaxLength) Then TXTTIPO.Focus()
    End Sub

    ''' <summary>
    ''' Enter moves from the type box to the email box, continuing the same keyboard path.
    ''' </summary>
    Private Sub TXTTIPO_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTTIPO.KeyPress
        If e.KeyChar = Chr(13) Then TXTEMAIL.Focus()
    End Sub

    ''' <summary>
    ''' Same auto-advance as the serial box, compared against whatever MaxLength the type box has.
    ''' </summary>
    Private Sub TXTTIPO_TextChanged(sender As Object, e As EventArgs) Handles TXTTIPO.TextChanged
        If TXTTIPO.TextLength.Equals(TXTTIPO.MaxLength) Then TXTEMAIL.Focus()
    End Sub

    Private Sub TXTEMAIL_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTEMAIL.KeyPress
        Dim KEYASCII As Integer
        KEYASCII = Asc(UCase(Chr(KEYASCII)))
        ' Enter here ends on the CGC box: both Focus calls run in order, so the second one, to
        ' TXTCGC, is where the cursor stays.
        If e.KeyChar = Chr(13) Then BTHABILITAR.Focus()
        If e.KeyChar = Chr(13) Then TXTCGC.Focus()
    End Sub

    ''' <summary>
    ''' Filters the CGC box to digits, Backspace, Enter and space by asking SoNumeros about each
    ''' key; any other key is swallowed.
    ''' </summary>
    Private Sub TXTCGC_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCGC.KeyPress
        Dim KEYASCII As Short = Asc(e.KeyChar)
        KEYASCII = SoNumeros(KEYASCII)
        ' SoNumeros returns 0 for a refused key, and setting Handled stops that character from
        ' reaching the text box. Example: typing "A" gives 65, SoNumeros returns 0, and nothing is
        ' inserted.
        If KEYASCII = 0 Then e.Handled = True
        ' Enter passes the filter because 13 is whitelisted, then moves focus to the enable
        ' button, so a second Enter can press it.
        If e.KeyChar = Chr(13) Then BTHABILITAR.Focus()
    End Sub

    ''' <summary>
    ''' Returns the key code when the key is allowed and 0 when it is not. InStr gives the position
    ''' of the character in the digit string, or 0 when it is absent, which settles digits. The
    ''' Select then lets three control keys through whatever InStr said. Example: "7" is code 55 and
    ''' is found at position 7, so 55 is returned. Backspace is code 8 and is not found, so it first
    ''' becomes 0, and the Select then sets it back to 8.
    ''' </summary>
    Function SoNumeros(ByVal Keyascii As Short) As Short
        If InStr("1234567890", Chr(Keyascii)) = 0 Then SoNumeros = 0 Else SoNumeros = Keyascii
        Select Case Keyascii
            Case 8         'Backspace
                SoNumeros = Keyascii
            Case 13        'Enter
                SoNumeros = Keyascii
            Case 32        'Espaco
                SoNumeros = Keyascii
        End Select
    End Function

    ''' <summary>
    ''' Checks the four fields in order and stops at the first one that fails, with a message and
    ''' focus on that field. It then saves them to the registry, fetches the record for the serial
    ''' from the server through SUB_JSON, and compares the server's type, version, email and CGC
    ''' with what was entered. Only when all four match is the key treated as enabled and the form
    ''' closed.
    ''' </summary>
    Private Sub BTHABILITAR_Click(sender As Object, e As EventArgs) Handles BTHABILITAR.Click
        ' LX collects the outcome of the comparisons: it is set True once the server returns a
        ' record, and any mismatch sets it False.
        Dim LX As Boolean
        ''----------------------------------------------------------------------------------------------------------------------
        If Len(TXTNSE.Text) < 6 And Mid(TXTNSE.Text, 1, 1) = "T" Then
            'registrar
            Select Case XIDI
                ' The serial check rejects only when both parts hold: fewer than 6 characters and
                ' a first character "T". For example "T123" is refused, while "12345" or "T123456"
                ' pass on to the next check.
                Case "BR"
                    MsgBox("Informe o Numero de Serie!*****", vbQuestion, "CHAVE VIRTUAL")
                Case "EN"
                    MsgBox("Enter Serial Number!*****", vbQuestion, "VIRTUAL KEY")
                Case "FR"
                    MsgBox("Entrez le numéro de série !*****", vbQuestion, "CLÉ VIRTUELLE")
                Case "ES"
                    MsgBox("¡Ingrese el número de serie! *****", vbQuestion, "CLAVE VIRTUAL")
            End Select
            ' Focus goes back to the field that failed so the user can correct it and press the
            ' button again.
            TXTNSE.Focus()
            Exit Sub
        End If
        ''----------------------------------------------------------------------------------------------------------------------
        If Len(TXTTIPO.Text) < 1 Then
            'registrar
            Select Case XIDI
                Case "BR"
                    MsgBox("Informe o Tipo!", vbQuestion, "CHAVE VIRTUAL")
                Case "EN"
                    MsgBox("Enter Type!", vbQuestion, "VIRTUAL KEY")
                Case "FR"
                    MsgBox("Entrez le type !", vbQuestion, "CLÉ VIRTUELLE")
                Case "ES"
                    MsgBox("Enter Type!", vbQuestion, "VIRTUAL KEY")
            End Select
            ' The type needs only one character to pass.
            TXTTIPO.Focus()
            Exit Sub
        End If
        ''----------------------------------------------------------------------------------------------------------------------
        If Len(TXTEMAIL.Text) < 3 Then
            'registrar
            Select Case XIDI
                Case "BR"
                    MsgBox("Informe o Email!", vbQuestion, "CHAVE VIRTUAL")
                Case "EN"
                    MsgBox("Enter Email!", vbQuestion, "VIRTUAL KEY")
                Case "FR"
                    MsgBox("Entrez l'e-mail !", vbQuestion, "CLÉ VIRTUELLE")
                Case "ES"
                    MsgBox("Enter Email!", vbQuestion, "VIRTUAL KEY")
            End Select
            ' An email of three or more characters passes; its form is not checked here, only
            ' later against the server's value.
            TXTEMAIL.Focus()
            Exit Sub
        End If
        ''----------------------------------------------------------------------------------------------------------------------
        If Len(TXTCGC.Text) < 11 Then
            'registrar
            Select Case XIDI
                Case "BR"
                    MsgBox("Informe o CPF ou CNPJ ou NIF!", vbQuestion, "CHAVE VIRTUAL")
                Case "EN"
                    MsgBox("Enter KEY!", vbQuestion, "VIRTUAL KEY")
                Case "FR"
                    MsgBox("Entrez la CLÉ !", vbQuestion, "CLÉ VIRTUELLE")
                Case "ES"
                    MsgBox("¡Introduzca CLAVE!", vbQuestion, "CLAVE VIRTUAL")
            End Select
            ' Eleven characters is the minimum here, and since the key filter lets spaces through,
            ' spaces count toward these eleven.
            TXTCGC.Focus()
            Exit Sub
        End If

        '------------------------------------------------------------------------------------------------------------
        Dim REGEDIT As Microsoft.Win32.RegistryKey
        '=============================================================================================================================================================
        REGEDIT = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\Valnero\\" + XIDEV, RegistryKeyPermissionCheck.ReadWriteSubTree)
        ' The values are written before the server is asked, so they are kept for the next opening
        ' of the form even when the activation below fails. ReadWriteSubTree opens the key for
        ' writing.
        REGEDIT.SetValue("NSERIE", TXTNSE.Text)                                             'NOVO
        REGEDIT.SetValue("NTIPO", TXTTIPO.Text)                                             'NOVO
        REGEDIT.SetValue("NEMAIL", TXTEMAIL.Text)
        REGEDIT.SetValue("NCGC", TXTCGC.Text)
        REGEDIT.Close()                                                                                              ' Do not forget to close
        ' ---------------------------------------------------------------------------------------------------------------------------------------------------------------
        LBLAGUARDE.Visible = True
        ' These copies are what the server's answer is compared with below.
        XNSERIE = TXTNSE.Text                                                        'para validacao com deviceKEY
        XTIPO = TXTTIPO.Text                                                         'para validacao com deviceKEY
        XVERSAO = XIVE                                                               'para validacao com deviceKEY
        XEMAIL = TXTEMAIL.Text                                                       'para validacao com deviceKEY
        XCGC = TXTCGC.Text                                                           'para validacao com deviceKEY
        ' SUB_JSON blocks until the server answers, the 15 second timeout passes or an error
        ' occurs. Afterwards JSON holds the response body, or "" when anything failed. In that
        ' case SUB_JSON has already shown its message and cleared the V values, and this handler
        ' does nothing more.
        SUB_JSON()                                      'conectando, buscando o JSON e desmembrando
        LBLAGUARDE.Visible = False
        LX = False
        If Len(JSON) > 0 Then
            ' Parses the body as a JSON object. An object with no properties counts as an unknown
            ' serial and goes to the "not found" branch at the end.
            Dim JSONobj = Newtonsoft.Json.Linq.JObject.Parse(JSON)
            If JSONobj.COUNT > 0 Then
                LX = True
                ' The server's fields are copied into the shared V variables, which the rest of
                ' the program can read once the form closes.
                VNSERIE = JSONobj.Item("nserie").ToString()
                VTIPO = JSONobj.Item("tipo").ToString()
                ' VNSERIE0 joins serial and type with nothing between them; for example serial
                ' "123456" and type "A" give "123456A".
                VNSERIE0 = VNSERIE & VTIPO
                VVERSAO = JSONobj.Item("versao").ToString()
                VCLIENTE = JSONobj.Item("cliente").ToString().Trim
                VUF = JSONobj.Item("uf").ToString()
                ' The server's CGC goes through SomenteNumeros before it is compared with XCGC as
                ' typed.
                VCGC = SomenteNumeros(JSONobj.Item("cgc").ToString())
                VEMAIL = JSONobj.Item("email").ToString()
                '================================================================================================================================================
                If XTIPO = VTIPO Then
                Else
                    ' Each of the four comparisons runs even when an earlier one failed, so
                    ' several mismatch messages can appear in a row before the final "not enabled"
                    ' message.
                    Select Case XIDI
                        Case "BR"
                            MsgBox("TIPO=" & XTIPO & vbCrLf & vbCrLf & "*** INVALIDO ***", vbExclamation, "CHAVE VIRTUAL")
                        Case "EN"
                            MsgBox("TYPE=" & XTIPO & vbCrLf & vbCrLf & "*** INVALID ***", vbExclamation, "VIRTUAL KEY")
                        Case "FR"
                            MsgBox("TYPE=" & XTIPO & vbCrLf & vbCrLf & "*** INVALID ***", vbExclamation, "CLÉ VIRTUELLE")
                        Case "ES"
                            MsgBox("TYPE =" & XTIPO & vbCrLf & vbCrLf & "*** INVALID ***", vbExclamation, "VIRTUAL KEY")
                    End Select
                    LX = False
                End If
                '================================================================================================================================================
                If XVERSAO = VVERSAO Then
                Else
                    Select Case XIDI
                        Case "BR"
                            MsgBox("VERSÃO=" & XVERSAO & vbCrLf & vbCrLf & "*** INVALIDO ***", vbExclamation, "CHAVE VIRTUAL")
                        Case "EN"
                            MsgBox("VERSION=" & XVERSAO & vbCrLf & vbCrLf & "*** INVALID ***", vbExclamation, "VIRTUAL KEY")
                        Case "FR"
                            MsgBox("VERSION=" & XVERSAO & vbCrLf & vbCrLf & "*** INVALIDE ***", vbExclamation, "CLÉ VIRTUELLE")
                        Case "ES"
                            MsgBox("VERSION =" & XVERSAO & vbCrLf & vbCrLf & "*** INVALID ***", vbExclamation, "VIRTUAL KEY")
                    End Select
                    LX = False
                End If
                '================================================================================================================================================
                If XEMAIL = VEMAIL Then
                Else
                    ' The server sends "X" as the email when none is registered for the serial.
                    ' That case asks the user to request registration instead of reporting a wrong
                    ' email.
                    If VEMAIL = "X" Then
                        Select Case XIDI
                            Case "BR"
                                MsgBox("Não há Email cadastrado!" & vbCrLf &
                                   "Envie email para:" & vbCrLf &
                                   ">>> suporte@licencas.example <<<" & vbCrLf &
                                   "solicitando o cadastro em nosso servidor" & vbCrLf &
                                   "Informe tambem o número de série.", vbExclamation, "CHAVE VIRTUAL")
                            Case "EN"
                                MsgBox("There is no Email registered!" & vbCrLf &
                                   "Send email to:" & vbCrLf &
                                   ">>> suporte@licencas.example <<<" & vbCrLf &
                                   "requesting registration on our server" & vbCrLf &
                                   "Also inform the serial number.", vbExclamation, "VIRTUAL KEY")
                            Case "FR"
                                MsgBox("Il n'y a pas d'email enregistré !" & vbCrLf &
                                   "Envoyer un e-mail à :" & vbCrLf &
                                   ">>> suporte@licencas.example <<<" & vbCrLf &
                                   "demande d'enregistrement sur notre serveur" & vbCrLf &
                                   "Informez également le numéro de série.", vbExclamation, "CLÉ VIRTUELLE")
                            Case "ES"
                                MsgBox("¡No hay ningún correo electrónico registrado!" & vbCrLf &
                                   "Enviar correo electrónico a:" & vbCrLf &
                                   ">>> suporte@licencas.example <<<" & vbCrLf &
                                   "solicitando registro en nuestro servidor" & vbCrLf &
                                   "Informar también el número de serie", vbExclamation, "LLAVE VIRTUAL")
                        End Select
                    Else
                        Select Case XIDI
                            Case "BR"
                                MsgBox("EMAIL=" & XEMAIL & vbCrLf & vbCrLf & "*** INVALIDO ***", vbCritical, "CHAVE VIRTUAL")
                            Case "EN"
                                MsgBox("EMAIL=" & XEMAIL & vbCrLf & vbCrLf & "*** INVALID ***", vbCritical, "VIRTUAL KEY")
                            Case "FR"
                                MsgBox("EMAIL=" & XEMAIL & vbCrLf & vbCrLf & "*** INVALID ***", vbCritical, "CLÉ VIRTUELLE")
                            Case "ES"
                                MsgBox("EMAIL =" & XEMAIL & vbCrLf & vbCrLf & "*** INVALID ***", vbCritical, "VIRTUAL KEY")
                        End Select
                    End If
                    ' Either email branch counts as a failure, so even a serial with no registered
                    ' email cannot be enabled.
                    LX = False
                End If
                '================================================================================================================================================
                If XCGC = VCGC Then
                Else
                    ' An empty server CGC, after SomenteNumeros, means none is registered, and
                    ' gets the registration message rather than the "invalid" one.
                    If VCGC = "" Then
                        Select Case XIDI
                            Case "BR"
                                MsgBox("Não há CPF ou CNPJ ou NIF cadastrado!" & vbCrLf &
                                   "Envie email para:" & vbCrLf &
                                   ">>> suporte@licencas.example <<<" & vbCrLf &
                                   "solicitando o cadastro em nosso servidor" & vbCrLf &
                                   "Informe tambem o número de série.", vbExclamation, "CHAVE VIRTUAL")
                            Case "EN"
                                MsgBox("There is no KEY registered!" & vbCrLf &
                                   "Send email to:" & vbCrLf &
                                   ">>> suporte@licencas.example <<<" & vbCrLf &
                                   "requesting registration on our server" & vbCrLf &
                                   "Also inform the serial number.", vbExclamation, "VIRTUAL KEY")
                            Case "FR"
                                MsgBox("Il n'y a pas de CLÉ enregistrée !" & vbCrLf &
                                   "Envoyer un e-mail à :" & vbCrLf &
                                   ">>> suporte@licencas.example <<<" & vbCrLf &
                                   "demande d'enregistrement sur notre serveur" & vbCrLf &
                                   "Informez également le numéro de série.", vbExclamation, "CLÉ VIRTUELLE")
                            Case "ES"
                                MsgBox("¡No hay ninguna LLAVE registrada!" & vbCrLf &
                                   "Enviar correo electrónico a:" & vbCrLf &
                                   ">>> suporte@licencas.example <<<" & vbCrLf &
                                   "solicitando registro en nuestro servidor" & vbCrLf &
                                   "Informar también el número de serie", vbExclamation, "LLAVE VIRTUAL")
                        End Select
                    Else
                        Select Case XIDI
                            Case "BR"
                                MsgBox("CPF / CNPJ / NIF =" & XCGC & " INVALIDO!", vbCritical, "CHAVE VIRTUAL")
                            Case "EN"
                                MsgBox("KEY=" & XCGC & " INVALID!", vbCritical, "VIRTUAL KEY")
                            Case "FR"
                                MsgBox("CLÉ=" & XCGC & " INVALIDE !", vbCritical, "CLÉ VIRTUELLE")
                            Case "ES"
                                MsgBox("CLAVE =" & XCGC & "¡NO VÁLIDO!", vbCritical, "CLAVE VIRTUAL")
                        End Select
                    End If
                    ' As with the email, both CGC branches leave the activation refused.
                    LX = False
                End If
                '==========================================================================================================
                If LX = True Then
                    ' LX is still True only when the server returned a record and type, version,
                    ' email and CGC all matched.
                    Select Case XIDI
                        Case "BR"
                            MsgBox("HABILITADO COM SUCESSO PARA:" & vbCrLf & vbCrLf & ">>> " & VCLIENTE & " <<<", vbOKOnly, "CHAVE VIRTUAL")
                        Case "EN"
                            MsgBox("SUCCESSFUL ENABLED FOR:" & vbCrLf & vbCrLf & ">>> " & VCLIENTE & " <<<", vbOKOnly, "VIRTUAL KEY")
                        Case "FR"
                            MsgBox("ACTIVÉ AVEC SUCCÈS POUR :" & vbCrLf & vbCrLf & ">>> " & VCLIENTE & " <<<", vbOKOnly, "CLÉ VIRTUELLE")
                        Case "ES"
                            MsgBox("EXITOSO HABILITADO PARA:" & vbCrLf & vbCrLf & ">>>" & VCLIENTE & "<<<", vbOKOnly, "CLAVE VIRTUAL")
                    End Select
                    ' Closing here leaves the V values filled, since they now describe the enabled
                    ' key.
                    Me.Close()
                Else
                    LX = False
                    ' On any mismatch the V values are cleared after the message, so no server
                    ' data from a refused activation stays in the shared variables.
                    Select Case XIDI
                        Case "BR"
                            MsgBox("NÃO HABILITADO!", vbCritical, "CHAVE VIRTUAL")
                        Case "EN"
                            MsgBox("NOT ENABLED!", vbCritical, "VIRTUAL KEY")
                        Case "FR"
                            MsgBox("NON ACTIVÉ !", vbCritical, "CLÉ VIRTUELLE")
                        Case "ES"
                            MsgBox("¡NO HABILITADO!", vbCritical, "CLAVE VIRTUAL")
                    End Select
                    '-----------------------------------------------
                    VNSERIE = ""
                    VTIPO = ""
                    VVERSAO = ""
                    VCLIENTE = ""
                    VUF = ""
                    VCGC = ""
                    VEMAIL = ""
                    '-----------------------------------------------
                End If
            Else
                LX = False
                Select Case XIDI
                    Case "BR"
                        MsgBox("NUMERO DE SERIE NÃO ENCONTRADO!", vbQuestion, "CHAVE VIRTUAL")
                    Case "EN"
                        MsgBox("SERIAL NUMBER NOT FOUND!", vbQuestion, "VIRTUAL KEY")
                    Case "FR"
                        MsgBox("NUMÉRO DE SÉRIE NON TROUVÉ !", vbQuestion, "CLÉ VIRTUELLE")
                    Case "ES"
                        MsgBox("¡NÚMERO DE SERIE NO ENCONTRADO! ", vbQuestion, " CLAVE VIRTUAL ")
                End Select
                '-----------------------------------------------
                VNSERIE = ""
                ' Same clearing as above, here for a server answer that was an empty object.
                VTIPO = ""
                VVERSAO = ""
                VCLIENTE = ""
                VUF = ""
                VCGC = ""
                VEMAIL = ""
                '-----------------------------------------------
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks the licensing server for the record of the serial in TXTNSE and leaves the raw response
    ''' text in the shared JSON variable. Any exception ends in the Catch, which sets JSON to "",
    ''' shows a connection message and clears the V values. That includes a timeout, a failed
    ''' connection, or a non-success HTTP status, which GetResponse raises as a WebException.
    ''' </summary>
    Private Sub SUB_JSON()
        Try
            Dim url0 = "https://licencas.example/apiconregistro/" & TXTNSE.Text
            Dim req As HttpWebRequest = HttpWebRequest.Create(url0)
            ' Timeout is in milliseconds, so 15000 limits the wait for the response to 15 seconds.
            req.Timeout = 15000   'MAX 15 segundos para connectar servidor
            Dim resposta As HttpWebResponse = req.GetResponse()
            Dim corpo As IO.Stream = resposta.GetResponseStream()
            Dim leitor As New IO.StreamReader(corpo)
            Dim string1 As String = leitor.ReadToEnd
            ' The whole body is stored as it came; parsing and the field checks happen in
            ' BTHABILITAR_Click.
            JSON = string1
            leitor.Close()
            resposta.Close()
        Catch
            ' An empty JSON is the signal BTHABILITAR_Click uses to skip parsing.
            JSON = ""
            Select Case XIDI
                Case "BR"
                    MsgBox("Não foi possivel conectar ao servidor." & vbCrLf &
                    "Solicite suporte pelo email: suporte@licencas.example" & vbCrLf &
                    "Clique em OK e depois em SAIR. " & vbCrLf &
                    "Teste digitar na linha de comandos: CHAVEVIRTUAL", vbInformation, "CHAVE VIRTUAL")
                Case "EN"
                    MsgBox("Não foi possivel conectar ao servidor." & vbCrLf &
                    "Solicite suporte pelo email: suporte@licencas.example", vbInformation, "CHAVE VIRTUAL")
                Case "FR"
                    MsgBox("Não foi possivel conectar ao servidor." & vbCrLf &
                    "Solicite suporte pelo email: suporte@licencas.example", vbInformation, "CHAVE VIRTUAL")
                Case "ES"
                    MsgBox("Não foi possivel conectar ao servidor." & vbCrLf &
                    "Solicite suporte pelo email: suporte@licencas.example", vbInformation, "CHAVE VIRTUAL")
            End Select

            ' Clearing here means a failed connection never leaves values from an earlier lookup
            ' in the shared variables.
            VNSERIE = ""
            VTIPO = ""
            VVERSAO = ""
            VCLIENTE = ""
            VUF = ""
            VCGC = ""
            VEMAIL = ""
        End Try
    End Sub

End Class
