/*
 * Builds one straight Eyeshot line per element, from its start point to its end point, and
 * collects them in Profile for display as centrelines. Line color comes from a fixed default, a
 * faint translucent tomato, or a per-element maximum color.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using devDept.Eyeshot.Entities;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Core.Coloring;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Extensions;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element;
using devDept.Geometry;
using Color = System.Drawing.Color;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    public class CenterlineBetweenNodes
    {
        #region Properties

        [System.CLSCompliant(false)]
        protected internal List<Entity> Profile { get; protected set; }

        #endregion

        #region Ctors

        /// <summary>
        /// Each runs the lambda, which adds one profile line for an element. All lines share one
        /// color.
        /// </summary>
        public CenterlineBetweenNodes(IEnumerable<BasicElementData> elementData, bool transparent)
        {
            Profile = new List<Entity>();
            Color color = transparent ? Color.FromArgb(30, Color.Tomato) : Constants.DefaultCenterlineColor;
            elementData.Each((el, index) => Profile.Add(CreateProfileLine(el.StartPoint, el.EndPoint, color)));
        }

        /// <summary>
        /// Profile stays index-aligned with elements: an element without a mesh entity gets a null
        /// entry. Per-element colors and the CenterLine back-reference are applied only to the
        /// displaced shape.
        /// </summary>
        public CenterlineBetweenNodes(IEnumerable<ElementAsMeshEntity> elements, ColoringInfo colors, bool isUndisplaced)
        {
            Profile = new List<Entity>();
            Color color = isUndisplaced ? Color.FromArgb(30, Color.Tomato) : Constants.DefaultCenterlineColor;

            foreach (ElementAsMeshEntity elementAsMeshEntity in elements)
            {
                if (elementAsMeshEntity.ElementEntity != null)
                {
                    if (!isUndisplaced && colors != null && colors.Colors != null)
                    {
                        // Looks up the element number in MaxColor and falls back to the default
                        // centreline color when it is missing.
                        color = colors.MaxColor.ContainsKey(elementAsMeshEntity.ElementData.Number) ? colors.MaxColor[elementAsMeshEntity.ElementData.Number] : Constants.DefaultCenterlineColor;
                    }

                    var profileEntity =
                        CreateProfileLine(elementAsMeshEntity.ElementData.StartPoint, elementAsMeshEntity.ElementData.EndPoint, color);
                    Profile.Add(profileEntity);

                    if (!isUndisplaced)
                    {
                        elementAsMeshEntity.CenterLine = profileEntity;
                    }
                }
                else
                {
                    Profile.Add(null);
                }
            }
        }

        #endregion

        #region Private members

        /// <summary>
        /// Copies coordinates from the core point type into Eyeshot points. The line is left
        /// selectable.
        /// </summary>
        private static Line CreateProfileLine(IxviLin.Common.Core.Entities.Point3D p1, IxviLin.Common.Core.Entities.Point3D p2, Color color)
        {
            var start = new devDept.Geometry.Point3D(p1.X, p1.Y, p1.Z);
            var end = new devDept.Geometry.Point3D(p2.X, p2.Y, p2.Z);
            var profileEntity = new Line(start, end);
            profileEntity.Color = color;
            // Both the color assigned above and the line weight are taken from the entity.
            profileEntity.ColorMethod = colorMethodType.byEntity;
            profileEntity.LineWeightMethod = colorMethodType.byEntity;
            profileEntity.Selectable = true;
            return profileEntity;
        }

        #endregion
    }
}
