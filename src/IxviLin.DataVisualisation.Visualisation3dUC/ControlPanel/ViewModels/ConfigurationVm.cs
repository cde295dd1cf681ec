/*
 * Holds the control panel's switches for the drawn pipeline and turns each change into viewport
 * work: layer visibility, label redraws, the SiS state, the camera projection, or a displacement
 * drawer started as viewport work. LoadData fixes the viewport and the pipeline, builds the
 * feature list through FeatureFactory, and creates the colour scale only when the colouring data
 * has a table. It then pushes the current switch states into the viewport. Setters update their
 * field, apply the change, and then raise PropertyChanged for the two-way bindings of the panel.
 * Data column choices and saves are raised as events for the host.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using devDept.Eyeshot;
using devDept.Graphics;
using IxviLin.Common.DAL;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Core.Services;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.Commands;
using IxviLin.DataVisualisation.Visualisation3dUC.Drawers;

namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;

/// <summary>
/// The control panel's state for one drawn pipeline: the supplementary features, nodes,
/// displacements, centreline, SiS, projection, the colour scale and the data column to colour by.
/// LoadData must run before anything else.
/// </summary>
public class ConfigurationVm : INotifyPropertyChanged
{
    private VisualisationSettingsService _settingsService;
    private bool _isNodesOn;
    private bool _isDisplacementEnabled;
    /// <summary>
    /// Starts at 1 and is kept across LoadData calls; a null factor counts as 0 when displacing.
    /// </summary>
    private double? _displacementFactor = 1;
    private bool _isCenterline;
    private bool _isSisOn;
    private bool _isOrthographic;

    public event PropertyChangedEventHandler PropertyChanged;

    public event EventHandler SaveToDbPerformed;

    public event EventHandler<PleVisualisation.DataSelectionChangedEventArgs> DataSelectionChanged;

    public Model ViewportLayout { get; private set; }

    public PlePipeline Pipeline { get; set; }

    public List<BasicFeatureVm> SupplementaryOptionsList { get; private set; } = new List<BasicFeatureVm>();

    /// <summary>Null while the pipeline is not coloured by data.</summary>
    public ColorGraphVm ColorGraph { get; private set; }

    public DataDescription DataDescription => Pipeline.Coloring.ColoringData.Description;

    /// <summary>Opened on first use: its repository asks the native password library.</summary>
    public VisualisationSettingsService SettingsService => _settingsService ??= new VisualisationSettingsService(Pipeline.ProjectInfo);

    internal SaveSettingsCommand SaveSettingsCommand { get; } = new SaveSettingsCommand();

    public bool IsNodesAvail => Pipeline.Labels.LayerLabels.ContainsKey(LayerType.NodeNumbers);

    public bool IsDisplacementAvail => Pipeline.SupportsDisplacements;

    public bool IsSisAvail => Pipeline.SiS.IsSiSDataAvailable;

    /// <summary>The element table's columns a pipeline can be coloured by.</summary>
    public IEnumerable<string> DataColumns => Pipeline.MainTables[TableName.Elemnts].Columns.Cast<System.Data.DataColumn>()
        .Where(c => c.DataType == typeof(double) || c.DataType == typeof(int)).Select(c => c.ColumnName);

    public void LoadData(Model viewport, PlePipeline pipeline)
    {
        ViewportLayout = viewport;
        Pipeline = pipeline;
        // The list is replaced on every load, not updated.
        SupplementaryOptionsList = FeatureFactory.Create(this).ToList();
        // When the data has no table this is null, and the panel leaves out the colour scale
        // section.
        ColorGraph = DataDescription.HasTable ? new ColorGraphVm(this) : null;
        // A full draw or recolour starts undisplaced, with the SiS casing shown.
        _isDisplacementEnabled = false;
        _isSisOn = false;
        // This is read from the camera rather than set, so a newly loaded pipeline keeps the
        // current projection.
        _isOrthographic = viewport.Camera.ProjectionMode == projectionType.Orthographic;
        SaveSettingsCommand.LoadData(this, viewport, pipeline.ProjectInfo);
        // ShowLayer is called for every feature, label-based ones included; it returns early when
        // the viewport has no layer of that name.
        foreach (var feature in SupplementaryOptionsList)
        {
            ShowLayer(feature.Type, feature.IsOn);
        }
        // This runs after the feature loop, so Centerline and Elements visibility follows
        // _isCenterline whatever the features set.
        ShowCenterline();
        RedrawLabels();
        // A null property name tells WPF bindings that every property may have changed.
        OnPropertyChanged(null);
    }

    public bool IsNodesOn
    {
        get => _isNodesOn;
        set
        {
            // There is no equality check, so each assignment redraws the labels, even an unchanged
            // one.
            _isNodesOn = value;
            RedrawLabels();
            OnPropertyChanged(nameof(IsNodesOn));
        }
    }

    public bool IsDisplacementEnabled
    {
        get => _isDisplacementEnabled;
        set
        {
            _isDisplacementEnabled = value;
            Displace();
            OnPropertyChanged(nameof(IsDisplacementEnabled));
        }
    }

    public double? DisplacementFactor
    {
        get => _displacementFactor;
        set
        {
            _displacementFactor = value;
            // A new factor is drawn only while displacements are on; otherwise it waits until they
            // are enabled.
            if (_isDisplacementEnabled) Displace();
            OnPropertyChanged(nameof(DisplacementFactor));
        }
    }

    public bool IsCenterline
    {
        get => _isCenterline;
        set
        {
            _isCenterline = value;
            ShowCenterline();
            // DisplacementDrawer takes _isCenterline, so the displaced shape is redrawn for the
            // geometry now shown.
            if (_isDisplacementEnabled) Displace();
            OnPropertyChanged(nameof(IsCenterline));
        }
    }

    /// <summary>On: the SiS casing is hidden so the inner pipe shows.</summary>
    public bool IsSisOn
    {
        get => _isSisOn;
        set
        {
            _isSisOn = value;
            Pipeline.SiS.SetSisState(value);
            // Regen rebuilds the entity graphics after SetSisState, and Invalidate then repaints.
            ViewportLayout.Entities.Regen();
            ViewportLayout.Invalidate();
            OnPropertyChanged(nameof(IsSisOn));
        }
    }

    public bool IsOrthographic
    {
        get => _isOrthographic;
        set => ChangeIsOrthographic(value, true);
    }

    /// <summary>
    /// With refreshViewport false, only the camera mode changes; zooming and repainting are left to
    /// the caller.
    /// </summary>
    public void ChangeIsOrthographic(bool isOrthographic, bool refreshViewport)
    {
        _isOrthographic = isOrthographic;
        ViewportLayout.Camera.ProjectionMode = isOrthographic ? projectionType.Orthographic : projectionType.Perspective;
        if (refreshViewport)
        {
            ViewportLayout.ZoomFit();
            ViewportLayout.Invalidate();
        }
        OnPropertyChanged(nameof(IsOrthographic));
    }

    /// <summary>Switches the feature that shows the layer, when the pipeline offers it.</summary>
    public void ChangeIsLayer(LayerType type) => Toggle(SupplementaryOptionsList.FirstOrDefault(f => f.Type == type && !(f is LabelBasedFeatureVm)));

    /// <summary>
    /// This takes the first feature of the type that is not layer-only, so a layer-and-label
    /// feature matches both this and ChangeIsLayer. With no match, or with an unavailable feature,
    /// Toggle does nothing.
    /// </summary>
    public void ChangeIsLabel(LayerType type) => Toggle(SupplementaryOptionsList.FirstOrDefault(f => f.Type == type && !(f is LayerBasedFeatureVm)));

    /// <summary>Asks the host to colour the pipeline by the element column; null or "" uncolours it.</summary>
    public void SelectDataColumn(string column)
    {
        // An empty DataDescription means no colouring; otherwise the column refers to the element
        // table, with TableName "Elemnts" and Name set to the column.
        var description = string.IsNullOrEmpty(column) ? new DataDescription() : new DataDescription { TableName = TableName.Elemnts.ToString(), Name = column };
        DataSelectionChanged?.Invoke(this, new PleVisualisation.DataSelectionChangedEventArgs { DataDescription = description });
    }

    public void OnSaveToDbPerformed() => SaveToDbPerformed?.Invoke(this, EventArgs.Empty);

    internal void ShowLayer(LayerType type, bool visible)
    {
        var name = type.ToString();
        // Layer names are the LayerType names, and a type with no layer in the viewport is
        // ignored.
        if (!ViewportLayout.Layers.Contains(name)) return;
        if (visible) ViewportLayout.Layers.TurnOn(name);
        else ViewportLayout.Layers.TurnOff(name);
        ViewportLayout.Invalidate();
    }

    /// <summary>Draws the labels of the features switched on and puts all label layers into the viewport.</summary>
    internal void RedrawLabels()
    {
        // Label types are the switched-on features that are not layer-only; node numbers are
        // passed separately through IsNodesOn.
        Pipeline.Labels.DrawLabels(new HashSet<LayerType>(SupplementaryOptionsList.Where(f => !(f is LayerBasedFeatureVm) && f.IsOn).Select(f => f.Type)), IsNodesOn);
        // Every list in LayerLabels is added back whatever the switches, so what appears depends
        // on what DrawLabels put into those lists.
        ViewportLayout.Labels.Clear();
        // The labels are made selectable before they go into the viewport.
        ViewPortHelper.EyeshotBug7092Workaround(Pipeline);
        foreach (var labels in Pipeline.Labels.LayerLabels.Values)
        {
            ViewportLayout.Labels.AddRange(labels);
        }
        ViewportLayout.Invalidate();
    }

    private static void Toggle(BasicFeatureVm feature)
    {
        if (feature != null && feature.IsAvailable) feature.IsOn = !feature.IsOn;
    }

    private void ShowCenterline()
    {
        ShowLayer(LayerType.Centerline, _isCenterline);
        ShowLayer(LayerType.Elements, !_isCenterline);
    }

    /// <summary>Displaces by the factor, or back to the undisplaced shape when switched off.</summary>
    private void Displace()
    {
        // While the viewport is busy, the request is dropped rather than queued, but the switch
        // still shows the new state.
        if (!IsDisplacementAvail || ViewportLayout.IsBusy) return;
        // For example, enabled with a factor of 2.5 draws at 2.5, and disabled draws at 0.
        ViewportLayout.StartWork(new DisplacementDrawer(Pipeline, _isCenterline, false, _isDisplacementEnabled ? _displacementFactor.GetValueOrDefault() : 0));
    }

    private void OnPropertyChanged(string name) => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
}
