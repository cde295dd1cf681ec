/*
 * Shared geometry for a pipe element drawn as an Eyeshot entity. Setting ElementData also stores
 * the start and end points as Eyeshot points, and the rest works from the axis vector running from
 * start to end. For bends, the circle centre is rebuilt the same way in GetCenterOfBend, GetPlane
 * and GetBendElementTransformation. Start at the chord midpoint, step along a Theta-weighted mix
 * of the two cross vectors, and go the Pythagorean distance sqrt(R^2 - (c/2)^2). The
 * transformations map the XY plane onto a plane at the start point, so the mesh is placed
 * correctly. GetChordalError converts a segment count into the tolerance used for tessellation.
 */
using System;
using devDept.Eyeshot.Entities;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Eyeshot.Extensions;
using devDept.Geometry;

using System.Collections.Generic;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element
{
    public abstract class EyeshotElementBase
    {
        [System.CLSCompliant(false)]
        public Point3D StartPointE { get; set; }

        [System.CLSCompliant(false)]
        public Point3D EndPointE { get; set; }

        public List<double?> Values { get; set; }

        [System.CLSCompliant(false)]
        public Entity ElementEntity { get; set; }

        [System.CLSCompliant(false)]
        public Line CenterLine { get; set; }

        /// <summary>
        /// Gives half the vertex count, for example 64 vertices give 32. It returns 0 when there is
        /// no entity or it has no vertices.
        /// </summary>
        public int ActualPointsPerPlane
        {
            get
            {
                if (ElementEntity == null || ElementEntity.Vertices == null)
                    return 0;

                return ElementEntity.Vertices.Length/2;
            }
        }

        public List<ElementDiameterJumpFix> DiameterJumpFix { get; set; }

        internal bool ElementIsVerticalForSoilCalculation { get; set; }

        private BasicElementData _elementData;

        /// <summary>
        /// The setter reads both points from the value straight away, so null is not accepted.
        /// </summary>
        public BasicElementData ElementData
        {
            get { return _elementData; }
            set
            {
                _elementData = value;
                StartPointE = _elementData.StartPoint.ToEyeshotPoint();
                EndPointE = _elementData.EndPoint.ToEyeshotPoint();
            }
        }

        protected EyeshotElementBase(BasicElementData elementData)
        {
            // Assigned through the property so that StartPointE and EndPointE are filled before
            // any derived constructor uses them.
            ElementData = elementData;
            DiameterJumpFix = new List<ElementDiameterJumpFix>();
        }


        [System.CLSCompliant(false)]
        public Vector3D GetElementAxisVector()
        {
            return Vector3D.Subtract(EndPointE, StartPointE);
        }

        [System.CLSCompliant(false)]
        protected Point3D GetCenterOfBend(Vector3D axisVector)
        {
            Vector3D startPointVector = ElementData.StartPoint.ToVector();
            Vector3D middlePoint = 0.5*axisVector;
            double middlePointLenght = middlePoint.Length;
            middlePoint += startPointVector;
            Vector3D crossZVector = axisVector.GetCrossZVector();
            Vector3D crossVectorNormalized = crossZVector.GetCrossVectorNormalized(axisVector);
            double theta = Utility.DegToRad(ElementData.Theta);
            // Rotates between the two cross vectors by Theta to get the side on which the bend
            // centre lies.
            Vector3D elem = Math.Cos(theta)*crossZVector + -1.0*Math.Sin(theta)*crossVectorNormalized;
            elem.Normalize();
            // This is the distance from the chord midpoint to the centre. With R=5 and half chord
            // 3 it is 4. Math.Sqrt gives NaN when the half chord exceeds R.
            elem = Math.Sqrt(Math.Pow(ElementData.BendRadius, 2.0) - Math.Pow(middlePointLenght, 2.0))*elem;
            elem += middlePoint;
            return elem.ToPoint();
        }

        [System.CLSCompliant(false)]
        public Plane GetPlane(ElementNode node)
        {
            Vector3D axisVector = GetElementAxisVector();
            Vector3D crossZVector = axisVector.GetCrossZVector();
            // For bends, the plane's second axis is the unit vector from the chosen node toward
            // the bend centre. For other types, it is the plain cross-Z vector.
            if (ElementData.ElementType == ElementType.Bend)
            {
                Vector3D tmp = ElementData.StartPoint.ToVector();
                Vector3D crossVectorNormalized = crossZVector.GetCrossVectorNormalized(axisVector);
                Vector3D middlePoint = 0.5*axisVector;
                double middlePointLenght = middlePoint.Length;
                middlePoint += tmp;
                double theta = Utility.DegToRad(ElementData.Theta);
                Vector3D tt = Math.Cos(theta)*crossZVector + -1.0*Math.Sin(theta)*crossVectorNormalized;
                tt.Normalize();
                tt = Math.Sqrt(Math.Pow(ElementData.BendRadius, 2.0) - Math.Pow(middlePointLenght, 2.0))*tt;
                tt += middlePoint;
                crossZVector = tt -
                                (node == ElementNode.Begin
                                     ? tmp
                                     : ElementData.EndPoint.ToVector());
                crossZVector.Normalize();
            }
            Vector3D crossVectorNormalized1 = crossZVector.GetCrossVectorNormalized(axisVector);
            // The plane origin is the start point for Begin and the end point for End.
            return new Plane(node == ElementNode.Begin ? StartPointE : EndPointE, crossVectorNormalized1, crossZVector);
        }

        [System.CLSCompliant(false)]
        protected Transformation GetStraightElementTransformation(Vector3D axisVector)
        {
            var instance = new Transformation();
            Vector3D crossZVector = axisVector.GetCrossZVector();
            Vector3D crossVectorNormalized = crossZVector.GetCrossVectorNormalized(axisVector);
            // Maps the global XY plane onto a plane at the start point that is spanned by the two
            // cross vectors.
            instance.Rotation(Plane.XY, new Plane(StartPointE, crossVectorNormalized, crossZVector));
            return instance;
        }

        /// <summary>
        /// Does the same as the overload above, but with a caller-supplied origin instead of
        /// StartPointE.
        /// </summary>
        [System.CLSCompliant(false)]
        protected Transformation GetStraightElementTransformation(Vector3D axisVector, Point3D startPoint)
        {
            var instance = new Transformation();
            Vector3D crossZVector = axisVector.GetCrossZVector();
            Vector3D crossVectorNormalized = crossZVector.GetCrossVectorNormalized(axisVector);
            instance.Rotation(Plane.XY, new Plane(startPoint, crossVectorNormalized, crossZVector));
            return instance;
        }

        [System.CLSCompliant(false)]
        protected Transformation GetBendElementTransformation(Vector3D axisVector)
        {
            Vector3D startPointVector = ElementData.StartPoint.ToVector();
            Vector3D middlePoint = 0.5*axisVector;
            double middlePointLength = middlePoint.Length;
            middlePoint += startPointVector;
            Vector3D crossZVector = axisVector.GetCrossZVector();
            Vector3D crossVectorNormalized = crossZVector.GetCrossVectorNormalized(axisVector);
            double theta = Utility.DegToRad(ElementData.Theta);
            Vector3D tmp = Math.Cos(theta)*crossZVector + -1.0*Math.Sin(theta)*crossVectorNormalized;
            tmp.Normalize();
            tmp = Math.Sqrt(Math.Pow(ElementData.BendRadius, 2.0) - Math.Pow(middlePointLength, 2.0))*tmp;
            tmp += middlePoint;
            // The target plane's X axis is the unit vector from the start point toward the bend
            // centre. This matches the revolve centre that DefineBendElement places on local X.
            Vector3D elem3 = tmp - startPointVector;
            elem3.Normalize();
            Vector3D crossVectorNormalized1 = axisVector.GetCrossVectorNormalized(elem3);
            var instance = new Transformation();
            instance.Identity();
            instance.Rotation(Plane.XY, new Plane(StartPointE, elem3, crossVectorNormalized1));
            return instance;
        }

        public double GetChordalError()
        {
            const int points = 144;
            return GetChordalError(points);
        }

        /// <summary>
        /// Computes the sagitta r - r*cos(360/n degrees) and truncates it to 9 decimal places. For
        /// diameter 2 (r=1) and n=144, the step is 2.5 degrees and the error is about 0.000952.
        /// </summary>
        public double GetChordalError(int pointsPerCircle)
        {
            return Math.Truncate((ElementData.Diameter/2.0 - ElementData.Diameter/2.0*Math.Cos(Utility.DegToRad(360.0/pointsPerCircle)))*1000000000.0)/1000000000.0;
        }
    }
}
