// Stand-in for the CAD library's DXF reading and writing (WW.Cad.IO), written from the calls
// that the drawing engine (024) makes: ASCII DXF with the header values, line types, layers and
// entities that the model holds. DXF stores arc angles in degrees; the model holds radians.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using WW.Cad.Model;
using WW.Cad.Model.Entities;
using WW.Cad.Model.Tables;
using WW.Math;

namespace WW.Cad.IO
{
    internal struct DxfPair
    {
        public int Code;
        public string Value;
        public DxfPair(int code, string value) { Code = code; Value = value; }
        public double D { get { return double.Parse(Value, NumberStyles.Float, CultureInfo.InvariantCulture); } }
        public int I { get { return (int)double.Parse(Value, NumberStyles.Float, CultureInfo.InvariantCulture); } }
    }

    public static class DxfReader
    {
        private const double ToRad = System.Math.PI / 180.0;

        public static DxfModel Read(string filename)
        {
            var pairs = new List<DxfPair>();
            // Only text DXF is parsed: each code line goes through int.Parse, so a binary DXF file
            // fails with a FormatException. The library's reader also accepts binary DXF.
            using (var reader = new StreamReader(filename, Encoding.Default, true))
            {
                string code;
                while ((code = reader.ReadLine()) != null)
                {
                    if (code.Trim().Length == 0) continue;
                    string value = reader.ReadLine();
                    if (value == null) break;
                    pairs.Add(new DxfPair(int.Parse(code.Trim(), CultureInfo.InvariantCulture), value.Trim()));
                }
            }
            var model = new DxfModel(DxfVersion.Dxf15);
            model.Filename = filename;
            int i = 0;
            ulong maxHandle = 0;
            while (i < pairs.Count)
            {
                if (pairs[i].Code == 0 && pairs[i].Value == "SECTION" && i + 1 < pairs.Count)
                {
                    string section = pairs[i + 1].Value;
                    i += 2;
                    int end = i;
                    while (end < pairs.Count && !(pairs[end].Code == 0 && pairs[end].Value == "ENDSEC")) end++;
                    // Only the HEADER, TABLES and ENTITIES sections are read, and BLOCKS, OBJECTS
                    // and any other section are skipped. Block definitions are therefore lost
                    // here, whereas the library reads them into the model.
                    if (section == "HEADER") ReadHeader(model, pairs, i, end);
                    else if (section == "TABLES") ReadTables(model, pairs, i, end);
                    else if (section == "ENTITIES") maxHandle = ReadEntities(model, pairs, i, end);
                    i = end + 1;
                }
                else i++;
            }
            model.EnsureStandardTables();
            if (model.Header.HandleSeed <= maxHandle) model.Header.HandleSeed = maxHandle + 1;
            foreach (var e in model.Entities) model.SetHandle(e);
            return model;
        }

        private static void ReadHeader(DxfModel model, List<DxfPair> pairs, int start, int end)
        {
            var h = model.Header;
            for (int i = start; i < end; i++)
            {
                if (pairs[i].Code != 9) continue;
                string name = pairs[i].Value;
                var values = new Dictionary<int, DxfPair>();
                for (int j = i + 1; j < end && pairs[j].Code != 9; j++)
                    if (!values.ContainsKey(pairs[j].Code)) values[pairs[j].Code] = pairs[j];
                DxfPair v;
                // Only these seven header variables are read, and every other variable keeps the
                // model's default. The library reads the whole header.
                switch (name)
                {
                    case "$ACADVER": if (values.TryGetValue(1, out v)) h.AcadVersion = VersionOf(v.Value); break;
                    case "$HANDSEED": if (values.TryGetValue(5, out v)) h.HandleSeed = ulong.Parse(v.Value, NumberStyles.HexNumber); break;
                    case "$EXTMIN": h.ExtMin = Point(values, 10); break;
                    case "$EXTMAX": h.ExtMax = Point(values, 10); break;
                    case "$ANGBASE": if (values.TryGetValue(50, out v)) h.AngleBase = v.D * ToRad; break;
                    case "$ANGDIR": if (values.TryGetValue(70, out v)) h.AngularDirection = (AngularDirection)v.I; break;
                    case "$USERI1": if (values.TryGetValue(70, out v)) h.UserShort1 = (short)v.I; break;
                }
            }
        }

        private static DxfVersion VersionOf(string acadVer)
        {
            switch (acadVer)
            {
                case "AC1009": return DxfVersion.Dxf12;
                case "AC1012": return DxfVersion.Dxf13;
                case "AC1014": return DxfVersion.Dxf14;
                case "AC1018": return DxfVersion.Dxf18;
                case "AC1021": return DxfVersion.Dxf21;
                case "AC1024": return DxfVersion.Dxf24;
                case "AC1027": return DxfVersion.Dxf27;
                case "AC1032": return DxfVersion.Dxf32;
                default: return DxfVersion.Dxf15;
            }
        }

        internal static string AcadVerOf(DxfVersion version)
        {
            switch (version)
            {
                case DxfVersion.Dxf12: return "AC1009";
                case DxfVersion.Dxf13: return "AC1012";
                case DxfVersion.Dxf14: return "AC1014";
                case DxfVersion.Dxf18: return "AC1018";
                case DxfVersion.Dxf21: return "AC1021";
                case DxfVersion.Dxf24: return "AC1024";
                case DxfVersion.Dxf27: return "AC1027";
                case DxfVersion.Dxf32: return "AC1032";
                default: return "AC1015";
            }
        }

        private static Point3D Point(Dictionary<int, DxfPair> values, int xCode)
        {
            DxfPair v;
            double x = values.TryGetValue(xCode, out v) ? v.D : 0.0;
            double y = values.TryGetValue(xCode + 10, out v) ? v.D : 0.0;
            double z = values.TryGetValue(xCode + 20, out v) ? v.D : 0.0;
            return new Point3D(x, y, z);
        }

        private static Vector3D Vector(Dictionary<int, DxfPair> values, int xCode, Vector3D fallback)
        {
            if (!values.ContainsKey(xCode)) return fallback;
            var p = Point(values, xCode);
            return new Vector3D(p.X, p.Y, p.Z);
        }

        private static Dictionary<int, DxfPair> FirstValues(List<DxfPair> pairs, int start, int end)
        {
            var values = new Dictionary<int, DxfPair>();
            for (int j = start; j < end; j++)
                if (!values.ContainsKey(pairs[j].Code)) values[pairs[j].Code] = pairs[j];
            return values;
        }

        private static int NextObject(List<DxfPair> pairs, int i, int end)
        {
            do i++; while (i < end && pairs[i].Code != 0);
            return i;
        }

        private static void ReadTables(DxfModel model, List<DxfPair> pairs, int start, int end)
        {
            var layerLineTypes = new List<KeyValuePair<DxfLayer, string>>();
            int i = start;
            while (i < end)
            {
                int next = NextObject(pairs, i, end);
                // Only line type and layer records are read. Text styles, dimension styles and the
                // other symbol tables are skipped, unlike the library, which reads them.
                if (pairs[i].Code == 0 && (pairs[i].Value == "LTYPE" || pairs[i].Value == "LAYER"))
                {
                    var values = FirstValues(pairs, i + 1, next);
                    DxfPair v;
                    string name = values.TryGetValue(2, out v) ? v.Value : null;
                    if (!string.IsNullOrEmpty(name) && pairs[i].Value == "LTYPE")
                    {
                        var elements = new List<double>();
                        for (int j = i + 1; j < next; j++) if (pairs[j].Code == 49) elements.Add(pairs[j].D);
                        bool align = values.TryGetValue(72, out v) && v.I == 65;
                        var lineType = new DxfLineType(name, values.TryGetValue(3, out v) ? v.Value : "", align, elements.ToArray());
                        DxfLineType existing;
                        if (!model.LineTypes.TryGetValue(name, out existing)) model.LineTypes.Add(lineType);
                        else { existing.Description = lineType.Description; existing.AlignToEnds = align; existing.Elements.Clear(); existing.Elements.AddRange(elements); }
                    }
                    else if (!string.IsNullOrEmpty(name))
                    {
                        DxfLayer layer;
                        if (!model.Layers.TryGetValue(name, out layer)) { layer = new DxfLayer(name); model.Layers.Add(layer); }
                        int aci = values.TryGetValue(62, out v) ? v.I : 7;
                        layer.Enabled = aci >= 0;
                        layer.Color = values.TryGetValue(420, out v) ? WW.Cad.Model.Color.CreateFromRgb(v.I)
                                                                       : WW.Cad.Model.Color.CreateFromColorIndex((short)(aci == 0 ? 7 : System.Math.Abs(aci)));
                        layer.Frozen = values.TryGetValue(70, out v) && (v.I & 1) != 0;
                        layerLineTypes.Add(new KeyValuePair<DxfLayer, string>(layer, values.TryGetValue(6, out v) ? v.Value : "Continuous"));
                    }
                }
                i = next;
            }
            foreach (var pair in layerLineTypes)
            {
                DxfLineType lineType;
                if (model.LineTypes.TryGetValue(pair.Value, out lineType)) pair.Key.LineType = lineType;
            }
        }

        private static ulong ReadEntities(DxfModel model, List<DxfPair> pairs, int start, int end)
        {
            ulong maxHandle = 0;
            int i = start;
            while (i < end)
            {
                int next = NextObject(pairs, i, end);
                if (pairs[i].Code == 0)
                {
                    var entity = ReadEntity(pairs[i].Value, pairs, i + 1, next);
                    if (entity != null)
                    {
                        var values = FirstValues(pairs, i + 1, next);
                        DxfPair v;
                        if (values.TryGetValue(5, out v))
                        {
                            entity.Handle = ulong.Parse(v.Value, NumberStyles.HexNumber);
                            if (entity.Handle > maxHandle) maxHandle = entity.Handle;
                        }
                        string layerName = values.TryGetValue(8, out v) ? v.Value : "0";
                        DxfLayer layer;
                        if (!model.Layers.TryGetValue(layerName, out layer))
                        {
                            layer = new DxfLayer(layerName) { LineType = model.LineTypes.Contains("Continuous") ? model.LineTypes["Continuous"] : null };
                            model.Layers.Add(layer);
                        }
                        entity.Layer = layer;
                        DxfLineType lineType;
                        if (values.TryGetValue(6, out v) && model.LineTypes.TryGetValue(v.Value, out lineType)) entity.LineType = lineType;
                        if (values.TryGetValue(420, out v)) entity.Color = new EntityColor(EntityColor.KindRgb, v.I & 0xFFFFFF);
                        else if (values.TryGetValue(62, out v)) entity.Color = EntityColor.FromIndex(v.I);
                        entity.Visible = !(values.TryGetValue(60, out v) && v.I == 1);
                        model.Entities.Add(entity);
                    }
                }
                i = next;
            }
            return maxHandle;
        }

        private static DxfEntity ReadEntity(string type, List<DxfPair> pairs, int start, int end)
        {
            var values = FirstValues(pairs, start, end);
            DxfPair v;
            // An entity type not listed here, such as LWPOLYLINE, INSERT or SPLINE, gives null,
            // and ReadEntities then drops it. The library reads those types.
            switch (type)
            {
                // Thickness (39) and extrusion direction (210) are ignored for lines, arcs and
                // circles, and the entity always lies in the XY plane. The library keeps both
                // values on these entities.
                case "LINE":
                    return new DxfLine(Point(values, 10), Point(values, 11));
                case "ARC":
                    return new DxfArc(Point(values, 10), values.TryGetValue(40, out v) ? v.D : 0.0,
                                      (values.TryGetValue(50, out v) ? v.D : 0.0) * ToRad, (values.TryGetValue(51, out v) ? v.D : 360.0) * ToRad);
                case "CIRCLE":
                    return new DxfCircle(Point(values, 10), values.TryGetValue(40, out v) ? v.D : 0.0);
                case "ELLIPSE":
                    return new DxfEllipse(Point(values, 10), Vector(values, 11, new Vector3D(1, 0, 0)),
                                          values.TryGetValue(40, out v) ? v.D : 1.0, Vector(values, 210, new Vector3D(0, 0, 1)),
                                          values.TryGetValue(41, out v) ? v.D : 0.0, values.TryGetValue(42, out v) ? v.D : 2 * System.Math.PI);
                case "POINT":
                    return new DxfPoint { Position = Point(values, 10) };
                case "SOLID":
                    var solid = new DxfSolid();
                    for (int c = 10; c <= 13; c++) if (values.ContainsKey(c)) solid.Points.Add(Point(values, c));
                    return solid;
                // Of a TEXT entity only the string, the two points, the height and the rotation
                // are read. Text style, justification and width factor are not read, though the
                // library reads them.
                case "TEXT":
                    var text = new DxfText
                    {
                        Text = values.TryGetValue(1, out v) ? v.Value : "",
                        AlignmentPoint1 = Point(values, 10),
                        Height = values.TryGetValue(40, out v) ? v.D : 1.0,
                        Rotation = (values.TryGetValue(50, out v) ? v.D : 0.0) * ToRad
                    };
                    if (values.ContainsKey(11)) text.AlignmentPoint2 = Point(values, 11);
                    return text;
                case "MTEXT":
                    var sb = new StringBuilder();
                    for (int j = start; j < end; j++) if (pairs[j].Code == 3) sb.Append(pairs[j].Value);
                    if (values.TryGetValue(1, out v)) sb.Append(v.Value);
                    return new DxfMText
                    {
                        Text = sb.ToString(),
                        InsertionPoint = Point(values, 10),
                        XAxis = Vector(values, 11, new Vector3D(1, 0, 0)),
                        Height = values.TryGetValue(40, out v) ? v.D : 1.0
                    };
                case "HATCH":
                    return ReadHatch(pairs, start, end);
            }
            return null;
        }

        /// <summary>Reads the boundary paths of a hatch in order; the group codes repeat, so they are read in sequence.</summary>
        private static DxfHatch ReadHatch(List<DxfPair> pairs, int start, int end)
        {
            var hatch = new DxfHatch();
            int i = start;
            int pathCount = 0;
            while (i < end && pairs[i].Code != 91)
            {
                if (pairs[i].Code == 2) hatch.PatternName = pairs[i].Value;
                i++;
            }
            if (i < end) { pathCount = pairs[i].I; i++; }
            for (int p = 0; p < pathCount && i < end; p++)
            {
                while (i < end && pairs[i].Code != 92) i++;
                if (i >= end) break;
                var path = new DxfHatch.BoundaryPath { Type = (BoundaryPathType)pairs[i].I };
                hatch.BoundaryPaths.Add(path);
                i++;
                // A polyline path, with its bulges, is turned into line and arc edges, so writing
                // the model back gives an edge path with the polyline flag cleared. The library
                // keeps such a path as polyline data.
                if ((path.Type & BoundaryPathType.Polyline) != 0)
                    i = ReadPolylinePath(path, pairs, i, end);
                else
                {
                    int edgeCount = i < end && pairs[i].Code == 93 ? pairs[i++].I : 0;
                    for (int e = 0; e < edgeCount && i < end; e++)
                    {
                        while (i < end && pairs[i].Code != 72) i++;
                        if (i >= end) break;
                        int edgeType = pairs[i].I;
                        int next = i + 1;
                        while (next < end && pairs[next].Code != 72 && pairs[next].Code != 97 && pairs[next].Code != 92) next++;
                        var values = FirstValues(pairs, i + 1, next);
                        DxfPair v;
                        var c = Point(values, 10);
                        bool ccw = !values.TryGetValue(73, out v) || v.I != 0;
                        switch (edgeType)
                        {
                            case 1:
                                var b = Point(values, 11);
                                path.Edges.Add(new DxfHatch.BoundaryPath.LineEdge(new Point2D(c.X, c.Y), new Point2D(b.X, b.Y)));
                                break;
                            case 2:
                                path.Edges.Add(new DxfHatch.BoundaryPath.ArcEdge
                                {
                                    Center = new Point2D(c.X, c.Y),
                                    Radius = values.TryGetValue(40, out v) ? v.D : 0.0,
                                    StartAngle = (values.TryGetValue(50, out v) ? v.D : 0.0) * ToRad,
                                    EndAngle = (values.TryGetValue(51, out v) ? v.D : 360.0) * ToRad,
                                    CounterClockWise = ccw
                                });
                                break;
                            case 3:
                                var m = Point(values, 11);
                                path.Edges.Add(new DxfHatch.BoundaryPath.EllipseEdge
                                {
                                    Center = new Point2D(c.X, c.Y),
                                    MajorAxisEndPoint = new Vector2D(m.X, m.Y),
                                    MinorToMajorRatio = values.TryGetValue(40, out v) ? v.D : 1.0,
                                    StartAngle = (values.TryGetValue(50, out v) ? v.D : 0.0) * ToRad,
                                    EndAngle = (values.TryGetValue(51, out v) ? v.D : 360.0) * ToRad,
                                    CounterClockWise = ccw
                                });
                                break;
                        }
                        i = next;
                    }
                }
            }
            return hatch;
        }

        /// <summary>A polyline path becomes line edges, and arc edges where a vertex has a bulge.</summary>
        private static int ReadPolylinePath(DxfHatch.BoundaryPath path, List<DxfPair> pairs, int i, int end)
        {
            bool closed = false;
            int count = 0;
            while (i < end && pairs[i].Code != 93) { if (pairs[i].Code == 73) closed = pairs[i].I != 0; i++; }
            if (i < end) count = pairs[i++].I;
            var pts = new List<Point2D>();
            var bulges = new List<double>();
            while (i < end && pts.Count <= count && pairs[i].Code != 97 && pairs[i].Code != 92)
            {
                if (pairs[i].Code == 10 && pts.Count < count) { pts.Add(new Point2D(pairs[i].D, 0)); bulges.Add(0); }
                else if (pairs[i].Code == 20 && pts.Count > 0) pts[pts.Count - 1] = new Point2D(pts[pts.Count - 1].X, pairs[i].D);
                else if (pairs[i].Code == 42 && bulges.Count > 0) bulges[bulges.Count - 1] = pairs[i].D;
                else if (pairs[i].Code == 10) break;
                i++;
            }
            int segments = closed ? pts.Count : pts.Count - 1;
            for (int k = 0; k < segments; k++)
            {
                Point2D a = pts[k], b = pts[(k + 1) % pts.Count];
                double bulge = bulges[k];
                if (bulge == 0.0) { path.Edges.Add(new DxfHatch.BoundaryPath.LineEdge(a, b)); continue; }
                // The bulge is the tangent of a quarter of the included angle; positive is counter-clockwise.
                double theta = 4 * System.Math.Atan(System.Math.Abs(bulge));
                double chord = System.Math.Sqrt((b.X - a.X) * (b.X - a.X) + (b.Y - a.Y) * (b.Y - a.Y));
                double radius = chord / (2 * System.Math.Sin(theta / 2));
                double toCenter = radius * System.Math.Cos(theta / 2) * (bulge > 0 ? 1 : -1);
                double mx = (a.X + b.X) / 2, my = (a.Y + b.Y) / 2;
                double nx = -(b.Y - a.Y) / chord, ny = (b.X - a.X) / chord;
                var center = new Point2D(mx + nx * toCenter, my + ny * toCenter);
                double sa = System.Math.Atan2(a.Y - center.Y, a.X - center.X), ea = System.Math.Atan2(b.Y - center.Y, b.X - center.X);
                path.Edges.Add(bulge > 0
                    ? new DxfHatch.BoundaryPath.ArcEdge { Center = center, Radius = radius, StartAngle = sa, EndAngle = ea, CounterClockWise = true }
                    : new DxfHatch.BoundaryPath.ArcEdge { Center = center, Radius = radius, StartAngle = ea, EndAngle = sa, CounterClockWise = true });
            }
            return i;
        }
    }

    public static class DxfWriter
    {
        private const double ToDeg = 180.0 / System.Math.PI;

        /// <summary>Writes the model as a DXF file; only ASCII DXF is written.</summary>
        public static void Write(string filename, DxfModel model, bool binary)
        {
            // Asking for binary output throws here, unlike the library, which writes binary DXF
            // when binary is true.
            if (binary) throw new NotSupportedException("Only ASCII DXF is written.");
            foreach (var e in model.Entities) model.SetHandle(e);
            var seen = new HashSet<ulong>();
            foreach (var e in model.Entities)
                if (!seen.Add(e.Handle)) { e.Handle = 0; model.SetHandle(e); seen.Add(e.Handle); }

            using (var w = new StreamWriter(filename, false, new UTF8Encoding(false)))
            {
                // Only the seven header variables, the LTYPE and LAYER tables and the entities are
                // written. No CLASSES, BLOCKS or OBJECTS section is written, and the layout is the
                // same whatever version the header names. The library writes a full file laid out
                // for the target version.
                var o = new Out(w);
                var h = model.Header;
                o.S(0, "SECTION"); o.S(2, "HEADER");
                o.S(9, "$ACADVER"); o.S(1, DxfReader.AcadVerOf(h.AcadVersion));
                o.S(9, "$HANDSEED"); o.S(5, h.HandleSeed.ToString("X"));
                o.S(9, "$EXTMIN"); o.P(10, h.ExtMin);
                o.S(9, "$EXTMAX"); o.P(10, h.ExtMax);
                o.S(9, "$ANGBASE"); o.D(50, h.AngleBase * ToDeg);
                o.S(9, "$ANGDIR"); o.I(70, (int)h.AngularDirection);
                o.S(9, "$USERI1"); o.I(70, h.UserShort1);
                o.S(0, "ENDSEC");

                o.S(0, "SECTION"); o.S(2, "TABLES");
                o.S(0, "TABLE"); o.S(2, "LTYPE"); o.I(70, model.LineTypes.Count);
                foreach (var lt in model.LineTypes)
                {
                    o.S(0, "LTYPE"); o.S(100, "AcDbSymbolTableRecord"); o.S(100, "AcDbLinetypeTableRecord");
                    o.S(2, lt.Name); o.I(70, 0); o.S(3, lt.Description); o.I(72, 65);
                    o.I(73, lt.Elements.Count); o.D(40, lt.PatternLength);
                    foreach (var el in lt.Elements) { o.D(49, el); o.I(74, 0); }
                }
                o.S(0, "ENDTAB");
                o.S(0, "TABLE"); o.S(2, "LAYER"); o.I(70, model.Layers.Count);
                foreach (var layer in model.Layers)
                {
                    o.S(0, "LAYER"); o.S(100, "AcDbSymbolTableRecord"); o.S(100, "AcDbLayerTableRecord");
                    o.S(2, layer.Name); o.I(70, layer.Frozen ? 1 : 0);
                    int aci = layer.Color.Aci > 0 ? layer.Color.Aci : ColorTable.NearestIndex(layer.Color.ToArgbColor());
                    o.I(62, layer.Enabled ? aci : -aci);
                    if (layer.Color.Aci == 0) o.I(420, layer.Color.Rgb);
                    o.S(6, layer.LineType != null ? layer.LineType.Name : "Continuous");
                }
                o.S(0, "ENDTAB");
                o.S(0, "ENDSEC");

                o.S(0, "SECTION"); o.S(2, "ENTITIES");
                foreach (var e in model.Entities) WriteEntity(o, e);
                o.S(0, "ENDSEC");
                o.S(0, "EOF");
            }
        }

        private static void WriteEntity(Out o, DxfEntity e)
        {
            o.S(0, e.EntityType);
            o.S(5, e.Handle.ToString("X"));
            o.S(100, "AcDbEntity");
            o.S(8, e.Layer != null ? e.Layer.Name : "0");
            if (e.LineType != null) o.S(6, e.LineType.Name);
            if (e.Color.Kind != EntityColor.KindNone) o.I(62, e.Color.ColorIndex);
            if (e.Color.Kind == EntityColor.KindRgb) o.I(420, e.Color.Value);
            if (!e.Visible) o.I(60, 1);
            switch (e.EntityType)
            {
                case "LINE":
                    var line = (DxfLine)e;
                    o.S(100, "AcDbLine"); o.P(10, line.Start); o.P(11, line.End);
                    break;
                case "CIRCLE":
                case "ARC":
                    var circle = (DxfCircle)e;
                    o.S(100, "AcDbCircle"); o.P(10, circle.Center); o.D(40, circle.Radius);
                    var arc = e as DxfArc;
                    if (arc != null) { o.S(100, "AcDbArc"); o.D(50, arc.StartAngle * ToDeg); o.D(51, arc.EndAngle * ToDeg); }
                    break;
                case "ELLIPSE":
                    var el = (DxfEllipse)e;
                    o.S(100, "AcDbEllipse"); o.P(10, el.Center); o.V(11, el.MajorAxisEndPoint); o.V(210, el.ZAxis);
                    o.D(40, el.MinorToMajorRatio); o.D(41, el.StartParameter); o.D(42, el.EndParameter);
                    break;
                case "POINT":
                    o.S(100, "AcDbPoint"); o.P(10, ((DxfPoint)e).Position);
                    break;
                case "SOLID":
                    var solid = (DxfSolid)e;
                    o.S(100, "AcDbTrace");
                    for (int k = 0; k < solid.Points.Count && k < 4; k++) o.P(10 + k, solid.Points[k]);
                    break;
                case "TEXT":
                    var text = (DxfText)e;
                    o.S(100, "AcDbText"); o.P(10, text.AlignmentPoint1); o.D(40, text.Height); o.S(1, text.Text);
                    if (text.Rotation != 0.0) o.D(50, text.Rotation * ToDeg);
                    if (text.AlignmentPoint2.HasValue) o.P(11, text.AlignmentPoint2.Value);
                    o.S(100, "AcDbText");
                    break;
                case "MTEXT":
                    var mtext = (DxfMText)e;
                    o.S(100, "AcDbMText"); o.P(10, mtext.InsertionPoint); o.D(40, mtext.Height);
                    string s = mtext.Text ?? "";
                    for (; s.Length > 250; s = s.Substring(250)) o.S(3, s.Substring(0, 250));
                    o.S(1, s); o.V(11, mtext.XAxis);
                    break;
                case "HATCH":
                    WriteHatch(o, (DxfHatch)e);
                    break;
            }
        }

        private static void WriteHatch(Out o, DxfHatch hatch)
        {
            bool solid = string.Equals(hatch.PatternName, "SOLID", StringComparison.OrdinalIgnoreCase);
            // Elevation, normal and pattern data are written as fixed values, with no pattern
            // lines and no seed points. The library's hatch carries these values and writes its
            // own.
            o.S(100, "AcDbHatch"); o.P(10, new Point3D()); o.V(210, new Vector3D(0, 0, 1));
            o.S(2, hatch.PatternName); o.I(70, solid ? 1 : 0); o.I(71, 0);
            o.I(91, hatch.BoundaryPaths.Count);
            foreach (var path in hatch.BoundaryPaths)
            {
                o.I(92, (int)(path.Type & ~BoundaryPathType.Polyline));
                o.I(93, path.Edges.Count);
                foreach (var edge in path.Edges)
                {
                    var line = edge as DxfHatch.BoundaryPath.LineEdge;
                    var arc = edge as DxfHatch.BoundaryPath.ArcEdge;
                    var ellipse = edge as DxfHatch.BoundaryPath.EllipseEdge;
                    if (line != null) { o.I(72, 1); o.P2(10, line.Start); o.P2(11, line.End); }
                    else if (arc != null)
                    {
                        o.I(72, 2); o.P2(10, arc.Center); o.D(40, arc.Radius);
                        o.D(50, arc.StartAngle * ToDeg); o.D(51, arc.EndAngle * ToDeg); o.I(73, arc.CounterClockWise ? 1 : 0);
                    }
                    else if (ellipse != null)
                    {
                        o.I(72, 3); o.P2(10, ellipse.Center); o.P2(11, new Point2D(ellipse.MajorAxisEndPoint.X, ellipse.MajorAxisEndPoint.Y));
                        o.D(40, ellipse.MinorToMajorRatio); o.D(50, ellipse.StartAngle * ToDeg); o.D(51, ellipse.EndAngle * ToDeg);
                        o.I(73, ellipse.CounterClockWise ? 1 : 0);
                    }
                }
                o.I(97, 0);
            }
            o.I(75, 0); o.I(76, 1);
            if (!solid) { o.D(52, 0.0); o.D(41, 1.0); o.I(77, 0); o.I(78, 0); }
            o.I(98, 0);
        }

        private sealed class Out
        {
            private readonly TextWriter w;
            public Out(TextWriter w) { this.w = w; }
            public void S(int code, string value) { w.WriteLine(code.ToString(CultureInfo.InvariantCulture).PadLeft(3)); w.WriteLine(value ?? ""); }
            public void I(int code, int value) { S(code, value.ToString(CultureInfo.InvariantCulture)); }
            public void D(int code, double value) { S(code, value.ToString("R", CultureInfo.InvariantCulture)); }
            public void P(int code, Point3D p) { D(code, p.X); D(code + 10, p.Y); D(code + 20, p.Z); }
            public void P2(int code, Point2D p) { D(code, p.X); D(code + 10, p.Y); }
            public void V(int code, Vector3D v) { D(code, v.X); D(code + 10, v.Y); D(code + 20, v.Z); }
        }
    }
}
