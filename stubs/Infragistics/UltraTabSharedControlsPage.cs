namespace Infragistics.Win.UltraWinTabControl
{
    /// <summary>Stand-in: the page of controls shared by all tabs (kept hidden; the callers put nothing on it).</summary>
    public class UltraTabSharedControlsPage : System.Windows.Forms.Panel
    {
        public UltraTabSharedControlsPage() { Visible = false; }
    }
}
