// Stand-in for the CAD library's rendering (WW.Cad.Drawing, WW.Cad.Drawing.GDI, WW.Cad.Base),
// written from the calls that the drawing engine (024) makes: a plain System.Drawing renderer
// that draws a model's visible entities through a transform into a rectangle, with the bounds
// of what it draws, and the scale transform that fits one box into another.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using WW.Cad.Model;
using WW.Cad.Model.Entities;
using WW.Cad.Model.Tables;
using WW.Math;

namespace WW.Cad.Base
{
    /// <summary>
    /// Turns a model's entities into coloured polylines, filled polygons and text anchors, then
    /// measures and paints them with System.Drawing. CreateDrawables skips entities that are
    /// invisible, on a disabled layer, or on a frozen layer unless frozen layers are shown. It
    /// flattens lines, arcs, circles, ellipses, points, solids, hatches and text into model-space
    /// points with a colour and an optional dash pattern, and drops every other entity type. It
    /// keeps that list until the next call, so later edits to the model are not seen, and until it
    /// runs, BoundingBox adds nothing and Draw paints nothing. BoundingBox passes each stored point
    /// through the given matrix into the bounds. Draw clips to the rectangle, offsets by its
    /// corner, maps points to pixels, scales dashes and text height by the square root of the
    /// matrix's 2D determinant, skips shapes that land on NaN or infinite pixels, and restores the
    /// graphics state; GetScaleTransform builds a matrix that fits one box into another with a
    /// single scale.
    /// </summary>
    public static class DxfUtil
    {
        /// <summary>
        /// The transform that maps the box (from1, from2) onto the box (to1, to2) with one scale for
        /// both axes (the smaller one, so the whole box fits), the direction of each axis taken from
        /// the boxes, and fromCenter landing on toCenter.
        /// </summary>
        public static Matrix4D GetScaleTransform(Point3D from1, Point3D from2, Point3D fromCenter,
                                                 Point3D to1, Point3D to2, Point3D toCenter)
        {
            double fx = from2.X - from1.X, fy = from2.Y - from1.Y;
            double tx = to2.X - to1.X, ty = to2.Y - to1.Y;
            double s = double.NaN;
            if (fx != 0.0) s = System.Math.Abs(tx / fx);
            if (fy != 0.0) s = double.IsNaN(s) ? System.Math.Abs(ty / fy) : System.Math.Min(s, System.Math.Abs(ty / fy));
            if (double.IsNaN(s)) s = 1.0;
            double sx = (fx * tx < 0) ? -s : s;
            double sy = (fy * ty < 0) ? -s : s;
            return new Matrix4D(sx, 0, 0, toCenter.X - sx * fromCenter.X,
                                0, sy, 0, toCenter.Y - sy * fromCenter.Y,
                                0, 0, 1, toCenter.Z - fromCenter.Z,
                                0, 0, 0, 1);
        }
    }
}

namespace WW.Cad.Drawing
{
    public class GraphicsConfig
    {
        public GraphicsConfig()
        {
            BackColor = System.Drawing.Color.Black;
            ApplyLineType = true;
            ShowHatchBoundaries = true;
            NoOfArcLineSegments = 72;
        }

        public bool ApplyLineType { get; set; }
        public System.Drawing.Color BackColor { get; set; }
        /// <summary>Draws in the contrasting colour what would vanish against the background.</summary>
        public bool CorrectColorForBackgroundColor { get; set; }
        public bool DrawImages { get; set; }
        public bool ShowFrozenLayers { get; set; }
        public bool ShowHatchBoundaries { get; set; }
        public bool ShowSplineApproximationPoints { get; set; }
        public bool ShowSplineControlPoints { get; set; }
        public bool ShowSplineInterpolatedPoints { get; set; }
        public bool ShowTextAlignmentPoints { get; set; }
        /// <summary>The number of straight segments that a full circle is drawn with.</summary>
        public int NoOfArcLineSegments { get; set; }
    }

    public class BoundsCalculator
    {
        public BoundsCalculator() { Bounds = new Bounds3D(); }

        public Bounds3D Bounds { get; private set; }
    }

    /// <summary>One entity flattened to polylines in model coordinates, with its colour.</summary>
    internal sealed class Drawable
    {
        public readonly List<Point3D[]> Lines = new List<Point3D[]>();
        public readonly List<Point3D[]> Fills = new List<Point3D[]>();
        public System.Drawing.Color Color;
        public float[] Dashes;
        public string Text;
        public Point3D TextPosition;
        public double TextHeight;
        public bool TextFromTop;

        public void AddTo(Bounds3D bounds, Matrix4D transform)
        {
            foreach (var line in Lines) foreach (var p in line) bounds.Update(transform.Transform(p));
            foreach (var fill in Fills) foreach (var p in fill) bounds.Update(transform.Transform(p));
            if (Text != null) bounds.Update(transform.Transform(TextPosition));
        }

        public static List<Drawable> FromModel(DxfModel model, GraphicsConfig config)
        {
            var list = new List<Drawable>();
            foreach (var e in model.Entities)
            {
                var layer = e.Layer;
                if (!e.Visible) continue;
                if (layer != null && (!layer.Enabled || (layer.Frozen && !config.ShowFrozenLayers))) continue;
                var d = Create(e, config);
                if (d == null) continue;
                d.Color = ColorOf(e, config);
                var lineType = e.LineType == null || e.LineType.Name.Equals("ByLayer", StringComparison.OrdinalIgnoreCase)
                    ? (layer != null ? layer.LineType : null) : e.LineType;
                if (config.ApplyLineType && lineType != null && lineType.Elements.Count > 1) d.Dashes = DashesOf(lineType);
                list.Add(d);
            }
            return list;
        }

        private static float[] DashesOf(DxfLineType lineType)
        {
            var dashes = new List<float>();
            foreach (var el in lineType.Elements) dashes.Add((float)System.Math.Max(System.Math.Abs(el), 0.01));
            return dashes.ToArray();
        }

        private static System.Drawing.Color ColorOf(DxfEntity e, GraphicsConfig config)
        {
            System.Drawing.Color c;
            if (e.Color.Kind == EntityColor.KindIndex) c = WW.Cad.Model.Color.CreateFromColorIndex((short)e.Color.Value).ToArgbColor();
            else if (e.Color.Kind == EntityColor.KindRgb) c = System.Drawing.Color.FromArgb(255, System.Drawing.Color.FromArgb(e.Color.Value));
            else if (e.Color.Kind == EntityColor.KindByBlock || e.Layer == null) c = System.Drawing.Color.White;
            else c = e.Layer.Color.ToArgbColor();
            var b = config.BackColor;
            // Colour 7 is the foreground colour: black on a light background, white on a dark one.
            if (c.ToArgb() == System.Drawing.Color.White.ToArgb() && (e.Color.Kind != EntityColor.KindRgb))
                c = b.GetBrightness() > 0.5f ? System.Drawing.Color.Black : System.Drawing.Color.White;
            if (config.CorrectColorForBackgroundColor)
            {
                int d = System.Math.Abs(c.R - b.R) + System.Math.Abs(c.G - b.G) + System.Math.Abs(c.B - b.B);
                if (d < 60) c = b.GetBrightness() > 0.5f ? System.Drawing.Color.Black : System.Drawing.Color.White;
            }
            return c;
        }

        private static int Segments(GraphicsConfig config, double sweep)
        {
            int full = System.Math.Max(config.NoOfArcLineSegments, 8);
            return System.Math.Max(2, (int)System.Math.Ceiling(full * System.Math.Abs(sweep) / (2 * System.Math.PI)));
        }

        /// <summary>Points on an ellipse: center + cos(t) * major + sin(t) * minor, t from start to end.</summary>
        internal static Point3D[] EllipsePoints(Point3D center, Vector3D major, Vector3D minor, double start, double end, GraphicsConfig config)
        {
            int n = Segments(config, end - start);
            var pts = new Point3D[n + 1];
            for (int i = 0; i <= n; i++)
            {
                double t = start + (end - start) * i / n;
                pts[i] = center + System.Math.Cos(t) * major + System.Math.Sin(t) * minor;
            }
            return pts;
        }

        /// <summary>The sweep from start to end, counter-clockwise, in (0, 2 pi].</summary>
        internal static double CcwEnd(double start, double end)
        {
            while (end <= start) end += 2 * System.Math.PI;
            while (end - start > 2 * System.Math.PI) end -= 2 * System.Math.PI;
            return end;
        }

        private static Drawable Create(DxfEntity e, GraphicsConfig config)
        {
            var d = new Drawable();
            var x = new Vector3D(1, 0, 0);
            var y = new Vector3D(0, 1, 0);
            switch (e.EntityType)
            {
                case "LINE":
                    var line = (DxfLine)e;
                    d.Lines.Add(new[] { line.Start, line.End });
                    break;
                case "ARC":
                    var arc = (DxfArc)e;
                    d.Lines.Add(EllipsePoints(arc.Center, arc.Radius * x, arc.Radius * y, arc.StartAngle, CcwEnd(arc.StartAngle, arc.EndAngle), config));
                    break;
                case "CIRCLE":
                    var circle = (DxfCircle)e;
                    d.Lines.Add(EllipsePoints(circle.Center, circle.Radius * x, circle.Radius * y, 0, 2 * System.Math.PI, config));
                    break;
                case "ELLIPSE":
                    var el = (DxfEllipse)e;
                    var m = el.MajorAxisEndPoint;
                    var minor = el.MinorToMajorRatio * new Vector3D(-m.Y, m.X, 0);
                    d.Lines.Add(EllipsePoints(el.Center, m, minor, el.StartParameter, CcwEnd(el.StartParameter, el.EndParameter), config));
                    break;
                case "POINT":
                    var p = ((DxfPoint)e).Position;
                    d.Lines.Add(new[] { p, p });
                    break;
                case "SOLID":
                    var s = ((DxfSolid)e).Points;
                    if (s.Count < 3) return null;
                    d.Fills.Add(s.Count == 3 ? new[] { s[0], s[1], s[2] } : new[] { s[0], s[1], s[3], s[2] });
                    break;
                case "HATCH":
                    foreach (var path in ((DxfHatch)e).BoundaryPaths)
                    {
                        var pts = HatchPath(path, config);
                        if (pts.Length < 2) continue;
                        d.Fills.Add(pts);
                        if (config.ShowHatchBoundaries) d.Lines.Add(pts);
                    }
                    break;
                case "TEXT":
                    var text = (DxfText)e;
                    d.Text = text.Text; d.TextPosition = text.AlignmentPoint1; d.TextHeight = text.Height;
                    break;
                case "MTEXT":
                    var mtext = (DxfMText)e;
                    d.Text = mtext.Text; d.TextPosition = mtext.InsertionPoint; d.TextHeight = mtext.Height; d.TextFromTop = true;
                    break;
                default:
                    return null;
            }
            return d;
        }

        private static Point3D[] HatchPath(DxfHatch.BoundaryPath path, GraphicsConfig config)
        {
            var pts = new List<Point3D>();
            foreach (var edge in path.Edges)
            {
                var line = edge as DxfHatch.BoundaryPath.LineEdge;
                var arc = edge as DxfHatch.BoundaryPath.ArcEdge;
                var ellipse = edge as DxfHatch.BoundaryPath.EllipseEdge;
                Point3D[] part = null;
                if (line != null) part = new Point3D[] { line.Start, line.End };
                else if (arc != null)
                {
                    var r = arc.Radius;
                    part = EdgeArc(arc.Center, new Vector3D(r, 0, 0), new Vector3D(0, r, 0), arc.StartAngle, arc.EndAngle, arc.CounterClockWise, config);
                }
                else if (ellipse != null)
                {
                    Vector3D m = ellipse.MajorAxisEndPoint;
                    var minor = ellipse.MinorToMajorRatio * new Vector3D(-m.Y, m.X, 0);
                    part = EdgeArc(ellipse.Center, m, minor, ellipse.StartAngle, ellipse.EndAngle, ellipse.CounterClockWise, config);
                }
                if (part != null) pts.AddRange(part);
            }
            return pts.ToArray();
        }

        private static Point3D[] EdgeArc(Point2D center, Vector3D major, Vector3D minor, double start, double end, bool ccw, GraphicsConfig config)
        {
            if (ccw) return EllipsePoints(center, major, minor, start, CcwEnd(start, end), config);
            // Clockwise: from start down to end.
            return EllipsePoints(center, major, minor, start, start - (CcwEnd(end, start) - end), config);
        }
    }
}

namespace WW.Cad.Drawing.GDI
{
    /// <summary>Draws a model with System.Drawing.</summary>
    public class GDIGraphics3D
    {
        private readonly WW.Cad.Drawing.GraphicsConfig config;
        private List<WW.Cad.Drawing.Drawable> drawables = new List<WW.Cad.Drawing.Drawable>();

        public GDIGraphics3D(WW.Cad.Drawing.GraphicsConfig graphicsConfig)
        {
            config = graphicsConfig ?? new WW.Cad.Drawing.GraphicsConfig();
        }

        /// <summary>Takes the visible entities of the model, as they are now, for drawing.</summary>
        public void CreateDrawables(DxfModel model)
        {
            drawables = model == null ? new List<WW.Cad.Drawing.Drawable>() : WW.Cad.Drawing.Drawable.FromModel(model, config);
        }

        /// <summary>Adds what is to be drawn, through the transform, to the bounds.</summary>
        public void BoundingBox(Bounds3D bounds, Matrix4D modelTransform)
        {
            foreach (var d in drawables) d.AddTo(bounds, modelTransform);
        }

        /// <summary>Draws into the rectangle; the transform maps model coordinates to pixels within it.</summary>
        public void Draw(Graphics graphics, Rectangle drawingBounds, Matrix4D transform)
        {
            var state = graphics.Save();
            try
            {
                graphics.SetClip(drawingBounds);
                graphics.TranslateTransform(drawingBounds.X, drawingBounds.Y);
                double scale = System.Math.Sqrt(System.Math.Abs(transform[0, 0] * transform[1, 1] - transform[0, 1] * transform[1, 0]));
                foreach (var d in drawables)
                {
                    using (var pen = new Pen(d.Color, 1f))
                    using (var brush = new SolidBrush(d.Color))
                    {
                        if (d.Dashes != null && scale > 0)
                        {
                            var dashes = new float[d.Dashes.Length];
                            for (int i = 0; i < dashes.Length; i++) dashes[i] = (float)System.Math.Max(d.Dashes[i] * scale, 1.0);
                            pen.DashPattern = dashes;
                        }
                        foreach (var fill in d.Fills)
                        {
                            var pts = ToPixels(fill, transform);
                            if (pts != null && pts.Length >= 3) graphics.FillPolygon(brush, pts);
                        }
                        foreach (var line in d.Lines)
                        {
                            var pts = ToPixels(line, transform);
                            if (pts == null) continue;
                            if (pts.Length == 2 && pts[0] == pts[1]) graphics.FillRectangle(brush, pts[0].X, pts[0].Y, 1f, 1f);
                            else if (pts.Length >= 2) graphics.DrawLines(pen, pts);
                        }
                        if (!string.IsNullOrEmpty(d.Text))
                        {
                            float size = (float)(d.TextHeight * scale);
                            if (size >= 1f)
                                using (var font = new Font(FontFamily.GenericSansSerif, size, GraphicsUnit.Pixel))
                                {
                                    var pos = ToPixels(new[] { d.TextPosition }, transform);
                                    if (pos == null) continue;
                                    var at = pos[0];
                                    graphics.DrawString(d.Text, font, brush, at.X, d.TextFromTop ? at.Y : at.Y - size);
                                }
                        }
                    }
                }
            }
            finally
            {
                graphics.Restore(state);
            }
        }

        /// <summary>The points in pixels, or null where a point does not land on a finite pixel.</summary>
        private static PointF[] ToPixels(Point3D[] points, Matrix4D transform)
        {
            var result = new PointF[points.Length];
            for (int i = 0; i < points.Length; i++)
            {
                var p = transform.Transform(points[i]);
                if (double.IsNaN(p.X) || double.IsNaN(p.Y) || double.IsInfinity(p.X) || double.IsInfinity(p.Y)) return null;
                result[i] = new PointF((float)p.X, (float)p.Y);
            }
            return result;
        }
    }
}
