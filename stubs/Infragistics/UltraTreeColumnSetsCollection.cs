// Stand-in for Infragistics.Win.UltraWinTree.UltraTreeColumnSetsCollection (see README).
using System.Collections.ObjectModel;
using System.Linq;

namespace Infragistics.Win.UltraWinTree
{
    public class UltraTreeColumnSetsCollection : Collection<UltraTreeColumnSet>
    {
        /// <summary>
        /// Keys may repeat here, unlike Infragistics; the first match wins.
        /// </summary>
        public UltraTreeColumnSet this[string key] => this.First(c => c.Key == key);
    }
}
