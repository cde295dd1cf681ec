namespace Infragistics.Win.Misc
{
    /// <summary>Stand-in: the content panel of an expandable group box.</summary>
    public class UltraExpandableGroupBoxPanel : System.Windows.Forms.Panel { }
}
