// Stand-in for the CAD library's math types (WW.Math), written from the calls that the
// drawing engine (024) makes: points, vectors, a 4x4 matrix, scaling and bounds.
using System;

namespace WW.Math
{
    public struct Point2D
    {
        public double X;
        public double Y;

        public Point2D(double x, double y) { X = x; Y = y; }

        /// <summary>Coordinate 0 is X, 1 is Y.</summary>
        public double this[int index]
        {
            get { return index == 0 ? X : index == 1 ? Y : throw new IndexOutOfRangeException(); }
            set { if (index == 0) X = value; else if (index == 1) Y = value; else throw new IndexOutOfRangeException(); }
        }

        public static implicit operator Point3D(Point2D p) { return new Point3D(p.X, p.Y, 0.0); }
        public override string ToString() { return X + ", " + Y; }
    }

    public struct Point3D
    {
        public double X;
        public double Y;
        public double Z;

        public Point3D(double x, double y, double z) { X = x; Y = y; Z = z; }

        /// <summary>Coordinate 0 is X, 1 is Y, 2 is Z.</summary>
        public double this[int index]
        {
            get { return index == 0 ? X : index == 1 ? Y : index == 2 ? Z : throw new IndexOutOfRangeException(); }
            set { if (index == 0) X = value; else if (index == 1) Y = value; else if (index == 2) Z = value; else throw new IndexOutOfRangeException(); }
        }

        public static Point3D operator +(Point3D p, Vector3D v) { return new Point3D(p.X + v.X, p.Y + v.Y, p.Z + v.Z); }
        public static Vector3D operator -(Point3D a, Point3D b) { return new Vector3D(a.X - b.X, a.Y - b.Y, a.Z - b.Z); }
        public override string ToString() { return X + ", " + Y + ", " + Z; }
    }

    public struct Vector2D
    {
        public double X;
        public double Y;

        public Vector2D(double x, double y) { X = x; Y = y; }

        public static implicit operator Vector3D(Vector2D v) { return new Vector3D(v.X, v.Y, 0.0); }
        public override string ToString() { return X + ", " + Y; }
    }

    public struct Vector3D
    {
        public double X;
        public double Y;
        public double Z;

        public Vector3D(double x, double y, double z) { X = x; Y = y; Z = z; }

        public double GetLength() { return System.Math.Sqrt(X * X + Y * Y + Z * Z); }

        public static Vector3D operator *(double s, Vector3D v) { return new Vector3D(s * v.X, s * v.Y, s * v.Z); }
        public static Vector3D operator +(Vector3D a, Vector3D b) { return new Vector3D(a.X + b.X, a.Y + b.Y, a.Z + b.Z); }
        public override string ToString() { return X + ", " + Y + ", " + Z; }
    }

    /// <summary>A 4x4 matrix acting on column vectors (p' = M p), row-major storage.</summary>
    public struct Matrix4D
    {
        private double[] m;

        public Matrix4D(double m00, double m01, double m02, double m03,
                        double m10, double m11, double m12, double m13,
                        double m20, double m21, double m22, double m23,
                        double m30, double m31, double m32, double m33)
        {
            m = new[] { m00, m01, m02, m03, m10, m11, m12, m13, m20, m21, m22, m23, m30, m31, m32, m33 };
        }

        public static Matrix4D Identity
        {
            get { return new Matrix4D(1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1); }
        }

        internal double this[int row, int col]
        {
            get { return m == null ? 0.0 : m[row * 4 + col]; }
        }

        public static Matrix4D operator *(Matrix4D a, Matrix4D b)
        {
            var r = new double[16];
            for (int i = 0; i < 4; i++)
                for (int j = 0; j < 4; j++)
                {
                    double s = 0;
                    for (int k = 0; k < 4; k++) s += a[i, k] * b[k, j];
                    r[i * 4 + j] = s;
                }
            return new Matrix4D { m = r };
        }

        internal Point3D Transform(Point3D p)
        {
            double x = this[0, 0] * p.X + this[0, 1] * p.Y + this[0, 2] * p.Z + this[0, 3];
            double y = this[1, 0] * p.X + this[1, 1] * p.Y + this[1, 2] * p.Z + this[1, 3];
            double z = this[2, 0] * p.X + this[2, 1] * p.Y + this[2, 2] * p.Z + this[2, 3];
            double w = this[3, 0] * p.X + this[3, 1] * p.Y + this[3, 2] * p.Z + this[3, 3];
            if (w != 0.0 && w != 1.0) { x /= w; y /= w; z /= w; }
            return new Point3D(x, y, z);
        }
    }

    public static class Transformation4D
    {
        public static Matrix4D Scaling(double x, double y, double z)
        {
            return new Matrix4D(x, 0, 0, 0, 0, y, 0, 0, 0, 0, z, 0, 0, 0, 0, 1);
        }
    }

    /// <summary>An axis-aligned box that grows to hold the points it is given.</summary>
    public class Bounds3D
    {
        private bool Initialized { get; set; }
        public Point3D Corner1 { get; private set; }
        public Point3D Corner2 { get; private set; }

        public Point3D Center
        {
            get { return new Point3D((Corner1.X + Corner2.X) / 2, (Corner1.Y + Corner2.Y) / 2, (Corner1.Z + Corner2.Z) / 2); }
        }

        public Vector3D Delta
        {
            get { return Corner2 - Corner1; }
        }

        public void Update(Point3D p)
        {
            if (double.IsNaN(p.X) || double.IsNaN(p.Y) || double.IsNaN(p.Z)) return;
            if (!Initialized) { Corner1 = p; Corner2 = p; Initialized = true; return; }
            Corner1 = new Point3D(System.Math.Min(Corner1.X, p.X), System.Math.Min(Corner1.Y, p.Y), System.Math.Min(Corner1.Z, p.Z));
            Corner2 = new Point3D(System.Math.Max(Corner2.X, p.X), System.Math.Max(Corner2.Y, p.Y), System.Math.Max(Corner2.Z, p.Z));
        }
    }
}
