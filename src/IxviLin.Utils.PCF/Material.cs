/*
 * Represents one entry of the PCF MATERIALS section, identified either as a material reference or
 * by an item code, and collects keyword/value attributes for it. AddAttribute joins repeated
 * keywords and mirrors ITEM-CODE and DESCRIPTION into their own properties. IsValid demands an
 * item code only for non-reference entries, and AsText writes the opening line followed by the
 * indented attributes.
 */
using System.Collections.Generic;
using IxviLin.Utils.PCF.Extensions;

namespace IxviLin.Utils.PCF
{
    internal class Material
    {
        internal string Reference { get; private set; }
        internal string ItemCode { get; private set; }
        internal string ItemDescription { get; private set; }
        internal bool IsMaterialReference { get; private set; }
        internal Dictionary<string, string> Attributes { get; private set; }

        internal Material(string id, bool isReference)
        {
            this.Reference = id;
            this.Attributes = new Dictionary<string, string>();
            this.IsMaterialReference = isReference;
            // For an item-code entry, the id itself is the item code. A reference entry gets its
            // code later from an ITEM-CODE attribute.
            this.ItemCode = (isReference == false) ? id : null;
            this.ItemDescription = null;
        }

        internal bool AddAttribute(string keyword, string values)
        {
            bool exists = false;

            if (this.Attributes.ContainsKey(keyword) == false) this.Attributes.Add(keyword, values);
            else
            {
                exists = true;
                // A repeated keyword is appended without a separator: DESCRIPTION "STEEL" followed
                // by " PIPE" stores "STEEL PIPE".
                this.Attributes[keyword] += values;
            }

            switch (keyword)
            {
                case "ITEM-CODE":
                    // An item-code entry keeps its id as ItemCode. The attribute is still stored
                    // and written out by AsText.
                    if (this.IsMaterialReference)
                    {
                        this.ItemCode = (exists == false) ? values : this.ItemCode + values;
                    }
                    break;
                case "DESCRIPTION":
                    this.ItemDescription = (exists == false) ? values : this.ItemDescription + values;
                    break;
            }

            return true;
        }

        internal bool IsValid()
        {
            if (this.IsMaterialReference == false && string.IsNullOrEmpty(this.ItemCode)) return false;

            return true;
        }

        internal List<string> AsText()
        {
            List<string> values = new List<string>();

            if (this.IsMaterialReference) values.Add("MATERIAL-IDENTIFIER\t" + this.Reference);
            else values.Add("ITEM-CODE\t" + this.Reference);

            // Attributes follow in the dictionary's enumeration order, each indented four spaces.
            foreach (KeyValuePair<string, string> att in this.Attributes) values.Add("    " + att.Key + "\t" + att.Value);

            return values;
        }
    }
}
