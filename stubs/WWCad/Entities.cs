// Stand-in for the CAD library's entities (WW.Cad.Model.Entities), written from the calls that
// the drawing engine (024) makes: lines, arcs, circles, ellipses, points, solids, hatches with
// line, arc and ellipse edges, text and multiline text. Angles are in radians.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using WW.Cad.Model.Tables;
using WW.Math;

namespace WW.Cad.Model.Entities
{
    /// <summary>An entity's colour: none (the default value), by layer, by block, a colour index or RGB.</summary>
    public struct EntityColor
    {
        internal const int KindNone = 0, KindByLayer = 1, KindByBlock = 2, KindIndex = 3, KindRgb = 4;
        internal readonly int Kind;
        internal readonly int Value;

        internal EntityColor(int kind, int value) { Kind = kind; Value = value; }

        public static readonly EntityColor None = new EntityColor(KindNone, 0);

        internal static EntityColor FromIndex(int aci)
        {
            if (aci == 0) return EntityColors.ByBlock;
            if (aci == 256) return EntityColors.ByLayer;
            return new EntityColor(KindIndex, System.Math.Abs(aci));
        }

        /// <summary>The DXF colour index (group 62): 256 by layer, 0 by block, else 1-255.</summary>
        internal int ColorIndex
        {
            get
            {
                switch (Kind)
                {
                    case KindByBlock: return 0;
                    case KindIndex: return Value;
                    case KindRgb: return ColorTable.NearestIndex(System.Drawing.Color.FromArgb(Value));
                    default: return 256;
                }
            }
        }

        public static bool operator ==(EntityColor a, EntityColor b) { return a.Kind == b.Kind && a.Value == b.Value; }
        public static bool operator !=(EntityColor a, EntityColor b) { return !(a == b); }
        public override bool Equals(object obj) { return obj is EntityColor && this == (EntityColor)obj; }
        public override int GetHashCode() { return Kind * 16777259 ^ Value; }
        public override string ToString() { return Kind == KindIndex ? Value.ToString() : Kind == KindRgb ? "#" + Value.ToString("X6") : new[] { "None", "ByLayer", "ByBlock" }[Kind]; }
    }

    public static class EntityColors
    {
        public static readonly EntityColor ByLayer = new EntityColor(EntityColor.KindByLayer, 0);
        public static readonly EntityColor ByBlock = new EntityColor(EntityColor.KindByBlock, 0);
        public static readonly EntityColor Red = new EntityColor(EntityColor.KindIndex, 1);
        public static readonly EntityColor Yellow = new EntityColor(EntityColor.KindIndex, 2);
        public static readonly EntityColor Green = new EntityColor(EntityColor.KindIndex, 3);
        public static readonly EntityColor Cyan = new EntityColor(EntityColor.KindIndex, 4);
        public static readonly EntityColor Blue = new EntityColor(EntityColor.KindIndex, 5);
        public static readonly EntityColor Black = new EntityColor(EntityColor.KindIndex, 7);
        public static readonly EntityColor DarkGreen = new EntityColor(EntityColor.KindRgb, 0x006400);
    }

    public abstract class DxfEntity : IDisposable
    {
        protected DxfEntity() { Color = EntityColors.ByLayer; Visible = true; }

        /// <summary>The DXF name of the entity, e.g. "LINE".</summary>
        public abstract string EntityType { get; }

        public DxfLayer Layer { get; set; }
        public DxfLineType LineType { get; set; }
        public EntityColor Color { get; set; }
        public ulong Handle { get; set; }
        public bool Visible { get; set; }

        /// <summary>A copy without a handle, whose layer and line type the context resolves.</summary>
        public DxfEntity Clone(CloneContext cloneContext)
        {
            var clone = (DxfEntity)MemberwiseClone();
            clone.Handle = 0;
            clone.CopyGeometryFrom(this);
            if (cloneContext != null) cloneContext.Register(clone);
            return clone;
        }

        /// <summary>Takes over the properties of another entity of the same kind (not its handle).</summary>
        public void CopyFrom(DxfEntity from, CloneContext cloneContext)
        {
            Layer = from.Layer;
            LineType = from.LineType;
            Color = from.Color;
            Visible = from.Visible;
            CopyGeometryFrom(from);
            if (cloneContext != null) cloneContext.Register(this);
        }

        /// <summary>Copies the entity's own values; collections are copied, not shared.</summary>
        protected abstract void CopyGeometryFrom(DxfEntity from);

        public void Dispose() { }
    }

    public class DxfLine : DxfEntity
    {
        public DxfLine() { }
        public DxfLine(Point2D start, Point2D end) { Start = start; End = end; }
        /// <summary>
        /// A line, and likewise a circle or an arc, has no thickness and no extrusion direction
        /// here, although the library's entities hold both.
        /// </summary>
        public DxfLine(Point3D start, Point3D end) { Start = start; End = end; }

        public override string EntityType { get { return "LINE"; } }
        public Point3D Start { get; set; }
        public Point3D End { get; set; }

        protected override void CopyGeometryFrom(DxfEntity from)
        {
            var f = (DxfLine)from; Start = f.Start; End = f.End;
        }
    }

    /// <summary>A circular arc, counter-clockwise from StartAngle to EndAngle (radians).</summary>
    public class DxfArc : DxfCircle
    {
        public DxfArc() { }
        public DxfArc(Point3D center, double radius, double startAngle, double endAngle) : base(center, radius)
        {
            StartAngle = startAngle; EndAngle = endAngle;
        }

        public override string EntityType { get { return "ARC"; } }
        public double StartAngle { get; set; }
        public double EndAngle { get; set; }

        protected override void CopyGeometryFrom(DxfEntity from)
        {
            base.CopyGeometryFrom(from);
            var f = from as DxfArc;
            if (f != null) { StartAngle = f.StartAngle; EndAngle = f.EndAngle; }
        }
    }

    /// <summary>A circle; an arc is a circle with a start and an end angle.</summary>
    public class DxfCircle : DxfEntity
    {
        public DxfCircle() { }
        public DxfCircle(Point3D center, double radius) { Center = center; Radius = radius; }

        public override string EntityType { get { return "CIRCLE"; } }
        public Point3D Center { get; set; }
        public double Radius { get; set; }

        protected override void CopyGeometryFrom(DxfEntity from)
        {
            var f = (DxfCircle)from; Center = f.Center; Radius = f.Radius;
        }
    }

    /// <summary>An elliptic arc from StartParameter to EndParameter (radians, counter-clockwise).</summary>
    public class DxfEllipse : DxfEntity
    {
        public DxfEllipse() { MinorToMajorRatio = 1.0; EndParameter = 2 * System.Math.PI; ZAxis = new Vector3D(0, 0, 1); }

        public DxfEllipse(Point3D center, Vector3D majorAxisEndPoint, double minorToMajorRatio, Vector3D zAxis,
                          double startParameter, double endParameter)
        {
            Center = center; MajorAxisEndPoint = majorAxisEndPoint; MinorToMajorRatio = minorToMajorRatio;
            ZAxis = zAxis; StartParameter = startParameter; EndParameter = endParameter;
        }

        public override string EntityType { get { return "ELLIPSE"; } }
        public Point3D Center { get; set; }
        /// <summary>The end of the major axis, relative to the centre.</summary>
        public Vector3D MajorAxisEndPoint { get; set; }
        public double MinorToMajorRatio { get; set; }
        internal Vector3D ZAxis { get; set; }
        public double StartParameter { get; set; }
        public double EndParameter { get; set; }

        protected override void CopyGeometryFrom(DxfEntity from)
        {
            var f = (DxfEllipse)from;
            Center = f.Center; MajorAxisEndPoint = f.MajorAxisEndPoint; MinorToMajorRatio = f.MinorToMajorRatio;
            ZAxis = f.ZAxis; StartParameter = f.StartParameter; EndParameter = f.EndParameter;
        }
    }

    public class DxfPoint : DxfEntity
    {
        public DxfPoint() { }
        public DxfPoint(double x, double y) { Position = new Point3D(x, y, 0.0); }
        public DxfPoint(double x, double y, double z) { Position = new Point3D(x, y, z); }

        public override string EntityType { get { return "POINT"; } }
        public Point3D Position { get; set; }

        protected override void CopyGeometryFrom(DxfEntity from) { Position = ((DxfPoint)from).Position; }
    }

    /// <summary>A filled triangle or quadrilateral; as in DXF, the corners go 1-2-4-3 around.</summary>
    public class DxfSolid : DxfEntity
    {
        public DxfSolid() { Points = new List<Point3D>(); }

        public override string EntityType { get { return "SOLID"; } }
        public List<Point3D> Points { get; private set; }

        protected override void CopyGeometryFrom(DxfEntity from) { Points = new List<Point3D>(((DxfSolid)from).Points); }
    }

    [Flags]
    public enum BoundaryPathType
    {
        Default = 0,
        External = 1,
        Polyline = 2,
        Derived = 4,
        Textbox = 8,
        Outermost = 16
    }

    /// <summary>A hatch filled solid inside its boundary paths.</summary>
    public class DxfHatch : DxfEntity
    {
        /// <summary>
        /// This hatch keeps only a pattern name and boundary paths made of edges. The library's
        /// hatch also holds a pattern definition, seed points and polyline boundary data, none of
        /// which exist in this stub.
        /// </summary>
        public DxfHatch() { BoundaryPaths = new List<BoundaryPath>(); PatternName = "SOLID"; }

        public override string EntityType { get { return "HATCH"; } }
        public List<BoundaryPath> BoundaryPaths { get; private set; }
        internal string PatternName { get; set; }

        protected override void CopyGeometryFrom(DxfEntity from)
        {
            var f = (DxfHatch)from;
            PatternName = f.PatternName;
            BoundaryPaths = new List<BoundaryPath>();
            foreach (var p in f.BoundaryPaths)
            {
                var copy = new BoundaryPath { Type = p.Type };
                foreach (var e in p.Edges) copy.Edges.Add(e.Copy());
                BoundaryPaths.Add(copy);
            }
        }

        public class BoundaryPath
        {
            public BoundaryPath() { Edges = new List<Edge>(); }

            public BoundaryPathType Type { get; set; }
            public List<Edge> Edges { get; private set; }

            public abstract class Edge
            {
                internal Edge Copy() { return (Edge)MemberwiseClone(); }
            }

            public class LineEdge : Edge
            {
                public LineEdge() { }
                public LineEdge(Point2D start, Point2D end) { Start = start; End = end; }

                public Point2D Start { get; set; }
                public Point2D End { get; set; }
            }

            /// <summary>A circular arc edge; angles in radians.</summary>
            public class ArcEdge : Edge
            {
                public ArcEdge() { CounterClockWise = true; }

                public Point2D Center { get; set; }
                public double Radius { get; set; }
                public double StartAngle { get; set; }
                public double EndAngle { get; set; }
                public bool CounterClockWise { get; set; }
            }

            /// <summary>An elliptic arc edge; StartAngle and EndAngle are ellipse parameters in radians.</summary>
            public class EllipseEdge : Edge
            {
                public EllipseEdge() { CounterClockWise = true; MinorToMajorRatio = 1.0; EndAngle = 2 * System.Math.PI; }

                public Point2D Center { get; set; }
                /// <summary>The end of the major axis, relative to the centre.</summary>
                public Vector2D MajorAxisEndPoint { get; set; }
                public double MinorToMajorRatio { get; set; }
                public double StartAngle { get; set; }
                public double EndAngle { get; set; }
                public bool CounterClockWise { get; set; }
            }
        }
    }

    /// <summary>Single-line text; AlignmentPoint1 is the insertion point.</summary>
    public class DxfText : DxfEntity
    {
        public DxfText() { Text = ""; Height = 1.0; }

        /// <summary>
        /// This text has no style, justification or width factor, which the library's text entity
        /// holds.
        /// </summary>
        public override string EntityType { get { return "TEXT"; } }
        public string Text { get; set; }
        public Point3D AlignmentPoint1 { get; set; }
        public Point3D? AlignmentPoint2 { get; set; }
        public double Height { get; set; }
        internal double Rotation { get; set; }

        protected override void CopyGeometryFrom(DxfEntity from)
        {
            var f = (DxfText)from;
            Text = f.Text; AlignmentPoint1 = f.AlignmentPoint1; AlignmentPoint2 = f.AlignmentPoint2; Height = f.Height; Rotation = f.Rotation;
        }
    }

    /// <summary>Multiline text, placed by its top left corner at InsertionPoint.</summary>
    public class DxfMText : DxfEntity
    {
        public DxfMText() { Text = ""; Height = 1.0; XAxis = new Vector3D(1, 0, 0); }

        public override string EntityType { get { return "MTEXT"; } }
        public string Text { get; set; }
        /// <summary>
        /// This multiline text has no attachment point and no reference width, so it is always
        /// placed by its top left corner. The library's multiline text lets both be set.
        /// </summary>
        public Point3D InsertionPoint { get; set; }
        public Vector3D XAxis { get; set; }
        public double Height { get; set; }

        protected override void CopyGeometryFrom(DxfEntity from)
        {
            var f = (DxfMText)from;
            Text = f.Text; InsertionPoint = f.InsertionPoint; XAxis = f.XAxis; Height = f.Height;
        }
    }

    public class DxfEntityCollection : Collection<DxfEntity>
    {
        public void AddRange(IEnumerable<DxfEntity> entities)
        {
            foreach (var e in new List<DxfEntity>(entities)) Add(e);
        }
    }
}
