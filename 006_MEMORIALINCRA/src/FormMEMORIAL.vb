<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'DEFINE AS VARIAVEIS GLOBAIS PARA AS AÇÕES DO PROGRAMA
    Dim PI As Double
    ''' <summary>
    ''' Declared with Dim inside a class, PI, ILBP and every field below are private instance
    ''' fields, not globals. Each open FormMEMORIAL holds its own copy, and numeric fields start at
    ''' 0 until assigned.
    ''' </summary>
    Dim ILBP As Integer
    'INICIO DAS REDECLARACOES
    Dim XARQD As String 'DADOS
    Dim XARQM As String 'VERTICES MEMORIAL
    Dim XARQDOC As String 'MEMORIAL DOCX
    Dim XARQRTF As String 'ARQUIVO TEMPORÁRIO PARA GERAÇÃO DO DOCX
    Dim XARQTXT As String 'MEMORIAL EM TEXTO
    Dim XTIPO As Integer 'ESCOLHA X,Y GH,GMS
    Dim XSGL As Integer 'SISTEMA DE REFERENCIA 1 SAD69 2 SIRGAS2000
    ''' <summary>
    ''' XNPT is a plain counter that starts at 0. Nothing ties it to the length of the vertex arrays
    ''' below, so the two agree only where code sets both.
    ''' </summary>
    Dim XNPT As Integer 'NUMERO DE VERTICES
    ''' <summary>
    ''' These coordinate, angle, meridian and scale values are held as text, unlike VLAD, VLOD,
    ''' VLACM and VLOCM, which are Double. Any numeric use of them goes through a conversion.
    ''' </summary>
    Dim VUTMX As String
    Dim VUTMY As String
    Dim VUTMZ As String
    Dim VLA As String
    Dim VLO As String
    Dim VLADEC As String
    Dim VLODEC As String
    Dim VLAD As Double
    Dim VLOD As Double
    Dim VLR As String
    Dim VLACM As Double
    Dim VLOCM As Double
    Dim VCM As String 'MERIDIANO CENTRAL
    Dim VFATORESCALA As String 'FATOR ESCALA
    'DECLARA MATRIZES DO BANCO DE DADOS DAS TABELAS DO ACCESS
    'TABELA VERTICES DO MEMORIAL
    'TABELA DADOS
    Dim XAREALOCM2 As String
    Dim XAREALOCHA As String
    Dim XPERILOCAL As String
    Dim XDATA As String
    Dim XAREAM2 As String
    Dim XAREAHA As String
    Dim XPERIMETRO As String
    Dim XPONTO1 As String
    Dim XLONGIT As String
    Dim XLATITU As String
    Dim XFATORK As String
    Dim XCONVER As String
    Dim XDATUM As String
    ''' <summary>
    ''' Boolean flags such as this one and FLAGNOVO start False. The String flags XFLAGC, XFLAGV and
    ''' XFLAGIMP start as Nothing until code assigns them.
    ''' </summary>
    Dim XFLAGVERIFICA As Boolean 'FLAG VERIFICAR CONFERENCIA
    Dim XFLAGC As String 'FLAG CONFERENCIA
    Dim XFLAGV As String 'FLAG VERTICES
    Dim XFLAGIMP As String 'VARIÁVEL DOS VÉRTICES IMPORTADOS
    'DECLARAÇÃO DAS VARIÁVEIS PARA A GERACAO DAS LISTAS DE CODIGOS
    Dim IDATUM As Integer
    Dim NCDA As Integer
    Dim NCDD As Integer
    Dim NCDC As Integer
    Dim NCDG As Integer
    Dim NCDS As Integer
    Dim FLAGNOVO As Boolean
    'FIM DAS REDECLARACOES
End Class
