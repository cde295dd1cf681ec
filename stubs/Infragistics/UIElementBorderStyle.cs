namespace Infragistics.Win
{
    public enum UIElementBorderStyle { Default, None, Solid, Dotted, Dashed, Rounded1, Rounded4, Inset, Raised, InsetSoft, RaisedSoft, Etched, TwoColor, WindowsVista }
}
