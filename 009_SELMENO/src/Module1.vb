' Holds project-wide shared string and status fields, arranged as two parallel sets of names under
' the DEM and LEV headings, plus one helper that reduces a string to its decimal digits. Option
' Compare Text makes this file's string comparisons ignore case.
Option Compare Text

Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports ACAD = Autodesk.AutoCAD.ApplicationServices.Application
Imports DB = Autodesk.AutoCAD.DatabaseServices
Imports GE = Autodesk.AutoCAD.Geometry
Imports RTEXT = Autodesk.AutoCAD.Runtime.Interop
Imports RTYPE = Autodesk.AutoCAD.Runtime
Imports ED = Autodesk.AutoCAD.EditorInput

''' <summary>
''' Module members are shared and reachable without qualification from anywhere in the project, and
''' no field here is initialized, so every string starts as Nothing until some caller assigns it.
''' </summary>
Public Module Module1

    Public RETCOD As Integer

    Public XIDS, XIVE As String

    '------------------------------------
    'DEM

    Public XVXX, XNSERIE, XNSERIE0, XTIPO, XVERSAO As String
    Public XEMAIL, XCGC, XCLIENTE, XUF, XUNAME, XCNAME As String

    Public XSERIAL, XCHAVE As String

    '------------------------------------
    'LEV

    Public VVXX, VNSERIE, VNSERIE0, VTIPO, VVERSAO As String
    Public VEMAIL, VCGC, VCLIENTE, VUF, VUNAME, VCNAME As String

    Public VSERIAL, VCHAVE As String

    Public LINHA, JSURL, JSON As String

    Public ARQINS, ARQXXX, ARQLOG, ARQTXT, ARQDAT, ARQDTH, ARQFTP, ARQIPG As String
    Public ARQ000 As String

    '------------------------------------
    'TABELAS PRECO & COMPLEMENTARES

    Public XNTIPO As String
    Public VNTIPO As String

    Public XIDVE, XIDI As String
    Public XIDEV As String

    Public VTOTD As String
    Public VNDATA, VUDATA As String

    Public XIMG, XTXT As String
    Public VMSG As String

    Public XNVYY, VNVYY As String

    '------------------------------------
    '-------- INICIO DO PROGRAMA
    '------------------------------------

    Public Function SomenteNumeros(ByVal Numero As String) As String

        ' With VB string equality, Nothing compares equal to "", so a null input also returns an
        ' empty string.
        If Numero = "" Then Return ""
        Dim Tamanho, I As Integer
        Dim NewNumero As String = ""
        Tamanho = Len(Numero)
        For I = 1 To Tamanho
            ' Each character is kept only when its code is 48 to 57, '0' to '9', so "(11) 98-7"
            ' becomes "11987".
            If Asc(Mid(Numero, I, 1)) >= 48 And Asc(Mid(Numero, I, 1)) <= 57 Then NewNumero = NewNumero & Mid(Numero, I, 1)
        Next
        ' Returns an empty string when the input contains no digits.
        Return NewNumero

    End Function

End Module
