/*
 * Hosts an Eyeshot 3D viewport and a WPF control panel side by side, draws a pipeline from data
 * tables as background work, and lets the user inspect its elements through labels. A DrawPipeline
 * overload builds or reuses a PlePipeline, checks the element count and memory, and hands a drawer
 * to the viewport's StartWork. The work event handlers attached in FinishDraw then reload the
 * control panel and raise this control's drawing events, while IsDrawingFinished tracks the
 * outcome. Picking an element toggles a label whose text comes from the fields checked in the
 * context menu, and ResetLabels copies the pipeline's label layers into the viewport. Mouse
 * handlers let the user drag labels, whose offsets are remembered in the pipeline, and measure
 * coordinate differences between two labelled nodes.
 */
using devDept.Eyeshot;
using devDept.Eyeshot.Entities;
using devDept.Eyeshot.Labels;
using devDept.Graphics;
using devDept.Geometry;
using IxviLin.Common.DAL;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Core.Coloring;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Core.Extensions;
using IxviLin.Common.Visualisation3d.Core.Memory;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo;
using IxviLin.Common.Visualisation3d.Eyeshot.Extensions;
using IxviLin.Common.UI;
using IxviLin.Common.UserSettings;
using IxviLin.Common.Utils;
using IxviLin.Common.Core;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.Core.Utils;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel;
using IxviLin.DataVisualisation.Visualisation3dUC.Drawers;
using IxviLin.DataVisualisation.Visualisation3dUC.Properties;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;
using IxviLin.DataVisualisation.Visualisation3dUC.Extensions;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Linq;
using Color = System.Drawing.Color;
using Enum = System.Enum;
using Environment = System.Environment;
using Math = System.Math;
using GcHelper = IxviLin.Common.Core.Utils.GcHelper;
using Point = System.Drawing.Point;
using Point3D = devDept.Geometry.Point3D;
using Label = devDept.Eyeshot.Labels.Label;
using ToolBarButton = devDept.Eyeshot.ToolBarButton;

namespace IxviLin.DataVisualisation.Visualisation3dUC
{
  public class PleVisualisation : UserControl
  {
    /// <summary>
    /// Set only by the table-based DrawPipeline, and only when that call passed every check; it
    /// stays null for rejected calls, so no work is started.
    /// </summary>
    private FullPipelineDrawer _pipelineDrawer;
    private ToolBarButton _selectButton;
    private PipelineType _type;
    /// <summary>
    /// Recorded on every mouse press so that ShowSelectedElementInfo can ignore the selection
    /// change caused by a right click that only opens the context menu.
    /// </summary>
    private bool _rightClick;
    /// <summary>
    /// Guards FinishDraw so the viewport work handlers are attached once per control; attaching
    /// them again would raise every drawing event several times per work unit.
    /// </summary>
    private bool _handlersAttached;
    private readonly ContextMenuStrip _contextMenuStrip;
    /// <summary>
    /// Holds prebuilt menu item groups; ContextMenuStrip_Opening rebuilds the menu from these
    /// groups on each opening instead of creating new items.
    /// </summary>
    private readonly Dictionary<ContextMenuSection, ToolStripItemCollection> _contextMenuListDictionary;
    /// <summary>
    /// Anchor point of the label a measurement starts from. It is set when the context menu opens
    /// over a label and moved to the target label after each measurement.
    /// </summary>
    private Point3D _measureFromPoint;
    private bool _measuring;
    private PointLabelsInfo _measureFromPointLabel;
    private List<Label> _selectedLabels;
    /// <summary>
    /// Viewport label index hit by the last left press in pick mode; -1 means no label is being
    /// dragged, which disables HandleMouseMove and HandleMouseUp.
    /// </summary>
    private int _selectedLabelIndex = -1;
    /// <summary>
    /// Mouse position at the last drag step; each move adds only the difference from this point to
    /// the label offsets.
    /// </summary>
    private Point _startingLocation;
    /// <summary>
    /// Mouse position at the press that started a drag, not a label offset; HandleMouseUp subtracts
    /// it from the final position to get the total drag.
    /// </summary>
    private Point _originalLabelOffset;
    /// <summary>
    /// Static, so every instance shares the last chosen toolbar mode, and a newly created control
    /// starts in the mode last picked in any instance.
    /// </summary>
    private static string _previousButton = "Rotate";
    private static actionType _previousAction = actionType.Rotate;
    /// <summary>
    /// Names of the element fields shown in element labels; the names match the ToolStripButton
    /// names, so a menu toggle adds or removes exactly one entry.
    /// </summary>
    private readonly HashSet<string> _elementInfo;
    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.SplitContainer spltVisualisationMain;
    private devDept.Eyeshot.Model viewPortMain;
    private System.Windows.Forms.Integration.ElementHost elementHost1;
    private IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.VisualisationControlRightControlPaneWpf visualisationControl;

    /// <summary>
    /// Gets or sets the pipeline.
    /// </summary>
    /// <value>
    /// The pipeline.
    /// </value>
    public PlePipeline Pipeline { get; set; }

    /// <summary>
    /// "true" - drawing is finished (or cancelled), "false" - otherwise
    /// </summary>
    public bool IsDrawingFinished { get; private set; }

    /// <summary>
    /// Together with DataTable.Id is a primary key uniquely identifying a control (in setting's collection).
    /// </summary>
    public string Id { get; private set; }

    // constructor
    public PleVisualisation()
    {
      // InitializeComponent must run first because it creates viewPortMain and
      // visualisationControl, which InitDefaultSettings and the lines below use.
      InitializeComponent();
      InitDefaultSettings();
      _contextMenuStrip = new ContextMenuStrip();
      viewPortMain.ContextMenuStrip = _contextMenuStrip;
      _contextMenuStrip.PerformLayout();
      _contextMenuListDictionary = new Dictionary<ContextMenuSection, ToolStripItemCollection>();
      var elementDistance = new ToolStripMenuItem("Element Label Info", null) { DropDownItems = { new ToolStripButton("Element length", null, OnElementInfoCheckedChanged, "length"),
        new ToolStripButton("Diameter", null, OnElementInfoCheckedChanged, "diameter"),
        new ToolStripButton("Wall thickness", null, OnElementInfoCheckedChanged, "wallthickness"),
        new ToolStripButton("Material name", null, OnElementInfoCheckedChanged, "material"),
        new ToolStripButton("Element type", null, OnElementInfoCheckedChanged, "type"),
        new ToolStripButton("Bend radius", null, OnElementInfoCheckedChanged, "bendradius"),
        new ToolStripButton("Data value", null, OnElementInfoCheckedChanged, "value") } };
      // Every field starts checked, matching the full set that _elementInfo is given below; the
      // two must stay in step for the toggle logic to work.
      foreach (ToolStripButton item in elementDistance.DropDownItems)
      {
        item.Checked = true;
        item.Width = 80;
      }
      // The drop-down stays open while the mouse is over it, so several fields can be toggled in a
      // row; leaving it reapplies the choice to the shown labels.
      elementDistance.DropDown.MouseEnter += DisableDropMenuClose;
      elementDistance.DropDown.MouseLeave += EnableDropMenuClose;
      // Collects the label commands: field choice, clearing of element and distance labels, and
      // offset reset. The menu shows this group every time it opens.
      var strips = new ToolStripItemCollection(_contextMenuStrip, new[] { elementDistance });
      elementDistance = new ToolStripMenuItem("Clear Element Labels", null, ClearElementInfo);
      strips.Add(elementDistance);
      elementDistance = new ToolStripMenuItem("Clear Distance Labels", null, ClearDistanceInfo);
      strips.Add(elementDistance);
      strips.Add(new ToolStripSeparator());
      elementDistance = new ToolStripMenuItem("Reset Label Offsets", null, ResetLabelOffsets);
      strips.Add(elementDistance);
      _contextMenuListDictionary.Add(ContextMenuSection.LabelStuff, strips);
      elementDistance = new ToolStripMenuItem("Measure Distance", null, MeasureDistance);
      // The measure command is kept in a separate group because it is shown only when the menu
      // opens over a node label in pick mode.
      _contextMenuListDictionary.Add(ContextMenuSection.Measure, new ToolStripItemCollection(_contextMenuStrip, new[] { elementDistance }));
      _elementInfo = new HashSet<string> { "length", "diameter", "wallthickness", "material", "type", "bendradius", "value" };
      _contextMenuStrip.Opening += ContextMenuStrip_Opening;
      // Events from the WPF panel are passed on as this control's own events, with this control as
      // the sender.
      visualisationControl.SaveToDbPerformed += (sender, args) => OnSaveToDbPerformed();
      visualisationControl.DataSelectionChanged += OnDataSelectionChanged;
    }

    /// <summary>
    /// Marks the control as finished without raising any event, so a waiting caller can stop
    /// waiting even though no drawing took place.
    /// </summary>
    public void AbortInitialisation()
    {
      IsDrawingFinished = true;
    }

    [Obsolete("DrawPipeline(string, Dictionary<TableName, DataTable>, PipelineType, ProjectInfoShort projectInfo) is obsolete, use DrawPipeline(string, Dictionary<TableName, DataTable>, PipelineType, ColoringInputData, ProjectInfoShort, SisData) instead.")]
    public void DrawPipeline(string id, Dictionary<TableName, DataTable> mainTables, PipelineType type, ProjectInfoShort projectInfo)
    {
      // Forwards with no colouring data and no SIS data.
      DrawPipeline(id, mainTables, type, null, projectInfo, null);
    }

    /// <summary>
    /// Creates a FullPipelineDrawer from the tables, queues it for work and subscribes to the work events.
    /// </summary>
    public void DrawPipeline(string id, Dictionary<TableName, DataTable> mainTables, PipelineType type, ColoringInputData colorData, ProjectInfoShort projectInfo, SisData sisData)
    {
      // The flag starts as true, and each rejecting branch also raises DrawingCancelled. Only the
      // branch that builds a pipeline clears it, and a later work event sets it back.
      EventLogger.LogVerbose(nameof(PleVisualisation) + "." + nameof(DrawPipeline) + "()", "V");
      Id = id;
      try
      {
        _pipelineDrawer = null;
        IsDrawingFinished = true; // start supposing tha drawing is finished and that then nothing will change
        _type = type;
        // Checks are applied in order: missing element data, then more than 15000 element rows,
        // then memory. The first one that fails cancels drawing, and the later ones are not run.
        if (!mainTables.HasData(TableName.Elemnts))
        {
          Messages.InfoMsg("No data to visualise.");
          OnDrawingCancelled();
        }
        else if (mainTables[TableName.Elemnts].Rows.Count > 15000)
        {
          // Exactly 15000 rows is still accepted; 15001 is rejected.
          Messages.ErrorMsg("Too many elements to visualise. Please reduce the number of elements to below " + 15000 + ".");
          OnDrawingCancelled();
        }
        else if (CheckIfMemoryIsNotExceeded(true))
        {
          IsDrawingFinished = false;
          Pipeline = new PlePipeline(mainTables, new GradientColorPicker(), _type, colorData, projectInfo, sisData);
          _pipelineDrawer = new FullPipelineDrawer(Pipeline);
        }
        // _pipelineDrawer is set only when this call created a drawer, so a rejected call starts
        // no work.
        if (viewPortMain != null && _pipelineDrawer != null)
        {
          // StartWork runs the drawer in the background; FinishDraw returns before the work ends,
          // and the outcome is reported through the viewport's work events.
          viewPortMain.StartWork(_pipelineDrawer);
          FinishDraw();
        }
      }
      catch (Exception ex)
      {
        // A failure while building the pipeline is reported as a failed work is.
        OnDrawingException(this, new DrawingExceptionEventArgs { Message = ex.Message });
        // Raising both events leaves IsDrawingFinished true and lets the parent handle the error
        // and then the end of drawing, as for a failed work unit.
        OnDrawingFinishedOrCancelled();
      }
    }

    /// <summary>
    /// Forces a full garbage collection first so the memory advisor measures the memory that is
    /// really in use. If memory is not enough, the user is told and the draw is reported as
    /// cancelled.
    /// </summary>
    private bool CheckIfMemoryIsNotExceeded(bool isFromScracth)
    {
      GcHelper.PerformFullGc();
      if (!MemoryAdvisor.IsMemoryLimitSufficient(isFromScracth))
      {
        Messages.InfoMsg("There is not enough memory to draw a new pipeline. Please close existing visualisations or reopen the project.");
        OnDrawingCancelled();
        return false;
      }
      return true;
    }

    private void FinishDraw()
    {
      // Runs after each started work, but only the first call goes on to attach the handlers.
      viewPortMain.SetDefaultCursor(Cursors.Arrow);

      viewPortMain.Invalidate();

      // The handlers are attached by the first draw only, so each event fires once per work. The
      // WorkFailed handler that calls OnDrawingFinishedOrCancelled is attached after the exception
      // handler, so for a failure it runs last.
      if (_handlersAttached)
        return;
      _handlersAttached = true;
      // Reports a failure of the work itself; the second WorkFailed handler below then raises
      // DrawingFinishedOrCancelled.
      viewPortMain.WorkFailed += (sender, args) =>
      {
        OnDrawingException(sender, new DrawingExceptionEventArgs { Message = args.Error });
      };

      // A drawer can complete normally and still report a failure through its WorkCompletedFailure
      // flag; that case raises DrawingException instead of DrawingFinished.
      viewPortMain.WorkCompleted += (sender, args) =>
      {
        if (args.WorkUnit is FullPipelineDrawer && ((FullPipelineDrawer)args.WorkUnit).WorkCompletedFailure)
        {
          OnDrawingException(sender, new DrawingExceptionEventArgs { Message = ((FullPipelineDrawer)args.WorkUnit).WorkCompletedFailureMessage });
        }
        else if (args.WorkUnit is ColoringDrawer && ((ColoringDrawer)args.WorkUnit).WorkCompletedFailure)
        {
          OnDrawingException(sender, new DrawingExceptionEventArgs { Message = ((ColoringDrawer)args.WorkUnit).WorkCompletedFailureMessage });
        }
        else
        {
          OnDrawingFinished();
        }
        // After a full draw or a recolouring in a new control, the panel reloads from the pipeline
        // and the view is fitted; a recolouring also clears the picked element. A recolouring of
        // the same control only updates the panel's pipeline and the label texts.
        if (args.WorkUnit is FullPipelineDrawer || args.WorkUnit is ColoringDrawer)
        {
          visualisationControl.LoadData(viewPortMain, Pipeline);
          if (args.WorkUnit is ColoringDrawer)
          {
            UnselectElement();
          }
          ZoomFit(viewPortMain);
        }
        else if (args.WorkUnit is ColoringDrawerSameUC)
        {
          visualisationControl.ConfigurationViewModel.Pipeline = Pipeline;
          RefreshUserSelectedElementInfo();
        }
      };

      viewPortMain.WorkCancelled += (b, c) => OnDrawingCancelled();

      viewPortMain.WorkFailed += (b, c) =>
      {
        // Because this handler is added after the other WorkFailed handler, IsDrawingFinished and
        // DrawingFinishedOrCancelled follow the exception notice.
        OnDrawingFinishedOrCancelled(); // must be attached to the end as the last one
      };
    }

    /// <summary>
    /// Draws an existing pipeline with new colouring. The memory check is lighter (false) than for
    /// a new pipeline, and a failed check raises DrawingCancelled, which sets the flag back to
    /// true.
    /// </summary>
    public void DrawPipeline(string id, PlePipeline pipeline, ColoringInputData colorData, ProjectInfoShort projectInfo)
    {
      Id = id;
      IsDrawingFinished = false;
      Pipeline = pipeline;
      Pipeline.ProjectInfo = projectInfo;

      if (!CheckIfMemoryIsNotExceeded(false))
      {
        return;
      }

      try
      {
        // ColoringDrawer completion takes the same path as a full draw: the panel reloads and the
        // picked element is cleared.
        var drawer = new ColoringDrawer(pipeline, colorData);
        viewPortMain.StartWork(drawer);

        FinishDraw();
      }
      catch (Exception ex)
      {
        // An exception only resets the flag; no drawing event is raised from here.
        IsDrawingFinished = true;
      }
    }

    /// <summary>
    /// Recolours the pipeline already shown. FinishDraw is not called, so completion events rely on
    /// the handlers attached by an earlier draw.
    /// </summary>
    public void DrawPipeline(string id, ColoringInputData colorData)
    {
      Id = id;
      IsDrawingFinished = false;

      try
      {
        var drawer = new ColoringDrawerSameUC(Pipeline, colorData);
        viewPortMain.StartWork(drawer);
      }
      catch (Exception ex)
      {
        IsDrawingFinished = true;
      }
    }

    /// <summary>
    /// A cancelled work is reported through the WorkCancelled handler attached in FinishDraw.
    /// </summary>
    public void CancelWork()
    {
      viewPortMain.CancelWork();
    }

    private void InitDefaultSettings()
    {
      // The renderer, hardware acceleration and shader use are read from the global settings when
      // the control is created; later changes to these settings do not affect an existing control.
      EventLogger.LogVerbose(nameof(PleVisualisation) + "." + nameof(InitDefaultSettings) + "()", "V");
      viewPortMain.OriginSymbol.Visible = false;
      viewPortMain.Unlock("<EYESHOT-LICENSE-KEY>");
      viewPortMain.AskForHardwareAcceleration = GlobalSettings.Instance.HwAcceleration;
      viewPortMain.Renderer = (rendererType)GlobalSettings.Instance.OpenGLRenderer;
      viewPortMain.UseShaders = GlobalSettings.Instance.OpenGLUseShaders;
      viewPortMain.Zoom.FitLabels = true;

      // Toolbars are built before the material is added, and the panel width is set last.
      InitToolbars();

      // The diffuse colour has an alpha of 18 out of 255, so surfaces with this material are
      // nearly see-through.
      viewPortMain.Materials.Add("Transparent", Constants.YellowColor, Color.FromArgb(18, Constants.YellowColor), Constants.YellowColor, 1);
      viewPortMain.Backface.ColorMethod = backfaceColorMethodType.MaterialBackColor;

      AdjustControlPanelWidth();
    }

    private void AdjustControlPanelWidth()
    {
      // Keeps 295 pixels on the right for the control panel; with a width of 1485 the splitter
      // moves to 1190. At 295 or less the splitter is left unchanged.
      var loadDataFullWidth = Width - 295;
      if (loadDataFullWidth > 0)
      {
        spltVisualisationMain.SplitterDistance = loadDataFullWidth;
      }
    }

    private void InitToolbars()
    {
      // Rebuilds the toolbar: the Info toggle first, a separator, then the viewport's own buttons.
      // Other code relies on the Info toggle being at index 0.
      var buttons = new ToolBarButtonList(null);

      _selectButton = new ToolBarButton(Resources.Info, "SelectVisibleByPick", "Info", ToolBarButton.styleType.ToggleButton, true);
      int bt = buttons.Add(_selectButton);
      buttons[bt].Click += (b, c) => Toolbar_ButtonClick(_selectButton);

      buttons.Add(new ToolBarButton(null, "Separator", "", ToolBarButton.styleType.Separator, true));

      // Copies the first five buttons created in InitializeComponent: Zoom Window, Zoom, Pan,
      // Rotate and Zoom Fit.
      for (int i = 0; i < 5; i++)
      {
        var currentButton = viewPortMain.ToolBar.Buttons[i];
        bt = buttons.Add(currentButton);
        // currentButton is declared inside the loop, so each lambda keeps its own button rather
        // than the last one.
        buttons[bt].Click += (b, c) => Toolbar_ButtonClick(currentButton);
      }

      viewPortMain.ToolBar.Buttons = buttons;

      // Each selection change may toggle an element label; ShowSelectedElementInfo skips right
      // clicks and measuring mode.
      viewPortMain.SelectionChanged += (b, c) =>
      {
        ShowSelectedElementInfo();
      };

      viewPortMain.MouseDown += (sender, args) => HandleMouseDown(sender, args);
      viewPortMain.MouseMove += (sender, args) => HandleMouseMove(sender, args);
      viewPortMain.MouseUp += (sender, args) => HandleMouseUp(sender, args);

      // Restores the shared mode from the last instance: the matching button is pushed and the
      // action mode set, so the two agree from the start.
      var previousButton = viewPortMain.ToolBar.Buttons.ToArray().FirstOrDefault(b => b.Name == _previousButton);
      if (previousButton != null)
      {
        previousButton.Pushed = true;
      }
      viewPortMain.ActionMode = _previousAction;
    }

    private void ContextMenuStrip_Opening(object sender, CancelEventArgs e)
    {
      e.Cancel = false;
      // The menu is rebuilt on each opening: the label group always, and the measure group only
      // after a separator when the conditions below hold.
      var mouseLocation = viewPortMain.PointToClient(Control.MousePosition);
      var labelNumber = viewPortMain.GetLabelUnderMouseCursor(mouseLocation, true);
      _contextMenuStrip.Items.Clear();
      _contextMenuStrip.Items.AddRange(_contextMenuListDictionary[ContextMenuSection.LabelStuff]);
      // The measure command needs pick mode, a label under the cursor and label info at that
      // label's anchor, so only node-type labels can start a measurement.
      if (labelNumber >= 0 && viewPortMain.ActionMode == actionType.SelectVisibleByPick)
      {
        var pointLabelInfo = Pipeline.Labels.GetPointLabelInfo(viewPortMain.Labels[labelNumber].AnchorPoint.ToPoint());
        if (pointLabelInfo != null)
        {
          // The origin is stored now because the menu click handler, MeasureDistance, no longer
          // knows where the mouse was.
          _measureFromPoint = viewPortMain.Labels[labelNumber].AnchorPoint;
          _measureFromPointLabel = pointLabelInfo;
          // label exists with given anchor pont
          _contextMenuStrip.Items.Add(new ToolStripSeparator());
          _contextMenuStrip.Items.AddRange(_contextMenuListDictionary[ContextMenuSection.Measure]);
        }
      }

      _contextMenuStrip.PerformLayout();
    }

    private void ClearElementInfo(object sender, EventArgs e)
    {
      // Hides every element label the user turned on; ResetLabels then rebuilds the viewport list
      // without them.
      Pipeline.Labels.SwitchOffAllUserSelectedLabels();
      ResetLabels(true);
    }

    private void ClearDistanceInfo(object sender, EventArgs e)
    {
      // Removes all distance labels at once; labels of other layers are kept.
      Pipeline.Labels.LayerLabels[LayerType.DistanceMeasurement].Clear();
      ResetLabels(true);
    }

    private void ResetLabelOffsets(object sender, EventArgs e)
    {
      // Drops all remembered drag offsets, then redraws only the label layers whose panel feature
      // is switched on.
      Pipeline.Labels.ForgetLabelOffsets();
      var types = new HashSet<LayerType>(visualisationControl.ConfigurationViewModel.SupplementaryOptionsList
        .Where(f => (f is LabelBasedFeatureVm || f is LayerAndLabelBasedFeatureVm) && f.IsOn)
        .Select(f => f.Type));
      Pipeline.Labels.DrawLabels(types, visualisationControl.ConfigurationViewModel.IsNodesOn);
      ResetLabels(true);
    }

    private void ResetLabels(bool doRefresh)
    {
      // Clears and refills the viewport list, so any label index obtained before this call refers
      // to a list that no longer exists.
      viewPortMain.Labels.Clear();
      ViewPortHelper.EyeshotBug7092Workaround(Pipeline);
      // Labels are rebuilt from the layer lists in a fixed order. The viewport label indices used
      // by mouse handling refer to this list as it stands at the time of use.
      // The pipeline's label layers; some exist only when the project has their data (idents).
      foreach (var layer in new[] { LayerType.Idents, LayerType.ElementInformation, LayerType.NodeNumbers, LayerType.PolygonPoints, LayerType.DistanceMeasurement }.Where(Pipeline.Labels.LayerLabels.ContainsKey))
        viewPortMain.Labels.AddRange(Pipeline.Labels.LayerLabels[layer]);
      if (doRefresh)
      {
        viewPortMain.Refresh();
      }
    }

    private void MeasureDistance(object sender, EventArgs e)
    {
      // Highlights every label at the origin anchor; ToList takes a copy before the labels are
      // changed.
      foreach (var label in Pipeline.Labels.GetLabelsWithAnchorPoint(_measureFromPoint).ToList())
      {
        label.Selected = true;
      }
      // While true, element info is not toggled, and the next left press on another node label
      // adds a distance label; a press on empty space ends measuring.
      _measuring = true;
      viewPortMain.Refresh();
    }

    private void OnElementInfoCheckedChanged(object sender, EventArgs e)
    {
      // Flips both the button check and the set membership, so both always agree; the labels are
      // updated only when the mouse leaves the drop-down.
      if (sender is ToolStripButton)
      {
        var tb = (ToolStripButton)sender;
        if (tb.Checked)
        {
          if (_elementInfo.Contains(tb.Name))
          {
            _elementInfo.Remove(tb.Name);
          }
          tb.Checked = false;
        }
        else
        {
          if (!_elementInfo.Contains(tb.Name))
          {
            _elementInfo.Add(tb.Name);
          }
          tb.Checked = true;
        }
      }
    }

    /// <summary>
    /// Turning AutoClose off keeps the drop-down open after an item click.
    /// </summary>
    private void DisableDropMenuClose(object sender, EventArgs e)
    {
      ((ToolStripDropDownMenu)sender).AutoClose = false;
    }

    private void EnableDropMenuClose(object sender, EventArgs e)
    {
      ((ToolStripDropDownMenu)sender).AutoClose = true;
      // Rebuilds the text of all open element labels with the fields now chosen.
      RefreshUserSelectedElementInfo();
    }

    private void HandleMouseDown(object sender, MouseEventArgs e)
    {
      // Recorded for every button before any branch, so ShowSelectedElementInfo sees the current
      // press.
      _rightClick = e.Button == MouseButtons.Right;
      if (viewPortMain.ActionMode == actionType.SelectVisibleByPick && e.Button == MouseButtons.Left)
      {
        // Hit-tests labels only for a left press in pick mode; any other press clears the drag
        // index in the else branch.
        int labelNumber = viewPortMain.GetLabelUnderMouseCursor(new Point(e.X, e.Y), true);
        _selectedLabelIndex = labelNumber;
        if (_selectedLabelIndex < 0)
        {
          _measuring = false;
          viewPortMain.Labels.ClearSelection();
        }
        else
        {
          // Every label sharing the hit label's anchor is dragged as one group, for example an
          // element label and a distance label on the same point.
          _selectedLabels = Pipeline.Labels.GetLabelsWithAnchorPoint(viewPortMain.Labels[_selectedLabelIndex].AnchorPoint).ToList();
          _originalLabelOffset = e.Location;
          // The action mode is switched back to pick mode on release in HandleMouseUp or at the
          // end of a measurement.
          viewPortMain.ActionMode = actionType.None; // it doesn't make sense to select hovering label
          _startingLocation = e.Location;
          if (_measuring)
          {
            var pointLabelInfo = Pipeline.Labels.GetPointLabelInfo(viewPortMain.Labels[labelNumber].AnchorPoint.ToPoint());
            // Another node label is needed as the target; clicking the origin label again does
            // nothing.
            if (pointLabelInfo != null && viewPortMain.Labels[labelNumber].AnchorPoint != _measureFromPoint)
            {
              // label exists with given anchor pont
              viewPortMain.Labels.ClearSelection();
              foreach (var label in _selectedLabels)
              {
                label.Selected = true;
              }
              viewPortMain.Refresh();
              var pipelineLength = Pipeline.MainTables[TableName.Origin].Rows[0];
              // Node rows are looked up by position: node id minus 1 minus the pipeline's node
              // offset. For example, node 12 with an offset of 10 is row 1.
              var fromNode = Pipeline.MainTables[TableName.Nodes].Rows[_measureFromPointLabel.NodeIds[0] - 1 - Pipeline.NodeOffset];
              var toNode = Pipeline.MainTables[TableName.Nodes].Rows[pointLabelInfo.NodeIds[0] - 1 - Pipeline.NodeOffset];
              // The start point from the first Origin row is passed to AdjustToOrigin for both
              // nodes, so both points use the same reference.
              var pipelineStartPoint = pipelineLength.Parse3DPointPosfix("S");
              var startPoint = fromNode.Parse3DPoint().AdjustToOrigin(pipelineStartPoint);
              var endPoint = toNode.Parse3DPoint().AdjustToOrigin(pipelineStartPoint);
              // The vector runs from the origin node to the target node; only absolute values are
              // shown, so the direction of the click order does not matter.
              var distance = new Vector3D(new Point3D(startPoint.X, startPoint.Y, startPoint.Z),
                new Point3D(endPoint.X, endPoint.Y, endPoint.Z));
              var units = Pipeline.ProjectInfo.LengthUnits;
              var labelText = "∆X:\t" + Math.Abs(distance.X).FormatUsingSettings() + " " + units;
              labelText += Environment.NewLine + "∆Y:\t" + Math.Abs(distance.Y).FormatUsingSettings() + " " + units;
              labelText += Environment.NewLine + "∆Z:\t" + Math.Abs(distance.Z).FormatUsingSettings() + " " + units;
              // The AX-L and AX-LP differences are added only if no Node-type element has a number
              // from the smaller node id up to, but not including, the larger one.
              if (!Pipeline.ElementData.Any(g => g.ElementType == ElementType.Node &&
                g.Number >= Math.Min(_measureFromPointLabel.NodeIds[0], pointLabelInfo.NodeIds[0]) &&
                g.Number < Math.Max(_measureFromPointLabel.NodeIds[0], pointLabelInfo.NodeIds[0])))
              {
                labelText += Environment.NewLine + "∆AX-L:\t" + Math.Abs(fromNode.GetDoubleValue("AX-L") - toNode.GetDoubleValue("AX-L")).FormatUsingSettings() + " " + units;
                labelText += Environment.NewLine + "∆AX-LP:\t" + Math.Abs(fromNode.GetDoubleValue("AX-LP") - toNode.GetDoubleValue("AX-LP")).FormatUsingSettings() + " " + units;
              }
              // The new distance label is stored in the pipeline's DistanceMeasurement layer and
              // also added directly to the viewport list.
              viewPortMain.Labels.AddRange(Pipeline.Labels.AddDistanceLabel(labelText, startPoint, endPoint));
              viewPortMain.ActionMode = actionType.SelectVisibleByPick;
              // The target becomes the next origin while measuring stays on, so clicks on A, B and
              // C give the distances A→B and B→C.
              _measureFromPoint = viewPortMain.Labels[labelNumber].AnchorPoint;
              _measureFromPointLabel = pointLabelInfo;
              viewPortMain.Refresh();
            }
          }
        }
      }
      else
      {
        _selectedLabelIndex = -1;
      }
    }

    private void HandleMouseMove(object sender, MouseEventArgs e)
    {
      // Runs only while the left button is held and a label was hit on the press.
      if (e.Button == MouseButtons.Left && _selectedLabelIndex >= 0)
      {
        var visibility = true;

        foreach (var selectedLabel in _selectedLabels)
        {
          if (selectedLabel is LeaderAndText)
          {
            var leaderAndText = (LeaderAndText)selectedLabel;
            // Screen Y grows downward, so the Y delta is subtracted: a move from (100,50) to
            // (110,40) adds 10 to both offset X and offset Y.
            leaderAndText.Offset.X += e.Location.X - _startingLocation.X;
            leaderAndText.Offset.Y -= e.Location.Y - _startingLocation.Y;
          }
          else if (selectedLabel is LeaderAndImage)
          {
            var leaderAndImage = (LeaderAndImage)selectedLabel;
            leaderAndImage.Offset.X += e.Location.X - _startingLocation.X;
            leaderAndImage.Offset.Y -= e.Location.Y - _startingLocation.Y;
          }
          // Labels being dragged are always made visible.
          selectedLabel.Visible = visibility;
        }
        _startingLocation = e.Location;
        viewPortMain.Refresh();
      }
    }

    private void HandleMouseUp(object sender, MouseEventArgs e)
    {
      // Index 0 is the Info toggle added first in InitToolbars, so a drop is handled only in pick
      // mode.
      if (_selectedLabelIndex >= 0 && viewPortMain.ToolBar.Buttons[0].Pushed) // Select
      {
        viewPortMain.ActionMode = actionType.SelectVisibleByPick;
        // A label hidden at release is switched off in the pipeline, its offset forgotten, and its
        // whole group removed from the viewport.
        if (!viewPortMain.Labels[_selectedLabelIndex].Visible)
        {
          Pipeline.Labels.SwitchOffUserSelectedLabel(viewPortMain.Labels[_selectedLabelIndex].AnchorPoint.ToPoint());
          Pipeline.Labels.ForgetLabelOffsetForPoint(viewPortMain.Labels[_selectedLabelIndex].AnchorPoint.ToPoint());
          foreach (var label in _selectedLabels)
          {
            viewPortMain.Labels.Remove(label);
          }
          viewPortMain.Refresh();
        }
        else
        {
          // Stores the total drag in screen units: a press at (100,50) and release at (130,70)
          // give 30 and 20. The Y value here is not inverted as in HandleMouseMove.
          Pipeline.Labels.MemorizeLabelOffsetForPoint(viewPortMain.Labels[_selectedLabelIndex].AnchorPoint.ToPoint(), _startingLocation.X - _originalLabelOffset.X, _startingLocation.Y - _originalLabelOffset.Y);
        }
        _selectedLabelIndex = -1;
      }
    }

    private void UnselectElement()
    {
      var entity = GetSelectedEntity();
      if (entity != null)
        entity.Selected = false;
    }

    private void RefreshUserSelectedElementInfo()
    {
      // Rebuilds the text of each element label that is switched on, using the fields now chosen;
      // elements missing from the mesh keep their old text.
      foreach (var elNr in Pipeline.Labels.GetElementNumbersWithUserSelectedLabel())
      {
        var element = Pipeline.PipelineAsMesh.Elements.FirstOrDefault(el => el.ElementData.Number == elNr);
        if (element != null)
          Pipeline.Labels.UpdateUserSelectedLabel(GetElementInfo(element), element.TopPoint.ToPoint().ToRounded(), elNr);
      }
      ResetLabels(false);
    }

    /// <summary>
    /// Moves the selection to the neighbouring non-node element. The current label is switched off
    /// first, so only the new element's label is toggled on.
    /// </summary>
    private void SelectNeighbourElementAndShowInfo(bool next = true)
    {
      var entity = GetSelectedEntity();
      if (entity == null)
        return;

      var pipeElem = Pipeline.PipelineAsMesh.Elements.FirstOrDefault(el => el.ElementEntity == entity);
      if (pipeElem == null)
        return;

      Pipeline.Labels.SwitchOffUserSelectedLabel(pipeElem.TopPoint.ToPoint().ToRounded());
      entity.Selected = false;

      if (next)
      {
        // Next means the first element in list order with a greater number; previous means the
        // last element in list order with a smaller number. With no such element, the same element
        // is picked again and its label comes back.
        if (Pipeline.PipelineAsMesh.Elements.Any(g => g.ElementData.Number > pipeElem.ElementData.Number && !(g.ElementData.ElementType == ElementType.Node)))
        {
          pipeElem = Pipeline.PipelineAsMesh.Elements.First(g => g.ElementData.Number > pipeElem.ElementData.Number && !(g.ElementData.ElementType == ElementType.Node));
        }
      }
      else
      {
        if (Pipeline.PipelineAsMesh.Elements.Any(g => g.ElementData.Number < pipeElem.ElementData.Number && !(g.ElementData.ElementType == ElementType.Node)))
        {
          pipeElem = Pipeline.PipelineAsMesh.Elements.Last(g => g.ElementData.Number < pipeElem.ElementData.Number && !(g.ElementData.ElementType == ElementType.Node));
        }
      }
      pipeElem.ElementEntity.Selected = true;
      ShowSelectedElementInfo();
    }

    private void ShowSelectedElementInfo()
    {
      if (_rightClick)
        return; // rightclick should only display the context menu; no element info should change

      if (_measuring)
        return; // don't show element info while measuring distances

      var entity = GetSelectedEntity();
      if (entity == null)
        return;

      // In centerline view the picked entity is a centerline, so the element is matched on its
      // CenterLine instead of its ElementEntity.
      var pipeElem = visualisationControl.ConfigurationViewModel.IsCenterline
        ? Pipeline.PipelineAsMesh.Elements.FirstOrDefault(el => el.CenterLine == entity)
        : Pipeline.PipelineAsMesh.Elements.FirstOrDefault(el => el.ElementEntity == entity);

      if (pipeElem == null)
        return;

      // Toggling means that picking the same element again hides its label. The label is anchored
      // at the element's rounded top point.
      Pipeline.Labels.ToggleUserSelectedLabel(GetElementInfo(pipeElem), pipeElem.TopPoint.ToPoint().ToRounded(), pipeElem.ElementData.Number);
      ResetLabels(false);
    }

    private String GetElementInfo(ElementAsMeshEntity pipeElem)
    {
      // Fields are separated by tabs so values line up in the label; zero, negative or missing
      // values are shown as "---".
      var info = "Element nr: \t" + pipeElem.ElementData.Number.ToString(CultureInfo.InvariantCulture);
      if (_elementInfo.Contains("length"))
      {
        info += Environment.NewLine + "Element length: \t" + pipeElem.ElementData.Length.FormatUsingSettings() + " " + Pipeline.ProjectInfo.LengthUnits;
      }
      if (_elementInfo.Contains("diameter"))
      {
        // The diameter is shown only when the PipeMat table has data and the diameter is greater
        // than zero.
        info += Environment.NewLine + "Diameter: \t" + (Pipeline.MainTables.HasData(TableName.PipeMat) && pipeElem.ElementData.Diameter > 0 ? pipeElem.ElementData.Diameter.FormatUsingSettings() + " " + Pipeline.ProjectInfo.LengthUnits : "---");
      }
      if (_elementInfo.Contains("wallthickness"))
      {
        info += Environment.NewLine + "Wall thickness: \t" + (pipeElem.ElementData.Wallthickness > 0 ? pipeElem.ElementData.Wallthickness.FormatUsingSettings() + " " + Pipeline.ProjectInfo.LengthUnits : "---");
      }
      if (_elementInfo.Contains("material"))
      {
        info += Environment.NewLine + "Material: \t" + (pipeElem.ElementData.Material != "" ? pipeElem.ElementData.Material : "---");
      }
      if (_elementInfo.Contains("type"))
      {
        info += Environment.NewLine + "Type: \t\t" + pipeElem.ElementData.DetailedElementType.ToString();
      }
      if (_elementInfo.Contains("bendradius"))
      {
        info += Environment.NewLine + "Bend radius: \t" + (pipeElem.ElementData.BendRadius > 0 ? pipeElem.ElementData.BendRadius.FormatUsingSettings() + " " + Pipeline.ProjectInfo.LengthUnits : "---");
      }
      // The data value is added only when the panel's selected column belongs to an element or
      // node table; only the first value of the element is shown.
      if (_elementInfo.Contains("value") && visualisationControl.ConfigurationViewModel.DataDescription.HasTable &&
        visualisationControl.ConfigurationViewModel.DataDescription.HasColumn &&
        visualisationControl.ConfigurationViewModel.DataDescription.Column.Table.IsElementOrNode)
      {
        info += Environment.NewLine +
          visualisationControl.ConfigurationViewModel.DataDescription.Column.ShortName + ": " + (visualisationControl.ConfigurationViewModel.DataDescription.Column.ShortName.Length >= 5 ? "\t" : "\t\t") +
          (pipeElem.Values == null || !pipeElem.Values[0].HasValue ? "---" : pipeElem.Values[0].Value.FormatUsingSettings() + " " + visualisationControl.ConfigurationViewModel.DataDescription.Column.FormattedDimension);
      }
      return info;
    }

    private Entity GetSelectedEntity()
    {
      // Only the layer shown in the current view mode is searched, and the first selected entity
      // there is returned.
      var layerName = visualisationControl.ConfigurationViewModel.IsCenterline ? LayerType.Centerline.ToString() : LayerType.Elements.ToString();
      return viewPortMain.Entities.FirstOrDefault(e => e.LayerName == layerName && e.Selected);
    }

    private void ZoomFit(Model portMain)
    {
      // Waits 100 ms before focusing and fitting the view.
      RunTimeUtils.Wait(100);
      portMain.Focus();
      portMain.ZoomFit();
      portMain.Invalidate();
    }

    #region "Control Events"
    protected override void Dispose(bool disposing)
    {
      // The viewport is cleared and disposed even when disposing is false, that is, on finaliser
      // cleanup.
      if (viewPortMain != null)
      {
        viewPortMain.Clear();
        viewPortMain.Dispose();
      }
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      if (disposing && (_selectButton != null))
      {
        _selectButton.Dispose();
      }
      // Fields are set to null after disposal so that event handlers that still hold this control
      // keep no reference to the viewport, panel or drawer.
      _pipelineDrawer = null;
      viewPortMain = null;
      visualisationControl = null;
      base.Dispose(disposing);
    }

    public event EventHandler SaveToDbPerformed;

    protected virtual void OnSaveToDbPerformed()
    {
      if (SaveToDbPerformed != null)
        SaveToDbPerformed(this, EventArgs.Empty);
    }

    public event EventHandler<DrawingControlEventArgs> DrawingFinished;

    protected virtual void OnDrawingFinished()
    {
      // The combined event is raised before DrawingFinished, so listeners see the finished flag
      // set before the specific event.
      OnDrawingFinishedOrCancelled();
      if (DrawingFinished != null)
        DrawingFinished(this, new DrawingControlEventArgs { Id = Id });
    }

    public event EventHandler<DrawingControlEventArgs> DrawingCancelled;

    protected virtual void OnDrawingCancelled()
    {
      // As for finishing, the combined event comes first.
      OnDrawingFinishedOrCancelled();
      if (DrawingCancelled != null)
        DrawingCancelled(this, new DrawingControlEventArgs { Id = Id });
    }

    public event EventHandler<DrawingControlEventArgs> DrawingFinishedOrCancelled;

    public event EventHandler<DrawingExceptionEventArgs> DrawingException;

    /// <summary>
    /// Sets the finished flag but does not raise DrawingFinishedOrCancelled; callers in this class
    /// raise that event separately when needed.
    /// </summary>
    public virtual void OnDrawingException(object sender, DrawingExceptionEventArgs e)
    {
      IsDrawingFinished = true;
      if (DrawingException != null)
        DrawingException(this, e);
    }

    protected virtual void OnDrawingFinishedOrCancelled()
    {
      IsDrawingFinished = true;
      if (DrawingFinishedOrCancelled != null)
        DrawingFinishedOrCancelled(this, new DrawingControlEventArgs { Id = Id });
    }

    public class DrawingExceptionEventArgs : EventArgs
    {
      public string Message { get; set; }
    }

    /// <summary>
    /// Needed for communication with the parent - PipelineTabControl. Includes only one piece of information - the id of the drawing.
    /// </summary>
    public class DrawingControlEventArgs : EventArgs
    {
      public string Id { get; set; }
    }

    public class DataSelectionChangedEventArgs : EventArgs
    {
      public DataDescription DataDescription { get; set; }
    }

    public event EventHandler<DataSelectionChangedEventArgs> DataSelectionChanged;

    protected virtual void OnDataSelectionChanged(object sender, DataSelectionChangedEventArgs e)
    {
      if (DataSelectionChanged != null)
        DataSelectionChanged(this, e);
    }
    #endregion

    public void Clear()
    {
      // Empties the viewport; the pipeline and the label layers it holds are kept.
      viewPortMain.Clear();
    }

    private void PleVisualisation_Resize(object sender, EventArgs e)
    {
      AdjustControlPanelWidth();
    }

    /// <summary>
    /// Each key listed below is marked handled and the view is redrawn; camera keys also fit the
    /// view. The 0 key is marked handled even without Control, though the dialog opens only with
    /// Control.
    /// </summary>
    private void viewPortMain_KeyDown(object sender, KeyEventArgs e)
    {
      if (!e.Handled)
      {
        var shortcutKeyActivated = true;
        var refreshCamera = false;
        switch (e.KeyCode)
        {
          case Keys.Tab:
            // Tab moves to the next element and Shift+Tab to the previous one, each toggling the
            // new element's label.
            if (e.Shift)
              SelectNeighbourElementAndShowInfo(false);
            else
              SelectNeighbourElementAndShowInfo();
            break;
          case Keys.D0:
            if (e.Control)
            {
              Messages.InfoMsg("Renderer information:" +
                  "\nType: " + viewPortMain.Renderer.ToString() +
                  "\nVersion: " + viewPortMain.RendererVersion +
                  "\nRenderer: " + viewPortMain.RendererName +
                  "\nVendor: " + viewPortMain.RendererVendor +
                  "\nHardware accell: " + viewPortMain.AskForHardwareAcceleration +
                  "\nPhong shading: " + viewPortMain.UseShaders +
                  "\nAnti-aliasing: " + viewPortMain.AntiAliasing +
                  "\nAA samples: " + viewPortMain.AntiAliasingSamples +
                  "\nFrames/sec: " + viewPortMain.FramesPerSecond);
              e.Handled = true;
            }
            break;
          case Keys.O:
            // Shift+O switches to perspective and O to orthographic.
            if (e.Shift)
              visualisationControl.ConfigurationViewModel.ChangeIsOrthographic(false, false);
            else
              visualisationControl.ConfigurationViewModel.ChangeIsOrthographic(true, false);
            refreshCamera = true;
            break;
          case Keys.I:
            if (e.Shift)
            {
              visualisationControl.ConfigurationViewModel.ChangeIsOrthographic(false, false);
              viewPortMain.SetView(viewType.Isometric);
            }
            else
            {
              visualisationControl.ConfigurationViewModel.ChangeIsOrthographic(true, false);
              viewPortMain.SetView(new Vector3D(-1, -1, 1), true, 10);
            }
            refreshCamera = true;
            break;
          // camera
          case Keys.F:
            viewPortMain.SetView(viewType.Front);
            refreshCamera = true;
            break;
          case Keys.B:
            viewPortMain.SetView(viewType.Back);
            refreshCamera = true;
            break;
          case Keys.T:
            viewPortMain.SetView(viewType.Top);
            refreshCamera = true;
            break;
          case Keys.U:
            viewPortMain.SetView(viewType.Bottom);
            refreshCamera = true;
            break;
          case Keys.R:
            viewPortMain.SetView(viewType.Right);
            refreshCamera = true;
            break;
          case Keys.L:
            viewPortMain.SetView(viewType.Left);
            refreshCamera = true;
            break;
          case Keys.D:
            viewPortMain.SetView(viewType.Isometric);
            refreshCamera = true;
            break;
          // marks and labels
          case Keys.G:
            visualisationControl.ConfigurationViewModel.ChangeIsLayer(LayerType.PolygonPoints);
            break;
          case Keys.W:
            visualisationControl.ConfigurationViewModel.ChangeIsLayer(LayerType.WeakElements);
            break;
          case Keys.K:
            visualisationControl.ConfigurationViewModel.ChangeIsLabel(LayerType.ElementInformation);
            break;
          case Keys.N:
            // Nodes are toggled only when the panel reports them as available.
            if (visualisationControl.ConfigurationViewModel.IsNodesAvail)
              visualisationControl.ConfigurationViewModel.IsNodesOn = !visualisationControl.ConfigurationViewModel.IsNodesOn;
            break;
          default:
            shortcutKeyActivated = false;
            break;
        }
        if (shortcutKeyActivated)
        {
          if (refreshCamera)
          {
            viewPortMain.ZoomFit();
          }
          viewPortMain.Invalidate();
          e.Handled = true;
        }
      }
    }

    private void Toolbar_ButtonClick(Object sender)
    {
      // The sender is always a ToolBarButton, because InitToolbars passes the button itself.
      var clickedButton = (ToolBarButton)sender;

      // Any other button releases the Info toggle; the Info toggle itself sets pick mode when
      // pushed and no action mode when released.
      if (clickedButton.Name != viewPortMain.ToolBar.Buttons[0].Name)
      {
        viewPortMain.ToolBar.Buttons[0].Pushed = false;
      }
      else
      {
        viewPortMain.ActionMode = clickedButton.Pushed ? actionType.SelectVisibleByPick : actionType.None;
      }

      // if it is ZoomFit, go back to the previous action
      if (clickedButton.Name == "ZoomFit")
      {
        viewPortMain.ZoomFit();
        var previousButton = viewPortMain.ToolBar.Buttons.ToArray().FirstOrDefault(b => b.Name == _previousButton);
        if (previousButton != null)
        {
          previousButton.Pushed = true;
        }
        viewPortMain.ActionMode = _previousAction;
      }
      else
      {
        _previousButton = clickedButton.Name;
        // The action mode is parsed from the button name without spaces, so "Zoom Window" becomes
        // ZoomWindow and the Info button's "SelectVisibleByPick" becomes pick mode. The choice is
        // stored in the static fields for later instances.
        _previousAction = (actionType)Enum.Parse(typeof(actionType), _previousButton.Replace(" ", ""));
      }
      // Every toolbar click clears the picked element.
      UnselectElement();
    }

    /// <summary>
    /// Builds the viewport, its single Viewport with the five-button toolbar that InitToolbars
    /// copies, and the hosted WPF panel. It also wires the KeyDown and Resize handlers.
    /// </summary>
    private void InitializeComponent()
    {
      devDept.Graphics.LightSettings lightSettings1 = new devDept.Graphics.LightSettings(new devDept.Geometry.Vector3D(1D, 0.80000000000000004D, -0.5D), System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(214)))), ((int)(((byte)(214))))), System.Drawing.Color.FromArgb(((int)(((byte)(146)))), ((int)(((byte)(146)))), ((int)(((byte)(146))))), true, true, false, devDept.Graphics.lightType.Directional, new devDept.Geometry.Point3D(0D, 0D, 0D), 0.78539816339744828D, 0D, 1D, 0D, 0D);
      devDept.Graphics.LightSettings lightSettings2 = new devDept.Graphics.LightSettings(new devDept.Geometry.Vector3D(0D, 1D, 0D), System.Drawing.Color.LightGray, System.Drawing.Color.LightGray, true, false, false, devDept.Graphics.lightType.Directional, new devDept.Geometry.Point3D(0D, 0D, 0D), 0.78539816339744828D, 0D, 1D, 0D, 0D);
      devDept.Eyeshot.CancelToolBarButton cancelToolBarButton1 = new devDept.Eyeshot.CancelToolBarButton("Cancel", devDept.Eyeshot.ToolBarButton.styleType.ToggleButton, true, true);
      devDept.Eyeshot.DisplayModeSettingsRendered displayModeSettingsRendered1 = new devDept.Eyeshot.DisplayModeSettingsRendered(false, devDept.Eyeshot.edgeColorMethodType.SingleColor, System.Drawing.Color.Black, 1F, 2F, devDept.Eyeshot.silhouettesDrawingType.LastFrame, false, devDept.Graphics.shadowType.None, null, false, false, 0.3F, devDept.Graphics.realisticShadowQualityType.Low);
      devDept.Eyeshot.DisplayModeSettingsShaded displayModeSettingsShaded1 = new devDept.Eyeshot.DisplayModeSettingsShaded(true, devDept.Eyeshot.edgeColorMethodType.SingleColor, System.Drawing.Color.Black, 2F, 2F, devDept.Eyeshot.silhouettesDrawingType.Never, false, devDept.Graphics.shadowType.None);
      devDept.Eyeshot.ShortcutKeysSettings shortcutKeysSettings1 = new devDept.Eyeshot.ShortcutKeysSettings(System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.F | System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys.Add | System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys.Subtract | System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.None, System.Windows.Forms.Keys.Right, System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.LButton | System.Windows.Forms.Keys.RButton | System.Windows.Forms.Keys.MButton | System.Windows.Forms.Keys.Space | System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys.RButton | System.Windows.Forms.Keys.MButton | System.Windows.Forms.Keys.Space | System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys.LButton | System.Windows.Forms.Keys.MButton | System.Windows.Forms.Keys.Space | System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys.Back | System.Windows.Forms.Keys.Space | System.Windows.Forms.Keys.Control, System.Windows.Forms.Keys.Escape, System.Windows.Forms.Keys.D, System.Windows.Forms.Keys.A, System.Windows.Forms.Keys.E, System.Windows.Forms.Keys.Q, System.Windows.Forms.Keys.W, System.Windows.Forms.Keys.S);
      devDept.Graphics.BackgroundSettings backgroundSettings1 = new devDept.Graphics.BackgroundSettings(devDept.Graphics.backgroundStyleType.LinearGradient, System.Drawing.Color.WhiteSmoke, System.Drawing.Color.White, System.Drawing.Color.FromArgb(((int)(((byte)(102)))), ((int)(((byte)(163)))), ((int)(((byte)(210))))), 0.75D, null);
      devDept.Eyeshot.Camera camera1 = new devDept.Eyeshot.Camera(new devDept.Geometry.Point3D(-238.60651604655055D, 413.27860880962436D, -155.21208599540128D), 100D, new devDept.Geometry.Quaternion(0.12940952255126034D, 0.2241438680420134D, 0.4829629131445341D, 0.8365163037378079D), devDept.Graphics.projectionType.Orthographic, 50D, 26.640002990239356D, false);
      devDept.Eyeshot.ZoomWindowToolBarButton zoomWindowToolBarButton1 = new devDept.Eyeshot.ZoomWindowToolBarButton("Zoom Window", devDept.Eyeshot.ToolBarButton.styleType.ToggleButton, true, true);
      devDept.Eyeshot.ZoomToolBarButton zoomToolBarButton1 = new devDept.Eyeshot.ZoomToolBarButton("Zoom", devDept.Eyeshot.ToolBarButton.styleType.ToggleButton, true, true);
      devDept.Eyeshot.PanToolBarButton panToolBarButton1 = new devDept.Eyeshot.PanToolBarButton("Pan", devDept.Eyeshot.ToolBarButton.styleType.ToggleButton, true, true);
      devDept.Eyeshot.RotateToolBarButton rotateToolBarButton1 = new devDept.Eyeshot.RotateToolBarButton("Rotate", devDept.Eyeshot.ToolBarButton.styleType.ToggleButton, true, true);
      devDept.Eyeshot.ZoomFitToolBarButton zoomFitToolBarButton1 = new devDept.Eyeshot.ZoomFitToolBarButton("Zoom Fit", devDept.Eyeshot.ToolBarButton.styleType.PushButton, true, true);
      devDept.Eyeshot.ToolBar toolBar1 = new devDept.Eyeshot.ToolBar(devDept.Eyeshot.ToolBar.positionType.HorizontalTopCenter, true, new devDept.Eyeshot.ToolBarButton[] {
            zoomWindowToolBarButton1,
            zoomToolBarButton1,
            panToolBarButton1,
            rotateToolBarButton1,
            zoomFitToolBarButton1});
      devDept.Eyeshot.Legend legend1 = new devDept.Eyeshot.Legend(0D, 100D, "Legend", "[N/m2]", new System.Drawing.Point(24, 24), new System.Drawing.Size(10, 30), true, false, false, "{0:0.##}", System.Drawing.Color.Transparent, System.Drawing.Color.Black, System.Drawing.Color.Black, new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Bold), new System.Drawing.Font("Tahoma", 8.25F), new System.Drawing.Color[] {
            System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(255))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(63)))), ((int)(((byte)(255))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(127)))), ((int)(((byte)(255))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(191)))), ((int)(((byte)(255))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(255))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(191))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(127))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(63))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(255)))), ((int)(((byte)(0))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(63)))), ((int)(((byte)(255)))), ((int)(((byte)(0))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(127)))), ((int)(((byte)(255)))), ((int)(((byte)(0))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(191)))), ((int)(((byte)(255)))), ((int)(((byte)(0))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(0))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(191)))), ((int)(((byte)(0))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(127)))), ((int)(((byte)(0))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(63)))), ((int)(((byte)(0))))),
            System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(0)))), ((int)(((byte)(0)))))});
      devDept.Eyeshot.Grid grid1 = new devDept.Eyeshot.Grid(new devDept.Geometry.Point3D(-50D, -50D, 0D), new devDept.Geometry.Point3D(100D, 100D, 0D), 1D, new devDept.Geometry.Plane(new devDept.Geometry.Point3D(0D, 0D, 0D), new devDept.Geometry.Vector3D(0D, 0D, 1D)), System.Drawing.Color.FromArgb(((int)(((byte)(127)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(128))))), System.Drawing.Color.FromArgb(((int)(((byte)(127)))), ((int)(((byte)(32)))), ((int)(((byte)(32)))), ((int)(((byte)(32))))), System.Drawing.Color.FromArgb(((int)(((byte)(127)))), ((int)(((byte)(32)))), ((int)(((byte)(32)))), ((int)(((byte)(32))))), false, false, false, false, 10, 100, 10, System.Drawing.Color.FromArgb(((int)(((byte)(127)))), ((int)(((byte)(90)))), ((int)(((byte)(90)))), ((int)(((byte)(90))))), System.Drawing.Color.Transparent);
      devDept.Eyeshot.OriginSymbol originSymbol1 = new devDept.Eyeshot.OriginSymbol(10, devDept.Eyeshot.originSymbolStyleType.Ball, new System.Drawing.Font("Tahoma", 8.25F), System.Drawing.Color.Black, System.Drawing.Color.Red, System.Drawing.Color.Green, System.Drawing.Color.Blue, "Origin", "X", "Y", "Z", true);
      devDept.Eyeshot.RotateSettings rotateSettings1 = new devDept.Eyeshot.RotateSettings(new devDept.Eyeshot.MouseButton(devDept.Eyeshot.mouseButtonsZPR.Middle, devDept.Eyeshot.modifierKeys.None), 10D, true, 1D, devDept.Eyeshot.rotationType.Trackball, devDept.Eyeshot.rotationCenterType.ModelCenter, new devDept.Geometry.Point3D(0D, 0D, 0D));
      devDept.Eyeshot.ZoomSettings zoomSettings1 = new devDept.Eyeshot.ZoomSettings(new devDept.Eyeshot.MouseButton(devDept.Eyeshot.mouseButtonsZPR.Middle, devDept.Eyeshot.modifierKeys.Shift), 25, true, devDept.Eyeshot.zoomStyleType.Incremental, false, 1D, System.Drawing.Color.DeepSkyBlue, devDept.Eyeshot.Camera.perspectiveFitType.FieldOfView, false, 10);
      devDept.Eyeshot.PanSettings panSettings1 = new devDept.Eyeshot.PanSettings(new devDept.Eyeshot.MouseButton(devDept.Eyeshot.mouseButtonsZPR.Middle, devDept.Eyeshot.modifierKeys.Ctrl), 25, true);
      devDept.Eyeshot.NavigationSettings navigationSettings1 = new devDept.Eyeshot.NavigationSettings(devDept.Eyeshot.Camera.navigationType.Examine, new devDept.Eyeshot.MouseButton(devDept.Eyeshot.mouseButtonsZPR.Left, devDept.Eyeshot.modifierKeys.None), new devDept.Geometry.Point3D(-1000D, -1000D, -1000D), new devDept.Geometry.Point3D(1000D, 1000D, 1000D), 8D, 50D, 50D);
      devDept.Eyeshot.CoordinateSystemIcon coordinateSystemIcon1 = new devDept.Eyeshot.CoordinateSystemIcon(new System.Drawing.Font("Tahoma", 8.25F), System.Drawing.Color.Black, System.Drawing.Color.FromArgb(((int)(((byte)(80)))), ((int)(((byte)(80)))), ((int)(((byte)(80))))), System.Drawing.Color.FromArgb(((int)(((byte)(80)))), ((int)(((byte)(80)))), ((int)(((byte)(80))))), System.Drawing.Color.OrangeRed, "Origin", "X", "Y", "Z", true, devDept.Eyeshot.coordinateSystemPositionType.BottomLeft, 37);
      devDept.Eyeshot.ViewCubeIcon viewCubeIcon1 = new devDept.Eyeshot.ViewCubeIcon(devDept.Eyeshot.coordinateSystemPositionType.TopRight, true, System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(69)))), ((int)(((byte)(0))))), true, 300, "FRONT", "BACK", "LEFT", "RIGHT", "TOP", "BOTTOM", System.Drawing.Color.FromArgb(((int)(((byte)(240)))), ((int)(((byte)(77)))), ((int)(((byte)(77)))), ((int)(((byte)(77))))), System.Drawing.Color.FromArgb(((int)(((byte)(240)))), ((int)(((byte)(77)))), ((int)(((byte)(77)))), ((int)(((byte)(77))))), System.Drawing.Color.FromArgb(((int)(((byte)(240)))), ((int)(((byte)(77)))), ((int)(((byte)(77)))), ((int)(((byte)(77))))), System.Drawing.Color.FromArgb(((int)(((byte)(240)))), ((int)(((byte)(77)))), ((int)(((byte)(77)))), ((int)(((byte)(77))))), System.Drawing.Color.FromArgb(((int)(((byte)(240)))), ((int)(((byte)(77)))), ((int)(((byte)(77)))), ((int)(((byte)(77))))), System.Drawing.Color.FromArgb(((int)(((byte)(240)))), ((int)(((byte)(77)))), ((int)(((byte)(77)))), ((int)(((byte)(77))))), 'S', 'N', 'W', 'E', false, null, System.Drawing.Color.White, System.Drawing.Color.Black, 120, true, true, null, null, null, null, null, null);
      devDept.Eyeshot.Viewport.SavedViewsManager savedViewsManager1 = new devDept.Eyeshot.Viewport.SavedViewsManager(8);
      devDept.Eyeshot.Viewport viewport1 = new devDept.Eyeshot.Viewport(new System.Drawing.Point(0, 0), new System.Drawing.Size(1230, 666), backgroundSettings1, camera1, toolBar1, new devDept.Eyeshot.Legend[] {
            legend1}, devDept.Eyeshot.displayType.Rendered, true, false, false, false, new devDept.Eyeshot.Grid[] {
            grid1}, originSymbol1, false, rotateSettings1, zoomSettings1, panSettings1, navigationSettings1, coordinateSystemIcon1, viewCubeIcon1, savedViewsManager1, devDept.Eyeshot.viewType.Isometric);
      this.spltVisualisationMain = new System.Windows.Forms.SplitContainer();
      this.viewPortMain = new devDept.Eyeshot.Model();
      this.elementHost1 = new System.Windows.Forms.Integration.ElementHost();
      this.visualisationControl = new IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.VisualisationControlRightControlPaneWpf();
      ((System.ComponentModel.ISupportInitialize)(this.spltVisualisationMain)).BeginInit();
      this.spltVisualisationMain.Panel1.SuspendLayout();
      this.spltVisualisationMain.Panel2.SuspendLayout();
      this.spltVisualisationMain.SuspendLayout();
      ((System.ComponentModel.ISupportInitialize)(this.viewPortMain)).BeginInit();
      this.SuspendLayout();
      // 
      // spltVisualisationMain
      // 
      this.spltVisualisationMain.Dock = System.Windows.Forms.DockStyle.Fill;
      this.spltVisualisationMain.IsSplitterFixed = true;
      this.spltVisualisationMain.Location = new System.Drawing.Point(0, 0);
      this.spltVisualisationMain.Margin = new System.Windows.Forms.Padding(2);
      this.spltVisualisationMain.Name = "spltVisualisationMain";
      // 
      // spltVisualisationMain.Panel1
      // 
      this.spltVisualisationMain.Panel1.Controls.Add(this.viewPortMain);
      // 
      // spltVisualisationMain.Panel2
      // 
      this.spltVisualisationMain.Panel2.Controls.Add(this.elementHost1);
      this.spltVisualisationMain.Size = new System.Drawing.Size(1485, 666);
      this.spltVisualisationMain.SplitterDistance = 1230;
      this.spltVisualisationMain.SplitterWidth = 3;
      this.spltVisualisationMain.TabIndex = 0;
      // 
      // viewPortMain
      // 
      this.viewPortMain.AmbientLight = System.Drawing.Color.Transparent;
      this.viewPortMain.AntiAliasing = true;
      this.viewPortMain.AskForAntiAliasing = true;
      this.viewPortMain.Cursor = System.Windows.Forms.Cursors.Default;
      this.viewPortMain.Dock = System.Windows.Forms.DockStyle.Fill;
      lightSettings1.LinearAttenuation = 0D;
      this.viewPortMain.Light1 = lightSettings1;
      lightSettings2.LinearAttenuation = 0D;
      this.viewPortMain.Light4 = lightSettings2;
      this.viewPortMain.Location = new System.Drawing.Point(0, 0);
      this.viewPortMain.Margin = new System.Windows.Forms.Padding(2);
      this.viewPortMain.Name = "viewPortMain";
      this.viewPortMain.ProgressBar = new devDept.Eyeshot.ProgressBar(devDept.Eyeshot.ProgressBar.styleType.Automatic, 0, "Idle", System.Drawing.Color.Black, System.Drawing.Color.Transparent, System.Drawing.Color.Lime, 1D, false, cancelToolBarButton1);
      this.viewPortMain.Rendered = displayModeSettingsRendered1;
      this.viewPortMain.SelectionColor = System.Drawing.Color.Black;
      this.viewPortMain.Shaded = displayModeSettingsShaded1;
      this.viewPortMain.ShortcutKeys = shortcutKeysSettings1;
      this.viewPortMain.Size = new System.Drawing.Size(1230, 666);
      this.viewPortMain.TabIndex = 0;
      this.viewPortMain.Text = "viewportMain";
      viewport1.Legends = new devDept.Eyeshot.Legend[] {
            legend1};
      viewport1.ViewCubeIcon = viewCubeIcon1;
      this.viewPortMain.Viewports.Add(viewport1);
      this.viewPortMain.KeyDown += new System.Windows.Forms.KeyEventHandler(this.viewPortMain_KeyDown);
      // 
      // elementHost1
      // 
      this.elementHost1.AutoSize = true;
      this.elementHost1.Dock = System.Windows.Forms.DockStyle.Fill;
      this.elementHost1.Location = new System.Drawing.Point(0, 0);
      this.elementHost1.MinimumSize = new System.Drawing.Size(100, 100);
      this.elementHost1.Name = "elementHost1";
      this.elementHost1.Size = new System.Drawing.Size(252, 666);
      this.elementHost1.TabIndex = 1;
      this.elementHost1.Text = "elementHost1";
      this.elementHost1.Child = this.visualisationControl;
      // 
      // PleVisualisation
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Controls.Add(this.spltVisualisationMain);
      this.Margin = new System.Windows.Forms.Padding(2);
      this.Name = "PleVisualisation";
      this.Size = new System.Drawing.Size(1485, 666);
      this.Resize += new System.EventHandler(this.PleVisualisation_Resize);
      this.spltVisualisationMain.Panel1.ResumeLayout(false);
      this.spltVisualisationMain.Panel2.ResumeLayout(false);
      this.spltVisualisationMain.Panel2.PerformLayout();
      ((System.ComponentModel.ISupportInitialize)(this.spltVisualisationMain)).EndInit();
      this.spltVisualisationMain.ResumeLayout(false);
      ((System.ComponentModel.ISupportInitialize)(this.viewPortMain)).EndInit();
      this.ResumeLayout(false);

    }

    /// <summary>
    /// Keys of the prebuilt context menu groups.
    /// </summary>
    private enum ContextMenuSection
    {
      LabelStuff = 0,
      Measure = 2
    }
  }
}
