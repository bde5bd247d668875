Imports System.Net
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Microsoft.Win32

''' <summary>
''' Form that activates the virtual key: it prefills serial, type, email and CPF/CNPJ from the
''' per-installation registry key, checks them against the record the license server returns for the
''' serial, and on a full match writes the activation values back to that key.
''' </summary>
Public Class FormCHAVEVIRTUAL
    Private Sub FormCHAVEVIRTUAL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The base key holds IDEV, which names the per-installation subkey read below and written
        ' on activation, and IVE, the version shown in TXTVERSAO and later compared with the
        ' server's versao.
        SKEY = "HKEY_CURRENT_USER\Software\Valnero"
        XIDEV = Registry.GetValue(SKEY, "IDEV", "")
        XIVE = Registry.GetValue(SKEY, "IVE", "")
        TXTVERSAO.Text = XIVE
        SKEY = "HKEY_CURRENT_USER\Software\Valnero\" + XIDEV
        TXTNSE.Text = Registry.GetValue(SKEY, "NSERIE", "")
        TXTTIPO.Text = Registry.GetValue(SKEY, "NTIPO", "")
        TXTEMAIL.Text = Registry.GetValue(SKEY, "NEMAIL", "")
        TXTCGC.Text = Registry.GetValue(SKEY, "NCGC", "")
        ' V16 to V18 take seven-character serials and any other version takes six; MaxLength also
        ' drives the auto-advance in TXTNSE_TextChanged, so under V17 typing the seventh character
        ' moves focus to TXTTIPO.
        If XIVE = "V16" Or XIVE = "V17" Or XIVE = "V18" Then
            TXTNSE.MaxLength = 7
            TXTNSE.Width = 170
        Else
            TXTNSE.MaxLength = 6
            TXTNSE.Width = 150
        End If
        BTHABILITAR.Select()
    End Sub

    Private Sub BTSAIR_Click(sender As Object, e As EventArgs) Handles BTSAIR.Click
        Close()
    End Sub
    Private Sub TXTNSE_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTNSE.KeyPress
        If e.KeyChar = Chr(13) Then TXTTIPO.Focus()
    End Sub
    Private Sub TXTNSE_TextChanged(sender As Object, e As EventArgs) Handles TXTNSE.TextChanged
        ' Focus moves on once the field is full, so a complete serial needs no Enter.
        If TXTNSE.TextLength.Equals(TXTNSE.MaxLength) Then TXTTIPO.Focus()
    End Sub
    Private Sub TXTTIPO_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTTIPO.KeyPress
        If e.KeyChar = Chr(13) Then TXTEMAIL.Focus()
    End Sub
    Private Sub TXTTIPO_TextChanged(sender As Object, e As EventArgs) Handles TXTTIPO.TextChanged
        If TXTTIPO.TextLength.Equals(TXTTIPO.MaxLength) Then TXTEMAIL.Focus()
    End Sub
    Private Sub TXTEMAIL_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTEMAIL.KeyPress
        Dim kPressed As Integer
        kPressed = Asc(UCase(Chr(kPressed)))
        If e.KeyChar = Chr(13) Then BTHABILITAR.Focus()
        If e.KeyChar = Chr(13) Then TXTCGC.Focus()
    End Sub
    Private Sub TXTCGC_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCGC.KeyPress
        Dim kPressed As Short
        ' Each typed character passes through SoNumeros; a result of 0 marks the key as handled,
        ' so that character never reaches the box.
        kPressed = Asc(e.KeyChar)
        kPressed = SoNumeros(kPressed)
        If kPressed = 0 Then e.Handled = True
        If e.KeyChar = Chr(13) Then BTHABILITAR.Focus()
    End Sub
    ''' <summary>
    ''' Returns the key code for digits, backspace (8), Enter (13) and space (32), and 0 for
    ''' anything else; for example 'A' (65) is not found by InStr and matches no Case, so it returns
    ''' 0 and is rejected.
    ''' </summary>
    Function SoNumeros(ByVal Keyascii As Short) As Short
        If InStr("1234567890", Chr(Keyascii)) = 0 Then SoNumeros = 0 Else SoNumeros = Keyascii
        Select Case Keyascii
            Case 8 To 8
                SoNumeros = Keyascii
            Case 13 To 13
                SoNumeros = Keyascii
            Case 32 To 32
                SoNumeros = Keyascii
        End Select
    End Function
    Private Sub BTHABILITAR_GotFocus(sender As Object, e As EventArgs) Handles BTHABILITAR.GotFocus
        DirectCast(sender, Control).BackColor = Color.Green
    End Sub
    Private Sub BTHABILITAR_Click(sender As Object, e As EventArgs) Handles BTHABILITAR.Click
        If Len(TXTNSE.Text) < 6 And Mid(TXTNSE.Text, 1, 1) = "T" Then
            MsgBox("Informe o Numero de Serie!*****", vbQuestion + vbOKOnly, "CHAVE VIRTUAL") : TXTNSE.Focus() : Exit Sub
        End If
        ' These checks run in field order and stop at the first failure, focusing the field that
        ' failed.
        If Len(TXTTIPO.Text) < 1 Then
            MsgBox("Informe o Tipo!", vbQuestion + vbOKOnly, "CHAVE VIRTUAL") : TXTTIPO.Focus() : Exit Sub
        End If
        If Len(TXTEMAIL.Text) < 3 Then
            MsgBox("Informe o Email!", vbQuestion + vbOKOnly, "CHAVE VIRTUAL") : TXTEMAIL.Focus() : Exit Sub
        End If
        ' A CPF has 11 digits, so anything shorter can be neither a CPF nor a CNPJ.
        If Len(TXTCGC.Text) < 11 Then
            MsgBox("Informe o CPF ou CNPJ!", vbQuestion + vbOKOnly, "CHAVE VIRTUAL") : TXTCGC.Focus() : Exit Sub
        End If
        ' The typed values go into shared variables because SUB_JSON builds its request from
        ' XNSERIE and the comparisons below use the X values.
        XNSERIE = TXTNSE.Text
        XTIPO = TXTTIPO.Text
        XVERSAO = TXTVERSAO.Text
        XEMAIL = TXTEMAIL.Text
        XCGC = TXTCGC.Text

        LBLAGUARDE.Visible = True
        ' The call blocks this handler until the response arrives or the request fails.
        Call SUB_JSON()
        LBLAGUARDE.Visible = False

        Dim jHab As Boolean = False
        ' JSON is empty when SUB_JSON failed, and that failure has already shown its own message,
        ' or when the server returned no body; in either case nothing more is reported here.
        If Len(JSON) > 0 Then
            Dim jDados As JObject = JObject.Parse(JSON)
            ' An empty object means the server has no record for the serial, which is handled in
            ' the Else branch.
            If jDados.Count > 0 Then
                jHab = True
                VNSERIE = jDados.GetValue("nserie").ToString
                VTIPO = jDados.GetValue("tipo").ToString
                VNSERIE0 = VNSERIE + VTIPO
                VVERSAO = jDados.GetValue("versao").ToString
                VCLIENTE = jDados.GetValue("cliente").ToString.Trim()
                VUF = jDados.GetValue("uf").ToString
                VCGC = SomenteNumeros(jDados.GetValue("cgc").ToString)
                VEMAIL = jDados.GetValue("email").ToString
                ' Type, version, email and CPF/CNPJ are each checked independently. A mismatch
                ' shows its own message and clears jHab without exiting, so one click reports
                ' every mismatching field before the final verdict.
                If XTIPO = VTIPO Then
                Else
                    'Avalia se há tentativa de fraude
                    MsgBox("TIPO=" + XTIPO + vbCrLf + vbCrLf + "*** INVALIDO ***", vbExclamation + vbOKOnly, "CHAVE VIRTUAL")
                    jHab = False
                End If

                If XVERSAO = VVERSAO Then
                Else
                    'Avalia se há tentativa de fraude
                    MsgBox("VERSÃO=" + XVERSAO + vbCrLf + vbCrLf + "*** INVALIDO ***", vbExclamation + vbOKOnly, "CHAVE VIRTUAL")
                    jHab = False
                End If

                If XEMAIL = VEMAIL Then
                Else
                    ' The server sends "X" when no email is on record, so the user is told to
                    ' request registration instead of being told the email is wrong.
                    If VEMAIL = "X" Then
                        MsgBox("Não há Email cadastrado!" + vbCrLf +
                          "Envie email para:" + vbCrLf +
                          ">>> contato@suporte.example <<<" + vbCrLf +
                          "solicitando o cadastro em nosso servidor" + vbCrLf +
                          "Informe tambem o número de série.", vbExclamation + vbOKOnly, "CHAVE VIRTUAL")
                    Else
                        MsgBox("EMAIL=" + XEMAIL + vbCrLf + vbCrLf + "*** INVALIDO ***", vbCritical + vbOKOnly, "CHAVE VIRTUAL")
                    End If
                    jHab = False
                End If

                If XCGC = VCGC Then
                Else
                    ' An empty CPF/CNPJ from the server means none is on record, which gets the
                    ' same registration message as a missing email.
                    If VCGC = "" Then
                        MsgBox("Não há CPF ou CNPJ cadastrado!" + vbCrLf +
                           "Envie email para:" + vbCrLf +
                           ">>> contato@suporte.example <<<" + vbCrLf +
                           "solicitando o cadastro em nosso servidor" + vbCrLf +
                           "Informe tambem o número de série.", vbExclamation + vbOKOnly, "CHAVE VIRTUAL")
                    Else
                        MsgBox("CGC=" + XCGC + " INVALIDO!", vbCritical + vbOKOnly, "CHAVE VIRTUAL")
                    End If
                    jHab = False
                End If

                If jHab = True Then
                    'HABILITAR INTEGRAR PROTECAO
                    RKEY = Registry.CurrentUser.OpenSubKey("Software\Valnero\" + XIDEV, True)
                    RKEY.SetValue("XCHAVEV", "3X")
                    RKEY.SetValue("ITIPOPROT", 3)
                    RKEY.SetValue("TIPOPROT", "Chave VIRTUAL")
                    RKEY.SetValue("NSERIE0", VNSERIE + VTIPO)
                    RKEY.SetValue("NSERIE", VNSERIE)
                    RKEY.SetValue("NTIPO", VTIPO)
                    RKEY.SetValue("NUSUARIO", "")
                    RKEY.SetValue("NEMPRESA", VCLIENTE + "-" + VUF)
                    RKEY.SetValue("NCHAVEX", "")
                    RKEY.SetValue("NEMAIL", VEMAIL)
                    RKEY.SetValue("NCGC", VCGC)
                    RKEY.Close()
                    MsgBox("HABILITADO COM SUCESSO PARA:" + vbCrLf + vbCrLf + ">>> " + VCLIENTE + " <<<", vbOKOnly, "CHAVE VIRTUAL")
                    Close()
                Else
                    jHab = False
                    MsgBox("NÃO HABILITADO!", vbCritical + vbOKOnly, "CHAVE VIRTUAL")
                    ' The server values are cleared so that a rejected record does not linger in
                    ' the shared variables.
                    VNSERIE = "" : VTIPO = "" : VVERSAO = "" : VCLIENTE = "" : VUF = "" : VCGC = "" : VEMAIL = ""
                End If
            Else
                jHab = False
                MsgBox("NUMERO DE SERIE NÃO ENCONTRADO!", vbQuestion + vbOKOnly, "CHAVE VIRTUAL")
                VNSERIE = "" : VTIPO = "" : VVERSAO = "" : VCLIENTE = "" : VUF = "" : VCGC = "" : VEMAIL = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fetches the record for XNSERIE with a GET and leaves the raw body in JSON; callers must set
    ''' XNSERIE first and read JSON after it returns.
    ''' </summary>
    Private Sub SUB_JSON()
        Try
            ' Inicializando a URL.
            Dim strURL = "https://licencas.example/apiconregistro/" + XNSERIE

            ' Setting SecurityProtocol forces TLS 1.2 process-wide, so it also affects every later
            ' connection made through ServicePointManager.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

            'Inicializando o WebRequest.
            Dim ValneroRequest As System.Net.HttpWebRequest

            'Inicializando o WebResponse.
            Dim ValneroResponse As System.Net.HttpWebResponse

            ' Inicializando Instanciando o WebRequest.        
            ValneroRequest = WebRequest.Create(strURL)
            ' The proxy is disabled so the request goes direct, and the 15000 ms timeout bounds
            ' how long the click handler waits.
            ValneroRequest.Proxy = Nothing
            ValneroRequest.Timeout = 15000

            ' Obtendo resposta do site.
            ValneroResponse = ValneroRequest.GetResponse()

            Dim ValneroStream As Stream = ValneroResponse.GetResponseStream()

            Dim ValneroReader As New StreamReader(ValneroStream)

            ' Lendo os dados.
            Dim Data As String = ValneroReader.ReadToEnd

            JSON = Data

            ValneroReader.Close()

            ValneroResponse.Close()
        Catch
            ' Any failure, including a non-success status that GetResponse raises as a
            ' WebException, empties JSON so the caller skips parsing, and the server values are
            ' cleared.
            JSON = ""
            MsgBox("Não foi possivel conectar ao servidor!", vbInformation + vbOKOnly, "CHAVE VIRTUAL")
            VNSERIE = "" : VTIPO = "" : VVERSAO = "" : VCLIENTE = "" : VUF = "" : VCGC = "" : VEMAIL = ""
        End Try
    End Sub

End Class
