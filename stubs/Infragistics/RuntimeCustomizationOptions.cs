// Stand-in for Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions (see README).
namespace Infragistics.Win.UltraWinToolbars
{
    public enum RuntimeCustomizationOptions { Default = 0, None = 1, AllowAll = 2 }
}
