// Stand-in for Eyeshot's devDept.Eyeshot.Entities (see README): entities keep their defining
// points; meshes are rings of vertices that follow from them. Nothing is tessellated or drawn.
using System;
using System.Drawing;
using System.Linq;
using devDept.Geometry;

namespace devDept.Eyeshot.Entities
{
    public enum colorMethodType { byLayer, byEntity }

    public abstract class Entity
    {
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
    }

    public class LinearPath : Entity
    {
        public LinearPath(Point3D[] points)
        {
            Vertices = points;
        }
    }

    /// <summary>A flat region bounded by a closed path.</summary>
    public class Region : Entity
    {
        public Region(LinearPath contour)
        {
            Vertices = contour.Vertices;
        }

        public Mesh ConvertToMesh(double tolerance, Mesh.natureType nature) => new Mesh(Vertices.ToArray(), nature);
    }

    /// <summary>Vertices in rings: extrusions and revolutions list one ring after the other.</summary>
    public class Mesh : Entity
    {
        public enum natureType { Smooth, ColorPlain, RichSmooth }

        public Mesh(Point3D[] vertices, natureType nature)
        {
            Vertices = vertices;
            NatureType = nature;
        }

        public natureType NatureType { get; }

        /// <summary>Colours per vertex for coloured natures; null until the mesh is coloured.</summary>
        public Color[] VertexColors { get; set; }

        /// <summary>An arrow along +Z from the origin: stem rings at 0 and stem length, head ring, tip.</summary>
        public static Mesh CreateArrow(double stemRadius, double stemLength, double headRadius, double headLength, int slices, natureType nature)
        {
            var stem = Circle.Ring(Plane.XY, Point3D.Origin, stemRadius, slices);
            var top = new Point3D(0, 0, stemLength);
            var vertices = stem.Concat(Circle.Ring(Plane.XY, top, stemRadius, slices)).Concat(Circle.Ring(Plane.XY, top, headRadius, slices))
                .Concat(new[] { new Point3D(0, 0, stemLength + headLength) });
            return new Mesh(vertices.ToArray(), nature);
        }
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
            return new Mesh(ring.Concat(ring.Select(p => p + move)).ToArray(), nature);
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
            return new Mesh(vertices.ToArray(), nature);
        }

        /// <summary>Segments whose chord deviates from the circle by no more than the tolerance.</summary>
        private int Segments(double tolerance) => Math.Max(3, (int)Math.Ceiling(Math.PI / Math.Acos(1 - Math.Min(tolerance / Radius, 1)) - 1e-3));

        internal static Point3D[] Ring(Plane plane, Point3D center, double radius, int count) =>
            Enumerable.Range(0, count).Select(i => new Circle(plane, center, radius).PointAt(2 * Math.PI * i / count)).ToArray();
    }
}
