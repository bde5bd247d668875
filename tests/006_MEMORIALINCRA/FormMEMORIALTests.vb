Imports Microsoft.Win32

''' <summary>
''' FormMEMORIAL como o comando MEMORIALINCRA o abre, com MEMREG apontado para uma chave de teste e
''' os arquivos numa pasta temporária; as caixas de mensagem são fechadas pelo Dialogs.
''' </summary>
<Collection("ModXSGL")>
Public Class FormMEMORIALTests
    Implements IDisposable

    ''' <summary>
    ''' Registry subkey under HKEY_CURRENT_USER that every test points MEMREG at. The constructor
    ''' and Dispose delete it with throwOnMissingSubKey False, so a key that is already gone is not
    ''' an error.
    ''' </summary>
    Const KEY As String = "Software\Valnero\MEMORIALINCRA006Tests"
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder. The "N" format
    ''' gives 32 hex digits with no hyphens.
    ''' </summary>
    Private ReadOnly Pasta As String = IO.Path.Combine(IO.Path.GetTempPath(), "mem006-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Runs before each test. The key is wiped first so no value carries over from another test,
    ''' and MEMREG is redirected before any command reads it. Message boxes are answered OK unless a
    ''' test changes Dialogs.Answer.
    ''' </summary>
    Public Sub New()
        Registry.CurrentUser.DeleteSubKeyTree(KEY, False)
        IO.Directory.CreateDirectory(Pasta)
        MEMREG = KEY
        Dialogs.Answer = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Removes the key, then recursively removes the folder with every .MEM, .TXT or .RTF the test
    ''' wrote into it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(KEY, False)
        IO.Directory.Delete(Pasta, True)
    End Sub

    ''' <summary>
    ''' The key must exist: OpenSubKey returns Nothing for a missing key, and GetValue would then
    ''' throw. DWord values come back as decimal text, so Valor("X19") after storing 2 is "2".
    ''' </summary>
    Private Shared Function Valor(nome As String) As String
        Using k = Registry.CurrentUser.OpenSubKey(KEY)
            Return CStr(k.GetValue(nome))
        End Using
    End Function

    ''' <summary>Grava no registro os pares nome, valor (Integer como DWord).</summary>
    Private Shared Sub Grava(ParamArray pares As Object())
        ' CreateSubKey opens the key or creates it. Arguments are taken two at a time, so
        ' Grava("X11", "51", "X19", 2) writes X11 as the string "51" and X19 as DWord 2. An odd
        ' count would index past the array.
        Using k = Registry.CurrentUser.CreateSubKey(KEY)
            For i As Integer = 0 To pares.Length - 1 Step 2
                k.SetValue(CStr(pares(i)), pares(i + 1))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Pontos no registro como LE_VAR_REGX os lê, com os campos que VERIFICADADOSX pede; o último
    ''' repete o primeiro (polígono fechado) e a distância de cada ponto é a do lado que chega nele.
    ''' Sem coordenadas: quadrado de 100 m em UTM.
    ''' </summary>
    Private Shared Sub GravaPontos(Optional e As Double() = Nothing, Optional n As Double() = Nothing)
        ' Default polygon, as easting and northing: SW (300000, 7400000), then NW, NE, SE and back
        ' to SW. Its five entries hold four sides of 100 m.
        If e Is Nothing Then e = {300000, 300000, 300100, 300100, 300000}
        If n Is Nothing Then n = {7400000, 7400100, 7400100, 7400000, 7400000}
        ' X20 is the point count including the closing repetition, 5 for the default square.
        Grava("X01", "1234", "X02", "FAZENDA REGISTRO", "X20", e.Length)
        Grava("X03", "FULANO", "X04", "BRASILIA", "X05", "DF", "X06", "GLEBA 1", "X07", "M-99")
        For i As Integer = 0 To e.Length - 1
            ' Value names are a field prefix plus the index: X210, X220 and so on. The point name
            ' cycles with i Mod (count − 1) + 1, so five points give ABCDM1..ABCDM4 and then
            ' ABCDM1 again for the closing point; a single point would divide by zero. Distance is
            ' "0" for the first point and "100" for the rest. Coordinates use the invariant "."
            ' with three decimals. X34 is the value shown as "800,00" in the list rows.
            Grava("X21" & i, CStr(i + 1), "X22" & i, "ABCDM" & (i Mod (e.Length - 1) + 1), "X23" & i, If(i = 0, "0", "100"),
                  "X25" & i, e(i).ToString("F3", Globalization.CultureInfo.InvariantCulture),
                  "X26" & i, n(i).ToString("F3", Globalization.CultureInfo.InvariantCulture),
                  "X28" & i, "VIZINHO " & i, "X34" & i, "800")
        Next
    End Sub

    ''' <summary>
    ''' Roda o comando; o roteiro age no formulário depois que ele aparece e deve fechá-lo; outro
    ''' recebe os demais formulários (diálogos de arquivo, FORMBD).
    ''' </summary>
    Private Shared Sub Abre(roteiro As Action(Of FormMEMORIAL), Optional outro As Action(Of Form) = Nothing)
        ' Each form reaching the callback is dispatched by type. FormMEMORIAL goes to roteiro, any
        ' other form goes to outro when one is given, and otherwise the callback does nothing with
        ' it.
        Dialogs.Run(Sub() Call New ClassMEMORIALINCRA().MEMORIALINCRA(),
                    Sub(f)
                        If TypeOf f Is FormMEMORIAL Then
                            roteiro(CType(f, FormMEMORIAL))
                        ElseIf outro IsNot Nothing Then
                            outro(f)
                        End If
                    End Sub)
    End Sub

    ''' <summary>Responde ao diálogo de arquivo como o usuário: digita o nome e confirma.</summary>
    Private Shared Function Arquivo(caminho As String) As Action(Of Form)
        Return Sub(f)
                   ' The exact-type check skips ComboBox subclasses, so only a plain editable
                   ' combo receives the path; clicking AcceptButton then confirms it. This throws
                   ' if no such combo exists or if AcceptButton is not a Button.
                   f.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = caminho
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Private Shared Function Linha(m As FormMEMORIAL, i As Integer) As String
        ' Items are the formatted "|"-separated rows the list shows; index 1 is the second point.
        Return CStr(m.LBPONTOS.Items(i))
    End Function

    <Fact>
    Public Sub MEMORIALINCRA_SemChave_CriaMEMREGEAbreComOsPadroes()
        Registry.CurrentUser.DeleteSubKeyTree(KEY, False)
        Dim listas As String = ""
        Abre(Sub(m)
                 listas = String.Join(",", m.ComboBox1.Items.Count, m.ComboBox4.Items.Count, m.ComboBox5.Items.Count, m.ComboBox6.Items.Count, m.ComboBox7.Items.Count, m.ComboBox11.Items.Count, m.ComboBox12.Items.Count)
                 m.CMDSAIR.PerformClick()
             End Sub)
        ' Item counts of the seven combos, in the order joined above.
        Assert.Equal("5,8,20,6,4,6,5", listas)
        Assert.Empty(Dialogs.Messages)
        ' Opening with no key writes defaults back: VXTIPO 0, X11 "45" and X56 "SIRGAS2000", with
        ' no message shown.
        Assert.Equal("0", Valor("VXTIPO"))
        Assert.Equal("45", Valor("X11"))
        Assert.Equal("SIRGAS2000", Valor("X56"))
    End Sub

    <Fact>
    Public Sub MEMORIALINCRA_LeCamposEPontosDoRegistro_EGravaDeVolta()
        GravaPontos()
        ' These values reappear in the expected text below: X11 "51" in ComboBox4, X57 0 as
        ' "SAD-69" in ComboBox7, X61 2 in ComboBox11, and X19 2 as RB2 checked.
        Grava("X11", "51", "X19", 2, "X57", 0, "X61", 2)
        Dim lido As String = "", linhas As Integer, linha1 As String = ""
        Abre(Sub(m)
                 lido = String.Join("|", m.TXTCODIGO.Text, m.TXTIMOVEL.Text, m.ComboBox4.Text, m.ComboBox7.Text, m.ComboBox11.Text, m.RB2.Checked)
                 linhas = m.LBPONTOS.Items.Count
                 linha1 = Linha(m, 1)
                 m.CMDSAIR.PerformClick()
             End Sub)
        Assert.Equal("1234|FAZENDA REGISTRO|51|SAD-69|2|True", lido)
        Assert.Equal(5, linhas)
        ' Second point of the default square. Its name is ABCDM2 and its distance is 100,00. The
        ' azimuth from SW to NW is shown as 360°, not 0°. Coordinates and the 800 value use "."
        ' for thousands and "," for decimals, and the neighbor name is padded with dots.
        Assert.Matches("^...2 \|      ABCDM2 \|  100,00 \|360°00'00,00""\| 300\.000,000 \|7\.400\.100,000 \|  800,00 \|.*VIZINHO 1\.+$", linha1)
        Assert.Equal("0", Valor("VXTIPO"))
        Assert.Equal("FAZENDA REGISTRO", Valor("X02"))
        Assert.Equal("2", Valor("X19"))
        ' Azimuth stored for point 2, from NW (300000, 7400100) to NE (300100, 7400100), which is
        ' due east. X84 is the perimeter, 4 × 100.
        Assert.Equal("90°00'00,00""", Valor("X242"))
        Assert.Equal("400", Valor("X84"))
    End Sub

    ''' <summary>As três disposições do .MEM que LER_DADOSX reconhece pela primeira linha.</summary>
    Private Function Mem(disposicao As String) As String
        ' Header values are written as "NN-value". The "velho" layout starts with "01 1234" and
        ' stores 51, 5000 and A3 under codes 12, 13 and 14 instead of 11, 12 and 13.
        Dim l As New List(Of String)
        Dim e() As String = {"300000.000", "300000.000", "300100.000", "300100.000", "300000.000"}
        Dim n() As String = {"7400000.000", "7400100.000", "7400100.000", "7400000.000", "7400000.000"}
        Dim campos() As String = {"1234", "FAZENDA MEM", "FULANO", "BRASILIA", "DF", "GLEBA 1", "M-99", "", "", ""}
        Select Case disposicao
            Case "00**", "00-*"
                l.Add(disposicao)
                For i As Integer = 1 To 10 : l.Add(i.ToString("00") & "-" & campos(i - 1)) : Next
                l.AddRange({"11-51", "12-5000", "13-A3", "14-V-Vertice", "15-S", "16-", "17-", "18-"})
                ' "00-*" differs from "00**" here by one extra empty "19-" line ahead of "19-1".
                If disposicao = "00-*" Then l.Add("19-")
                l.AddRange({"19-1", "20-5"})
            Case Else
                l.Add("01 1234")
                For i As Integer = 2 To 7 : l.Add(i.ToString("00") & "-" & campos(i - 1)) : Next
                l.AddRange({"12-51", "13-5000", "14-A3", "19-1", "20-5"})
        End Select
        For v As Integer = 0 To 4
            ' Each vertex block runs from code 21 to 50 in "00**", to 39 in "00-*" and to 31 in
            ' "velho". Codes outside the Select get an empty value.
            Dim ultimo = If(disposicao = "00**", 50, If(disposicao = "00-*", 39, 31))
            For c As Integer = 21 To ultimo
                Dim s = ""
                Select Case c
                    Case 21 : s = CStr(v + 1)
                    ' Four names cycle, so the fifth vertex repeats ABCDV1 and closes the polygon.
                    Case 22 : s = "ABCDV" & (v Mod 4 + 1)
                    ' The distance is padded with trailing spaces to 17 characters.
                    Case 23 : s = If(v = 0, "0", "100").PadRight(17)
                    Case 25 : s = e(v)
                    Case 26 : s = n(v)
                    Case 28 : s = "VIZINHO " & v
                End Select
                l.Add(c & "-" & s)
                ' No "00**" o confrontante pode seguir em linhas sem código até a linha "29-".
                If c = 28 AndAlso v = 1 AndAlso disposicao = "00**" Then l.Add("CONTINUA")
            Next
        Next
        ' Trailer codes run 51 to 90 for "00**", 41 to 80 for "00-*" and 41 to 44 for "velho".
        ' Only 57 and 61 to 65 get values; the rest are empty.
        For c As Integer = If(disposicao = "00**", 51, 41) To If(disposicao = "00**", 90, If(disposicao = "00-*", 80, 44))
            l.Add(c & "-" & If(c = 57, "0", If(c = 61, "2", If(c = 62, "1", If(c = 63, "2", If(c = 64 OrElse c = 65, "3", ""))))))
        Next
        ' "velho" carries its later settings as extra lines after the trailer, including "57-0"
        ' and "61-2 2".
        If disposicao = "velho" Then l.AddRange({"51-", "52-", "53-", "54-", "55-", "56-", "57-0", "58-", "59-", "60-1", "61-2 2", "71-RT", "72-", "73-", "74-"})
        Dim arq = IO.Path.Combine(Pasta, "TESTE.MEM")
        IO.File.WriteAllLines(arq, l)
        Return arq
    End Function

    <Theory>
    <InlineData("00**")>
    <InlineData("00-*")>
    <InlineData("velho")>
    Public Sub ABRIRDADOS_LeCadaDisposicao(disposicao As String)
        Dim arq = Mem(disposicao)
        Dim lido As String = "", linha1 As String = ""
        ' CMDABRIRDADOS opens a file dialog that Arquivo(arq) fills and confirms, so the fields
        ' below are read after the file is loaded.
        Abre(Sub(m)
                 m.CMDABRIRDADOS.PerformClick()
                 lido = String.Join("|", m.TXTCODIGO.Text, m.TXTIMOVEL.Text, m.TXTMATRICULA.Text, m.ComboBox4.Text, m.ComboBox5.Text, m.ComboBox7.Text, m.ComboBox11.Text, m.ComboBox13.Text, m.LBPONTOS.Items.Count)
                 linha1 = Linha(m, 1)
                 m.CMDSAIR.PerformClick()
             End Sub, Arquivo(arq))
        ' All three layouts must yield the same fields: code 1234, the property name, M-99, 51,
        ' 5000, SAD-69, the two "2" settings and five rows.
        Assert.Equal("1234|FAZENDA MEM|M-99|51|5000|SAD-69|2|2|5", lido)
        Assert.Contains("ABCDV2 |", linha1)
        Assert.Contains("360°00'00,00""", linha1)
        ' Only "00**" has the CONTINUA line, and it is appended to the neighbor of vertex 1.
        Assert.Contains(If(disposicao = "00**", "|VIZINHO 1 CONTINUA...", "|VIZINHO 1..."), linha1)
        ' VXARQM remembers the path that was opened.
        Assert.Equal(arq, Valor("VXARQM"))
    End Sub

    <Fact>
    Public Sub SALVARDADOS_GravaO00EstrelaEstrela_QueSeLeDeVolta()
        GravaPontos()
        Grava("X03", "FULANO", "X61", 1, "X62", 3)
        Dim arq = IO.Path.Combine(Pasta, "SALVO.MEM")
        Dim antes As New List(Of String), depois As New List(Of String)
        Dim lista = Sub(m As FormMEMORIAL, l As List(Of String))
                        l.AddRange({m.TXTCODIGO.Text, m.TXTIMOVEL.Text, m.TXTPROPRIETARIO.Text, m.ComboBox11.Text, m.ComboBox12.Text})
                        l.AddRange(m.LBPONTOS.Items.Cast(Of String))
                    End Sub
        Abre(Sub(m)
                 m.CMDSALVARDADOS.PerformClick()
                 lista(m, antes)
                 m.CMDSAIR.PerformClick()
             End Sub, Arquivo(arq))
        ' Saving shows exactly one message, the path followed by the success text, and the file
        ' starts with the "00**" header.
        Assert.Equal(arq & " GRAVADADOS COM SUCESSO!", Dialogs.Messages.Single())
        Assert.Equal("00**", IO.File.ReadLines(arq).First())
        ' With the key gone, the second run can only get its values from the file. No False flag
        ' is needed, since GravaPontos created the key.
        Registry.CurrentUser.DeleteSubKeyTree(KEY)
        Abre(Sub(m)
                 m.CMDABRIRDADOS.PerformClick()
                 lista(m, depois)
                 m.CMDSAIR.PerformClick()
             End Sub, Arquivo(arq))
        ' Five text fields plus five list rows.
        Assert.Equal(10, antes.Count)
        Assert.Equal(antes, depois)
    End Sub

    <Theory>
    <InlineData("CMDABRIRDADOS")>
    <InlineData("CMDSALVARDADOS")>
    Public Sub ABRIR_E_SALVARDADOS_Cancelar_DeixaArquivoERegistroComoEstavam(botao As String)
        ' The file's text is kept to prove that a cancelled dialog leaves it unchanged.
        Dim arq = Mem("00**"), texto = IO.File.ReadAllText(arq)
        GravaPontos()
        ' YHH1 is a marker that must still read "ULTIMO" after the cancel.
        Grava("VXARQM", arq, "YHH1", "ULTIMO")
        Dim depois As String = ""
        Abre(Sub(m)
                 m.TXTIMOVEL.Text = "EDITADO"
                 ' Controls.Find searches nested containers, and Single throws unless exactly one
                 ' button has the name.
                 CType(m.Controls.Find(botao, True).Single(), Button).PerformClick()
                 depois = String.Join("|", m.TXTIMOVEL.Text, Valor("VXTIPO"), Valor("YHH1"))
                 m.CMDSAIR.PerformClick()
             End Sub,
             Sub(f) CType(f.CancelButton, Button).PerformClick())
        ' The edited text survives, VXTIPO is still 0 while the form is open, and no message is
        ' shown.
        Assert.Equal("EDITADO|0|ULTIMO", depois)
        Assert.Equal(texto, IO.File.ReadAllText(arq))
        Assert.Empty(Dialogs.Messages)
    End Sub

    <Fact>
    Public Sub EditarPontos_ECombos_MudamALista()
        GravaPontos()
        Dim l As New List(Of String)
        Abre(Sub(m)
                 ' Selecting a row loads its values into the edit boxes, which is how TXTPONTO
                 ' reads "ABCDM2".
                 m.LBPONTOS.SelectedIndex = 1
                 l.Add(m.TXTPONTO.Text)
                 m.TXTPONTO.Text = "ABCDM9"
                 m.TXTCONFRONTANTE.Text = "ESTRADA"
                 m.TXTCOORDZ.Text = "812.5"
                 ' Index 2 of ComboBox1 changes the letter after "ABCD" in the row, giving ABCDV9;
                 ' index 4 gives R further down.
                 m.ComboBox1.SelectedIndex = 2
                 l.Add(Linha(m, 1))
                 ' O tipo do ponto 0 vale também para o último, que o repete.
                 m.LBPONTOS.SelectedIndex = 0
                 m.ComboBox1.SelectedIndex = 4
                 l.Add(Linha(m, 4))
                 ' Together these four settings reformat row 2, the NE corner: the distance loses
                 ' its decimals, the azimuth stops at minutes, and the coordinates keep one
                 ' decimal.
                 m.ComboBox11.Text = "-1"
                 m.ComboBox12.Text = "0"
                 m.ComboBox13.Text = "1"
                 m.ComboBox15.Text = "4"
                 l.Add(Linha(m, 2))
                 ' After the form closes, these settings are found in the registry as X56
                 ' "WGS-84", X57 "2" and X19 "2".
                 m.ComboBox7.Text = "WGS-84"
                 m.RB2.Checked = True
                 m.CMDSAIR.PerformClick()
             End Sub)
        Assert.Equal("ABCDM2", l(0))
        Assert.Matches("^...2 \|      ABCDV9 \|.*\|  812,50 \|.*\|ESTRADA\.+$", l(1))
        Assert.Contains("ABCDR1 |", l(2))
        Assert.Matches("^...3 \|      ABCDM3 \| +100 \| +90°00'\| +300\.100,0 \| +7\.400\.100,0 \|", l(3))
        Assert.Equal("400", Valor("X84"))
        Assert.Equal("2", Valor("X57"))
        Assert.Equal("WGS-84", Valor("X56"))
        Assert.Equal("2", Valor("X19"))
        Assert.Equal("4", Valor("X65"))
    End Sub

    <Theory>
    <InlineData("CMDNOVOSDADOS", 2)>
    <InlineData("CMDSELECIONARPOLILINHA", 20)>
    <InlineData("CMDIMPORTARPONTOS", 21)>
    <InlineData("CMDEXPORTAXLS", 31)>
    <InlineData("CMDCONFRONTANTES", 33)>
    <InlineData("CMDQUADROANALITICO", 4)>
    <InlineData("CMDGERARMEMORIALDOCLSP", 5)>
    <InlineData("CMDINSERIRFORMATO", 6)>
    <InlineData("CMDIAG", 7)>
    <InlineData("CMDPLANILHAODS", 9)>
    <InlineData("CMDVIDEOAULA", 14)>
    <InlineData("CMDSAIR", 0)>
    Public Sub BotoesDeAcao_GravamXTIPOEFecham(botao As String, xtipo As Integer)
        ' Square of SW, SE, NE and NW corners centered on easting 500000, the UTM central
        ' meridian. There the 0.9996 scale factor makes 100 m of grid about 100.04 m on the
        ' ground.
        GravaPontos(New Double() {499950, 500050, 500050, 499950, 499950}, New Double() {7400000, 7400000, 7400100, 7400100, 7400000})
        ' VXTIPO starts at 99 so the assertion proves the button overwrote it; X14 must come
        ' through untouched.
        Grava("VXTIPO", 99, "X14", "M-Marco")
        Dialogs.Answer = DialogResult.Yes
        ' No CMDSAIR here, because each button must close the form by itself.
        Abre(Sub(m) CType(m.Controls.Find(botao, True).Single(), Button).PerformClick())
        Assert.Equal(CStr(xtipo), Valor("VXTIPO"))
        Assert.Equal("M-Marco", Valor("X14"))
        ' Only codes 4, 5, 6 and 9 fill the SGL values; the others leave X85 and X400 empty.
        If {4, 5, 6, 9}.Contains(xtipo) Then
            ' SGL (X19 = 1, UTM): quadrado de 100 m de UTM no meridiano central, 100,04 m no terreno.
            Assert.InRange(CDbl(Val(Valor("X85"))), 10000.0, 10016.0)
            Assert.InRange(CDbl(Val(Valor("X87"))), 400.0, 400.4)
            ' Local (SGL) do vértice 0, SW do quadrado: 50 m a oeste e ao sul da origem falsa.
            Assert.InRange(CDbl(Val(Valor("X400"))), 149949.9, 149950.0)
            Assert.InRange(CDbl(Val(Valor("X410"))), 249949.9, 249950.0)
            ' Vertex 4 repeats vertex 0, so their local coordinates match. X460 is the azimuth
            ' from SW to SE, due east.
            Assert.Equal(Valor("X400"), Valor("X404"))
            Assert.Equal("90°00'00""", Valor("X460"))
            Assert.StartsWith("23°30'", Valor("X300"))
        Else
            Assert.Equal("", Valor("X85"))
            Assert.Equal("", Valor("X400"))
        End If
    End Sub

    <Fact>
    Public Sub QUADROANALITICO_SegundosGEOQueArredondamPara60_VaoParaMinutosEGraus()
        ' Vértice 0 em 23°29'59,8" S e 45°59'59,8" W, segundos do GEO (X64) sem casas decimais.
        GravaPontos(New Double() {397901.891, 397901.891, 398001.891, 398001.891, 397901.891}, New Double() {7400779.496, 7400879.496, 7400879.496, 7400779.496, 7400779.496})
        ' Stored as DWord 0. The vertex sits 0.2" short of the round value, so with no decimals
        ' the seconds round to 60 and must carry.
        Grava("X64", 0)
        Dialogs.Answer = DialogResult.Yes
        Abre(Sub(m) m.CMDQUADROANALITICO.PerformClick())
        ' Latitude carries into the minutes (29' → 30'), and longitude carries into the degrees
        ' (45°59' → 46°0').
        Assert.Equal("23°30'00"" S", Valor("X300"))
        Assert.Equal("46°0'00"" W", Valor("X310"))
    End Sub

    <Fact>
    Public Sub VERIFICADADOSX_CampoEmBranco_AvisaENaoFecha()
        GravaPontos()
        ' With the proprietor blank, the check shows a single warning, VXTIPO stays 0 and the form
        ' remains open, so the roteiro must close it.
        Grava("X03", "")
        Dim xtipo As String = ""
        Abre(Sub(m)
                 m.CMDQUADROANALITICO.PerformClick()
                 xtipo = Valor("VXTIPO")
                 m.CMDSAIR.PerformClick()
             End Sub)
        Assert.Equal("*** Informe o Proprietario. ***", Dialogs.Messages.Single())
        Assert.Equal("0", xtipo)
    End Sub

    ''' <summary>
    ''' O memorial .TXT ao lado do .MEM (CMDGERARMEMORIALTXT_Click, que nenhum botão chama), gerado
    ''' sob a cultura dada; o Notepad que ele abre no fim não existe aqui.
    ''' </summary>
    <Theory>
    <InlineData("pt-BR")>
    <InlineData("en-US")>
    Public Sub GERARMEMORIALTXT_SeparadoresBrasileirosEmQualquerCultura(cultura As String)
        GravaPontos()
        ' Overrides the distance of point 1 to 100.25, so the perimeter becomes 300 + 100.25 =
        ' 400.25.
        Grava("X231", "100.25")
        Dim arq = IO.Path.Combine(Pasta, "T.MEM")
        ' Empty .MEM whose path, through VXARQM, decides where T-MEMORIAL.TXT is written.
        IO.File.WriteAllText(arq, "")
        Grava("VXARQM", arq)
        Abre(Sub(m)
                 ' Set inside the roteiro so it applies to the thread that runs the form's
                 ' handler.
                 Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(cultura)
                 Try
                     ' The handler is private, so it is called by reflection. An exception it
                     ' throws arrives wrapped in TargetInvocationException, and only a wrapped
                     ' FileNotFoundException is ignored.
                     GetType(FormMEMORIAL).GetMethod("CMDGERARMEMORIALTXT_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m, {Nothing, EventArgs.Empty})
                 Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is IO.FileNotFoundException
                 End Try
                 m.CMDSAIR.PerformClick()
             End Sub)
        Dim txt = IO.File.ReadAllText(IO.Path.Combine(Pasta, "T-MEMORIAL.TXT"))
        ' Both cultures must give "." thousands and "," decimals in the body; the perimeter line
        ' accepts either separator.
        Assert.Contains("de coordenadas N 7.400.000,000m e E 300.000,000m, ", txt)
        Assert.Contains("distância de 100,25m ", txt)
        Assert.Matches("Perímetro \(m\): 400[.,]25\r?\n", txt)
    End Sub

    <Fact>
    Public Sub BANCODEDADOS_AvisaEMostraFORMBD()
        Dim outros As New List(Of String)
        Abre(Sub(m)
                 m.CMDBD.PerformClick()
                 m.CMDSAIR.PerformClick()
             End Sub,
             Sub(f)
                 ' Records each other form's type and closes it, so FORMBD must be the only one to
                 ' appear.
                 outros.Add(f.GetType().Name)
                 f.Close()
             End Sub)
        Assert.Equal({"FORMBD"}, outros)
        Assert.Equal("*** MODULO EM DESNVOLVIMENTO. NÃO DISPONIVEL PARA USO! ***", Dialogs.Messages.Single())
    End Sub

    <Fact>
    Public Sub VXTIPO101_ConverteORTFEmTXTEFecha()
        Dim rtf = IO.Path.Combine(Pasta, "MEMORIAL.RTF"), txt = IO.Path.Combine(Pasta, "MEMORIAL.TXT")
        IO.File.WriteAllText(rtf, "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 MEMORIAL DESCRITIVO\par Im\'f3vel: FAZENDA\par}")
        ' With VXTIPO 101, Load converts VXARQRTF into VXARQTXT, and VXTIPO is 102 afterwards.
        Grava("VXTIPO", 101, "VXARQRTF", rtf, "VXARQTXT", txt)
        Abre(Sub(m) Return) ' o próprio Load fecha o formulário (senão o Dialogs.Run estoura o tempo)
        ' Each RTF paragraph break becomes a CRLF.
        Assert.Equal("MEMORIAL DESCRITIVO" & vbCrLf & "Imóvel: FAZENDA", IO.File.ReadAllText(txt).TrimEnd())
        Assert.Equal("102", Valor("VXTIPO"))
    End Sub

    <Fact>
    Public Sub FAZMT_AzimuteDeCadaQuadranteEDosEixos()
        ' Do ponto anterior ao ponto: NE, SE, SW, NW, N, E, S, W.
        GravaPontos(New Double() {0, 10, 20, 10, 0, 0, 10, 10, 0}, New Double() {100, 110, 100, 90, 100, 110, 110, 100, 100})
        Dim az As String() = Nothing
        Abre(Sub(m)
                 ' FAZMT(i) is the azimuth into point i from point i − 1. Point 0 has no
                 ' predecessor and gives 0°00'00". The due-north move into point 5, (0,100) to
                 ' (0,110), gives 360°, not 0°.
                 az = Enumerable.Range(0, 9).Select(Function(i) m.FAZMT(i)).ToArray()
                 m.CMDSAIR.PerformClick()
             End Sub)
        Assert.Equal({"0°00'00""", "45°00'00""", "135°00'00""", "225°00'00""", "315°00'00""", "360°00'00""", "90°00'00""", "180°00'00""", "270°00'00"""}, az)
    End Sub

    <Fact>
    Public Sub FCDEGGMS_SegundosQueArredondamPara60_VaoParaMinutosEGrausEmQualquerSinalECasas()
        Dim t As String() = Nothing
        ' Arguments are decimal degrees, decimals for the seconds, and a kind. A negative "LAT"
        ' gets S, a positive "LON" gets E, and "" keeps the minus sign. Seconds of 59.7 with 0
        ' decimals round to 60 and carry: 23°30'59.7" becomes 23°31'00" and 23°59'59.7" becomes
        ' 24°00'00". Likewise 59.996 with 2 decimals gives 45°13'00,00"E.
        Abre(Sub(m)
                 t = {m.FCDEGGMS(-(23 + 30 / 60 + 59.7 / 3600), 0, "LAT"),
                      m.FCDEGGMS(-(23 + 59 / 60 + 59.7 / 3600), 0, "LAT"),
                      m.FCDEGGMS(45 + 12 / 60 + 59.996 / 3600, 2, "LON"),
                      m.FCDEGGMS(-(59 / 60 + 59.99996 / 3600), 4, "")}
                 m.CMDSAIR.PerformClick()
             End Sub)
        Assert.Equal({"23°31'00""S", "24°00'00""S", "45°13'00,00""E", "-1°00'00,0000"""}, t)
    End Sub

    <Fact>
    Public Sub CALCULA_CONVERGENCIAX_LatitudeNorteComSegundos()
        ' 2°30'45" N e 47°30'15" W em D.MMSS, meridiano 45 W: convergência Δλ·sen φ = -0°06'35,45".
        Dim vcm As String = Nothing
        Abre(Sub(m)
                 ' The private fields are set directly and the private CALCULA_CONVERGENCIAX is
                 ' invoked, then VCM is read back, so none of the form's own flow fills these
                 ' inputs.
                 Dim campo = Function(nome As String) GetType(FormMEMORIAL).GetField(nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                 campo("PI").SetValue(m, 3.14159265358979)
                 campo("VLACM").SetValue(m, 2.3045)
                 campo("VLOCM").SetValue(m, -47.3015)
                 GetType(FormMEMORIAL).GetMethod("CALCULA_CONVERGENCIAX", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m, Nothing)
                 vcm = CStr(campo("VCM").GetValue(m))
                 m.CMDSAIR.PerformClick()
             End Sub)
        ' The result has two-digit degrees and a trailing space, with either decimal separator.
        Assert.Matches("^-00°06'35[.,]45"" $", vcm)
    End Sub

End Class
