// Stand-in for Eyeshot's devDept.Eyeshot.Labels and devDept.Graphics (see README): labels keep
// their anchor, text or image and offset; nothing is drawn.
using System;
using System.Drawing;
using System.Runtime.Serialization;
using devDept.Geometry;

namespace devDept.Graphics
{
    public enum textureMappingType { Cubic, Planar, Cylindrical, Spherical }
    public enum colorThemeType { Auto, Light, Dark }

    public abstract class RenderContextBase
    {
        /// <summary>The renderer would multiply its model-view matrix here.</summary>
        public void MultMatrixModelView(devDept.Geometry.Transformation transformation) { }
    }
}

namespace devDept.Eyeshot.Labels
{
    [Serializable]
    public abstract class Label : ISerializable
    {
        protected Label(Point3D anchorPoint)
        {
            AnchorPoint = anchorPoint;
        }

        protected Label(Label another) : this(another.AnchorPoint)
        {
            Selectable = another.Selectable;
        }

        protected Label(SerializationInfo info, StreamingContext context) : this((Point3D)info.GetValue(nameof(AnchorPoint), typeof(Point3D))) { }

        public Point3D AnchorPoint { get; set; }
        public bool Selectable { get; set; }
        public bool Selected { get; set; }
        public bool Visible { get; set; } = true;
        public System.Drawing.Point OnScreenPosition { get; set; }
        public devDept.Eyeshot.Entities.regenType RegenMode { get; set; }

        public virtual void GetObjectData(SerializationInfo info, StreamingContext context) => info.AddValue(nameof(AnchorPoint), AnchorPoint);

        /// <summary>The renderer would draw the leader here; the stand-in draws nothing.</summary>
        protected virtual void DrawLeaderLine(devDept.Graphics.RenderContextBase renderContext, Vector2D offset) { }
    }

    [Serializable]
    public class LeaderAndText : Label
    {
        public LeaderAndText(Point3D p, string text, Font textFont, Color textColor, Vector2D offset) : base(p)
        {
            Text = text; TextFont = textFont; TextColor = textColor; Offset = offset;
        }

        public LeaderAndText(Point3D p, string text, Font textFont, Color textColor, int offsetX, int offsetY) : this(p, text, textFont, textColor, new Vector2D(offsetX, offsetY)) { }

        public LeaderAndText(double x, double y, double z, string text, Font textFont, Color textColor, Vector2D offset) : this(new Point3D(x, y, z), text, textFont, textColor, offset) { }

        public LeaderAndText(LeaderAndText another) : base(another)
        {
            Text = another.Text; TextFont = another.TextFont; TextColor = another.TextColor; FillColor = another.FillColor; Offset = another.Offset;
        }

        public LeaderAndText(SerializationInfo info, StreamingContext context) : base(info, context)
        {
            Text = info.GetString(nameof(Text));
        }

        public string Text { get; set; }
        public Font TextFont { get; set; }
        public Color TextColor { get; set; }
        public Color FillColor { get; set; }
        public Vector2D Offset { get; set; }
        public ContentAlignment Alignment { get; set; } = ContentAlignment.MiddleCenter;

        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);
            info.AddValue(nameof(Text), Text);
        }

        public virtual void DrawGdi(float drawScaleFactor, float lineWeightFactor, System.Drawing.Graphics g) => DrawWithOffsetGdi((float)Offset.X, (float)Offset.Y, drawScaleFactor, g);

        /// <summary>The renderer would draw the text box here; the stand-in draws nothing.</summary>
        protected void DrawWithOffsetGdi(float offsetX, float offsetY, float drawScaleFactor, System.Drawing.Graphics g) { }
    }

    [Serializable]
    public class LeaderAndImage : Label
    {
        public LeaderAndImage(Point3D p, Bitmap bitmap, Color leaderColor, Vector2D offset) : this(p, bitmap, leaderColor, 0, 0, offset) { }

        public LeaderAndImage(Point3D p, Bitmap bitmap, Color leaderColor, int hotspotX, int hotspotY, Vector2D offset) : base(p)
        {
            Image = bitmap; LeaderColor = leaderColor; HotspotX = hotspotX; HotspotY = hotspotY; Offset = offset;
        }

        public LeaderAndImage(double x, double y, double z, Bitmap bitmap, Color leaderColor, int hotspotX, int hotspotY, Vector2D offset) : this(new Point3D(x, y, z), bitmap, leaderColor, hotspotX, hotspotY, offset) { }

        public LeaderAndImage(LeaderAndImage another) : this(another.AnchorPoint, another.Image, another.LeaderColor, another.HotspotX, another.HotspotY, another.Offset) { }

        public LeaderAndImage(SerializationInfo info, StreamingContext context) : base(info, context) { }

        public Bitmap Image { get; set; }
        public Color LeaderColor { get; set; }
        public int HotspotX { get; set; }
        public int HotspotY { get; set; }
        public Vector2D Offset { get; set; }
    }
}
