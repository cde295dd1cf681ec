/*
 * Holds the header of a PCF file: an identifier and the units for bore, coordinates, bolt
 * diameter, bolt length, rotation, stiffness, weight and weight per length. Every unit starts as
 * Undefined. Each setter maps an exact upper-case PCF keyword to a Unit value and throws
 * ApplicationException for any other string, null included. IsValid checks the identifier and only
 * five of the eight units. AsText renders every field as a tab-separated keyword line for the top
 * of the file.
 */
using IxviLin.Utils.PCF.Enums;
using System;
using System.Collections.Generic;
using IxviLin.Utils.PCF.Extensions;

namespace IxviLin.Utils.PCF
{
    public class Header
    {
        /// <summary>
        /// AsText writes this back with ".FLS" appended on the ISOGEN-FILES line.
        /// </summary>
        internal string Identifier { get; private set; }
        internal Unit UnitBore { get; private set; }
        internal Unit UnitCoords { get; private set; }
        internal Unit UnitBoltDiam { get; private set; }
        internal Unit UnitBoltLength { get; private set; }
        internal Unit UnitRotation { get; private set; }
        internal Unit UnitStiffness { get; private set; }
        internal Unit UnitWeight { get; private set; }
        internal Unit UnitWeightPerLength { get; private set; }

        internal Header(string identifier)
        {
            // The last four characters are always dropped, so the identifier must be at least 4
            // long or Substring throws; "IXVILIN" becomes "PLE".
            identifier = identifier.Substring(0, identifier.Length - 4).Trim();

            this.Identifier = identifier;
            this.UnitBore = Unit.Undefined;
            this.UnitCoords = Unit.Undefined;
            this.UnitBoltDiam = Unit.Undefined;
            this.UnitBoltLength = Unit.Undefined;
            this.UnitRotation = Unit.Undefined;
            this.UnitStiffness = Unit.Undefined;
            this.UnitWeight = Unit.Undefined;
            this.UnitWeightPerLength = Unit.Undefined;
        }

        /// <summary>
        /// Rotation, stiffness and weight-per-length are not checked, so a header can pass with
        /// those still Undefined. An identifier that is only whitespace after its suffix is dropped
        /// trims to empty and fails here.
        /// </summary>
        internal bool IsValid()
        {
            if (string.IsNullOrEmpty(this.Identifier)) return false;
            if (this.UnitBore == Unit.Undefined) return false;
            if (this.UnitCoords == Unit.Undefined) return false;
            if (this.UnitBoltDiam == Unit.Undefined) return false;
            if (this.UnitBoltLength == Unit.Undefined) return false;
            if (this.UnitWeight == Unit.Undefined) return false;

            return true;
        }

        /// <summary>
        /// Bore and bolt diameter accept MM, INCH and INCH-SIXTEENTH through GetLength1;
        /// coordinates and bolt length accept MM, INCH and MM-HUNDREDTHS through GetLength2. On a
        /// bad keyword the helper throws before the assignment, so the property keeps its earlier
        /// value. The rotation, stiffness, weight and weight-per-length setters instead store
        /// Undefined first.
        /// </summary>
        internal void SetUnitBore(string unit)
        {
            this.UnitBore = this.GetLength1(unit);
        }

        internal void SetUnitCoords(string unit)
        {
            this.UnitCoords = this.GetLength2(unit);
        }

        internal void SetUnitBoltDiam(string unit)
        {
            this.UnitBoltDiam = this.GetLength1(unit);
        }

        internal void SetUnitBoltLength(string unit)
        {
            this.UnitBoltLength = this.GetLength2(unit);
        }

        internal void SetUnitRotation(string unit)
        {
            // Matching is exact and case-sensitive. "degrees" or null falls to the default, which
            // stores Undefined and then throws.
            switch (unit)
            {
                case "DEGREES":
                    this.UnitRotation = Unit.Degrees;
                    break;
                case "RADIANS":
                    this.UnitRotation = Unit.Radians;
                    break;
                default:
                    this.UnitRotation = Unit.Undefined;
                    throw new ApplicationException("Illegal rotation unit");
            }
        }

        internal void SetUnitStiffness(string unit)
        {
            switch(unit)
            {
                case "NM":
                    this.UnitStiffness = Unit.NewtonMeter;
                    break;
                case "LB.FT":
                    this.UnitStiffness = Unit.PoundFoot;
                    break;
                default:
                    this.UnitStiffness = Unit.Undefined;
                    throw new ApplicationException("Illegal stiffness unit");
            }
        }

        internal void SetUnitWeight(string unit)
        {
            switch (unit)
            {
                case "KGS":
                    this.UnitWeight = Unit.Kilogram;
                    break;
                case "LBS":
                    this.UnitWeight = Unit.Pound;
                    break;
                default:
                    this.UnitWeight = Unit.Undefined;
                    throw new ApplicationException("Illegal weight unit");
            }
        }

        /// <summary>
        /// Takes the length part of the weight-per-length unit. METER and METRE both give
        /// Unit.Meter, so either spelling is accepted, while AsText writes whatever ToPcfName gives
        /// for Meter.
        /// </summary>
        internal void SetUnitWeightPerLength(string unit)
        {
            switch (unit)
            {
                case "INCH":
                    this.UnitWeightPerLength = Unit.Inch;
                    break;
                case "METER":
                case "METRE":
                    this.UnitWeightPerLength = Unit.Meter;
                    break;
                case "FEET":
                    this.UnitWeightPerLength = Unit.Foot;
                    break;
                default:
                    this.UnitWeightPerLength = Unit.Undefined;
                    throw new ApplicationException("Illegal weight length unit");
            }
        }

        /// <summary>
        /// Returns nine lines in a fixed order, ISOGEN-FILES first, with a tab between keyword and
        /// value. Nothing is validated here, so Undefined units are written as whatever ToPcfName
        /// returns for them.
        /// </summary>
        internal List<string> AsText()
        {
            return new List<string> {
                "ISOGEN-FILES\t" + this.Identifier + ".FLS",
                "UNITS-BORE\t" + this.UnitBore.ToPcfName(),
                "UNITS-CO-ORDS\t" + this.UnitCoords.ToPcfName(),
                "UNITS-BOLT-DIA\t" + this.UnitBoltDiam.ToPcfName(),
                "UNITS-BOLT-LENGTH\t" + this.UnitBoltLength.ToPcfName(),
                "UNITS-ROTATION\t" + this.UnitRotation.ToPcfName(),
                "UNITS-STIFFNESS\t" + this.UnitStiffness.ToPcfName(),
                "UNITS-WEIGHT\t" + this.UnitWeight.ToPcfName(),
                "UNITS-WEIGHT-LENGTH\t" + this.UnitWeightPerLength.ToPcfName()
            };
        }

        /// <summary>
        /// Throws rather than returning Undefined, so its callers never store Undefined through
        /// this path.
        /// </summary>
        private Unit GetLength1(string value)
        {
            switch(value)
            {
                case "MM":
                    return Unit.Millimeter;
                case "INCH":
                    return Unit.Inch; 
                case "INCH-SIXTEENTH":
                    return Unit.InchSixteenth; 
                default:
                    throw new ApplicationException("Illegal length unit");
            }
        }

        /// <summary>
        /// Same as GetLength1, except that MM-HUNDREDTHS takes the place of INCH-SIXTEENTH.
        /// </summary>
        private Unit GetLength2(string value)
        {
            switch (value)
            {
                case "MM":
                    return Unit.Millimeter;
                case "INCH":
                    return Unit.Inch;
                case "MM-HUNDREDTHS":
                    return Unit.MillimeterHundredths;
                default:
                    throw new ApplicationException("Illegal length unit");
            }
        }
    }
}
