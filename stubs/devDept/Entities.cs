// Stand-in for Eyeshot's devDept.Eyeshot.Entities (see README): entities keep their defining
// points; meshes are rings of vertices that follow from them. Nothing is tessellated or drawn.
using System;
using System.Drawing;
using System.Linq;
using devDept.Geometry;
using devDept.Graphics;

namespace devDept.Eyeshot.Entities
{
    public enum colorMethodType { byLayer, byEntity }

    public enum regenType { None, RegenAndCompile, CompileOnly }

    public abstract class Entity : IDisposable
    {
        public object EntityData { get; set; }
        public bool Visible { get; set; } = true;
        public regenType RegenMode { get; set; }

        public object Clone()
        {
            var copy = (Entity)MemberwiseClone();
            copy.Vertices = Vertices?.Select(p => (Point3D)p.Clone()).ToArray();
            return copy;
        }

        public void Translate(double dx, double dy, double dz)
        {
            var t = new Transformation();
            t.Translation(dx, dy, dz);
            TransformBy(t);
        }

        public void Translate(Vector3D amount) => Translate(amount.X, amount.Y, amount.Z);

        public void Rotate(double angle, Vector3D axis) => Rotate(angle, axis, Point3D.Origin);

        public void Rotate(double angle, Vector3D axis, Point3D center)
        {
            var t = new Transformation();
            t.Rotation(angle, axis, center);
            TransformBy(t);
        }

        public void Dispose() { }

        public Point3D[] Vertices { get; set; }
        public string LayerName { get; set; }
        public bool Selectable { get; set; } = true;
        public bool Selected { get; set; }
        public Color Color { get; set; }
        public colorMethodType ColorMethod { get; set; }
        public colorMethodType LineWeightMethod { get; set; }
        public float LineWeight { get; set; }

        public virtual void TransformBy(Transformation transformation)
        {
            Vertices = Vertices?.Select(transformation.Apply).ToArray();
        }
    }

    public class Line : Entity
    {
        public Line(Point3D start, Point3D end)
        {
            Vertices = new[] { start, end };
        }

        public Line(double x1, double y1, double z1, double x2, double y2, double z2) : this(new Point3D(x1, y1, z1), new Point3D(x2, y2, z2)) { }

        public Point3D StartPoint => Vertices[0];
        public Point3D EndPoint => Vertices[1];

        /// <summary>A strip: the line and the line moved by the amount.</summary>
        public Mesh ExtrudeAsMesh(Vector3D amount, double tolerance, Mesh.natureType nature = Mesh.natureType.Smooth) =>
            new Mesh(Vertices.Concat(Vertices.Select(p => p + amount)).ToArray(), nature, 2);

        public Mesh ExtrudeAsMesh(double dx, double dy, double dz, double tolerance, Mesh.natureType nature) => ExtrudeAsMesh(new Vector3D(dx, dy, dz), tolerance, nature);
    }

    public class LinearPath : Entity
    {
        public LinearPath(Point3D[] points)
        {
            Vertices = points;
        }

        /// <summary>A path of the given number of vertices, to be set one by one.</summary>
        public LinearPath(int count) : this(new Point3D[count]) { }
    }

    /// <summary>A flat region bounded by a closed path.</summary>
    public class Region : Entity
    {
        private readonly int _ring;

        public Region(LinearPath contour)
        {
            Vertices = contour.Vertices;
        }

        /// <summary>A ring between two circles of the same segment count: outer then inner loop.</summary>
        public Region(Circle outer, Circle inner)
        {
            Vertices = outer.Loop().Concat(inner.Loop()).ToArray();
            _ring = Vertices.Length;
        }

        public Mesh ConvertToMesh(double tolerance, Mesh.natureType nature) => new Mesh(Vertices.ToArray(), nature, _ring);
    }

    /// <summary>Vertices in rings: extrusions and revolutions list one ring after the other.</summary>
    public class Mesh : Entity
    {
        public enum natureType { Smooth, ColorPlain, RichSmooth, RichPlain }

        public enum edgeStyleType { None, Sharp, Free, Boundaries }

        /// <summary>Vertices in rings of ringSize points (0: not known, no triangles).</summary>
        public Mesh(Point3D[] vertices, natureType nature, int ringSize = 0)
        {
            Vertices = vertices;
            Nature = nature;
            RingSize = ringSize;
            MakeTriangles();
        }

        public natureType Nature { get; }
        public int RingSize { get; private set; }
        public IndexTriangle[] Triangles { get; private set; }
        public edgeStyleType EdgeStyle { get; set; }
        public string MaterialName { get; private set; }

        /// <summary>Two triangles between each pair of neighbouring points of neighbouring rings.</summary>
        private void MakeTriangles()
        {
            var n = RingSize;
            var rings = n == 0 ? 0 : Vertices.Length / n;
            Triangles = Enumerable.Range(0, Math.Max(0, rings - 1) * n).SelectMany(k =>
            {
                int a = k, b = k / n * n + (k + 1) % n, c = a + n, d = b + n;
                return new[] { Triangle(a, b, d), Triangle(a, d, c) };
            }).ToArray();
        }

        private IndexTriangle Triangle(int a, int b, int c) => Nature == natureType.ColorPlain ? new ColorTriangle(a, b, c, Color.Black) : new IndexTriangle(a, b, c);

        public void ApplyMaterial(string materialName, textureMappingType mapping, double scaleU, double scaleV) => MaterialName = materialName;

        /// <summary>Adds the other mesh's vertices and triangles to this one.</summary>
        public void MergeWith(Mesh other, bool weldVertices, bool mergeTriangles)
        {
            var offset = Vertices.Length;
            Vertices = Vertices.Concat(other.Vertices).ToArray();
            Triangles = Triangles.Concat(other.Triangles.Select(t => t.Offset(offset))).ToArray();
        }

        public void FlipNormal() => Triangles = Triangles.Select(t => t.Flipped()).ToArray();

        /// <summary>The profile ring (all vertices) and the same moved by the amount.</summary>
        public void ExtrudePlanar(double dx, double dy, double dz)
        {
            var move = new Vector3D(dx, dy, dz);
            RingSize = Vertices.Length;
            Vertices = Vertices.Concat(Vertices.Select(p => p + move)).ToArray();
            MakeTriangles();
        }

        /// <summary>The profile ring (all vertices) turned about the axis in slices.</summary>
        public void RevolvePlanar(double startAngle, double amount, Vector3D axis, Point3D center, int slices, natureType nature)
        {
            var ring = Vertices;
            RingSize = ring.Length;
            Vertices = Enumerable.Range(0, slices + 1).SelectMany(i =>
            {
                var t = new Transformation();
                t.Rotation(startAngle + amount * i / slices, axis, center);
                return ring.Select(t.Apply);
            }).ToArray();
            MakeTriangles();
        }

        /// <summary>Colours per vertex for coloured natures; null until the mesh is coloured.</summary>
        public Color[] VertexColors { get; set; }

        /// <summary>An arrow along +Z from the origin: stem rings at 0 and stem length, head ring, tip.</summary>
        public static Mesh CreateArrow(double stemRadius, double stemLength, double headRadius, double headLength, int slices, natureType nature)
        {
            var stem = Circle.Ring(Plane.XY, Point3D.Origin, stemRadius, slices);
            var top = new Point3D(0, 0, stemLength);
            var vertices = stem.Concat(Circle.Ring(Plane.XY, top, stemRadius, slices)).Concat(Circle.Ring(Plane.XY, top, headRadius, slices))
                .Concat(new[] { new Point3D(0, 0, stemLength + headLength) });
            return new Mesh(vertices.ToArray(), nature, slices);
        }
    }

    public class IndexTriangle
    {
        public IndexTriangle(int v1, int v2, int v3)
        {
            V1 = v1; V2 = v2; V3 = v3;
        }

        public int V1 { get; set; }
        public int V2 { get; set; }
        public int V3 { get; set; }

        internal virtual IndexTriangle Offset(int n) => new IndexTriangle(V1 + n, V2 + n, V3 + n);

        internal virtual IndexTriangle Flipped() => new IndexTriangle(V1, V3, V2);
    }

    /// <summary>A triangle with its own colour.</summary>
    public class ColorTriangle : IndexTriangle
    {
        public ColorTriangle(int v1, int v2, int v3, Color color) : base(v1, v2, v3)
        {
            R = color.R; G = color.G; B = color.B; A = color.A;
        }

        public byte R { get; set; }
        public byte G { get; set; }
        public byte B { get; set; }
        public byte A { get; set; }

        private Color Color => Color.FromArgb(A, R, G, B);

        internal override IndexTriangle Offset(int n) => new ColorTriangle(V1 + n, V2 + n, V3 + n, Color);

        internal override IndexTriangle Flipped() => new ColorTriangle(V1, V3, V2, Color);
    }

    public class Circle : Entity
    {
        private Plane _plane;

        public Circle(Point3D center, double radius) : this(Plane.XY, center, radius) { }

        public Circle(Plane plane, Point3D center, double radius)
        {
            _plane = new Plane(center, plane.AxisX, plane.AxisY);
            Radius = radius;
        }

        public double Radius { get; }

        public Point3D Center => _plane.Origin;

        /// <summary>Turns the circle's direction of travel around.</summary>
        public void Reverse() => _plane = new Plane(Center, _plane.AxisX, -1 * _plane.AxisY);

        /// <summary>The circle as a loop of 16 points.</summary>
        internal Point3D[] Loop() => Ring(_plane, Center, Radius, 16);

        /// <summary>Point at the angle t (radians) from the circle's X direction.</summary>
        public Point3D PointAt(double t) => Center + (Radius * Math.Cos(t) * _plane.AxisX + Radius * Math.Sin(t) * _plane.AxisY);

        /// <summary>Rotates the circle about an axis through the origin.</summary>
        public void Rotate(double angle, Vector3D axis)
        {
            var t = new Transformation();
            t.Rotation(angle, axis, Point3D.Origin);
            _plane = new Plane(t.Apply(Center), t.Apply(_plane.AxisX), t.Apply(_plane.AxisY));
        }

        public Mesh ExtrudeAsMesh(double dx, double dy, double dz, double tolerance, Mesh.natureType nature)
        {
            var ring = Ring(_plane, Center, Radius, Segments(tolerance));
            var move = new Vector3D(dx, dy, dz);
            return new Mesh(ring.Concat(ring.Select(p => p + move)).ToArray(), nature, ring.Length);
        }

        /// <summary>One ring per slice boundary, swept about the axis through the centre point.</summary>
        public Mesh RevolveAsMesh(double startAngle, double amount, Vector3D axis, Point3D center, int slices, double tolerance, Mesh.natureType nature)
        {
            var ring = Ring(_plane, Center, Radius, Segments(tolerance));
            var vertices = Enumerable.Range(0, slices + 1).SelectMany(i =>
            {
                var t = new Transformation();
                t.Rotation(startAngle + amount * i / slices, axis, center);
                return ring.Select(t.Apply);
            });
            return new Mesh(vertices.ToArray(), nature, ring.Length);
        }

        /// <summary>Segments whose chord deviates from the circle by no more than the tolerance.</summary>
        private int Segments(double tolerance) => Math.Max(3, (int)Math.Ceiling(Math.PI / Math.Acos(1 - Math.Min(tolerance / Radius, 1)) - 1e-3));

        internal static Point3D[] Ring(Plane plane, Point3D center, double radius, int count) =>
            Enumerable.Range(0, count).Select(i => new Circle(plane, center, radius).PointAt(2 * Math.PI * i / count)).ToArray();
    }
}
