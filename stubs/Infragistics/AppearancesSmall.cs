// Stand-in for Infragistics.Win.UltraWinToolbars.AppearancesSmall (see README): a tool's look in
// small size.
namespace Infragistics.Win.UltraWinToolbars
{
    public class AppearancesSmall
    {
        public Appearance Appearance { get; set; } = new Appearance();
    }
}
