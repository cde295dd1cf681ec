// Stand-in for Infragistics.Win.Misc.GroupBoxViewStyle (see README).
namespace Infragistics.Win.Misc
{
    public enum GroupBoxViewStyle { Default, Standard, XP, Office2000, Office2003, Office2007, VisualStudio2005 }
}
