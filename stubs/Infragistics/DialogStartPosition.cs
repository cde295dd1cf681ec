// Stand-in for the Infragistics message box start position (see README).
namespace Infragistics.Win.UltraMessageBox
{
    public enum DialogStartPosition { Default = 0, CenterScreen, CenterOwner, Manual }
}
