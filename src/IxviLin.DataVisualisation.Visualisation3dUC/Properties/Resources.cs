using System.Drawing;

namespace IxviLin.DataVisualisation.Visualisation3dUC.Properties;

internal static class Resources
{
    /// <summary>The toolbar's Info (select) button image: a blank placeholder.</summary>
    internal static Bitmap Info => new Bitmap(typeof(Resources).Assembly.GetManifestResourceStream("Info.png"));
}
