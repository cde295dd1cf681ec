/*
 * Builds ground and water level line entities for the horizontal pipe elements from a profile
 * DataTable with rows per node. Node entries, vertical elements and SiS inner elements are
 * skipped. For each remaining element, the rows at el.Number minus the node offset, minus one,
 * give the start level and the row at el.Number minus the node offset gives the end level. A line
 * is drawn only when both rows hold a value in the column. Heights are shifted down by the z
 * offset, while X and Y come from the element's own points.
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
    /// Ground and water level profiles
    /// </summary>
    public class ProfilesBetweenNodes
    {
        [CLSCompliant(false)]
        protected internal List<Entity> GroundProfile { get; protected set; }
        [CLSCompliant(false)]
        protected internal List<Entity> WaterProfile { get; protected set; }
        private const string _groundLevel_ = "Z-GROUND";
        private const string _waterLevel_ = "Z-WATER";
        /// <summary>
        /// Static, so every instance shares these offsets and CreateProfileLine uses the values
        /// from the latest constructor.
        /// </summary>
        private static double _z0;
        private static int _node0;

        public ProfilesBetweenNodes(IEnumerable<BasicElementData> elementData, DataTable profile, double zOffset, int nodeOffset)
        {
            _z0 = zOffset;
            _node0 = nodeOffset;
            AddAvailableProfiles(elementData, profile);
        }

        private void AddAvailableProfiles(IEnumerable<BasicElementData> elementData, DataTable profile)
        {
            GroundProfile = new List<Entity>();
            WaterProfile = new List<Entity>();

            elementData.Where(el => el.ElementType != ElementType.Node && !el.IsVertical && !el.IsSiSInner).Each((el, index) =>
            {
                // Only elements whose Each index is below the last row's index are used.
                if (index < profile.Rows.Count - 1)
                {
                    // With node offset 100, element number 105 reads rows 4 and 5 as its start and
                    // end levels.
                    DataRow firstRow = profile.Rows[el.Number - _node0 - 1];
                    DataRow lastRow = profile.Rows[el.Number - _node0];
                    // Ground and water are checked apart, so an element can get one of the two
                    // lines without the other.
                    if (firstRow.HasValue(_groundLevel_) && lastRow.HasValue(_groundLevel_))
                    {
                        GroundProfile.Add(CreateProfileLine(el.StartPoint, firstRow.GetDoubleValue(_groundLevel_), el.EndPoint,
                                                            lastRow.GetDoubleValue(_groundLevel_), Color.Brown));
                    }

                    if (firstRow.HasValue(_waterLevel_) && lastRow.HasValue(_waterLevel_))
                    {
                        WaterProfile.Add(CreateProfileLine(el.StartPoint, firstRow.GetDoubleValue(_waterLevel_), el.EndPoint,
                                                           lastRow.GetDoubleValue(_waterLevel_), Color.Blue));
                    }
                }
            });
        }

        private static devDept.Eyeshot.Entities.Line CreateProfileLine(Point3D p1, double z1, Point3D p2, double z2, Color color)
        {
            // Level 12.5 with z offset 10 is drawn at Z 2.5; X and Y are the element end's own
            // coordinates.
            var start = new devDept.Geometry.Point3D(p1.X, p1.Y, z1 - _z0);
            var end = new devDept.Geometry.Point3D(p2.X, p2.Y, z2 - _z0);
            // With byLayer colour and weight methods, the entity's layer decides how the line is
            // drawn, not the colour and weight set here.
            var line = new devDept.Eyeshot.Entities.Line(start, end) { Color = color, ColorMethod = colorMethodType.byLayer, LineWeight = 2, Selectable = false, LineWeightMethod = colorMethodType.byLayer };
            return line;
        }

    }

}
