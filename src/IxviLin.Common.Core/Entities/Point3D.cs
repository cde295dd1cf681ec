/*
 * Holds a mutable 3D point with a name, label, bend angle, radius and end-point flag, and treats
 * two points as equal when each coordinate differs by less than Epsilon. AdjustToOrigin, Add and
 * Multiply change the point in place and return the same instance, so calls can be chained, as in
 * p.AdjustToOrigin(o).Multiply(2).
 */
using IxviLin.Common.Core.Extensions;
using System;

namespace IxviLin.Common.Core.Entities
{
    public class Point3D
    {
        /// <summary>
        /// Per-axis tolerance of 1e-11, so X values of 1.0 and 1.000000000005 count as equal.
        /// </summary>
        public const double Epsilon = 0.00000000001;

        public string Name { get; set; }
        public string Label { get; set; }
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double BendAngle { get; set; }
        public double Radius { get; set; }
        public bool IsEndPoint { get; set; }

        public Point3D()
        { }

        public Point3D(double x, double y, double z)
        {
            X = x;
            Y = y;
            Z = z;
        }

        /// <summary>
        /// An empty Name makes the point print as ""; a null or non-empty Name prints the rounded
        /// coordinates as (x:y:z).
        /// </summary>
        public override string ToString()
        {
            if (Name != null && Name == "")
                return "";
            return string.Format("({0}:{1}:{2})", X.RoundTo4Digits(), Y.RoundTo4Digits(), Z.RoundTo4Digits());
        }

        public override bool Equals(object obj)
        {
            if (obj == null)
                return false;
            Point3D otherPoint = (Point3D)obj;
            return (Math.Abs(this.X - otherPoint.X) < Epsilon) &&
                (Math.Abs(this.Y - otherPoint.Y) < Epsilon) &&
                (Math.Abs(this.Z - otherPoint.Z) < Epsilon);
        }

        public override int GetHashCode()
        {
            // Equals compares coordinates within Epsilon and ignores Name, so no coordinate
            // based hash can stay consistent with it; all points share one hash code.
            return 0;
        }

        /// <summary>
        /// Makes this point relative to originPoint, so (5,3,1) against (2,1,1) becomes (3,2,0); a
        /// null origin leaves it unchanged.
        /// </summary>
        public Point3D AdjustToOrigin(Point3D originPoint)
        {
            if (originPoint != null)
            {
                X -= originPoint.X;
                Y -= originPoint.Y;
                Z -= originPoint.Z;
            }
            return this;
        }

        public Point3D Add(Point3D value)
        {
            // A null value adds nothing and still returns this.
            if (value != null)
            {
                X += value.X;
                Y += value.Y;
                Z += value.Z;
            }
            return this;
        }

        /// <summary>
        /// Scales all three coordinates in place; a factor of 0 moves the point to (0,0,0).
        /// </summary>
        public Point3D Multiply(double factor)
        {
            this.X *= factor;
            this.Y *= factor;
            this.Z *= factor;
            return this;
        }
    }
}
