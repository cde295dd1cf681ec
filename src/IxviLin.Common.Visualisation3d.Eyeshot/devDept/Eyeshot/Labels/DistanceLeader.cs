using System;
using System.Drawing;
using devDept.Geometry;

namespace devDept.Eyeshot.Labels
{
    /// <summary>
    /// Leader from a measured point to the shared text label of a distance measurement.
    /// </summary>
    [Serializable()]
    public class DistanceLeader : LeaderAndText
    {
        public DistanceLeader(Point3D p, string text, Font textFont, Color textColor, LeaderAndText textLabel) :
            base(p, text, textFont, textColor, new Vector2D())
        {
            TextLabel = textLabel;
        }

        public LeaderAndText TextLabel { get; private set; }
    }
}
