using System.Collections;
using IxviLin.Common.SharedEntities.Enums;

namespace IxviLin.Common.Core.Entities
{
    public class Group
    {
        /// <summary>
        /// Short name of the group.
        /// </summary>
        private readonly string _shortName;

        /// <summary>
        /// Long name of the group.
        /// </summary>
        private readonly string _longName;

        /// <summary>
        /// Type of the group (user defined or predefined).
        /// </summary>
        private readonly DataGroup _groupType;

        /// <summary>
        /// Array holding the group's elements.
        /// </summary>
        private readonly BitArray _elements;

        private BitArray _nodes;

        private readonly int _rank;

        /// <summary>
        /// Gets the short name of the group.
        /// </summary>
        public string ShortName
        {
            get { return _shortName; }
        }

        /// <summary>
        /// Gets the long name of the group.
        /// </summary>
        public string LongName
        {
            get { return _longName; }
        }

        /// <summary>
        /// Gets the type of the group.
        /// </summary>
        public DataGroup GroupType
        {
            get { return _groupType; }
        }

        public int Rank
        {
            get { return _rank; }
        }

        public BitArray Elements
        {
            get { return _elements; }
        }

        public BitArray ElementsForNodeTable
        {
            get { return Nodes(); }
        }

        public bool IsUserDefined
        {
            get { return _groupType == DataGroup.UserDefined; }
        }

        public bool IsPredefined => _groupType == DataGroup.Predefined;

        public bool IsElementBased
        {
            // Every user-defined group is element based; among other groups only "Conns" is not.
            get { return _groupType == DataGroup.UserDefined || _shortName != "Conns"; }
        }

        public bool IsEmptyGroup
        {
            // Only the empty group has no element array.
            get { return _elements == null; }
        }

        public static Group EmptyGroup()
        {
            return new Group("NO_GROUP", "<no group selected>", DataGroup.Predefined, 0, null);
        }

        /// <summary>
        /// Creates a group with the given properties.
        /// </summary>
        /// <param name="shortName">Short name of the group (e.g. Valves) .</param>
        /// <param name="longName">Long name of the group.</param>
        /// <param name="groupType">Type of the group.</param>
        /// <param name="elements">Bit array of the group's elements.</param>
        public Group(string shortName, string longName, DataGroup groupType, int rank, BitArray elements)
        {
            _shortName = shortName;
            _longName = longName;
            _groupType = groupType;
            _rank = rank;
            _elements = elements;
        }

        private BitArray Nodes()
        {
            if (_nodes != null)
            {
                return _nodes;
            }

            // Node i belongs to the group when element i-1 or i does, for example elements 0,1,0
            // give nodes 0,1,1.
            BitArray bits = new BitArray(_elements.Count);
            // Nodal groups are derived from element groups!
            for (int i = 1; i <= _elements.Count - 1; i++)
            {
                bits[i] = _elements[i - 1] | _elements[i];
            }

            // Node 0 has no earlier element, so it follows element 0 alone; an empty element array
            // throws here.
            bits[0] = _elements[0];
            _nodes = bits;
            return _nodes;
        }

        /// <summary>
        /// Gets the long name of the group.
        /// </summary>
        /// <returns>Long name of the group.</returns>
        public override string ToString()
        {
            return _longName;
        }
    }
}
