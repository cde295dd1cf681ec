// Stand-in for Infragistics.Win.ToolTipDisplayStyle (see README).
namespace Infragistics.Win
{
    public enum ToolTipDisplayStyle { Default = 0, Standard, BalloonTip, Office2007 }
}
