// Stand-in for Infragistics.Win.UIElementBorderStyle (see Win.cs). Not the vendor's code.
namespace Infragistics.Win
{
    public enum UIElementBorderStyle { Default = 0, None, Solid, Inset, Raised, InsetSoft, RaisedSoft }
}
