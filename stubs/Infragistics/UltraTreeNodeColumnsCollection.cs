// Stand-in for Infragistics.Win.UltraWinTree.UltraTreeNodeColumnsCollection (see README).
using System.Collections.ObjectModel;
using System.Linq;

namespace Infragistics.Win.UltraWinTree
{
    public class UltraTreeNodeColumnsCollection : Collection<UltraTreeNodeColumn>
    {
        public UltraTreeNodeColumn this[string key] => this.First(c => c.Key == key);
    }
}
