/*
 * Lists four feature kinds, one of them combining layers and labels.
 */
namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel
{
    public enum FeatureType
    {
        Layers,
        Labels,
        ColorOverlay,
        LayerAndLabel
    }
}
