// Stand-in for the CAD library's model (WW.Cad.Model, WW.Cad.Model.Tables), written from the
// calls that the drawing engine (024) makes: a DXF model with its header, layers, line types
// and entities, colours, and cloning of entities within a model.
using System;
using System.Collections;
using System.Collections.Generic;
using WW.Cad.Model.Entities;
using WW.Cad.Model.Tables;
using WW.Math;

namespace WW.Cad.Model
{
    public enum DxfVersion
    {
        Dxf12, Dxf13, Dxf14, Dxf15, Dxf18, Dxf21, Dxf24, Dxf27, Dxf32,
        AutoCad2000 = Dxf15
    }

    public enum AngularDirection
    {
        CounterClockwise = 0,
        Clockwise = 1
    }

    public enum ReferenceResolutionType
    {
        /// <summary>References (layers, line types) missing from the target model are cloned into it.</summary>
        CloneMissing,
        /// <summary>References missing from the target model are left out.</summary>
        IgnoreMissing
    }

    /// <summary>A colour: an AutoCAD colour index (1-255) or an RGB value.</summary>
    public struct Color
    {
        internal readonly int Aci;   // 1..255, or 0 when Rgb is used
        internal readonly int Rgb;   // 0xRRGGBB when Aci is 0

        internal Color(int aci, int rgb) { Aci = aci; Rgb = rgb; }

        internal static Color CreateFromColorIndex(short index) { return new Color(index, 0); }
        internal static Color CreateFromRgb(int rgb) { return new Color(0, rgb & 0xFFFFFF); }

        internal System.Drawing.Color ToArgbColor()
        {
            return Aci > 0 ? ColorTable.FromIndex(Aci) : System.Drawing.Color.FromArgb(255, System.Drawing.Color.FromArgb(Rgb));
        }

        public static bool operator ==(Color a, Color b) { return a.Aci == b.Aci && a.Rgb == b.Rgb; }
        public static bool operator !=(Color a, Color b) { return !(a == b); }
        public override bool Equals(object obj) { return obj is Color && this == (Color)obj; }
        public override int GetHashCode() { return Aci * 16777259 ^ Rgb; }
    }

    public static class Colors
    {
        public static readonly Color Blue = new Color(5, 0);
        public static readonly Color Black = new Color(7, 0);
    }

    /// <summary>The AutoCAD colour index table, as RGB.</summary>
    internal static class ColorTable
    {
        public static System.Drawing.Color FromIndex(int index)
        {
            switch (index)
            {
                case 1: return System.Drawing.Color.FromArgb(255, 0, 0);
                case 2: return System.Drawing.Color.FromArgb(255, 255, 0);
                case 3: return System.Drawing.Color.FromArgb(0, 255, 0);
                case 4: return System.Drawing.Color.FromArgb(0, 255, 255);
                case 5: return System.Drawing.Color.FromArgb(0, 0, 255);
                case 6: return System.Drawing.Color.FromArgb(255, 0, 255);
                case 7: return System.Drawing.Color.FromArgb(255, 255, 255);
                case 8: return System.Drawing.Color.FromArgb(128, 128, 128);
                case 9: return System.Drawing.Color.FromArgb(192, 192, 192);
            }
            if (index >= 250)
            {
                int g = 51 + (index - 250) * 40;
                return System.Drawing.Color.FromArgb(g, g, g);
            }
            // 10..249: 24 hues in steps of 15 degrees, each in ten shades (even: full, odd: paler).
            int hue = (index / 10 - 1) * 15;
            int shade = index % 10;
            double value = new[] { 1.0, 1.0, 0.65, 0.65, 0.5, 0.5, 0.3, 0.3, 0.15, 0.15 }[shade];
            double sat = shade % 2 == 0 ? 1.0 : 0.5;
            return FromHsv(hue, sat, value);
        }

        private static System.Drawing.Color FromHsv(double h, double s, double v)
        {
            double c = v * s, x = c * (1 - System.Math.Abs(h / 60 % 2 - 1)), m = v - c;
            double r = 0, g = 0, b = 0;
            if (h < 60) { r = c; g = x; } else if (h < 120) { r = x; g = c; } else if (h < 180) { g = c; b = x; }
            else if (h < 240) { g = x; b = c; } else if (h < 300) { r = x; b = c; } else { r = c; b = x; }
            return System.Drawing.Color.FromArgb((int)((r + m) * 255), (int)((g + m) * 255), (int)((b + m) * 255));
        }

        /// <summary>The index whose colour is nearest to the given one (for the DXF colour code 62).</summary>
        public static int NearestIndex(System.Drawing.Color c)
        {
            int best = 7, bestDist = int.MaxValue;
            for (int i = 1; i < 256; i++)
            {
                var t = FromIndex(i);
                int d = (t.R - c.R) * (t.R - c.R) + (t.G - c.G) * (t.G - c.G) + (t.B - c.B) * (t.B - c.B);
                if (d < bestDist) { bestDist = d; best = i; }
            }
            return best;
        }
    }

    /// <summary>The header variables of a drawing.</summary>
    public class DxfHeader
    {
        public DxfVersion AcadVersion { get; set; }
        public Point3D ExtMin { get; set; }
        public Point3D ExtMax { get; set; }
        /// <summary>The first user integer ($USERI1).</summary>
        public short UserShort1 { get; set; }
        /// <summary>The direction of angle 0, in radians ($ANGBASE).</summary>
        public double AngleBase { get; set; }
        public AngularDirection AngularDirection { get; set; }
        /// <summary>The next free handle ($HANDSEED).</summary>
        internal ulong HandleSeed { get; set; }

        internal DxfHeader(DxfVersion version)
        {
            AcadVersion = version;
            HandleSeed = 0x100;
        }
    }

    public class DxfModel : IDisposable
    {
        public DxfModel(DxfVersion version)
        {
            Header = new DxfHeader(version);
            Entities = new DxfEntityCollection();
            LineTypes = new DxfLineTypeCollection();
            Layers = new DxfLayerCollection();
            EnsureStandardTables();
        }

        public DxfHeader Header { get; private set; }
        public DxfEntityCollection Entities { get; private set; }
        public DxfLayerCollection Layers { get; private set; }
        public DxfLineTypeCollection LineTypes { get; private set; }
        /// <summary>The file the model was read from.</summary>
        public string Filename { get; set; }

        /// <summary>The model itself (for code that reaches the model through a document).</summary>
        public DxfModel Model { get { return this; } }

        /// <summary>Gives the entity the next free handle, unless it has one.</summary>
        public void SetHandle(DxfEntity entity)
        {
            if (entity == null || entity.Handle != 0) return;
            entity.Handle = Header.HandleSeed++;
        }

        /// <summary>Adds layer 0 and the line types ByLayer, ByBlock and Continuous where missing.</summary>
        internal void EnsureStandardTables()
        {
            foreach (var name in new[] { "ByBlock", "ByLayer", "Continuous" })
                if (!LineTypes.Contains(name))
                    LineTypes.Add(new DxfLineType(name, name == "Continuous" ? "Solid line" : "", false));
            if (!Layers.Contains("0"))
                Layers.Add(new DxfLayer("0") { LineType = LineTypes["Continuous"] });
        }

        public void Dispose() { }
    }

    /// <summary>Holds the clones made for a target model, and resolves the tables they refer to.</summary>
    public class CloneContext
    {
        private readonly List<DxfEntity> clones = new List<DxfEntity>();

        public CloneContext(DxfModel targetModel, ReferenceResolutionType resolutionType)
        {
            TargetModel = targetModel;
            ResolutionType = resolutionType;
        }

        public DxfModel TargetModel { get; private set; }
        public ReferenceResolutionType ResolutionType { get; private set; }

        internal void Register(DxfEntity clone) { clones.Add(clone); }

        /// <summary>Points the clones at the target model's layers and line types, by name.</summary>
        public void ResolveReferences()
        {
            if (TargetModel == null) return;
            foreach (var e in clones)
            {
                if (e.Layer != null) e.Layer = ResolveLayer(e.Layer);
                if (e.LineType != null) e.LineType = ResolveLineType(e.LineType);
            }
            clones.Clear();
        }

        private DxfLayer ResolveLayer(DxfLayer layer)
        {
            DxfLayer found;
            if (TargetModel.Layers.TryGetValue(layer.Name, out found)) return found;
            if (ResolutionType != ReferenceResolutionType.CloneMissing) return null;
            var copy = new DxfLayer(layer.Name) { Color = layer.Color, Enabled = layer.Enabled, Frozen = layer.Frozen };
            if (layer.LineType != null) copy.LineType = ResolveLineType(layer.LineType);
            TargetModel.Layers.Add(copy);
            return copy;
        }

        private DxfLineType ResolveLineType(DxfLineType lineType)
        {
            DxfLineType found;
            if (TargetModel.LineTypes.TryGetValue(lineType.Name, out found)) return found;
            if (ResolutionType != ReferenceResolutionType.CloneMissing) return null;
            var copy = new DxfLineType(lineType.Name, lineType.Description, lineType.AlignToEnds, lineType.Elements.ToArray());
            TargetModel.LineTypes.Add(copy);
            return copy;
        }
    }
}

namespace WW.Cad.Model.Tables
{
    public class DxfLineType
    {
        public DxfLineType() { Elements = new List<double>(); Description = ""; }

        /// <summary>A line type from its dash lengths (positive: dash, negative: gap, 0: dot).</summary>
        public DxfLineType(string name, string description, bool alignToEnds, params double[] elements)
        {
            Name = name;
            Description = description ?? "";
            AlignToEnds = alignToEnds;
            Elements = new List<double>(elements ?? new double[0]);
        }

        public string Name { get; set; }
        public string Description { get; set; }
        /// <summary>DXF alignment code 'A' (group 72).</summary>
        internal bool AlignToEnds { get; set; }
        internal List<double> Elements { get; private set; }

        internal double PatternLength
        {
            get { double s = 0; foreach (var e in Elements) s += System.Math.Abs(e); return s; }
        }
    }

    public class DxfLayer
    {
        public DxfLayer() { Enabled = true; Color = Model.Colors.Black; }
        public DxfLayer(string name) : this() { Name = name; }

        public string Name { get; set; }
        public Model.Color Color { get; set; }
        /// <summary>False when the layer is off.</summary>
        public bool Enabled { get; set; }
        public bool Frozen { get; set; }
        public DxfLineType LineType { get; set; }
    }

    /// <summary>A table of named items; names compare without regard to case, as in DXF.</summary>
    public abstract class DxfNamedCollection<T> : IEnumerable<T> where T : class
    {
        private readonly List<T> items = new List<T>();

        protected abstract string NameOf(T item);

        public int Count { get { return items.Count; } }

        public T this[string name]
        {
            get
            {
                T item;
                if (!TryGetValue(name, out item)) throw new KeyNotFoundException("No table entry named '" + name + "'.");
                return item;
            }
        }

        public bool Contains(string name) { T item; return TryGetValue(name, out item); }

        public bool TryGetValue(string name, out T item)
        {
            foreach (var i in items)
                if (string.Equals(NameOf(i), name, StringComparison.OrdinalIgnoreCase)) { item = i; return true; }
            item = null;
            return false;
        }

        public void Add(T item)
        {
            if (item == null) throw new ArgumentNullException("item");
            if (Contains(NameOf(item))) throw new ArgumentException("A table entry named '" + NameOf(item) + "' exists already.");
            items.Add(item);
        }

        public IEnumerator<T> GetEnumerator() { return items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class DxfLayerCollection : DxfNamedCollection<DxfLayer>
    {
        protected override string NameOf(DxfLayer item) { return item.Name; }
    }

    public class DxfLineTypeCollection : DxfNamedCollection<DxfLineType>
    {
        protected override string NameOf(DxfLineType item) { return item.Name; }
    }
}
