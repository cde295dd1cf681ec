/*
 * Holds inner and outer sets of element numbers plus an enable flag. HasData needs both sets
 * present and at least one of them non-empty.
 */
using System.Collections.Generic;

namespace IxviLin.Common.Visualisation3d.Core.Entities
{
    public class SisData
    {
        public HashSet<int> InnerElements { get; set; }
        public HashSet<int> OuterElements { get; set; }

        public bool IsEnabled { get; set; }

        public bool HasData()
        {
            return InnerElements != null && OuterElements != null &&
                   ( InnerElements.Count > 0 || OuterElements.Count > 0);
        }
    }
}
