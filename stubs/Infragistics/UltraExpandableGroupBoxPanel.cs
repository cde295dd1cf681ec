namespace Infragistics.Win.Misc
{
    /// <summary>Stand-in: the content panel of an expandable group box, filling it.</summary>
    public class UltraExpandableGroupBoxPanel : System.Windows.Forms.Panel
    {
        public UltraExpandableGroupBoxPanel() { Dock = System.Windows.Forms.DockStyle.Fill; }
    }
}
