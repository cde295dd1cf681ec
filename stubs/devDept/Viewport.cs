// Stand-in for Eyeshot's viewport, camera, toolbar and display settings (see README): they keep
// what the project's code reads back; the settings only the designer passes are taken and not kept.
using System;
using System.Collections.Generic;
using System.Drawing;
using devDept.Geometry;
using devDept.Graphics;

namespace devDept.Graphics
{
    public enum rendererType { OpenGL, Direct3D, NativeWindow }
    public enum projectionType { Perspective, Orthographic }
    public enum lightType { Directional, Point, Spot }
    public enum backgroundStyleType { Solid, LinearGradient, CubicSpline, Image }
    public enum shadowType { None, Planar, Realistic }
    public enum realisticShadowQualityType { Low, Medium, High }

    public class LightSettings
    {
        public LightSettings(params object[] settings) { }
        public System.Drawing.Color Color { get; set; }
        public System.Drawing.Color Specular { get; set; }
        public double LinearAttenuation { get; set; }
    }

    public class BackgroundSettings
    {
        public BackgroundSettings(params object[] settings) { }
    }
}

namespace devDept.Eyeshot
{
    public enum viewType { Top, Bottom, Front, Back, Left, Right, Isometric, Trimetric, Other }
    public enum displayType { Wireframe, Shaded, Rendered }
    public enum edgeColorMethodType { SingleColor, EntityColor }
    public enum hiddenLinesColorMethodType { SingleColor, EntityColor }
    public class HiddenLinesSettings { public HiddenLinesSettings(params object[] settings) { } }
    public enum silhouettesDrawingType { Never, LastFrame, Always }
    public enum originSymbolStyleType { Ball, CoordinateSystem }
    public enum mouseButtonsZPR { None, Left, Middle, Right }
    public enum modifierKeys { None, Shift, Ctrl, Alt, Control = Ctrl }
    public enum rotationType { Trackball, Turntable }
    public enum rotationCenterType { ModelCenter, Point, ViewCenter }
    public enum zoomStyleType { Incremental, AtCursorLocation, Dolly }
    public enum coordinateSystemPositionType { TopLeft, TopRight, BottomLeft, BottomRight }

    public class Camera
    {
        public enum perspectiveFitType { FieldOfView, Accurate, Diagonal }
        public enum navigationType { Examine, Walk, Fly, Disabled }

        public Camera() : this(Point3D.Origin, 0, new Quaternion(0, 0, 0, 1), projectionType.Perspective, 50, 1, false) { }

        /// <summary>
        /// minimumDistance is dropped here.
        /// </summary>
        public Camera(Point3D target, double distance, Quaternion rotation, projectionType projectionMode, double fieldOfView, double zoomFactor, bool moveTargetWithZoom, double minimumDistance)
            : this(target, distance, rotation, projectionMode, fieldOfView, zoomFactor, moveTargetWithZoom) { }

        /// <summary>
        /// fieldOfView and moveTargetWithZoom are taken but not kept, so this Camera has no
        /// FieldOfView to read back. Eyeshot's Camera keeps the field of view.
        /// </summary>
        public Camera(Point3D target, double distance, Quaternion rotation, projectionType projectionMode, double fieldOfView, double zoomFactor, bool moveTargetWithZoom)
        {
            Target = target; Distance = distance; Rotation = rotation; ProjectionMode = projectionMode; ZoomFactor = zoomFactor;
        }

        public Point3D Target { get; set; }
        public double Distance { get; set; }
        public Quaternion Rotation { get; set; }
        public projectionType ProjectionMode { get; set; }
        public double ZoomFactor { get; set; }
    }

    public class Viewport
    {
        public class SavedViewsManager
        {
            public SavedViewsManager(int count) { }
        }

        /// <summary>An older form: toolbars as a list (the first is kept) and no legends.</summary>
        public Viewport(System.Drawing.Point location, Size size, BackgroundSettings background, Camera camera, ToolBar[] toolBars, displayType displayMode, params object[] settings)
            : this(location, size, background, camera, toolBars.Length > 0 ? toolBars[0] : null, new Legend[0], displayMode, settings) { }

        public Viewport(System.Drawing.Point location, Size size, BackgroundSettings background, Camera camera, ToolBar toolBar, Legend[] legends, displayType displayMode, params object[] settings)
        {
            Camera = camera; ToolBar = toolBar; Legends = legends; DisplayMode = displayMode;
            OriginSymbol = Array.Find(settings, s => s is OriginSymbol) as OriginSymbol ?? new OriginSymbol();
            ViewType = settings.Length > 0 && settings[settings.Length - 1] is viewType v ? v : viewType.Isometric;
        }

        public Camera Camera { get; set; }
        public ToolBar ToolBar { get; set; }
        public Legend[] Legends { get; set; }
        public displayType DisplayMode { get; set; }
        public OriginSymbol OriginSymbol { get; set; }
        public CoordinateSystemIcon CoordinateSystemIcon { get; set; }
        public ViewCubeIcon ViewCubeIcon { get; set; }
        public viewType ViewType { get; set; }
    }

    public class ToolBar
    {
        public enum positionType { HorizontalTopLeft, HorizontalTopCenter, HorizontalTopRight }

        /// <summary>
        /// The position is ignored here, so the toolbar has no placement to read back.
        /// </summary>
        public ToolBar(positionType position, bool visible, ToolBarButton[] buttons)
        {
            Visible = visible;
            Buttons = new ToolBarButtonList(this);
            Buttons.AddRange(buttons);
        }

        public ToolBarButtonList Buttons { get; set; }
        public bool Visible { get; set; }
    }

    public class ToolBarButtonList : List<ToolBarButton>
    {
        public ToolBarButtonList(ToolBar owner) { }

        public new int Add(ToolBarButton button)
        {
            base.Add(button);
            return Count - 1;
        }
    }

    public class ToolBarButton : IDisposable
    {
        public enum styleType { PushButton, ToggleButton, Separator }

        public ToolBarButton(Image image, string name, string toolTipText, styleType style, bool visible)
        {
            Image = image; Name = name; ToolTipText = toolTipText; Style = style; Visible = visible;
        }

        public Image Image { get; }
        public string Name { get; }
        public string ToolTipText { get; }
        public styleType Style { get; }
        public bool Visible { get; set; }
        public bool Pushed { get; set; }

        public event EventHandler Click;

        /// <summary>What a click on the button does: a toggle button flips, then Click fires.</summary>
        public void PerformClick()
        {
            if (Style == styleType.ToggleButton) Pushed = !Pushed;
            Click?.Invoke(this, EventArgs.Empty);
        }

        public void Dispose() { }
    }

    /// <summary>The built-in buttons are named after the action they start.</summary>
    public class ZoomWindowToolBarButton : ToolBarButton { public ZoomWindowToolBarButton(string toolTipText, styleType style, bool visible, bool enabled) : base(null, "ZoomWindow", toolTipText, style, visible) { } }
    public class ZoomToolBarButton : ToolBarButton { public ZoomToolBarButton(string toolTipText, styleType style, bool visible, bool enabled) : base(null, "Zoom", toolTipText, style, visible) { } }
    public class PanToolBarButton : ToolBarButton { public PanToolBarButton(string toolTipText, styleType style, bool visible, bool enabled) : base(null, "Pan", toolTipText, style, visible) { } }
    public class RotateToolBarButton : ToolBarButton { public RotateToolBarButton(string toolTipText, styleType style, bool visible, bool enabled) : base(null, "Rotate", toolTipText, style, visible) { } }
    public class ZoomFitToolBarButton : ToolBarButton { public ZoomFitToolBarButton(string toolTipText, styleType style, bool visible, bool enabled) : base(null, "ZoomFit", toolTipText, style, visible) { } }
    public class CancelToolBarButton : ToolBarButton { public CancelToolBarButton(string toolTipText, styleType style, bool visible, bool enabled) : base(null, "Cancel", toolTipText, style, visible) { } }

    public class OriginSymbol
    {
        public OriginSymbol(params object[] settings) { }
        public Font LabelFont { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class ProgressBar
    {
        public enum styleType { Automatic, Manual }
        public ProgressBar(params object[] settings) { }
    }

    public class MouseButton { public MouseButton(mouseButtonsZPR button, modifierKeys modifier) { } }
    public class DisplayModeSettingsRendered { public DisplayModeSettingsRendered(params object[] settings) { } }
    public class DisplayModeSettingsShaded { public DisplayModeSettingsShaded(params object[] settings) { } }
    public class ShortcutKeysSettings { public ShortcutKeysSettings(params object[] settings) { } }
    public class Legend { public Legend(params object[] settings) { } public Font TitleFont { get; set; } public Font TextFont { get; set; } }
    public class Grid { public Grid(params object[] settings) { } public bool Visible { get; set; } = true; }
    public class RotateSettings { public RotateSettings(params object[] settings) { } }
    public class ZoomSettings { public ZoomSettings(params object[] settings) { } }
    public class PanSettings { public PanSettings(params object[] settings) { } }
    public class NavigationSettings { public NavigationSettings(params object[] settings) { } }
    public class CoordinateSystemIcon { public CoordinateSystemIcon(params object[] settings) { } public Font LabelFont { get; set; } }
    public class ViewCubeIcon
    {
        public ViewCubeIcon(params object[] settings) { }
        public Quaternion InitialRotation { get; set; }
        public Font Font { get; set; }

        /// <summary>Nothing is drawn, so no point lies on the cube.</summary>
        public bool Contains(System.Drawing.Point p) => false;
    }
}

namespace devDept.Geometry
{
    public class Quaternion
    {
        public Quaternion(double x, double y, double z, double w)
        {
            X = x; Y = y; Z = z; W = w;
        }

        /// <summary>A rotation by an angle in degrees about an axis.</summary>
        public Quaternion(Vector3D axis, double angle)
        {
            var u = new Vector3D(axis.X, axis.Y, axis.Z);
            u.Normalize();
            var h = Utility.DegToRad(angle) / 2;
            X = u.X * Math.Sin(h); Y = u.Y * Math.Sin(h); Z = u.Z * Math.Sin(h); W = Math.Cos(h);
        }

        public static Quaternion operator *(Quaternion a, Quaternion b) => new Quaternion(
            a.W * b.X + a.X * b.W + a.Y * b.Z - a.Z * b.Y,
            a.W * b.Y - a.X * b.Z + a.Y * b.W + a.Z * b.X,
            a.W * b.Z + a.X * b.Y - a.Y * b.X + a.Z * b.W,
            a.W * b.W - a.X * b.X - a.Y * b.Y - a.Z * b.Z);

        /// <summary>The axis and the angle in degrees; the axis is not valid (NaN) for no rotation.</summary>
        public void ToAxisAngle(out Vector3D axis, out double angle)
        {
            var s = Math.Sqrt(1 - W * W);
            axis = new Vector3D(X / s, Y / s, Z / s);
            angle = 2 * Math.Acos(Math.Max(-1, Math.Min(1, W))) * 180 / Math.PI;
        }

        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double W { get; set; }
    }
}
