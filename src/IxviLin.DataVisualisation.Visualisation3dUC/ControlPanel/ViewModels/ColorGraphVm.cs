using System.ComponentModel;
using System.Linq;
using System.Windows.Input;
using System.Windows.Media;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.Coloring;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.Commands;

namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;

/// <summary>
/// The colour scale of a coloured pipeline: its bounds, the recolour and clear commands and the
/// gradient shown beside it.
/// </summary>
public class ColorGraphVm : INotifyPropertyChanged
{
    public ColorGraphVm(ConfigurationVm parent)
    {
        ColoringController = parent.Pipeline.Coloring;
        GraphBoundaries = new GraphBoundariesVm(ColoringController.ColoringData.MinValue.GetValueOrDefault(), ColoringController.ColoringData.MaxValue.GetValueOrDefault());
        ChangeColoringCommand = new ChangeColoringCommand(this, parent.ViewportLayout);
        ClearCommand = new ClearCommand(GraphBoundaries, ChangeColoringCommand);
    }

    public event PropertyChangedEventHandler PropertyChanged;

    public ColoringController ColoringController { get; }

    public GraphBoundariesVm GraphBoundaries { get; }

    public ICommand ChangeColoringCommand { get; }

    public ICommand ClearCommand { get; }

    public bool IsExtraLight { get; set; }

    /// <summary>
    /// The colour ranges from bottom (scale minimum) to top; their bounds are already on the 0..1
    /// scale. WPF: built only when shown.
    /// </summary>
    public Brush GradientVerticalBrush => new LinearGradientBrush(new GradientStopCollection(ColoringController.ColoringData.ColorSelector.GetAllColorRanges()
        .SelectMany(r => new[] { new GradientStop(ToMedia(r.MinColor), r.MinVal), new GradientStop(ToMedia(r.MaxColor), r.MaxVal) })), new System.Windows.Point(0, 1), new System.Windows.Point(0, 0));

    /// <summary>The applied bounds are no longer marked as edited, and the gradient is shown anew.</summary>
    public void ResetBackground()
    {
        PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(GraphBoundaries)));
        PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(GradientVerticalBrush)));
    }

    private static Color ToMedia(System.Drawing.Color c) => Color.FromArgb(c.A, c.R, c.G, c.B);
}
