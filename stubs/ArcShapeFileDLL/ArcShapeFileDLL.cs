// Stand-in for ArcShapeFileDLL, the shape file library that 007_ARQSHP (ClassFARQSHP) calls: outside
// code that is not to be had. Only the members the part calls. The .shp/.shx/.dbf files are read and
// written by the NuGet package NetTopologySuite.IO.Esri.Shapefile.
//
// Reading (OpenShape ... shpOpen): the first record is current; MoveNext moves on. ShapeFields, Parts
// and Vertices always speak of the current record. Parts, Vertices and ShapeFields are numbered
// from 1; a part's Begins and Ends are indexes into Vertices and both inclusive.
// Writing (OpenShape ... shpAddNew): a new file; each CreateShape adds one record made of the
// vertices added since the previous one (as one part) and the field values set, and writes the
// files again, so that they are complete after every CreateShape.
// Polygon rings are stored clockwise, as the format keeps outer rings: NetTopologySuite writes a
// ring given the other way round in reverse order.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using NetTopologySuite.Geometries;
using NetTopologySuite.IO.Esri;
using NetTopologySuite.IO.Esri.Dbf.Fields;
using NetTopologySuite.IO.Esri.Shapefiles.Writers;

namespace ArcShapeFileDLL
{
    public class ShapeFiles : IDisposable
    {
        // Callers only pass CType(-1, eReadMode): read each record's data when moving onto it,
        // which is what this stand-in always does.
        public enum eReadMode { }
        public enum eNew { shpOpen, shpAddNew }
        // The shape type codes of the shape file format.
        public enum eShapeType
        {
            shpNull = 0, shpPoint = 1, shpPolyLine = 3, shpPolygon = 5, shpMultiPoint = 8,
            shpPointZ = 11, shpPolyLineZ = 13, shpPolygonZ = 15, shpMultiPointZ = 18,
            shpPointM = 21, shpPolyLineM = 23, shpPolygonM = 25, shpMultiPointM = 28, shpMultiPatch = 31
        }
        public enum eFieldType { ftString, ftNumber, ftDate }

        // One record: its parts (each a list of coordinates) and its field values.
        private class Record
        {
            public List<Coordinate[]> Parts = new List<Coordinate[]>();
            public object[] Values;
        }

        private readonly List<Record> records = new List<Record>();
        private int current;
        private string fileName;

        public eReadMode ReadDataOnMove { get; set; }
        public eShapeType ShapeType { get; private set; }
        public int RecordCount { get { return records.Count; } }
        public ShapeFieldCollection ShapeFields { get; } = new ShapeFieldCollection();
        public PartCollection Parts { get; private set; } = new PartCollection();
        public VerticeCollection Vertices { get; private set; } = new VerticeCollection();

        public void OpenShape(string shapeFile, eNew mode, eShapeType shapeType = eShapeType.shpNull)
        {
            records.Clear();
            ShapeFields.Clear();
            fileName = shapeFile;
            if (mode == eNew.shpAddNew)
            {
                ShapeType = shapeType;
                Write();
                MoveTo(0);
                return;
            }
            using (var shp = File.OpenRead(shapeFile))
            using (var dbf = File.OpenRead(Sibling(shapeFile, ".dbf")))
            using (var reader = Shapefile.OpenRead(shp, dbf))
            {
                ShapeType = (eShapeType)(int)reader.ShapeType;
                foreach (var field in reader.Fields)
                    ShapeFields.Add(new ShapeField(field.Name, ToFieldType(field), field.Length, field.NumericScale));
                while (reader.Read())
                {
                    var record = new Record { Values = reader.Fields.Select(f => f.Value).ToArray() };
                    AddParts(record.Parts, reader.Geometry);
                    records.Add(record);
                }
            }
            MoveTo(0);
        }

        public void MoveNext()
        {
            MoveTo(current + 1);
        }

        public void AppendFieldDefs()
        {
            ShapeFields.Append();
        }

        public void CreateShape()
        {
            var record = new Record { Values = ShapeFields.Select(f => f.Value).ToArray() };
            record.Parts.Add(Vertices.Coordinates());
            records.Add(record);
            // With no file opened there is nowhere to write: the record stays in memory.
            if (fileName != null) Write();
            Vertices = new VerticeCollection();
            Parts = new PartCollection();
        }

        public void Dispose()
        {
            records.Clear();
            fileName = null;
        }

        // Makes record index (from 0) the current one: its fields, parts and vertices.
        private void MoveTo(int index)
        {
            current = index;
            Parts = new PartCollection();
            Vertices = new VerticeCollection();
            if (index >= records.Count) return;
            var record = records[index];
            for (int i = 0; i < record.Parts.Count; i++)
            {
                var part = new Part { Begins = Vertices.Count + 1 };
                foreach (var c in record.Parts[i]) Vertices.Add(new Vertice(c, (short)(i + 1)));
                part.Ends = Vertices.Count;
                Parts.Add(part);
            }
            for (int i = 0; i < record.Values.Length && i < ShapeFields.Count; i++)
                ShapeFields[i + 1].Value = record.Values[i];
        }

        // A point is one part of one vertex; a multipoint one part of all its points; lines and
        // polygon rings one part each.
        private static void AddParts(List<Coordinate[]> parts, Geometry geometry)
        {
            if (geometry == null || geometry.IsEmpty) return;
            if (geometry is Point || geometry is MultiPoint)
                parts.Add(geometry.Coordinates);
            else if (geometry is LineString)
                parts.Add(geometry.Coordinates);
            else if (geometry is Polygon)
            {
                var polygon = (Polygon)geometry;
                parts.Add(polygon.ExteriorRing.Coordinates);
                foreach (var hole in polygon.InteriorRings) parts.Add(hole.Coordinates);
            }
            else
                for (int i = 0; i < geometry.NumGeometries; i++) AddParts(parts, geometry.GetGeometryN(i));
        }

        // Writes every record held so far to the .shp, .shx and .dbf files.
        private void Write()
        {
            var type = (NetTopologySuite.IO.Esri.ShapeType)(int)ShapeType;
            var options = new ShapefileWriterOptions(type);
            foreach (var field in ShapeFields)
            {
                if (field.FieldType == eFieldType.ftString) options.AddCharacterField(field.FieldName, field.Size > 0 ? field.Size : 254);
                else if (field.FieldType == eFieldType.ftDate) options.AddDateField(field.FieldName);
                else options.Fields.Add(field.Size > 0 ? new DbfNumericDoubleField(field.FieldName, field.Size, field.Decimals) : new DbfNumericDoubleField(field.FieldName));
            }
            var factory = new GeometryFactory();
            using (var shp = File.Create(fileName))
            using (var shx = File.Create(Sibling(fileName, ".shx")))
            using (var dbf = File.Create(Sibling(fileName, ".dbf")))
            using (var writer = Shapefile.OpenWrite(shp, shx, dbf, null, options))
            {
                foreach (var record in records)
                {
                    var points = record.Parts.SelectMany(p => p).Select(c => type.HasZ() ? new CoordinateZ(c.X, c.Y, double.IsNaN(c.Z) ? 0 : c.Z) : new Coordinate(c.X, c.Y)).ToArray();
                    // A record with no vertex is an empty shape; a point keeps the first vertex.
                    if (type.IsPoint()) writer.Geometry = points.Length > 0 ? factory.CreatePoint(points[0]) : factory.CreatePoint();
                    else if (type.IsMultiPoint()) writer.Geometry = factory.CreateMultiPointFromCoords(points);
                    else if (type.IsPolyLine()) writer.Geometry = factory.CreateLineString(points);
                    else
                    {
                        // A ring is closed: the first vertex is repeated at the end when it is not.
                        if (points.Length > 0 && !points[0].Equals2D(points[points.Length - 1])) points = points.Concat(new[] { points[0] }).ToArray();
                        writer.Geometry = factory.CreatePolygon(points);
                    }
                    for (int i = 0; i < record.Values.Length; i++) writer.Fields[i].Value = record.Values[i];
                    writer.Write();
                }
            }
        }

        private static eFieldType ToFieldType(DbfField field)
        {
            if (field.FieldType == NetTopologySuite.IO.Esri.Dbf.DbfType.Character) return eFieldType.ftString;
            if (field.FieldType == NetTopologySuite.IO.Esri.Dbf.DbfType.Date) return eFieldType.ftDate;
            return eFieldType.ftNumber;
        }

        // The file beside the shape file with another extension, in the case of the shape file's
        // own extension (roads.SHP -> roads.DBF); else any file of that name whatever its case.
        private static string Sibling(string shapeFile, string extension)
        {
            var own = Path.GetExtension(shapeFile);
            var path = Path.ChangeExtension(shapeFile, own == own.ToUpperInvariant() ? extension.ToUpperInvariant() : extension);
            if (File.Exists(path)) return path;
            var folder = Path.GetDirectoryName(Path.GetFullPath(path));
            var found = Directory.GetFiles(folder).FirstOrDefault(f => string.Equals(Path.GetFileName(f), Path.GetFileName(path), StringComparison.OrdinalIgnoreCase));
            return found ?? path;
        }
    }

    public class ShapeField
    {
        internal ShapeField(string name, ShapeFiles.eFieldType type, int size, int decimals)
        {
            FieldName = name; FieldType = type; Size = size; Decimals = decimals;
        }
        public string FieldName { get; }
        public object Value { get; set; }
        internal ShapeFiles.eFieldType FieldType { get; }
        internal int Size { get; }
        internal int Decimals { get; }
    }

    // The fields of the file, numbered from 1. CreateField defines a field that AppendFieldDefs
    // then adds to the file; only then can its value be set.
    public class ShapeFieldCollection : IEnumerable<ShapeField>
    {
        private readonly List<ShapeField> fields = new List<ShapeField>();
        private readonly List<ShapeField> created = new List<ShapeField>();

        public ShapeField this[int index] { get { return fields[index - 1]; } }
        internal int Count { get { return fields.Count; } }

        public ShapeField CreateField(string name, ShapeFiles.eFieldType type, int size = 0, int decimals = 0)
        {
            var field = new ShapeField(name, type, size, decimals);
            created.Add(field);
            return field;
        }

        internal void Append() { fields.AddRange(created); created.Clear(); }
        internal void Add(ShapeField field) { fields.Add(field); }
        internal void Clear() { fields.Clear(); created.Clear(); }

        public IEnumerator<ShapeField> GetEnumerator() { return fields.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class Part
    {
        public int Begins { get; internal set; }
        public int Ends { get; internal set; }
    }

    // The parts of the current record, numbered from 1.
    public class PartCollection
    {
        private readonly List<Part> parts = new List<Part>();
        public Part this[int index] { get { return parts[index - 1]; } }
        public int Count { get { return parts.Count; } }
        internal void Add(Part part) { parts.Add(part); }
    }

    public class Vertice
    {
        internal Vertice(Coordinate coordinate, short partNo) { Coordinate = coordinate; PartNo = partNo; }
        internal Coordinate Coordinate { get; }
        public double X_Cord { get { return Coordinate.X; } }
        public double Y_Cord { get { return Coordinate.Y; } }
        // 0 where the shape has no Z.
        public double Z_Cord { get { return double.IsNaN(Coordinate.Z) ? 0 : Coordinate.Z; } }
        // The number (from 1) of the part the vertex belongs to.
        public short PartNo { get; }
    }

    // The vertices of the current record, numbered from 1; in shpAddNew mode the vertices of the
    // record that the next CreateShape adds.
    public class VerticeCollection
    {
        private readonly List<Vertice> vertices = new List<Vertice>();
        public Vertice this[int index] { get { return vertices[index - 1]; } }
        internal int Count { get { return vertices.Count; } }

        public Vertice AddVertice(double x, double y, double z = double.NaN)
        {
            var vertex = new Vertice(new CoordinateZ(x, y, z), 1);
            vertices.Add(vertex);
            return vertex;
        }

        internal void Add(Vertice vertex) { vertices.Add(vertex); }
        internal Coordinate[] Coordinates() { return vertices.Select(v => v.Coordinate).ToArray(); }
    }
}
