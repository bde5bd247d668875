' Holds the form's storage as fixed-size string arrays, plus designer-style construction and
' disposal; the constructor builds controls through InitializeComponent, and Dispose releases the
' components container before the base form.
Imports Teigha.Runtime
Imports Teigha.GraphicsInterface

Partial Public Class FormMEMORIAL
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer

    Dim XVERTICE(99999) As String
    ''' <summary>
    ''' VB array bounds are inclusive, so each array through XHANDLE has 100000 slots (0 to 99999),
    ''' and index 100000 raises IndexOutOfRangeException.
    ''' </summary>
    Dim XPONTO(99999) As String
    Dim XDISTANCIA(99999) As String
    Dim XAZIMUTE(99999) As String
    Dim XCOORDX(99999) As String
    Dim XCOORDY(99999) As String
    Dim XCOORDZ(99999) As String
    Dim XSGX(99999) As String
    Dim XSGY(99999) As String
    Dim XSGZ(99999) As String
    Dim XSITUACAO(99999) As String
    Dim XCONFRONTA(99999) As String
    Dim XFESCALA(99999) As String
    Dim XLATITUDE(99999) As String
    Dim XLONGITUDE(99999) As String
    Dim XRAIO(99999) As String
    Dim XCOMP(99999) As String
    Dim XHANDLE(99999) As String
    ''' <summary>
    ''' From here the arrays have only 10000 slots (0 to 9999), so an index valid above can overflow
    ''' these.
    ''' </summary>
    Dim XCOORDTLX(9999) As String
    Dim XCOORDTLY(9999) As String
    Dim XCOORDTLZ(9999) As String
    Dim XLATDEC(9999) As String
    Dim XLONDEC(9999) As String
    Dim XDISTUTM(9999) As String
    Dim XDISTTL(9999) As String
    Dim XAZMUTM(9999) As String
    Dim XAZMTL(9999) As String
    Dim XMETPOS(9999) As String
    Dim XTIPLIM(9999) As String
    Dim XCNS(9999) As String
    Dim XMATR(9999) As String
    Dim XDADOSPDF(9999) As String
    ''' <summary>
    ''' A bound of 4 gives five slots; 19 gives twenty.
    ''' </summary>
    Dim XLPONTO(4) As String
    Dim XLSITUA(5) As String
    Dim XLCONFRO(4) As String
    Dim XLSITUAX(5) As String
    Dim XLCONFROX(4) As String
    Dim XLMC(7) As String
    Dim XLHE(1) As String
    Dim XLESC(19) As String
    Dim XLFOR(5) As String
    Dim XLDATUM(3) As String
    Dim XLNCDA(5) As String
    Dim XLNCDD(4) As String
    Dim XLNCDC(4) As String
    Dim XLNCDG(4) As String
    Dim XLNCDS(4) As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Components are released only on an explicit Dispose, not during finalization.
        If Disposing Then
            ' The container stays Nothing when no components were added.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Base disposal runs on both paths.
        MyBase.Dispose(Disposing)
    End Sub

End Class
