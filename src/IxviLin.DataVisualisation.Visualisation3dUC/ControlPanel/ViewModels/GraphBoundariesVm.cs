/*
 * Holds the editable minimum, maximum and reference bounds, seeded from the data's range. Every
 * assignment through the setters, even of the same value, sets IsChanged and raises
 * PropertyChanged. The constructor sets the maximum to the data maximum and the minimum by the
 * IsStartFrom0 rule. It then clears IsChanged, so the initial state counts as unedited.
 */
using System.ComponentModel;

namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;

/// <summary>
/// The colour scale's bounds as the user edits them; IsChanged marks edits not yet applied.
/// </summary>
public class GraphBoundariesVm : INotifyPropertyChanged
{
    private double? _minValue;
    private double? _maxValue;
    private double? _referenceValue;
    private bool _isStartFrom0 = true;

    public GraphBoundariesVm(double initialMinValue, double initialMaxValue)
    {
        InitialMinValue = initialMinValue;
        InitialMaxValue = initialMaxValue;
        _maxValue = initialMaxValue;
        SetMinValues();
        // This reset is needed because SetMinValues above sets IsChanged through the MinValue
        // setter.
        IsChanged = false;
    }

    public event PropertyChangedEventHandler PropertyChanged;

    public double InitialMinValue { get; }

    public double InitialMaxValue { get; }

    public double? MinValue { get => _minValue; set => Set(ref _minValue, value, nameof(MinValue)); }

    public double? MaxValue { get => _maxValue; set => Set(ref _maxValue, value, nameof(MaxValue)); }

    public double? ReferenceValue { get => _referenceValue; set => Set(ref _referenceValue, value, nameof(ReferenceValue)); }

    /// <summary>The scale starts at 0 rather than at the data's minimum.</summary>
    public bool IsStartFrom0
    {
        get => _isStartFrom0;
        set
        {
            _isStartFrom0 = value;
            // The minimum is recomputed at once, and a typed minimum is discarded: with an initial
            // range of -5..20, on gives 0 and off gives -5. IsStartFrom0 itself raises no
            // PropertyChanged.
            SetMinValues();
        }
    }

    public bool IsChanged { get; set; }

    /// <summary>
    /// Nulls count as 0, so a null minimum with a maximum of 10 is valid, a null maximum with a
    /// minimum of 3 is not, and equal bounds are invalid.
    /// </summary>
    public bool IsValid => MaxValue.GetValueOrDefault() > MinValue.GetValueOrDefault();

    public void SetMinValues() => MinValue = IsStartFrom0 ? 0 : InitialMinValue;

    private void Set(ref double? field, double? value, string name)
    {
        field = value;
        IsChanged = true;
        PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
    }
}
