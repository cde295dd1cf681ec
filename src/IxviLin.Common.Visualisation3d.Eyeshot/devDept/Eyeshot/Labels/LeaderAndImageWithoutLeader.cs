using System;
using System.Runtime.Serialization;
using System.Drawing;
using System.Drawing.Drawing2D;
using devDept.Geometry;
using devDept.Graphics;


namespace devDept.Eyeshot.Labels
{
    /// <summary>
    /// Transparent shape drawing an icon without leader.
    /// </summary>
    [Serializable()]
    public class LeaderAndImageWithoutLeader : LeaderAndImage
    {
        #region Constructors

        /// <summary>
        /// Copy constructor.
        /// </summary>
        public LeaderAndImageWithoutLeader(LeaderAndImage another) : base(another)
        { }

        /// <summary>
        /// Constructor for deserialization.
        /// </summary>
        public LeaderAndImageWithoutLeader(SerializationInfo info, StreamingContext context) : base(info, context)
        { }

        /// <summary>
        /// Constructs an object LeaderAndImageWithoutLeader.
        /// </summary>
        public LeaderAndImageWithoutLeader(Point3D p, Bitmap bitmap, Color leaderColor, Vector2D offset) :
            base(p, bitmap, leaderColor, offset)
        { }

        /// <summary>
        /// Constructs an object LeaderAndImageWithoutLeader.
        /// </summary>
        public LeaderAndImageWithoutLeader(Point3D p, Bitmap bitmap, Color leaderColor, int hotspotX, int hotspotY, Vector2D offset) :
            base(p, bitmap, leaderColor, hotspotX, hotspotY, offset)
        { }

        /// <summary>
        /// Constructs an object LeaderAndImageWithoutLeader.
        /// </summary>
        public LeaderAndImageWithoutLeader(double x, double y, double z, Bitmap bitmap, Color leaderColor, int hotspotX, int hotspotY, Vector2D offset) :
            base(x, y, z, bitmap, leaderColor, hotspotX, hotspotY, offset)
        { }

        #endregion

        #region Overridden methods

        /// <summary>
        /// Overridden with an empty body so nothing is drawn for the leader line, and only the
        /// image shows at the anchor point. The constructors still accept leaderColor, hotspotX and
        /// hotspotY and pass them to the base unchanged.
        /// </summary>
        protected override void DrawLeaderLine(Graphics.RenderContextBase renderContext, Vector2D offset)
        { }

        #endregion
    }
}
