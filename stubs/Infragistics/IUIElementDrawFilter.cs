namespace Infragistics.Win
{
    /// <summary>Stand-in: lets code draw over a control's elements (UltraTree calls it after drawing each node).</summary>
    public interface IUIElementDrawFilter
    {
        DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
        bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);
    }
}
