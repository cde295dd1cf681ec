/*
 * Builds the 3D mesh for one pipe element and keeps the geometry read back from it. The
 * constructor records the settings and calls Define, which picks a revolved mesh for bends or an
 * extruded mesh for straight runs, positions it with the base class transformations, applies the
 * coloring and then stores the begin and end planes. MiddlePoint and TopPoint read those planes,
 * so they only make sense after Define has run for a non-soil element. Soil elements get no mesh
 * and no planes.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using devDept.Eyeshot.Entities;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.Coloring;
using IxviLin.Common.Visualisation3d.Eyeshot.Extensions;
using devDept.Geometry;
using IxviLin.Common.Visualisation3d.Core.Entities;
using Color = System.Drawing.Color;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element
{
    public class ElementAsMeshEntity : EyeshotElementBase
    {
        /// <summary>
        /// Chains with isSimpleColoringSchema false, so Define runs once with coloring built from
        /// color. After that, MeshElementColoring is replaced by an instance built only from this.
        /// </summary>
        internal ElementAsMeshEntity(BasicElementData elementData, List<Color> color, List<double?> values, int pointsPerCircle)
            : this(elementData, color, values, false, pointsPerCircle)
        {
            MeshElementColoring = new MeshElementColoring(this);
        }

        internal ElementAsMeshEntity(
            BasicElementData elementData,
            List<Color> colors,
            List<double?> value,
            bool isSimpleColoringSchema,
            int pointsPerCircle)
            : base(elementData)
        {
            // PointsPerCircle and _meshColoringType must be assigned before Define, because the
            // mesh builders read both of them.
            PointsPerCircle = pointsPerCircle;
            Values = value;
            MeshElementColoring = new MeshElementColoring(colors, isSimpleColoringSchema, this);
            // Simple schema meshes use Smooth; all others use ColorPlain.
            _meshColoringType = isSimpleColoringSchema ? Mesh.natureType.Smooth : Mesh.natureType.ColorPlain;
            // A non-simple schema with no colors gets the single default pipe color, so
            // ApplyColoring inside Define has a list to read.
            if (!MeshElementColoring.IsSimpleColoringSchema && MeshElementColoring.ElementColors == null)
            {
                MeshElementColoring.ElementColors = new List<Color> {Constants.DefaultPipeColor};
            }
            Define();
        }

        public MeshElementColoring MeshElementColoring { get; private set; }

        [System.CLSCompliant(false)]
        public Plane CurrentPlaneBegin { get; set; }

        [System.CLSCompliant(false)]
        public Plane CurrentPlaneEnd { get; set; }

        public DataRow StrainRow { get; set; }

        public DisplacementData DisplacementStart { get; set; }

        public DisplacementData DisplacementEnd { get; set; }

        /// <summary>
        /// Averages the two plane origins. For example, origins (0,0,0) and (2,4,6) give (1,2,3).
        /// </summary>
        [System.CLSCompliant(false)]
        public Point3D MiddlePoint
        {
            get
            {
                Point3D point1 = CurrentPlaneBegin.Origin;
                Point3D point2 = CurrentPlaneEnd.Origin;
                return new Point3D((point2.X + point1.X)/2.0, (point2.Y + point1.Y)/2.0, (point2.Z + point1.Z)/2.0);
            }
        }

        /// <summary>
        /// Starts at the begin plane origin and moves half the axis length along the axis, plus
        /// Diameter/2 along the cross vector. For an axis of length 10 and diameter 0.4, that is 5
        /// along the axis and 0.2 across it.
        /// </summary>
        [System.CLSCompliant(false)]
        public Point3D TopPoint
        {
            get
            {
                Vector3D elementAxisVector = GetElementAxisVector();
                Vector3D crossZVector = elementAxisVector.GetCrossZVector();
                Vector3D crossVectorNormalized = crossZVector.GetCrossVectorNormalized(elementAxisVector);
                crossVectorNormalized.Length = ElementData.Diameter/2.0;
                // GetElementAxisVector returns a fresh vector on each call, so changing its Length
                // here does not affect the element.
                elementAxisVector.Length /= 2.0;
                Vector3D vector3D = crossVectorNormalized + elementAxisVector;
                Point3D point1 = CurrentPlaneBegin.Origin;
                return new Point3D(point1.X + vector3D.X, point1.Y + vector3D.Y, point1.Z + vector3D.Z);
            }
        }

        /// <summary>
        /// Normalizes the end-minus-start axis and tests it against the global Z axis.
        /// </summary>
        public bool IsVertical
        {
            get
            {
                Vector3D elementAxisVector = GetElementAxisVector();
                elementAxisVector.Normalize();
                return Vector3D.AreParallel(elementAxisVector, Vector3D.AxisZ);
            }
        }

        public void Define()
        {
            // Soil elements leave ElementEntity and both planes untouched.
            if (ElementData.ElementType == ElementType.Soil)
            {
                return;
            }

            if (ElementData.ElementType == ElementType.Bend || ElementData.IsVerticalBend)
            {
                DefineBendElement();
            }
            else
            {
                DefineStraightElement();
            }

            // Coloring runs only after ElementEntity exists, and the planes are taken afterwards
            // from the element's end points.
            MeshElementColoring.ApplyColoring();

            CurrentPlaneBegin = GetPlane(ElementNode.Begin);
            CurrentPlaneEnd = GetPlane(ElementNode.End);
        }

        protected void DefineBendElement()
        {
            // With 17 points per circle, this gives (17-1)*2 = 32 segments for the chordal error.
            int pointsPerBendCircumference = (PointsPerCircle - 1)*2;
            var circle = new Circle(Point3D.Origin, ElementData.Radius);

            // Turns the cross-section circle about Z by 270 degrees minus Theta before the
            // revolve.
            circle.Rotate(Utility.DegToRad(270.0 - ElementData.Theta), Vector3D.AxisZ);
            // The sweep angle comes from chord length c and bend radius R as 2*asin(c/(2R)). When
            // c equals R, asin(0.5) is pi/6, so the bend sweeps pi/3 (60 degrees). Math.Asin
            // returns NaN once c exceeds 2R.
            double theta = GetElementAxisVector().Length/ElementData.BendRadius/2.0;
            theta = 2.0*Math.Asin(theta);

            // Revolves about the Y axis around a centre placed at BendRadius on X, then moves the
            // mesh onto the element's start point.
            ElementEntity = circle.RevolveAsMesh(
                0.0,
                theta,
                Vector3D.AxisY,
                new Point3D(ElementData.BendRadius, 0.0, 0.0),
                1,
                GetChordalError(pointsPerBendCircumference),
                _meshColoringType);
            ElementEntity.TransformBy(GetBendElementTransformation(GetElementAxisVector()));
        }

        protected void DefineStraightElement()
        {
            int pointsPerBendCircumference = (PointsPerCircle - 1)*2;
            var circle = new Circle(Point3D.Origin, ElementData.Radius);

            // The extrusion depth is ElementData.Length, not the distance between the stored end
            // points.
            ElementEntity = circle.ExtrudeAsMesh(
                0.0,
                0.0,
                ElementData.Length,
                GetChordalError(pointsPerBendCircumference),
                _meshColoringType);
            ElementEntity.TransformBy(GetStraightElementTransformation(GetElementAxisVector()));
        }

        public int PointsPerCircle { get; private set; }

        public List<Color> Colors { get; set; }

        /// <summary>
        /// Set once in the constructor from the coloring schema, and reused by both mesh builders.
        /// </summary>
        private readonly Mesh.natureType _meshColoringType;
    }
}
