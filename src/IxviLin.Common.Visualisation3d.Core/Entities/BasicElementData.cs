/*
 * Describes one pipe element for the 3D view: its sizes, start, end and position points, bend
 * details and several flags. Previous and Next link it to the neighbouring elements. Setting
 * DetailedElementType also sets ElementType through ToElementType, so the two match unless
 * ElementType is later assigned directly.
 */
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Utils;
using IxviLin.Common.Visualisation3d.Core.Enums;

namespace IxviLin.Common.Visualisation3d.Core.Entities
{
    public class BasicElementData
    {
        private DetailedElementType _detailedElementType;
        public double Length { get; set; }
        public int Number { get; set; }
        public double Diameter { get; set; }
        public double Wallthickness { get; set; }
        public BasicElementData Previous { get; set; }
        public BasicElementData Next { get; set; }
        public ElementType ElementType { get; set; }
        /// <summary>
        /// Half of Diameter, computed on each read.
        /// </summary>
        public double Radius { get { return Diameter / 2; } }
        public double Theta { get; set; }
        public Point3D StartPoint { get; set; }
        public Point3D EndPoint { get; set; }
        public Point3D ElementPosition { get; set; }
        public double BendRadius { get; set; }
        public bool IsSleepingBend { get; set; }
        public string Material { get; set; }
        public DetailedElementType DetailedElementType
        {
            get
            {
                return _detailedElementType;
            }
            set
            {
                _detailedElementType = value;
                // For example Joint becomes Weak and Elas becomes Bend; any type not listed in
                // ToElementType becomes Normal.
                ElementType = _detailedElementType.ToElementType();
            }
        }
        public bool IsVertical
        {
            // True when the start and end X and Y are approximately equal per
            // MoreMath.IsApproximatelyEqual, so the element runs along Z only; a zero-length
            // element also counts.
            get { return MoreMath.IsApproximatelyEqual(StartPoint.X, EndPoint.X) && MoreMath.IsApproximatelyEqual(StartPoint.Y, EndPoint.Y); }
        }
        /// <summary>
        /// Uses the mapped type, so a Supb or Supe element running along Z also counts.
        /// </summary>
        public bool IsVerticalBend { get { return ElementType == ElementType.Bend && IsVertical; } }
        public bool IsSiSOuter { get; set; }
        public bool IsSiSInner { get; set; }
        public bool IsClosedEnd { get; set; }
        public bool IsClosedStart { get; set; }
    }
}
