using System.Drawing;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Utils;

/// <summary>
/// Reads the label icons embedded in this assembly by name (e.g. "Support" from Icons.Support.png).
/// </summary>
public class ImageResourceReader
{
    public Bitmap GetImage(string name) => new Bitmap(typeof(ImageResourceReader).Assembly.GetManifestResourceStream("Icons." + name + ".png"));
}
