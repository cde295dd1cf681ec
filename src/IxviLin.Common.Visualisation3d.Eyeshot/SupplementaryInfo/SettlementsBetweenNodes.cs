/*
 * Builds one line per horizontal pipe element showing where the pipe lies after settlement. Node
 * entries, vertical elements and SiS inner elements are skipped, and the start and end rows are
 * picked by element number minus node offset, as for the ground profile. Each row's X, Y and Z
 * settlement is scaled by the displacement factor and added to the element's start or end point,
 * and the two moved points become a line. Colour and line weight are taken from the entity itself.
 */
using devDept.Eyeshot.Entities;
using devDept.Geometry;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Core.Extensions;
using System;
using System.Linq;
using System.Collections.Generic;
using System.Data;
using Color = System.Drawing.Color;
using Point3D = IxviLin.Common.Core.Entities.Point3D;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    /// <summary>
    /// Settlement profile between nodes
    /// </summary>
    public class SettlementsBetweenNodes
    {
        [CLSCompliant(false)]
        protected internal List<Entity> Profile { get; protected set; }
        private const string _setlX_ = "SETLX*F";
        private const string _setlY_ = "SETLY*F";
        private const string _setlZ_ = "SETLZ*F";
        /// <summary>
        /// Static, shared by every instance; the latest constructor's values are the ones
        /// AddProfile and later calls see.
        /// </summary>
        private static double _displacementFactor;
        private static int _node0;

        public SettlementsBetweenNodes(IEnumerable<BasicElementData> elements, DataTable data, double displacementFactor, int nodeOffset)
        {
            _displacementFactor = displacementFactor;
            _node0 = nodeOffset;
            AddProfile(elements, data);
        }

        private void AddProfile(IEnumerable<BasicElementData> elements, DataTable data)
        {
            Profile = new List<Entity>();

            elements.Where(el => el.ElementType != ElementType.Node && !el.IsVertical && !el.IsSiSInner).Each((el, index) =>
            {
                // Only elements whose Each index is below the last row's index are used.
                if (index < data.Rows.Count - 1)
                {
                    DataRow firstRow = data.Rows[el.Number - _node0 - 1];
                    DataRow lastRow = data.Rows[el.Number - _node0];
                    if (HasSettlements(firstRow) && HasSettlements(lastRow))
                    {
                        var p1 = new Point3D(firstRow[_setlX_].ToDoubleOrDefault(), firstRow[_setlY_].ToDoubleOrDefault(), firstRow[_setlZ_].ToDoubleOrDefault());
                        var p2 = new Point3D(lastRow[_setlX_].ToDoubleOrDefault(), lastRow[_setlY_].ToDoubleOrDefault(), lastRow[_setlZ_].ToDoubleOrDefault());
                        // Settlement (0, 0, -0.02) with factor 100 becomes (0, 0, -2); added to
                        // start point (5, 0, 1) it gives (5, 0, -1).
                        p1 = p1.Multiply(_displacementFactor);
                        p2 = p2.Multiply(_displacementFactor);
                        p1 = p1.Add(el.StartPoint);
                        p2 = p2.Add(el.EndPoint);
                        Profile.Add(CreateProfileLine(p1, p2));
                    }
                }
            });
        }

        private static bool HasSettlements(DataRow row)
        {
            // True when any one of the three settlement columns holds a value, not only when all
            // do.
            return row[_setlZ_] is DBNull == false ||
                   row[_setlY_] is DBNull == false ||
                   row[_setlX_] is DBNull == false;
        }

        private static devDept.Eyeshot.Entities.Line CreateProfileLine(Point3D p1, Point3D p2)
        {
            var start = new devDept.Geometry.Point3D(p1.X, p1.Y, p1.Z);
            var end = new devDept.Geometry.Point3D(p2.X, p2.Y, p2.Z);
            var line = new devDept.Eyeshot.Entities.Line(start, end) { Selectable = false, ColorMethod = colorMethodType.byEntity, LineWeightMethod = colorMethodType.byEntity };
            return line;
        }
    }
}
