// Stand-in for Infragistics.Win.UltraWinToolbars.SharedProps (see README): what every instance of
// a tool key shares.
namespace Infragistics.Win.UltraWinToolbars
{
    public class SharedProps
    {
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public System.Windows.Forms.Shortcut Shortcut { get; set; }
        public AppearancesSmall AppearancesSmall { get; } = new AppearancesSmall();
    }
}
