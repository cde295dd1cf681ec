/*
 * Holds the start, end and middle points of a shape; IsBend reports a bend unless
 * MiddlePoint.Radius is below 1.0E-11.
 */
using IxviLin.Common.Core.Entities;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    /// <summary>
    /// Start Middle and End points of for instance a bend
    /// </summary>
    public class ShapeInfo
    {
        public Point3D StartPoint { get; private set; }

        public Point3D EndPoint { get; private set; }

        public Point3D MiddlePoint { get; private set; }

        public ShapeInfo(Point3D startPoint, Point3D endPoint, Point3D middlePoint)
        {
            StartPoint = startPoint;
            EndPoint = endPoint;
            MiddlePoint = middlePoint;
        }

        public bool IsBend()
        {
            // A Radius of exactly 1.0E-11 or larger counts as a bend, and so does NaN, because the
            // comparison is then false.
            return !(MiddlePoint.Radius < 1.0E-11);
        }
    }
}
