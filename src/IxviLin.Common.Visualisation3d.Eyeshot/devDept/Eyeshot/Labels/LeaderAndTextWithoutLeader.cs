using System;
using System.Runtime.Serialization;
using System.Drawing;
using System.Drawing.Drawing2D;
using devDept.Geometry;
using devDept.Graphics;


namespace devDept.Eyeshot.Labels
{
	/// <summary>
	/// Transparent shape drawing a text without leader.
	/// </summary>
	[Serializable()]
	public class LeaderAndTextWithoutLeader : LeaderAndText
    {
        #region Constructors

        /// <summary>
        /// Copy constructor.
        /// </summary>
        public LeaderAndTextWithoutLeader(LeaderAndText another) : base(another)
        { }

        /// <summary>
        /// Constructor for deserialization.
        /// </summary>
        public LeaderAndTextWithoutLeader(SerializationInfo info, StreamingContext context) : base(info, context)
        { }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="p">Anchor point for both leader and text.</param>
        /// <param name="text">Text.</param>
        /// <param name="textFont">Text font</param>
        /// <param name="textColor">Text color.</param>
        /// <param name="offset">Offset of the text box's upper left corner with respect to the anchor point.</param>
        public LeaderAndTextWithoutLeader(Point3D p, string text, Font textFont, Color textColor, Vector2D offset) :
            base(p, text, textFont, textColor, offset)
        { }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="p">Anchor point for both leader and text.</param>
        /// <param name="text">Text.</param>
        /// <param name="textFont">Text font</param>
        /// <param name="textColor">Text color.</param>
        /// <param name="offsetX">X coordinate of the text box's upper left corner (in screen coordinates) with respect to the anchor point.</param>
        /// <param name="offsetY">Y coordinate of the text box's upper left corner (in screen coordinates) with respect to the anchor point.</param>
        public LeaderAndTextWithoutLeader(Point3D p, string text, Font textFont, Color textColor, int offsetX, int offsetY) :
            base(p, text, textFont, textColor, offsetX, offsetY)
        { }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="x">X coordinate of the anchor point for both leader and text.</param>
        /// <param name="y">Y coordinate of the anchor point for both leader and text.</param>
        /// <param name="z">Z coordinate of the anchor point for both leader and text.</param>
        /// <param name="text">Text.</param>
        /// <param name="textFont">Text font</param>
        /// <param name="textColor">Text color.</param>
        /// <param name="offset">Offset of the text box's upper left corner with respect to the anchor point.</param>
        public LeaderAndTextWithoutLeader(double x, double y, double z, string text, Font textFont, Color textColor, Vector2D offset) :
            base(x, y, z, text, textFont, textColor, offset)
        { }

        #endregion

        #region Overridden methods

        /// <summary>
        /// Overridden with an empty body so nothing is drawn for the leader line. Only the text
        /// shows at the anchor point plus offset.
        /// </summary>
        protected override void DrawLeaderLine(Graphics.RenderContextBase renderContext, Vector2D offset)
        { }

        #region GDI

        /// <summary>
        /// Draws the text in MetaFile.
        /// </summary>
        /// <param name="drawScaleFactor">Scaling factor for drawings.</param>
        /// <param name="lineWeightFactor">Scaling factor for line weights.</param>
        /// <param name="g">The Graphics object.</param>
        public override void DrawGdi(float drawScaleFactor, float lineWeightFactor, System.Drawing.Graphics g)
        {
            // Copy the offset before it is cleared, so it can be passed to the drawing call and
            // restored afterwards.
            Vector2D currentOffset = new Vector2D(Offset.X, Offset.Y);
            // Offset stays zero while DrawWithOffsetGdi runs. The saved offset reaches it only
            // through the explicit arguments below.
            Offset = new Vector2D();
            // Vector2D holds doubles and the GDI call takes floats. For example, an offset of (12,
            // -5) is passed as 12f and -5f while Offset reads (0, 0).
            DrawWithOffsetGdi((float) currentOffset.X, (float) currentOffset.Y, drawScaleFactor, g);
            // Puts the saved offset back so later drawing sees it unchanged. If DrawWithOffsetGdi
            // throws, this line is not reached and Offset is left at zero.
            Offset = currentOffset;
        }

        #endregion

        #endregion
    }
}
