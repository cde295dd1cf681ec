// Stand-in for Infragistics.Win.ToolTipImage (see README).
namespace Infragistics.Win
{
    public enum ToolTipImage { Default = 0, None, Error, Info, Warning, Custom }
}
