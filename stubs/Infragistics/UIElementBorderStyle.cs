// Stand-in for Infragistics.Win.UIElementBorderStyle (see README).
namespace Infragistics.Win
{
    public enum UIElementBorderStyle { Default = 0, None, Solid, Dotted, Dashed, Inset, Raised, InsetSoft }
}
