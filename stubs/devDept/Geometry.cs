// Stand-in for Eyeshot's devDept.Geometry (see README): points, vectors, planes and transformations
// that compute for real, sized to what the project's code calls.
using System;

namespace devDept.Geometry
{
    [Serializable]
    public class Point3D : ICloneable
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }

        public Point3D() { }

        public Point3D(double x, double y, double z)
        {
            X = x; Y = y; Z = z;
        }

        public static Point3D Origin => new Point3D(0, 0, 0);

        public double DistanceTo(Point3D other) => Math.Sqrt((X - other.X) * (X - other.X) + (Y - other.Y) * (Y - other.Y) + (Z - other.Z) * (Z - other.Z));

        public object Clone() => new Point3D(X, Y, Z);

        public override bool Equals(object obj) => obj is Point3D p && p.X == X && p.Y == Y && p.Z == Z;

        public override int GetHashCode() => (X.GetHashCode() * 397 ^ Y.GetHashCode()) * 397 ^ Z.GetHashCode();

        public static Point3D operator +(Point3D p, Vector3D v) => new Point3D(p.X + v.X, p.Y + v.Y, p.Z + v.Z);
        public static Point3D operator *(double f, Point3D p) => new Point3D(f * p.X, f * p.Y, f * p.Z);

        public static bool operator ==(Point3D a, Point3D b) => ReferenceEquals(a, b) || (a is object && a.Equals(b));

        public static bool operator !=(Point3D a, Point3D b) => !(a == b);
    }

    /// <summary>
    /// Here Vector3D derives from nothing, unlike Eyeshot, where Vector3D is a subclass of Point3D;
    /// so in this stub a vector cannot be passed or stored where a Point3D is expected, and Point3D
    /// members such as DistanceTo and Clone are not available on it.
    /// </summary>
    [Serializable]
    public class Vector3D
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }

        public Vector3D() { }

        public Vector3D(double x, double y, double z)
        {
            X = x; Y = y; Z = z;
        }

        public Vector3D(Point3D from, Point3D to) : this(to.X - from.X, to.Y - from.Y, to.Z - from.Z) { }

        public static Vector3D AxisX => new Vector3D(1, 0, 0);
        public static Vector3D AxisY => new Vector3D(0, 1, 0);
        public static Vector3D AxisZ => new Vector3D(0, 0, 1);

        /// <summary>Setting the length scales the vector to it.</summary>
        public double Length
        {
            get => Math.Sqrt(X * X + Y * Y + Z * Z);
            set
            {
                var f = value / Length;
                X *= f; Y *= f; Z *= f;
            }
        }

        public void Normalize() => Length = 1;

        public bool IsZero => X == 0 && Y == 0 && Z == 0;

        public bool IsValid() => !(double.IsNaN(X) || double.IsNaN(Y) || double.IsNaN(Z) || double.IsInfinity(X) || double.IsInfinity(Y) || double.IsInfinity(Z));

        /// <summary>The angle (radians) of the vector's projection on the XY plane from the X axis.</summary>
        public double AngleInXY => Math.Atan2(Y, X);

        /// <summary>The sum of two points taken as vectors.</summary>
        public static Vector3D Add(Point3D a, Point3D b) => new Vector3D(a.X + b.X, a.Y + b.Y, a.Z + b.Z);

        public static Vector3D Subtract(Point3D a, Point3D b) => new Vector3D(b, a);

        public static Vector3D Cross(Vector3D a, Vector3D b) => new Vector3D(a.Y * b.Z - a.Z * b.Y, a.Z * b.X - a.X * b.Z, a.X * b.Y - a.Y * b.X);

        public static double Dot(Vector3D a, Vector3D b) => a.X * b.X + a.Y * b.Y + a.Z * b.Z;

        public static double AngleBetween(Vector3D a, Vector3D b) => Math.Acos(Math.Max(-1, Math.Min(1, Dot(a, b) / (a.Length * b.Length))));

        public static bool AreParallel(Vector3D a, Vector3D b) => Cross(a, b).Length <= 1e-10 * a.Length * b.Length;

        public static Vector3D operator +(Vector3D a, Vector3D b) => new Vector3D(a.X + b.X, a.Y + b.Y, a.Z + b.Z);
        public static Vector3D operator -(Vector3D a, Vector3D b) => new Vector3D(a.X - b.X, a.Y - b.Y, a.Z - b.Z);
        public static Vector3D operator *(double f, Vector3D v) => new Vector3D(f * v.X, f * v.Y, f * v.Z);
        public static Vector3D operator *(Vector3D v, double f) => f * v;
        public static Vector3D operator /(Vector3D v, double f) => new Vector3D(v.X / f, v.Y / f, v.Z / f);
    }

    [Serializable]
    public class Vector2D
    {
        public double X { get; set; }
        public double Y { get; set; }

        public Vector2D() { }

        public Vector2D(double x, double y)
        {
            X = x; Y = y;
        }
    }

    /// <summary>An origin with an orthonormal frame: X along the first direction, Z normal to both.</summary>
    public class Plane
    {
        public Point3D Origin { get; private set; }
        public Vector3D AxisX { get; private set; }
        public Vector3D AxisY { get; private set; }
        public Vector3D AxisZ { get; private set; }

        public void TransformBy(Transformation t)
        {
            Origin = t.Apply(Origin); AxisX = t.Apply(AxisX); AxisY = t.Apply(AxisY); AxisZ = t.Apply(AxisZ);
        }

        public void Rotate(double angle, Vector3D axis) => Rotate(angle, axis, Point3D.Origin);

        public void Rotate(double angle, Vector3D axis, Point3D center)
        {
            var t = new Transformation();
            t.Rotation(angle, axis, center);
            TransformBy(t);
        }

        public Plane(Point3D origin, Vector3D xDirection, Vector3D yDirection)
        {
            Origin = origin;
            AxisX = new Vector3D(xDirection.X, xDirection.Y, xDirection.Z);
            AxisX.Normalize();
            AxisZ = Vector3D.Cross(AxisX, yDirection);
            AxisZ.Normalize();
            AxisY = Vector3D.Cross(AxisZ, AxisX);
        }

        /// <summary>A plane through the origin normal to the given direction.</summary>
        public Plane(Vector3D normal) : this(Point3D.Origin, normal) { }

        public Plane(Point3D origin, Vector3D normal) : this(origin, Perpendicular(normal), Vector3D.Cross(normal, Perpendicular(normal))) { }

        public static Plane XY => new Plane(Point3D.Origin, Vector3D.AxisX, Vector3D.AxisY);

        private static Vector3D Perpendicular(Vector3D n)
        {
            var p = Vector3D.Cross(Math.Abs(n.Z) < 0.9 * n.Length ? Vector3D.AxisZ : Vector3D.AxisX, n);
            p.Normalize();
            return p;
        }
    }

    /// <summary>A 3x4 affine transformation of points.</summary>
    public class Transformation
    {
        private double[,] _m = new double[3, 4];

        public Transformation()
        {
            Identity();
        }

        public void Identity()
        {
            _m = new double[3, 4] { { 1, 0, 0, 0 }, { 0, 1, 0, 0 }, { 0, 0, 1, 0 } };
        }

        /// <summary>Maps the frame of one plane onto the frame of another.</summary>
        public void Rotation(Plane from, Plane to)
        {
            var f = new[] { from.AxisX, from.AxisY, from.AxisZ };
            var t = new[] { to.AxisX, to.AxisY, to.AxisZ };
            for (var r = 0; r < 3; r++)
            {
                for (var c = 0; c < 3; c++)
                {
                    _m[r, c] = Get(t[0], r) * Get(f[0], c) + Get(t[1], r) * Get(f[1], c) + Get(t[2], r) * Get(f[2], c);
                }
                _m[r, 3] = Get(to.Origin, r) - (_m[r, 0] * from.Origin.X + _m[r, 1] * from.Origin.Y + _m[r, 2] * from.Origin.Z);
            }
        }

        /// <summary>Rotation by an angle (radians) about an axis through a centre.</summary>
        public void Rotation(double angle, Vector3D axis) => Rotation(angle, axis, Point3D.Origin);

        public void Rotation(double angle, Vector3D axis, Point3D center)
        {
            var u = new Vector3D(axis.X, axis.Y, axis.Z);
            u.Normalize();
            double c = Math.Cos(angle), s = Math.Sin(angle), k = 1 - c;
            _m = new double[3, 4]
            {
                { c + u.X * u.X * k, u.X * u.Y * k - u.Z * s, u.X * u.Z * k + u.Y * s, 0 },
                { u.Y * u.X * k + u.Z * s, c + u.Y * u.Y * k, u.Y * u.Z * k - u.X * s, 0 },
                { u.Z * u.X * k - u.Y * s, u.Z * u.Y * k + u.X * s, c + u.Z * u.Z * k, 0 }
            };
            for (var r = 0; r < 3; r++)
            {
                _m[r, 3] = Get(center, r) - (_m[r, 0] * center.X + _m[r, 1] * center.Y + _m[r, 2] * center.Z);
            }
        }

        public void Translation(double dx, double dy, double dz)
        {
            Identity();
            _m[0, 3] = dx; _m[1, 3] = dy; _m[2, 3] = dz;
        }

        public Point3D Apply(Point3D p) => new Point3D(Row(0, p.X, p.Y, p.Z) + _m[0, 3], Row(1, p.X, p.Y, p.Z) + _m[1, 3], Row(2, p.X, p.Y, p.Z) + _m[2, 3]);

        public Vector3D Apply(Vector3D v) => new Vector3D(Row(0, v.X, v.Y, v.Z), Row(1, v.X, v.Y, v.Z), Row(2, v.X, v.Y, v.Z));

        private double Row(int r, double x, double y, double z) => _m[r, 0] * x + _m[r, 1] * y + _m[r, 2] * z;

        private static double Get(Vector3D v, int i) => i == 0 ? v.X : i == 1 ? v.Y : v.Z;

        private static double Get(Point3D p, int i) => i == 0 ? p.X : i == 1 ? p.Y : p.Z;
    }

    public static class Utility
    {
        public static double DegToRad(double degrees) => degrees * Math.PI / 180.0;
    }
}
