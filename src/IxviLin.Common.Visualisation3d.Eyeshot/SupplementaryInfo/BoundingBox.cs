/*
 * Axis-aligned box of minimum and maximum corners, grown point by point with Expand.
 */
using System;
using IxviLin.Common.Core.Entities;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    public class BoundingBox
    {
        public Point3D Min { get; private set; }
        public Point3D Max { get; private set; }

        public double Width
        {
            get { return Max.X - Min.X; }
        }

        public double Height
        {
            get { return Max.Y - Min.Y; }
        }

        public double Depth
        {
            get { return Max.Z - Min.Z; }
        }

        public double Diagonal
        {
            get { return Math.Sqrt(Width*Width + Height*Height + Depth*Depth); }
        }

        /// <summary>
        /// Starts inverted, with Min at +infinity and Max at -infinity, so the first Expand sets
        /// both corners to that point. While empty, Width is -infinity and Diagonal is +infinity.
        /// </summary>
        public BoundingBox()
        {
            Min = new Point3D(double.PositiveInfinity, double.PositiveInfinity, double.PositiveInfinity);
            Max = new Point3D(double.NegativeInfinity, double.NegativeInfinity, double.NegativeInfinity);
        }

        /// <summary>
        /// Sorts each axis separately. For example, (1,5,0) and (3,2,4) give Min (1,2,0) and Max
        /// (3,5,4).
        /// </summary>
        public BoundingBox(Point3D point1, Point3D point2)
        {
            Min = new Point3D(Math.Min(point1.X, point2.X), Math.Min(point1.Y, point2.Y),
                              Math.Min(point1.Z, point2.Z));
            Max = new Point3D(Math.Max(point1.X, point2.X), Math.Max(point1.Y, point2.Y),
                              Math.Max(point1.Z, point2.Z));
        }

        public void Expand(Point3D point)
        {
            Min = new Point3D(Math.Min(Min.X, point.X), Math.Min(Min.Y, point.Y), Math.Min(Min.Z, point.Z));
            Max = new Point3D(Math.Max(Max.X, point.X), Math.Max(Max.Y, point.Y), Math.Max(Max.Z, point.Z));
        }
    }
}
