/*
 * Builds the panel in code on each LoadData call and replaces the whole content, with every
 * control bound to the ConfigurationVm, a feature, or the colour graph view models. The
 * constructor creates the single ConfigurationVm and re-raises its SaveToDbPerformed and
 * DataSelectionChanged events with this control as the sender, so hosts subscribe to the control.
 * Check boxes and text boxes bind two-way, so an edit runs the view model's setter and its
 * viewport work.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Shapes;
using devDept.Eyeshot;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;

namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel;

/// <summary>
/// The 3-D view's control panel (WPF, written in code): check boxes for the features and view
/// options, the data column, the displacement factor, the colour scale with its commands, and
/// saving the settings. Everything is bound to ConfigurationViewModel.
/// </summary>
public class VisualisationControlRightControlPaneWpf : UserControl
{
    public VisualisationControlRightControlPaneWpf()
    {
        ConfigurationViewModel = new ConfigurationVm();
        ConfigurationViewModel.SaveToDbPerformed += (sender, args) => SaveToDbPerformed?.Invoke(this, args);
        ConfigurationViewModel.DataSelectionChanged += (sender, args) => DataSelectionChanged?.Invoke(this, args);
    }

    public ConfigurationVm ConfigurationViewModel { get; }

    public event EventHandler SaveToDbPerformed;

    public event EventHandler<PleVisualisation.DataSelectionChangedEventArgs> DataSelectionChanged;

    /// <summary>Rebuilds the panel for the pipeline just drawn or recoloured.</summary>
    public void LoadData(Model viewport, PlePipeline pipeline)
    {
        var vm = ConfigurationViewModel;
        // The view model is loaded first because the controls below read its feature list,
        // availability flags and ColorGraph, all of which LoadData sets.
        vm.LoadData(viewport, pipeline);
        var panel = new StackPanel { Margin = new Thickness(6) };
        panel.Children.Add(new TextBlock { Text = vm.DataDescription.ToString(), TextWrapping = TextWrapping.Wrap, FontWeight = FontWeights.Bold });
        // The empty first item stands for no colouring. The current column is selected when the
        // data has a table; otherwise the empty item is selected.
        var columns = new ComboBox { ItemsSource = new[] { "" }.Concat(vm.DataColumns).ToList(), SelectedItem = vm.DataDescription.HasTable ? vm.DataDescription.Name : "" };
        // The handler is attached after SelectedItem is set, so the initial selection raises no
        // DataSelectionChanged. Each later choice, the empty one included, goes to
        // SelectDataColumn.
        columns.SelectionChanged += (sender, args) => vm.SelectDataColumn((string)columns.SelectedItem);
        panel.Children.Add(Labelled("Colour by", columns));

        panel.Children.Add(Header("Features"));
        foreach (var feature in vm.SupplementaryOptionsList)
        {
            // Each feature's box binds to that feature's own IsOn and is disabled when the
            // pipeline does not offer it.
            panel.Children.Add(Check(feature.Type.ToString(), feature, nameof(BasicFeatureVm.IsOn), feature.IsAvailable));
        }

        panel.Children.Add(Header("View"));
        panel.Children.Add(Check("Nodes", vm, nameof(vm.IsNodesOn), vm.IsNodesAvail));
        panel.Children.Add(Check("Centreline", vm, nameof(vm.IsCenterline), true));
        panel.Children.Add(Check("Pipe-in-pipe inner", vm, nameof(vm.IsSisOn), vm.IsSisAvail));
        panel.Children.Add(Check("Orthographic", vm, nameof(vm.IsOrthographic), true));
        panel.Children.Add(Check("Displacements", vm, nameof(vm.IsDisplacementEnabled), vm.IsDisplacementAvail));
        // The factor box binds to a nullable double, and TargetNullValue maps an empty box to and
        // from null.
        panel.Children.Add(Labelled("Factor", Text(vm, nameof(vm.DisplacementFactor))));

        // The colour scale controls appear only when the pipeline is coloured by data.
        if (vm.ColorGraph != null)
        {
            var graph = vm.ColorGraph;
            panel.Children.Add(Header("Colour scale"));
            var gradient = new Rectangle { Height = 120, Width = 13, HorizontalAlignment = HorizontalAlignment.Left };
            // The fill is bound rather than set, so the PropertyChanged that ResetBackground
            // raises for GradientVerticalBrush makes WPF read a newly built brush.
            gradient.SetBinding(Shape.FillProperty, new Binding(nameof(graph.GradientVerticalBrush)) { Source = graph });
            panel.Children.Add(gradient);
            panel.Children.Add(Labelled("Maximum", Text(graph.GraphBoundaries, nameof(GraphBoundariesVm.MaxValue))));
            panel.Children.Add(Labelled("Minimum", Text(graph.GraphBoundaries, nameof(GraphBoundariesVm.MinValue))));
            panel.Children.Add(Labelled("Reference", Text(graph.GraphBoundaries, nameof(GraphBoundariesVm.ReferenceValue))));
            panel.Children.Add(Check("Start from 0", graph.GraphBoundaries, nameof(GraphBoundariesVm.IsStartFrom0), true));
            panel.Children.Add(Check("Extra light", graph, nameof(graph.IsExtraLight), true));
            panel.Children.Add(new Button { Content = "Apply", Command = graph.ChangeColoringCommand, Margin = new Thickness(0, 4, 0, 0) });
            panel.Children.Add(new Button { Content = "Clear", Command = graph.ClearCommand, Margin = new Thickness(0, 4, 0, 0) });
        }
        panel.Children.Add(new Button { Content = "Save settings...", Command = vm.SaveSettingsCommand, Margin = new Thickness(0, 12, 0, 0) });
        // Replacing Content discards the panel built by an earlier LoadData.
        Content = new ScrollViewer { Content = panel, VerticalScrollBarVisibility = ScrollBarVisibility.Auto };
    }

    private static TextBlock Header(string text) => new TextBlock { Text = text, FontWeight = FontWeights.Bold, Margin = new Thickness(0, 10, 0, 2) };

    private static CheckBox Check(string text, object source, string path, bool enabled)
    {
        var box = new CheckBox { Content = text, IsEnabled = enabled, Margin = new Thickness(0, 2, 0, 2) };
        // TwoWay binding makes a click write back through the property's setter.
        box.SetBinding(ToggleButton.IsCheckedProperty, new Binding(path) { Source = source, Mode = BindingMode.TwoWay });
        return box;
    }

    private static TextBox Text(object source, string path)
    {
        var box = new TextBox { Width = 90 };
        // With LostFocus, the value is written once per edit when the box loses focus, not on each
        // keystroke.
        box.SetBinding(TextBox.TextProperty, new Binding(path) { Source = source, Mode = BindingMode.TwoWay, TargetNullValue = "", UpdateSourceTrigger = UpdateSourceTrigger.LostFocus });
        return box;
    }

    private static DockPanel Labelled(string text, FrameworkElement control)
    {
        var row = new DockPanel { Margin = new Thickness(0, 2, 0, 2) };
        row.Children.Add(new TextBlock { Text = text, Width = 70, VerticalAlignment = VerticalAlignment.Center });
        row.Children.Add(control);
        return row;
    }
}
