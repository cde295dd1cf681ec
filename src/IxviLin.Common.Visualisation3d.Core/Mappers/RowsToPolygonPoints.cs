/*
 * Turns each polygon shape row into a point shifted relative to the given origin, keeping row
 * order and naming each point from its IDENT column.
 */
using System.Linq;
using System.Data;

using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;

namespace IxviLin.Common.Visualisation3d.Core.Mappers
{
    /// <summary>
    /// Reads polygon shape points, shifted relative to the given origin.
    /// </summary>
    public static class RowsToPolygonPoints
    {
        public static Point3D[] Rows2ShapeInfoPoints(this DataTable shapeP, Point3D originPoint)
        {
            // The Select is deferred, so rows are parsed only when ToArray runs below.
            var points = shapeP.AsEnumerable().Select(s => ParsePolygonPoint(s, originPoint));

            return points.ToArray();
        }

        private static Point3D ParsePolygonPoint(DataRow row, Point3D originPoint)
        {
            var parsedPoint = row.Parse3DPoint().AdjustToOrigin(originPoint);
            // A point is an end point only when GetDoubleOrNull returns null for all four of BEND,
            // H_BEND, V_BEND and RADIUS; any one present clears the flag.
            return new Point3D(parsedPoint.X, parsedPoint.Y, parsedPoint.Z)
            {
                Name = row["IDENT"].ToString(),
                IsEndPoint = row.GetDoubleOrNull("BEND") == null && row.GetDoubleOrNull("H_BEND") == null &&
                             row.GetDoubleOrNull("V_BEND") == null && row.GetDoubleOrNull("RADIUS") == null
            };

        }
    }
}
