/*
 * For each ShapeB row, builds three origin-adjusted points from the coordinate columns prefixed M,
 * T1 and T2. It then stores the bend angle and radius from the ShapeP row at the same index on the
 * M point.
 */
using System.Linq;
using System.Data;

using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;

namespace IxviLin.Common.Visualisation3d.Core.Mappers
{
    public static class RowsToShapeInfoPoints
    {
        public static Point3D[][] Rows2ShapeInfoPoints(this DataTable shapeB, DataTable shapeP, Point3D originPoint)
        {
            var result = shapeB.AsEnumerable().Select(s => new[]
                                        {
                                            s.Parse3DPointPrefix("M").AdjustToOrigin(originPoint),
                                            s.Parse3DPointPrefix("T1").AdjustToOrigin(originPoint),
                                            s.Parse3DPointPrefix("T2").AdjustToOrigin(originPoint)
                                        }).ToArray();

            var bendsAndRadius = shapeP.AsEnumerable().Select(s => new[] { s["BEND"].ToDoubleOrDefault(), s["Radius"].ToDoubleOrDefault() }).ToArray();

            // The tables are paired by position, so ShapeP needs at least as many rows as ShapeB
            // or indexing it throws.
            for (var i = 0; i <= result.GetUpperBound(0); i++)
            {
                result[i][0].BendAngle = bendsAndRadius[i][0];
                result[i][0].Radius = bendsAndRadius[i][1];
            }

            return result;
        }
    }
}
