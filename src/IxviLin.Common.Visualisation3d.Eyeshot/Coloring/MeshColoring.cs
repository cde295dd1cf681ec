using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using devDept.Eyeshot.Entities;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.Coloring;

public static class MeshColoring
{
    /// <summary>
    /// Spreads the colours evenly around each ring of the mesh: with n colours and m points per
    /// ring, point j takes colour j * n / m. One colour colours the whole mesh.
    /// </summary>
    public static void ColorAll(Mesh mesh, List<Color> colors)
    {
        mesh.Color = colors[0];
        mesh.ColorMethod = colorMethodType.byEntity;
        var ring = mesh.Vertices.Length / 2;
        mesh.VertexColors = mesh.Vertices.Select((v, i) => colors[(int)((long)(i % ring) * colors.Count / ring)]).ToArray();
    }
}
