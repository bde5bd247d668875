Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers

Public Class ARQSHPTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, named by a fresh GUID in "N"
    ''' form (32 hex digits, no hyphens), so no test meets another's files; xUnit builds a new
    ''' instance for every test, so the constructor and Dispose bracket each test.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "arqshp-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete removes every text, shape and report file the test produced.
        Directory.Delete(folder, True)
    End Sub

    ' Calls a Lisp function of ClassFARQSHP with one text argument, as cadhost does, closing its
    ' message boxes.
    Private Function Lisp(name As String, file As String) As String
        Dim result As String = Nothing
        ' The file name is joined to the test folder, so the Lisp function gets a full path as its
        ' only text argument.
        Dim rb As New ResultBuffer(New TypedValue(LispDataType.Text, Path.Combine(folder, file)))
        ' Reflection lets one helper call any public function of the class by name. Running it
        ' inside Dialogs.Run closes any message box it opens and records the box's text in
        ' Dialogs.Messages.
        Dialogs.Run(Sub() result = CStr(GetType(ARQSHP.ClassFARQSHP).GetMethod(name).Invoke(New ARQSHP.ClassFARQSHP(), {rb})))
        Return result
    End Function

    ' A vertex line: label in columns 1-10, X in 11-30, Y in 31-50 (and Z in 51-70 when z is given).
    Private Shared Function Vertex(label As String, x As Object, y As Double, Optional z As String = Nothing) As String
        ' x is Object so a test can put text such as "abc" in the X columns. For example,
        ' Vertex("P0", 300000.5, 7400000.25) is "P0" padded to 10, then each number right-aligned
        ' in 20 characters. PadLeft never truncates, so a longer value would shift the later
        ' columns.
        Dim line As String = label.PadRight(10) & x.ToString().PadLeft(20) & y.ToString().PadLeft(20)
        Return If(z Is Nothing, line, line & z.PadLeft(20))
    End Function

    ' The report lines FSHPIMP writes beside the shape file.
    Private Function Report(shapeFile As String) As String()
        ' FSHPIMP must answer "OK" before the report is read, so a failed import fails here rather
        ' than as a missing file.
        Assert.Equal("OK", Lisp("FSHPIMP", shapeFile))
        ' The report is the shape file's base name with ".TXT" in the same folder, for example
        ' "pts.SHP" gives "pts.TXT".
        Return File.ReadAllLines(Path.Combine(folder, Path.GetFileNameWithoutExtension(shapeFile) & ".TXT"))
    End Function

    Private Shared Function VertexLine(k As Integer, x As Double, y As Double, z As Double, part As Integer) As String
        ' Builds the report's vertex format: a running index in five digits, X;Y;Z in default
        ' ToString form, and the part in two digits. For example, VertexLine(3, 3, 3, 0, 2) is
        ' "*** 00003;3;3;0;02".
        Return "*** " & k.ToString("00000") & ";" & x.ToString() & ";" & y.ToString() & ";" & z.ToString() & ";" & part.ToString("00")
    End Function

    <Fact>
    Public Sub FSHPEXP_WritesOneRecordThatFSHPIMPReadsBack()
        ' A closed ring, clockwise as the shape file format keeps outer rings.
        Dim ring As Double()() = {({300000.5, 7400000.25}), ({300000.5, 7400100.0}), ({300100.75, 7400100.0}), ({300100.75, 7400000.25}), ({300000.5, 7400000.25})}
        ' The first and last vertices are equal, so the ring closes. The file starts with the type
        ' line and ends with "FIM".
        File.WriteAllLines(Path.Combine(folder, "pts.txt"),
            {"*shpPolygon"}.Concat(ring.Select(Function(p, i) Vertex("P" & i, p(0), p(1)))).Concat({"FIM"}))

        Assert.Equal("OK", Lisp("FSHPEXP", "pts.txt"))
        ' Exactly one box was shown, holding the full .SHP path, a blank line and the success
        ' text.
        Assert.Equal({Path.Combine(folder, "pts.SHP") & vbCrLf & vbCrLf & "CRIADO COM SUCESSO!"}, Dialogs.Messages)

        Dim lines = Report("pts.SHP")
        ' Take(5) and Skip(6) together leave line index 5 unchecked.
        Assert.Equal({"* SHAPE TIPO;shpPolygon", "* REGISTROS;1", "** REGISTRO;1", "** TextField;NUM" & Chr(189), "** NumField;1.23"}, lines.Take(5))
        Assert.Equal({"** PARTES;1", "** PARTE;1", "** PONTOS;5"}, lines.Skip(6).Take(3))
        ' Every line after the header is a vertex, numbered from 1, with Z written as 0 and part
        ' 1.
        Assert.Equal(ring.Select(Function(p, i) VertexLine(i + 1, p(0), p(1), 0, 1)), lines.Skip(9))
    End Sub

    <Fact>
    Public Sub FSHPEXPX_WritesOneRecordPerBlock()
        ' FSHPEXPX closes a record at each "**", so this gives two records of 2 and 3 vertices.
        File.WriteAllLines(Path.Combine(folder, "blocks.txt"),
            {"*shpPolyLine", Vertex("A1", 1.5, 2), Vertex("A2", 3, 4), "**", Vertex("B1", 5, 6), Vertex("B2", 7, 8), Vertex("B3", 9.25, 10), "**"})

        Assert.Equal("OK", Lisp("FSHPEXPX", "blocks.txt"))
        Assert.Equal("Shape PoliLine", Dialogs.Messages.First())

        Dim lines = Report("blocks.SHP")
        Assert.Equal("* REGISTROS;2", lines(1))
        Assert.Equal({VertexLine(1, 1.5, 2, 0, 1), VertexLine(2, 3, 4, 0, 1)}, lines.Where(Function(l) l.StartsWith("*** ")).Take(2))
        ' From record 2 onward the filter keeps only the record, point-count and vertex lines. The
        ' vertex index starts again at 1 in the new record.
        Assert.Equal({"** REGISTRO;2", "** PONTOS;3", VertexLine(1, 5, 6, 0, 1), VertexLine(2, 7, 8, 0, 1), VertexLine(3, 9.25, 10, 0, 1)},
                     lines.SkipWhile(Function(l) l <> "** REGISTRO;2").Where(Function(l) l.StartsWith("** R") OrElse l.StartsWith("** PO") OrElse l.StartsWith("*** ")))
    End Sub

    ' A file made by another program: a line of two parts whose Begins and Ends are inclusive,
    ' and a record whose field has no value, written as "*".
    <Fact>
    Public Sub FSHPIMP_ReadsPartsAndMissingValuesOfAnotherProgramsFile()
        Dim f As New GeometryFactory()
        Dim options As New ShapefileWriterOptions(ShapeType.PolyLine)
        options.AddCharacterField("NOME", 10)
        ' Each Write stores the current Geometry and field values as one record.
        Using writer = Shapefile.OpenWrite(Path.Combine(folder, "other.shp"), options)
            writer.Geometry = f.CreateMultiLineString({f.CreateLineString({New Coordinate(1, 1), New Coordinate(2, 2)}),
                                                      f.CreateLineString({New Coordinate(3, 3), New Coordinate(4, 4), New Coordinate(5, 5)})})
            writer.Fields(0).Value = "RIO"
            writer.Write()
            writer.Geometry = f.CreateLineString({New Coordinate(6, 6), New Coordinate(7, 7)})
            ' A field with no value must appear as "*" in the report.
            writer.Fields(0).Value = Nothing
            writer.Write()
        End Using

        ' Within a record the vertex index runs on across parts (3 to 5 in part 2) while the part
        ' number counts from 01. Both start again in record 2.
        Assert.Equal({"* SHAPE TIPO;shpPolyLine", "* REGISTROS;2", "** REGISTRO;1", "** NOME;RIO", "** PARTES;2",
                      "** PARTE;1", "** PONTOS;2", VertexLine(1, 1, 1, 0, 1), VertexLine(2, 2, 2, 0, 1),
                      "** PARTE;2", "** PONTOS;3", VertexLine(3, 3, 3, 0, 2), VertexLine(4, 4, 4, 0, 2), VertexLine(5, 5, 5, 0, 2),
                      "** REGISTRO;2", "** NOME;*", "** PARTES;1", "** PARTE;1", "** PONTOS;2", VertexLine(1, 6, 6, 0, 1), VertexLine(2, 7, 7, 0, 1)},
                     Report("other.shp"))
    End Sub

    <Fact>
    Public Sub FSHPEXPX_PointZKeepsZ()
        File.WriteAllLines(Path.Combine(folder, "cotas.txt"),
            {"*shpPointZ", Vertex("M1", 300000.5, 7400100.5, 812.35.ToString()), "**", Vertex("M2", 30, 40, 99.25.ToString()), "**"})

        ' The result is not checked here; Report asserts that the import succeeds.
        Lisp("FSHPEXPX", "cotas.txt")

        ' Every point is a separate record, so each vertex is numbered 1 and keeps its Z.
        Assert.Equal({VertexLine(1, 300000.5, 7400100.5, 812.35, 1), VertexLine(1, 30, 40, 99.25, 1)},
                     Report("cotas.SHP").Where(Function(l) l.StartsWith("*** ")))
    End Sub

    <Fact>
    Public Sub FSHPEXP_UnknownTypeShowsErroAndWritesNoFile()
        File.WriteAllLines(Path.Combine(folder, "circ.txt"), {"*shpCircle", Vertex("P1", 1, 2), "FIM"})

        ' The unknown type is refused with "ERRO" as the return value.
        Assert.Equal("ERRO", Lisp("FSHPEXP", "circ.txt"))

        Assert.Equal({"ERRO"}, Dialogs.Messages)
        Assert.False(File.Exists(Path.Combine(folder, "circ.SHP")))
    End Sub

    <Fact>
    Public Sub FSHPIMP_MissingShapeFileShowsErro()
        Assert.Equal("ERRO", Lisp("FSHPIMP", "missing.shp"))
        ' Single requires exactly one message box.
        Assert.StartsWith("ERRO", Dialogs.Messages.Single())
    End Sub

    ' The error of a non-numeric X reaches the caller, and the text file is closed all the same:
    ' the next call, on the same thread as in the host (file numbers are kept per thread), runs.
    <Fact>
    Public Sub FSHPEXP_NonNumericCoordinateClosesItsFile()
        File.WriteAllLines(Path.Combine(folder, "bad.txt"), {"*shpPoint", Vertex("P1", "abc", 2), "FIM"})
        File.WriteAllLines(Path.Combine(folder, "good.txt"), {"*shpPoint", Vertex("P1", 1, 2), "FIM"})
        ' A fresh buffer is built for each call.
        Dim arg = Function(file As String) New ResultBuffer(New TypedValue(LispDataType.Text, Path.Combine(folder, file)))
        Dim result As String = Nothing

        ' Both calls run inside one Run, so they share one thread. A text file left open on that
        ' thread by the failing call would disturb the next call.
        Dialogs.Run(Sub()
                        ' The method is called directly, not by reflection, so its exception
                        ' arrives unwrapped. ThrowsAny also accepts types derived from
                        ' InvalidCastException.
                        Assert.ThrowsAny(Of InvalidCastException)(Function() New ARQSHP.ClassFARQSHP().FSHPEXP(arg("bad.txt")))
                        result = New ARQSHP.ClassFARQSHP().FSHPEXP(arg("good.txt"))
                    End Sub)
        Assert.Equal("OK", result)
    End Sub

End Class
