// Stand-in for Infragistics.Win.UltraWinToolbars.ToolbarsCollection (see README): a toolbar added
// to a manager docked within a container shows there.
using System.Collections.ObjectModel;

namespace Infragistics.Win.UltraWinToolbars
{
    public class ToolbarsCollection : Collection<UltraToolbar>
    {
        private readonly UltraToolbarsManager _manager;
        internal ToolbarsCollection(UltraToolbarsManager manager) { _manager = manager; }

        protected override void InsertItem(int index, UltraToolbar toolbar)
        {
            base.InsertItem(index, toolbar);
            _manager.DockWithinContainer?.Controls.Add(toolbar.Show(_manager));
        }
    }
}
