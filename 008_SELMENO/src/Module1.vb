''' <summary>
''' Shared program-wide state plus one text helper. Every field is Public in a Module, so all code
''' reads and writes one copy, which persists until overwritten. Nothing here enforces formats or
''' initial values. SomenteNumeros is the only logic.
''' </summary>
Public Module Module1
    Public RETCOD As Integer
    'Caracteres 
    Public XIDS As String
    Public XIVE As String
    Public XVXX As String
    Public XNSERIE As String
    Public XNSERIE0 As String
    Public XTIPO As String
    Public XVERSAO As String
    Public XEMAIL As String
    Public XCGC As String
    Public XCLIENTE As String
    Public XUF As String
    Public XUNAME As String
    Public XCNAME As String
    Public XSERIAL As String
    Public XCHAVE As String

    ''' <summary>
    ''' Each V-prefixed field down to VCHAVE has an X-prefixed counterpart with the same suffix
    ''' above; nothing here links or copies between them.
    ''' </summary>
    Public VVXX As String
    Public VNSERIE As String
    Public VNSERIE0 As String
    Public VTIPO As String
    Public VVERSAO As String
    Public VEMAIL As String
    Public VCGC As String
    Public VCLIENTE As String
    Public VUF As String
    Public VUNAME As String
    Public VCNAME As String
    Public VSERIAL As String
    Public VCHAVE As String
    Public LINHA As String
    Public JSURL As String
    Public JSON As String

    Public ARQINS As String 'Path Texto
    Public ARQXXX As String 'Path Texto
    Public ARQLOG As String 'Path Texto
    Public ARQTXT As String 'Path Texto
    Public ARQDAT As String 'Path Texto
    Public ARQDTH As String 'Path Texto
    Public ARQFTP As String 'Path Texto
    Public ARQIPG As String 'Path Texto
    Public ARQ000 As String 'Path Texto
    Public XNTIPO As String
    Public VNTIPO As String
    Public XIDVE As String
    Public XIDI As String
    Public XIDEV As String
    ''' <summary>
    ''' RKEY starts as Nothing and, as a module field, keeps any key opened into it alive until it
    ''' is closed or replaced.
    ''' </summary>
    Public SKEY As String, RKEY As Microsoft.Win32.RegistryKey
    Public VTOTD As String
    Public VNDATA As String
    Public VUDATA As String
    Public XIMG As String
    Public XTXT As String
    Public VMSG As String
    Public XNVYY As String
    Public VNVYY As String

    ''' <summary>
    ''' Keeps only ASCII digits in their original order, e.g. "12.345-6/7" gives "1234567"; Nothing
    ''' also takes the empty branch because VB string equality treats Nothing as "".
    ''' </summary>
    Public Function SomenteNumeros(ByVal Numero As String) As String
        If Numero = "" Then
            SomenteNumeros = ""
        Else
            Dim Tamanho, I As Integer
            Dim NewNumero As String = ""
            Tamanho = Len(Numero)
            For I = 1 To Tamanho
                ' Codes 48 to 57 are '0' to '9'; letters, punctuation, spaces and other digit
                ' forms are dropped.
                If Asc(Mid(Numero, I, 1)) >= 48 And Asc(Mid(Numero, I, 1)) <= 57 Then
                    NewNumero = NewNumero + Mid(Numero, I, 1)
                End If
            Next I
            SomenteNumeros = NewNumero
        End If
    End Function
End Module
