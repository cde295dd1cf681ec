/*
 * Builds a linked array of pipe element records from parallel node, element, diameter and material
 * tables; element i runs from node row i to node row i+1, and every point is shifted by the
 * origin. Weak elements keep only number, type and end points, other elements also get length,
 * position, diameter and material, and bends add radius and angle. Each element is linked to its
 * predecessor, and a bend is flagged as sleeping when its angle differs slightly from its
 * neighbour's.
 */
using System;

using System.Data;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Extensions;

namespace IxviLin.Common.Visualisation3d.Core.Mappers
{
    public static class RowsToBasicElementData
    {
        private const double SleepingBendDeterminationConstant = 0.0000001;

        private const double MaxDiffInAnglesAllowed = 45.0;

        public static BasicElementData[] Rows2ElementData(DataTable nodes, DataTable elements, DataTable diameters,
            DataTable materials, Point3D originPoint)
        {
            // N node rows give N-1 elements, so the element table and any diameter or material
            // table need at least N-1 rows aligned by index; an empty node table makes the size
            // -1, which the allocation rejects.
            var elementData = new BasicElementData[nodes.Rows.Count - 1];

            for (var i = 0; i < nodes.Rows.Count - 1; i++)
            {
                var basicElementData = new BasicElementData
                {
                    Number = elements.Rows[i].GetInt("ELEM"),
                    DetailedElementType = elements.Rows[i].GetElementType(),
                    StartPoint = nodes.Rows[i].Parse3DPoint().AdjustToOrigin(originPoint),
                    EndPoint = nodes.Rows[i+1].Parse3DPoint().AdjustToOrigin(originPoint)
                };

                if (basicElementData.ElementType != Enums.ElementType.Weak)
                {
                    basicElementData.Length = elements.Rows[i].GetDoubleValue("LENGTH");
                    
                    // A missing diameter table gives zero diameter and wall thickness instead of
                    // failing.
                    basicElementData.Diameter = diameters != null ? diameters.Rows[i].GetDoubleValue("DOUT") : 0.0D;
                    basicElementData.Wallthickness = diameters != null ? diameters.Rows[i].GetDoubleValue("T-NOM") : 0.0D;
                    basicElementData.ElementPosition = elements.Rows[i].Parse3DPoint().AdjustToOrigin(originPoint);
                    basicElementData.Material = materials != null ? materials.Rows[i]["MATREF"].ToString() : "";
                }       

                if (basicElementData.ElementType == Enums.ElementType.Bend)
                {
                    basicElementData.BendRadius = elements.Rows[i].GetRadius().GetValueOrDefault();
                    basicElementData.Theta = elements.Rows[i].GetDoubleValue("THETA");
                }
                
                elementData[i] = basicElementData;
                
                // The first element has no predecessor, so it skips linking and the angle check.
                if (i <= 0)
                {
                    continue;
                }

                elementData[i - 1].Next = basicElementData;
                basicElementData.Previous = elementData[i - 1];

                var diffAngle = DifferenceBetweenAngles(basicElementData.Theta, basicElementData.Previous.Theta);
                // Only a difference between 1e-7 and just under 45 degrees counts: Theta 10
                // against 30 gives 20 and flags, while 90 against 90 gives 0 and 10 against 60
                // gives 50, and neither flags.
                if (diffAngle > SleepingBendDeterminationConstant && diffAngle + SleepingBendDeterminationConstant < MaxDiffInAnglesAllowed)
                {
                    // The current element is flagged if it is a bend; otherwise the previous one
                    // is flagged if it is a bend. If neither is a bend, nothing changes.
                    if (basicElementData.ElementType == Enums.ElementType.Bend)
                    {
                        basicElementData.IsSleepingBend = true;
                    }
                    else if (basicElementData.Previous.ElementType == Enums.ElementType.Bend)
                    {
                        basicElementData.Previous.IsSleepingBend = true;
                    }
                }
            }

            return elementData;
        }

        /// <summary>
        /// Wraps the difference into -180..180 before taking its magnitude, so 350 and 10 give 20,
        /// not 340.
        /// </summary>
        private static double DifferenceBetweenAngles(double firstAngle, double secondAngle)
        {
            var difference = secondAngle - firstAngle;
            while (difference < -180) difference += 360;
            while (difference > 180) difference -= 360;

            return Math.Abs(difference);
        }
    }
}
