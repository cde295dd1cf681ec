/*
 * Holds one pipeline: its identifier, its keyword attributes and its components, with linear
 * lookups over the components by position, ID, end point or length. Adding the START-CO-ORDS
 * attribute also sets Origin when its first three words parse as numbers. AsText returns the
 * header and attributes as tab-separated lines.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Utils.PCF.Enums;

namespace IxviLin.Utils.PCF
{
    public class Pipeline
    {
        internal string Identifier { get; private set; }
        internal Point3D Origin { get; private set; }
        internal Dictionary<string, string> Attributes { get; private set; }
        internal List<Component> Components { get; private set; }

        internal Pipeline(string identifier)
        {
            Identifier = identifier;
            Attributes = new Dictionary<string, string>();
            Components = new List<Component>();
        }

        /// <summary>
        /// The first value of a keyword is kept: a repeat returns false and leaves the stored value
        /// unchanged.
        /// </summary>
        internal bool AddAttribute(string keyword, string values)
        {
            if (Attributes.ContainsKey(keyword)) return false;
            Attributes.Add(keyword, values);

            if (keyword == "START-CO-ORDS")
                SetOrigin(values);
            /* Don't process END-CO-ORDS attribute here. Even if it had the same value as what was stored as 
             * last component endpoint and origin wasn't 0,0,0, it would throw an exception in Endpoints extraction
             * from components in Processor class. Simple solution for now: just ignore END-CO-ORDS attribute when 
             * creating pipelines.
             */

            return true;
        }

        /// <summary>
        /// Only a non-empty identifier is required; components and attributes are not checked.
        /// </summary>
        internal bool IsValid()
        {
            if (String.IsNullOrEmpty(Identifier)) return false;
            return true;
        }

        /// <summary>
        /// Returns the first component with this position, or null.
        /// </summary>
        internal Component GetComponentByPosition(int pos)
        {
            foreach (var component in Components)
            {
                if (component.Position == pos)
                    return component;
            }
            return null;
        }

        internal Component GetComponentById(Guid id)
        {
            foreach (var component in Components)
            {
                if (component.ID.Equals(id))
                    return component;
            }
            return null;
        }

        /// <summary>
        /// Skipped components are never returned; a match needs either end to equal the point.
        /// </summary>
        internal List<Component> GetComponentsByLocation(Point3D point)
        {
            List<Component> result = new List<Component>();

            foreach (var component in Components)
            {
                if (component.Skip) continue;
                if (component.Head.Equals(point) || component.Tail.Equals(point))
                    result.Add(component);
            }
            return result;
        }

        /// <summary>
        /// Lengths within 1e-11 of the value count as equal; skipped components are left out.
        /// </summary>
        internal List<Component> GetComponentsByLength(double length)
        {
            List<Component> result = new List<Component>();

            foreach (var component in Components)
            {
                if (component.Skip) continue;
                if (Math.Abs(component.Length - length) < 1e-11)
                    result.Add(component);
            }
            return result;
        }

        /// <summary>
        /// First line is PIPELINE-REFERENCE and the identifier, joined by a tab, then one indented
        /// keyword-tab-value line per attribute.
        /// </summary>
        internal List<string> AsText()
        {
            List<string> result = new List<string>();

            result.Add($"PIPELINE-REFERENCE\t{Identifier}");
            foreach (var attribute in Attributes)
            {
                result.Add($"    {attribute.Key}\t{attribute.Value}");
            }

            return result;
        }
        
        /// <summary>
        /// Parses the first three words with the invariant culture, so '.' is the decimal point:
        /// "100.5 -20 3000" gives (100.5, -20, 3000). A missing or unparsable word leaves Origin
        /// unchanged.
        /// </summary>
        private void SetOrigin(string raw)
        {
            double x, y, z;

            string sX = raw.GetWord(0);
            if (String.IsNullOrEmpty(sX)) return;
            if (!Double.TryParse(sX, NumberStyles.Float, CultureInfo.InvariantCulture, out x)) return;

            string sY = raw.GetWord(1);
            if (String.IsNullOrEmpty(sY)) return;
            if (!Double.TryParse(sY, NumberStyles.Float, CultureInfo.InvariantCulture, out y)) return;

            string sZ = raw.GetWord(2);
            if (String.IsNullOrEmpty(sZ)) return;
            if (!Double.TryParse(sZ, NumberStyles.Float, CultureInfo.InvariantCulture, out z)) return;

            Origin = new Point3D(x, y, z);
        }

    }
}
