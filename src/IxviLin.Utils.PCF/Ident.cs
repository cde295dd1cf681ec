/*
 * Describes one identified point on a pipe route: a reference, a pipe type, coordinates, and an
 * optional diameter and radius, where -1 stands for a value not given. The shorter constructors
 * chain to the full one and pass -1 for whatever they omit. ToString builds a readable label from
 * whichever parts are present.
 */
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Utils.PCF.Enums;

namespace IxviLin.Utils.PCF
{
    internal class Ident
    {
        internal string Reference { get; private set; }
        internal Point3D Coordinates { get; private set; }
        internal double Radius { get; private set; }
        internal double Diameter { get; private set; }
        internal double DiameterBefore { get; set; }
        internal PipeType Type { get; private set; }

        internal Ident(string id, PipeType type, Point3D coords, double diam, double radius)
        {
            this.Reference = id;
            this.Coordinates = coords;
            this.Diameter = diam;
            // Starts at -1 whichever constructor is used. It is the only property that can be set
            // after construction.
            this.DiameterBefore = -1;
            this.Radius = radius;
            this.Type = type;
        }

        internal Ident(string id, PipeType type, Point3D coords, double diam) : this(id, type, coords, diam, -1) { }

        internal Ident(string id, PipeType type, Point3D coords) : this(id, type, coords, -1, -1) { }

        /// <summary>
        /// True only for Bend90, Bend45 and BendOther. Every other type reports no radius, whatever
        /// value Radius holds.
        /// </summary>
        internal bool HasRadius()
        {
            switch (this.Type)
            {
                case PipeType.Bend90:
                case PipeType.Bend45:
                case PipeType.BendOther:
                    return true;
                default:
                    return false;
            }
        }

        public override string ToString()
        {
            // A blank reference gives an empty label even when coordinates are set. Without
            // coordinates, only the reference is returned.
            if (string.IsNullOrWhiteSpace(this.Reference)) return "";
            if (this.Coordinates == null) return this.Reference;

            return this.Reference + " (" + this.Coordinates.X.RoundTo4Digits() + "," + this.Coordinates.Y.RoundTo4Digits() +
                "," + this.Coordinates.Z.RoundTo4Digits() + ") [" + this.Type.ToString() + "]";
        }
    }
}
