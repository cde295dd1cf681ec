// Stand-in for Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs (see README).
using System;

namespace Infragistics.Win.UltraWinTabControl
{
    public class SelectedTabChangedEventArgs : EventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab tab) { Tab = tab; }
        public UltraTab Tab { get; }
    }
}
