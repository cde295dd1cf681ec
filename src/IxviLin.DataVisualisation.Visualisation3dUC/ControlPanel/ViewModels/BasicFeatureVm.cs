/*
 * Each feature holds an on/off state, and setting IsOn to a new value runs the subclass's Apply
 * against the parent ConfigurationVm, then raises PropertyChanged. The three subclasses differ
 * only in Apply: one shows or hides the viewport layer named by Type, one redraws all labels, and
 * one does both. The constructor stores the initial state without calling Apply, so the parent has
 * to bring the viewport in line itself.
 */
using System.ComponentModel;
using IxviLin.Common.Visualisation3d.Core.Enums;

namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;

/// <summary>
/// A supplementary display option of the panel: switching it shows or hides its layer, its
/// labels, or both.
/// </summary>
public abstract class BasicFeatureVm : INotifyPropertyChanged
{
    private bool _isOn;

    protected BasicFeatureVm(LayerType type, ConfigurationVm parent, bool isOn, bool isAvailable)
    {
        Type = type;
        Parent = parent;
        _isOn = isOn;
        IsAvailable = isAvailable;
    }

    public event PropertyChangedEventHandler PropertyChanged;

    public LayerType Type { get; }

    public bool IsAvailable { get; }

    protected ConfigurationVm Parent { get; }

    public bool IsOn
    {
        get => _isOn;
        set
        {
            // Assigning the current value does nothing, so neither Apply nor PropertyChanged
            // fires.
            if (_isOn == value) return;
            // The field is updated before Apply because Apply reads IsOn, and RedrawLabels reads
            // every feature's IsOn.
            _isOn = value;
            Apply();
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(IsOn)));
        }
    }

    protected abstract void Apply();
}

public class LayerBasedFeatureVm : BasicFeatureVm
{
    public LayerBasedFeatureVm(LayerType type, ConfigurationVm parent, bool isOn, bool isAvailable) : base(type, parent, isOn, isAvailable) { }

    protected override void Apply() => Parent.ShowLayer(Type, IsOn);
}

public class LabelBasedFeatureVm : BasicFeatureVm
{
    public LabelBasedFeatureVm(LayerType type, ConfigurationVm parent, bool isOn, bool isAvailable) : base(type, parent, isOn, isAvailable) { }

    protected override void Apply() => Parent.RedrawLabels();
}

public class LayerAndLabelBasedFeatureVm : BasicFeatureVm
{
    public LayerAndLabelBasedFeatureVm(LayerType type, ConfigurationVm parent, bool isOn, bool isAvailable) : base(type, parent, isOn, isAvailable) { }

    protected override void Apply()
    {
        Parent.ShowLayer(Type, IsOn);
        Parent.RedrawLabels();
    }
}
