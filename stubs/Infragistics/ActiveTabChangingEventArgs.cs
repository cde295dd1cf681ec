namespace Infragistics.Win.UltraWinTabControl
{
    /// <summary>Stand-in: the tab about to become active; Cancel keeps the current one.</summary>
    public class ActiveTabChangingEventArgs : System.ComponentModel.CancelEventArgs
    {
        public ActiveTabChangingEventArgs(UltraTab tab) { Tab = tab; }
        public UltraTab Tab { get; }
    }
}
