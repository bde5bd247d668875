' Three AutoLISP functions convert between shape files and plain text through the ArcShapeFileDLL
' library. FSHPIMP reads a shape file and writes its records, fields, parts and vertices to a
' semicolon-separated text file beside it. FSHPEXP and FSHPEXPX read a fixed-column coordinate
' text file and build a new .SHP file beside it. Each function takes the path as the first LISP
' argument and derives the other file's name by replacing the last four characters of that path.
' Option Compare Text makes string comparison case-insensitive, so the shape type names and the
' "**" separator match in any case.
Option Compare Text
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Microsoft.Win32
Imports ArcShapeFileDLL

Public Class ClassFARQSHP
    Implements Autodesk.AutoCAD.Runtime.IExtensionApplication
    ' Objeto Documento Corrente-
    ' Objeto Editor Autodesk.AutoCAD.EditorInput.Editor
    Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = _
            Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
    ''' <summary>
    ''' doc and ed are captured when the instance is created, so FSHPIMP writes its messages to the
    ''' editor of the document that was active at that moment, which may not be the current one.
    ''' </summary>
    Dim ed As Autodesk.AutoCAD.EditorInput.Editor = doc.Editor

    ' Startup do Programa()
    Sub Initialize() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Initialize


    End Sub
    Sub Terminate() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Terminate


    End Sub

    ''' <summary>
    ''' Writes a text report of the shape file named in the first argument and returns "OK"; when
    ''' the shape file cannot be read it shows "ERRO" with the reason and returns "ERRO".
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.LispFunction("FSHPIMP")> _
    Public Function FSHPIMP(ByVal rbfArgs As Autodesk.AutoCAD.DatabaseServices.ResultBuffer) As String
        ' Verificação dos Argumentos Passados na Chamada ---------------------------------------------------
        Dim arrArgs As Array = rbfArgs.AsArray()
        ' Arquivo Selecionado
        Dim rbfArquivo As Object = arrArgs(0)
        ' Only the first argument is read, and its Value must hold the path as a string; a call
        ' with no arguments fails on the array index.
        Dim rbfTPArq As Autodesk.AutoCAD.DatabaseServices.TypedValue = rbfArquivo
        Dim iArq As String = rbfTPArq.Value
        ' CRIA OBJETO SHAPE ----------------------------------------------------------
        Dim ObjShp As New ArcShapeFileDLL.ShapeFiles

        ' Abertura do Arquivo em Disco.
        Dim OutPut As String
        ' Dropping the last four characters assumes a three-letter extension, so C:\dados\lote.shp
        ' gives C:\dados\lote.TXT; a path shorter than four characters makes Mid throw.
        OutPut = Mid(iArq, 1, Len(iArq) - 4) + ".TXT"
        ' File number 1 is opened for output and replaces any existing report; it is closed at the
        ' end whether or not the Try block succeeds.
        FileOpen(1, OutPut, OpenMode.Output)
        Dim Result As String
        Result = "OK"

        ' An error inside this block ends the report at that point and shows "ERRO" with its
        ' message; Dispose and FileClose below still run and the result is "ERRO".
        Try
            With ObjShp
                ' Define Modo de Leitura
                .ReadDataOnMove = CType(-1, ArcShapeFileDLL.ShapeFiles.eReadMode)
                'Define Arquivo Shape a ser Aberto e Tipo
                .OpenShape(iArq, ArcShapeFileDLL.ShapeFiles.eNew.shpOpen)
                ed.WriteMessage(vbCrLf & "* SHAPE TIPO;" + CType(.ShapeType, ArcShapeFileDLL.ShapeFiles.eShapeType).ToString)
                ed.WriteMessage(vbCrLf & "* REGISTROS;" + .RecordCount.ToString)
                PrintLine(1, "* SHAPE TIPO;" + CType(.ShapeType, ArcShapeFileDLL.ShapeFiles.eShapeType).ToString)
                PrintLine(1, "* REGISTROS;" + .RecordCount.ToString)

                ' Inicia Loop para Leitura de Parcelas
                Dim i, j, k As Integer
                Dim pX As Double
                Dim pY As Double
                Dim pZ As Double
                Dim sX As String
                Dim sY As String
                Dim sZ As String
                Dim pPrt As Short
                Dim sPrt As String

                ' Records are visited in order from 1. The current record's fields, parts and
                ' vertices are read before MoveNext advances, so MoveNext has to stay last in the
                ' loop; with zero records only the two header lines are written.
                For i = 1 To .RecordCount

                    Dim CPOFld As ArcShapeFileDLL.ShapeField
                    Dim xCampo As String
                    Dim yVALOR As String
                    PrintLine(1, "** REGISTRO;" + i.ToString)
                    ed.WriteMessage(vbCrLf & "** REGISTRO;" + i.ToString)
                    For Each CPOFld In ObjShp.ShapeFields
                        xCampo = CPOFld.FieldName
                        ' A field with no value is written as "*", so each field still produces a
                        ' line.
                        If CPOFld.Value IsNot Nothing Then
                            yVALOR = CPOFld.Value.ToString
                        Else
                            yVALOR = "*"
                        End If

                        PrintLine(1, "** " & xCampo & ";" & yVALOR)
                        ed.WriteMessage(vbCrLf & "** " & xCampo & ";" & yVALOR)
                    Next

                    PrintLine(1, "** PARTES;" + .Parts.Count.ToString)
                    ed.WriteMessage(vbCrLf & "** PARTES;" + .Parts.Count.ToString)
                    ' PARTES
                    For j = 1 To .Parts.Count
                        PrintLine(1, "** PARTE;" + j.ToString)
                        ' Begins and Ends are inclusive vertex indexes, so a part with Begins 5
                        ' and Ends 12 reports 8 points.
                        PrintLine(1, "** PONTOS;" + (.Parts.Item(j).Ends - .Parts.Item(j).Begins + 1).ToString)
                        ed.WriteMessage(vbCrLf & "** PARTE;" + j.ToString)
                        ed.WriteMessage(vbCrLf & "** PONTOS;" + (.Parts.Item(j).Ends - .Parts.Item(j).Begins + 1).ToString)
                        'VERTICES
                        For k = .Parts.Item(j).Begins To .Parts.Item(j).Ends
                            pX = .Vertices.Item(k).X_Cord
                            sX = pX.ToString
                            pY = .Vertices.Item(k).Y_Cord
                            sY = pY.ToString
                            pZ = .Vertices.Item(k).Z_Cord 'Valor da cota
                            sZ = pZ.ToString
                            ' A missing part number becomes "00"; any other part number is padded
                            ' to two digits, so 3 gives "03".
                            If Not IsDBNull(.Vertices.Item(k).PartNo) Then
                                pPrt = .Vertices.Item(k).PartNo
                                sPrt = pPrt.ToString("00")
                            Else
                                sPrt = "00"
                            End If
                            ' Vertex lines go only to the file and not to the editor, as "*** "
                            ' followed by the index padded to five digits, then X, Y, Z and the
                            ' part number; index 7 gives "*** 00007;".
                            PrintLine(1, "*** " & k.ToString("00000") & ";" & sX & ";" & sY & ";" & sZ & ";" & sPrt)
                        Next
                    Next
                    .MoveNext()
                Next
            End With
        Catch ex As Exception
            MsgBox("ERRO" + vbCrLf + vbCrLf + ex.Message)
            Result = "ERRO"
        End Try

        ' ENDOF LOOP DE LEITURA
        ObjShp.Dispose()
        FileClose(1)
        Return Result
    End Function
    ''' <summary>
    ''' Builds one shape from a text file whose first line holds the shape type after one leading
    ''' character. Each later line holds a label in columns 1-10, X in columns 11-30 and Y in
    ''' columns 31-50. Errors are not caught here, but the input is closed and the shape object
    ''' disposed before an error reaches the caller.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.LispFunction("FSHPEXP")> _
    Public Function FSHPEXP(ByVal rbfArgs As Autodesk.AutoCAD.DatabaseServices.ResultBuffer) As String
        ' Verificação dos Argumentos Passados na Chamada ---------------------------------------------------
        Dim arrArgs As Array = rbfArgs.AsArray()
        ' Arquivo Selecionado
        Dim rbfArquivo As Object = arrArgs(0)
        Dim rbfTPArq As Autodesk.AutoCAD.DatabaseServices.TypedValue = rbfArquivo
        ' Nome de Arquivo de Entrada
        Dim iArq As String = rbfTPArq.Value
        Dim NewFLD As ShapeField
        ' Abertura do Arquivo em Disco.
        Dim OutPut As String
        OutPut = Mid(iArq, 1, Len(iArq) - 4) + ".SHP"
        Dim VPt As ArcShapeFileDLL.Vertice
        Dim VLN As String
        Dim vRotulo As String
        Dim pX As Double, pY As Double
        Dim ObjShp As ArcShapeFileDLL.ShapeFiles
        Dim iTPFShape As String

        ' The input is opened before the Try, so if opening fails there is nothing to clean up
        ' yet.
        FileOpen(3, iArq, OpenMode.Input)
        Try
            VLN = LineInput(3)
            ' Mid from position 2 drops the first character, so one marker character followed by
            ' shpPolygon gives shpPolygon.
            iTPFShape = Mid(VLN, 2)
            ObjShp = New ArcShapeFileDLL.ShapeFiles

            With ObjShp
                Select Case iTPFShape
                    Case "shpPolygon"
                        .OpenShape(OutPut, ArcShapeFileDLL.ShapeFiles.eNew.shpAddNew, ArcShapeFileDLL.ShapeFiles.eShapeType.shpPolygon)
                    Case "shpPolyLine"
                        .OpenShape(OutPut, ArcShapeFileDLL.ShapeFiles.eNew.shpAddNew, ArcShapeFileDLL.ShapeFiles.eShapeType.shpPolyLine)
                    Case "shpPoint"
                        .OpenShape(OutPut, ArcShapeFileDLL.ShapeFiles.eNew.shpAddNew, ArcShapeFileDLL.ShapeFiles.eShapeType.shpPoint)
                    ' An unknown type shows a message and ends the call; no file is written.
                    Case Else
                        MsgBox("ERRO")
                        Return "ERRO"
                End Select

                NewFLD = .ShapeFields.CreateField("TextField", ArcShapeFileDLL.ShapeFiles.eFieldType.ftString, 10)
                NewFLD = .ShapeFields.CreateField("NumField", ArcShapeFileDLL.ShapeFiles.eFieldType.ftNumber, 5, 2)
                NewFLD = .ShapeFields.CreateField("DateField", ArcShapeFileDLL.ShapeFiles.eFieldType.ftDate)
                ' The three fields are defined first and committed by AppendFieldDefs before any
                ' value is assigned to them.
                .AppendFieldDefs()
                .ShapeFields.Item(1).Value = "NUM" & Chr(189)
                .ShapeFields.Item(2).Value = 1.23
                .ShapeFields.Item(3).Value = Now

                'Cria uma Parcela na Memória.             
                VLN = LineInput(3)
                ' The first data line is read before the loop. Each pass adds the line already
                ' read as a vertex and then reads the next line, and CreateShape below writes all
                ' collected vertices as a single shape.
                While Not EOF(3)
                    vRotulo = Mid(VLN, 1, 10)
                    ' Implicit String-to-Double conversion uses the current culture and throws on
                    ' a blank or non-numeric field; here characters 11-30 of the line give X.
                    pX = Mid(VLN, 11, 20)
                    pY = Mid(VLN, 31, 20)
                    VPt = .Vertices.AddVertice(pX, pY)
                    VLN = LineInput(3)
                End While

                .CreateShape()

            End With
            ' ENDOF LOOP DE LEITURA
        Finally
            FileClose(3)
            ' ObjShp is still Nothing if reading the type line failed.
            If ObjShp IsNot Nothing Then ObjShp.Dispose()
        End Try

        ' This line runs only when the type was recognised and no exception left the Try block.
        MsgBox(OutPut + vbCrLf + vbCrLf + "CRIADO COM SUCESSO!")
        Return "OK"
    End Function
    ''' <summary>
    ''' Works like FSHPEXP but writes one shape for each block of coordinate lines, each block
    ''' closed by a line reading "**". It also accepts shpPointZ, whose lines carry Z in columns
    ''' 51-70, and it shows the chosen type in a message box before the output file is opened.
    ''' </summary>
    <Autodesk.AutoCAD.Runtime.LispFunction("FSHPEXPX")> _
    Public Function FSHPEXPX(ByVal rbfArgs As Autodesk.AutoCAD.DatabaseServices.ResultBuffer) As String
        ' Verificação dos Argumentos Passados na Chamada ---------------------------------------------------
        Dim arrArgs As Array = rbfArgs.AsArray()
        ' Arquivo Selecionado
        Dim rbfArquivo As Object = arrArgs(0)
        Dim rbfTPArq As Autodesk.AutoCAD.DatabaseServices.TypedValue = rbfArquivo

        Dim iArq As String = rbfTPArq.Value
        Dim OutPut As String
        OutPut = Mid(iArq, 1, Len(iArq) - 4) + ".SHP"

        Dim NewFLD As ShapeField
        Dim VPt As ArcShapeFileDLL.Vertice
        Dim VLN As String
        Dim vRotulo As String
        Dim pX As Double, pY As Double, pZ As Double
        Dim ObjShp As ArcShapeFileDLL.ShapeFiles
        Dim iTPFShape As String

        ObjShp = New ArcShapeFileDLL.ShapeFiles
        With ObjShp
            FileOpen(3, iArq, OpenMode.Input)
            Try
                VLN = LineInput(3)
                iTPFShape = Mid(VLN, 2)
                Select Case iTPFShape
                    Case "shpPolygon"
                        MsgBox("Shape Poligono")
                        .OpenShape(OutPut, ArcShapeFileDLL.ShapeFiles.eNew.shpAddNew, ArcShapeFileDLL.ShapeFiles.eShapeType.shpPolygon)
                    Case "shpPolyLine"
                        MsgBox("Shape PoliLine")
                        .OpenShape(OutPut, ArcShapeFileDLL.ShapeFiles.eNew.shpAddNew, ArcShapeFileDLL.ShapeFiles.eShapeType.shpPolyLine)
                    Case "shpPoint"
                        MsgBox("Shape Ponto")
                        .OpenShape(OutPut, ArcShapeFileDLL.ShapeFiles.eNew.shpAddNew, ArcShapeFileDLL.ShapeFiles.eShapeType.shpPoint)
                    Case "shpPointZ"
                        MsgBox("Shape Ponto")
                        .OpenShape(OutPut, ArcShapeFileDLL.ShapeFiles.eNew.shpAddNew, ArcShapeFileDLL.ShapeFiles.eShapeType.shpPointZ)
                    Case Else
                        MsgBox("ERRO")
                        Return "ERRO"
                End Select

                NewFLD = .ShapeFields.CreateField("TextField", ArcShapeFileDLL.ShapeFiles.eFieldType.ftString, 10)
                NewFLD = .ShapeFields.CreateField("NumField", ArcShapeFileDLL.ShapeFiles.eFieldType.ftNumber, 5, 2)
                NewFLD = .ShapeFields.CreateField("DateField", ArcShapeFileDLL.ShapeFiles.eFieldType.ftDate)
                .AppendFieldDefs()
                'Cria uma Parcela na Memória.             
                While Not EOF(3)
                    ' The attribute values are set again before each shape, so every record gets
                    ' the same three values.
                    .ShapeFields.Item(1).Value = "NUM" & Chr(189)
                    .ShapeFields.Item(2).Value = 1.23
                    .ShapeFields.Item(3).Value = Now
                    VLN = LineInput(3)
                    ' A block ends at "**"; if the file ends without that line, LineInput reads
                    ' past the end and throws, and the Finally block still closes the input and
                    ' disposes the object.
                    While VLN <> "**"
                        vRotulo = Mid(VLN, 1, 10)
                        pX = Mid(VLN, 11, 20)
                        pY = Mid(VLN, 31, 20)
                        If iTPFShape = "shpPointZ" Then
                            pZ = Mid(VLN, 51, 20)
                            VPt = .Vertices.AddVertice(pX, pY, pZ)
                        Else
                            VPt = .Vertices.AddVertice(pX, pY)
                        End If

                        VLN = LineInput(3)
                    End While
                    ' Four coordinate lines followed by "**" give one shape of four vertices; the
                    ' outer loop then starts the next block until the input ends.
                    .CreateShape()
                End While
            Finally
                FileClose(3)
                ' The Return "ERRO" for an unknown type also passes through this Finally, so the
                ' input is closed and the object disposed on every exit from the Try.
                .Dispose()
            End Try
        End With
        ' ENDOF LOOP DE LEITURA

        MsgBox(OutPut + vbCrLf + vbCrLf + "CRIADO COM SUCESSO!")
        Return "OK"
    End Function

End Class
