/*
 * Stores a camera state to save and restore: distance, zoom factor, target and location points,
 * and a rotation given as four components X, Y, Z and W.
 */
using IxviLin.Common.Core.Entities;

namespace IxviLin.Common.Visualisation3d.Core.Entities.PersistantSettings
{
    public class CameraPositionSettings
    {
        public double Distance { get; set; }
        public double ZoomFactor { get; set; }

        public Point3D Target { get; set; }

        public double RotationX { get; set; }
        public double RotationY { get; set; }
        public double RotationZ { get; set; }
        public double RotationW { get; set; }

        public Point3D Location { get; set; }
    }
}
