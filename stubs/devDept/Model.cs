// Stand-in for Eyeshot's Model control (see README): a plain WinForms control that holds its
// entities, labels, layers, materials and viewports and runs work units on a background worker
// (DoWork, then WorkCompleted on the control's thread). Nothing is drawn.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using devDept.Eyeshot.Entities;
using devDept.Eyeshot.Labels;
using devDept.Geometry;
using devDept.Graphics;
using Label = devDept.Eyeshot.Labels.Label;

namespace devDept.Eyeshot
{
    public enum actionType { None, SelectByPick, SelectVisibleByPick, ZoomWindow, Zoom, Pan, Rotate, Select, SelectBox, SelectByBox, SelectPolygon, SelectEdgePolyline, SelectVertexPolyline, SelectVisibleByPickDynamic, RubberBandZoom }


    public enum backfaceColorMethodType { Cull, SingleColor, MaterialBackColor }

    public class Layer
    {
        public Layer(string name) : this(name, Color.Black, null, 1, true) { }

        public Layer(string name, Color color, bool visible) : this(name, color, null, 1, visible) { }

        public Layer(string name, Color color, string lineTypeName, float lineWeight, bool visible, bool locked) : this(name, color, lineTypeName, lineWeight, visible)
        {
            Locked = locked;
        }

        public bool Locked { get; set; }

        public Layer(string name, Color color, string lineTypeName, float lineWeight, bool visible)
        {
            Name = name; Color = color; LineTypeName = lineTypeName; LineWeight = lineWeight; Visible = visible;
        }

        public string Name { get; }
        public Color Color { get; set; }
        public string LineTypeName { get; set; }
        public float LineWeight { get; set; }
        public bool Visible { get; set; }
    }

    public class LayerKeyedCollection : List<Layer>
    {
        public Layer this[string name] => this.First(l => l.Name == name);
        public bool Contains(string name) => this.Any(l => l.Name == name);
        public bool Remove(string name) => RemoveAll(l => l.Name == name) > 0;
        public void TurnOn(string name) => this[name].Visible = true;
        public void TurnOff(string name) => this[name].Visible = false;
    }

    public class EntityList : List<Entity>
    {
        public void Add(Entity entity, string layerName)
        {
            entity.LayerName = layerName;
            Add(entity);
        }

        public void AddRange(IEnumerable<Entity> entities, string layerName)
        {
            foreach (var e in entities) Add(e, layerName);
        }

        /// <summary>The renderer would rebuild its graphics data here.</summary>
        public void Regen() { }

        public void Regen(object options) { }

        /// <summary>The renderer would take entities added since the last regeneration into its scene here.</summary>
        public void Paste() { }

        public Point3D BoxMin { get; private set; }
        public Point3D BoxMax { get; private set; }

        public void UpdateBoundingBox()
        {
            var points = this.Where(e => e.Vertices != null).SelectMany(e => e.Vertices).ToList();
            BoxMin = points.Count == 0 ? null : new Point3D(points.Min(p => p.X), points.Min(p => p.Y), points.Min(p => p.Z));
            BoxMax = points.Count == 0 ? null : new Point3D(points.Max(p => p.X), points.Max(p => p.Y), points.Max(p => p.Z));
        }
    }

    public class LabelList : List<Label>
    {
        public void ClearSelection() => ForEach(l => l.Selected = false);

        /// <summary>The renderer would rebuild the labels' graphics here.</summary>
        public void Regen() { }
    }

    public class Material
    {
        public Material(string name, Color ambient, Color diffuse, Color specular, float shininess)
        {
            Name = name; Ambient = ambient; Diffuse = diffuse; Specular = specular; Shininess = shininess;
        }

        /// <summary>A textured material.</summary>
        public Material(string name, Bitmap texture) : this(name, Color.White, Color.White, Color.White, 0)
        {
            Texture = texture;
        }

        public Bitmap Texture { get; }
        public string Description { get; set; }

        public string Name { get; }
        public Color Ambient { get; }
        public Color Diffuse { get; }
        public Color Specular { get; }
        public float Shininess { get; }
    }

    public class MaterialKeyedCollection : List<Material>
    {
        public bool Contains(string name) => this.Any(m => m.Name == name);

        public void Add(string name, Color ambient, Color diffuse, Color specular, float shininess) => Add(new Material(name, ambient, diffuse, specular, shininess));
    }

    public class BoundingBoxSettings
    {
        public bool OverrideSceneExtents { get; set; }
    }

    public class BackfaceSettings
    {
        public backfaceColorMethodType ColorMethod { get; set; }
    }

    public class ZoomOptions
    {
        public bool FitLabels { get; set; }
    }

    public class WorkCompletedEventArgs : EventArgs
    {
        public WorkUnit WorkUnit { get; set; }
    }

    public class WorkFailedEventArgs : EventArgs
    {
        public WorkUnit WorkUnit { get; set; }
        public string Error { get; set; }
    }

    /// <summary>Work run by Environment.StartWork: DoWork on a background worker, then WorkCompleted.</summary>
    public abstract class WorkUnit
    {
        protected internal abstract void DoWork(BackgroundWorker worker, DoWorkEventArgs doWorkEventArgs);

        protected internal virtual void WorkCompleted(Environment environment) { }

        /// <summary>Reports the step; false (and the work marked cancelled) when a cancel is pending.</summary>
        protected bool UpdateProgressAndCheckCancelled(int step, int totalSteps, string text, BackgroundWorker worker, DoWorkEventArgs doWorkEventArgs, bool progressBar = true)
        {
            if (worker.CancellationPending)
            {
                doWorkEventArgs.Cancel = true;
                return false;
            }
            worker.ReportProgress(totalSteps == 0 ? 0 : 100 * step / totalSteps, text);
            return true;
        }
    }

    public abstract class Environment : Control, ISupportInitialize
    {
        private BackgroundWorker _worker;

        public EntityList Entities { get; } = new EntityList();
        public LayerKeyedCollection Layers { get; } = new LayerKeyedCollection();
        public LabelList Labels { get; } = new LabelList();
        public BlockKeyedCollection Blocks { get; } = new BlockKeyedCollection();
        public MaterialKeyedCollection Materials { get; } = new MaterialKeyedCollection();
        public bool IsBusy => _worker != null;

        public event EventHandler<WorkCompletedEventArgs> WorkCompleted;
        public event EventHandler<WorkFailedEventArgs> WorkFailed;
        public event EventHandler WorkCancelled;

        /// <summary>Runs the unit on a background worker; its completion comes back on this thread's context.</summary>
        public void StartWork(WorkUnit workUnit)
        {
            _worker = new BackgroundWorker { WorkerReportsProgress = true, WorkerSupportsCancellation = true };
            _worker.DoWork += (s, e) => workUnit.DoWork((BackgroundWorker)s, e);
            _worker.RunWorkerCompleted += (s, e) =>
            {
                _worker = null;
                if (e.Error != null)
                    WorkFailed?.Invoke(this, new WorkFailedEventArgs { WorkUnit = workUnit, Error = e.Error.Message });
                else if (e.Cancelled)
                    WorkCancelled?.Invoke(this, EventArgs.Empty);
                else
                {
                    workUnit.WorkCompleted(this);
                    WorkCompleted?.Invoke(this, new WorkCompletedEventArgs { WorkUnit = workUnit });
                }
            };
            _worker.RunWorkerAsync();
        }

        public void CancelWork() => _worker?.CancelAsync();

        public virtual void Clear()
        {
            Entities.Clear();
            Layers.Clear();
            Labels.Clear();
            Blocks.Clear();
        }

        /// <summary>What the renderer hands DrawOverlay for a frame.</summary>
        public class DrawSceneParams { }

        /// <summary>The renderer would draw overlay texts here; the stand-in draws nothing.</summary>
        protected virtual void DrawOverlay(DrawSceneParams data) { }

        protected void DrawText(int x, int y, string text, Font font, Color color, ContentAlignment alignment) { }

        public void BeginInit() { }

        public void EndInit() { }
    }

    public class Model : Environment
    {
        public Model()
        {
            Layers.Add(new Layer("Default"));
        }

        public List<Viewport> Viewports { get; } = new List<Viewport>();
        /// <summary>A model built without a viewport gets a default one, with its camera and toolbar.</summary>
        public Viewport ActiveViewport => Viewports.FirstOrDefault() ?? AddDefaultViewport();
        private Viewport AddDefaultViewport()
        {
            Viewports.Add(new Viewport(System.Drawing.Point.Empty, Size, null, new Camera(), new ToolBar(ToolBar.positionType.HorizontalTopCenter, true, new ToolBarButton[0]), new Legend[0], displayType.Rendered));
            return Viewports[0];
        }
        public Camera Camera => ActiveViewport?.Camera;
        public ToolBar ToolBar => ActiveViewport?.ToolBar;
        public OriginSymbol OriginSymbol => ActiveViewport?.OriginSymbol;
        public actionType ActionMode { get; set; }
        public ZoomOptions Zoom { get; } = new ZoomOptions();
        public BackfaceSettings Backface { get; } = new BackfaceSettings();

        public Color AmbientLight { get; set; }
        public bool AntiAliasing { get; set; }
        public int AntiAliasingSamples { get; set; }
        public bool AskForAntiAliasing { get; set; }
        public bool AskForHardwareAcceleration { get; set; }
        public rendererType Renderer { get; set; }
        public bool UseShaders { get; set; }
        /// <summary>
        /// These fixed values stand where Eyeshot reports the actual graphics driver: version 0.0,
        /// an empty vendor and zero frames per second.
        /// </summary>
        public Version RendererVersion => new Version(0, 0);
        public string RendererName => "stand-in (nothing is drawn)";
        public string RendererVendor => "";
        public int FramesPerSecond => 0;
        public LightSettings Light1 { get; set; }
        public LightSettings Light2 { get; set; } = new LightSettings();
        public LightSettings Light3 { get; set; } = new LightSettings();
        public LightSettings Light4 { get; set; }
        public displayType DisplayMode { get; set; }
        public Grid Grid { get; } = new Grid();
        public HiddenLinesSettings HiddenLines { get; set; }
        public BoundingBoxSettings BoundingBox { get; } = new BoundingBoxSettings();
        public ViewCubeIcon ViewCubeIcon => ActiveViewport?.ViewCubeIcon ?? new ViewCubeIcon();
        public bool ShowVertices { get; set; }
        /// <summary>
        /// This is always false here, whatever the graphics hardware, so any code path that turns
        /// anti-aliasing on after this check never runs against this stub.
        /// </summary>
        public bool IsAntiAliasingAvailable => false;
        private bool _animating;
        public ProgressBar ProgressBar { get; set; }
        public DisplayModeSettingsRendered Rendered { get; set; }
        public DisplayModeSettingsShaded Shaded { get; set; }
        public ShortcutKeysSettings ShortcutKeys { get; set; }
        public Color SelectionColor { get; set; }

        public event EventHandler SelectionChanged;

        protected virtual void OnSelectionChanged(EventArgs e) => SelectionChanged?.Invoke(this, e);

        /// <summary>The licence key of the renderer; the stand-in needs none.</summary>
        public void Unlock(string key) { }

        public void SetDefaultCursor(Cursor cursor) => Cursor = cursor;

        /// <summary>Nothing is drawn, so no label lies under the cursor.</summary>
        public int GetLabelUnderMouseCursor(System.Drawing.Point mousePosition, bool selectableOnly) => -1;

        /// <summary>
        /// This leaves the camera as it is, unlike Eyeshot, which moves the camera so the whole
        /// scene fits the viewport.
        /// </summary>
        public void ZoomFit() { }

        /// <summary>Nothing is drawn, so no entity lies under the cursor.</summary>
        public int GetEntityUnderMouseCursor(System.Drawing.Point mousePosition, bool selectableOnly) => -1;

        /// <summary>
        /// The camera does not move here, unlike Eyeshot, where the target slides with the mouse
        /// from one point to the other.
        /// </summary>
        public void PanCamera(System.Drawing.Point from, System.Drawing.Point to) { }

        public void ZoomCamera(System.Drawing.Point at, int amount) => Camera.ZoomFactor *= 1 + amount / 100.0;

        /// <summary>
        /// The clipping planes are not touched here, unlike Eyeshot, which fits them to the scene
        /// extents.
        /// </summary>
        public void AdjustNearAndFarPlanes() { }

        public void SaveView(Camera camera)
        {
            camera.Target = Camera.Target; camera.Distance = Camera.Distance; camera.Rotation = Camera.Rotation;
            camera.ProjectionMode = Camera.ProjectionMode; camera.ZoomFactor = Camera.ZoomFactor;
        }

        public void RestoreView(Camera camera)
        {
            if (camera == null) return;
            Camera.Target = camera.Target; Camera.Distance = camera.Distance; Camera.Rotation = camera.Rotation;
            Camera.ProjectionMode = camera.ProjectionMode; Camera.ZoomFactor = camera.ZoomFactor;
        }

        /// <summary>
        /// Only the flag is set and the interval is ignored; no timer runs, so nothing is redrawn,
        /// unlike Eyeshot, which redraws the scene on each tick.
        /// </summary>
        public void StartAnimation(int interval) => _animating = true;

        public void StopAnimation() => _animating = false;

        public void SetView(viewType view) => ActiveViewport.ViewType = view;

        /// <summary>
        /// Only ViewType changes, to Other. The direction, animate and steps arguments are ignored
        /// and the camera does not turn, unlike Eyeshot, which rotates the camera to look along the
        /// direction.
        /// </summary>
        public void SetView(Vector3D direction, bool animate, int steps) => ActiveViewport.ViewType = viewType.Other;

        /// <summary>A blank picture of the given size: nothing is drawn.</summary>
        public Bitmap RenderToBitmap(Size size, bool transparentBackground, bool vectorStyle) => new Bitmap(size.Width, size.Height);

        /// <summary>
        /// The bitmap is blank and at least one pixel on each side, so a control with no size still
        /// gives a valid picture. Eyeshot would draw the scene into it.
        /// </summary>
        public Bitmap RenderToBitmap(int scale) => new Bitmap(Math.Max(1, Width * scale), Math.Max(1, Height * scale));

        public override void Clear()
        {
            base.Clear();
            Layers.Add(new Layer("Default"));
        }
    }
}
