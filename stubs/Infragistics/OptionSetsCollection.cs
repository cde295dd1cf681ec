// Stand-in for Infragistics.Win.UltraWinToolbars.OptionSetsCollection (see README).
using System.Collections.ObjectModel;
using System.Linq;

namespace Infragistics.Win.UltraWinToolbars
{
    public class OptionSetsCollection : Collection<OptionSet>
    {
        public OptionSet this[string key] => this.FirstOrDefault(o => o.Key == key);
    }
}
