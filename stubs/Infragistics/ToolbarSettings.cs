// Stand-in for Infragistics.Win.UltraWinToolbars.ToolbarSettings (see README).
namespace Infragistics.Win.UltraWinToolbars
{
    public class ToolbarSettings
    {
        public DefaultableBoolean AllowCustomize { get; set; }
        public DefaultableBoolean AllowHiding { get; set; }
        public int PaddingBottom { get; set; }
        public int ToolSpacing { get; set; }
    }
}
