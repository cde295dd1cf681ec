/*
 * Drives the 3-D view's drawers and control-panel view model against an Eyeshot Model that is
 * never shown, with one orthographic viewport. The input is the shared pipeline tables plus
 * displacements. Drawing is asynchronous: Run starts a WorkUnit and pumps Windows messages until
 * the model is no longer busy. Drawn builds and fully draws a PlePipeline. The view-model tests
 * then call LoadData with that model and pipeline before switching layers, labels, displacement or
 * colouring, and read the results back from the model's layers, entities and labels.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using devDept.Eyeshot;
using IxviLin.Common.DAL;
using IxviLin.Common.Visualisation3d.Core.Coloring;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;
using IxviLin.DataVisualisation.Visualisation3dUC.Drawers;
using Xunit;
using static IxviLin.Tests.Shared.DataTables;

namespace IxviLin.DataVisualisation.Visualisation3d.Tests
{
    /// <summary>
    /// What of the 3-D view runs without WPF: the drawers on a stand-in Model, the features and the
    /// panel's view model. The pipeline: a pipe along X, a bend to +Y, a pipe along Y.
    /// </summary>
    public class VisualisationTests
    {
        private static Dictionary<TableName, DataTable> Project()
        {
            var tables = Pipeline();
            tables[TableName.Displac] = Displacements();
            return tables;
        }

        private static void Run(Model model, WorkUnit work)
        {
            // Messages are pumped with DoEvents while waiting. The ten-second bound keeps a stuck
            // drawer from hanging the run.
            model.StartWork(work);
            var watch = Stopwatch.StartNew();
            while (model.IsBusy && watch.ElapsedMilliseconds < 10000)
            {
                Application.DoEvents();
            }
            Assert.False(model.IsBusy);
        }

        /// <summary>The pipeline drawn by FullPipelineDrawer, as PleVisualisation.DrawPipeline does.</summary>
        private static (Model, PlePipeline) Drawn(ColoringInputData colorData = null)
        {
            var model = new Model();
            // The drawers need only a viewport with a camera, so size and position are left empty.
            var camera = new Camera(new devDept.Geometry.Point3D(), 100, new devDept.Geometry.Quaternion(0, 0, 0, 1), devDept.Graphics.projectionType.Orthographic, 50, 1, false);
            model.Viewports.Add(new Viewport(Point.Empty, Size.Empty, null, camera, null, null, displayType.Rendered));
            var pipeline = new PlePipeline(Project(), new GradientColorPicker(), PipelineType.Regular, colorData, null);
            var drawer = new FullPipelineDrawer(pipeline);
            Run(model, drawer);
            // The failure message is passed to the assert, so a failed drawing reports why.
            Assert.False(drawer.WorkCompletedFailure, drawer.WorkCompletedFailureMessage);
            return (model, pipeline);
        }

        /// <summary>
        /// Layers are named by LayerType.ToString(), so entities are counted per layer by name.
        /// </summary>
        private static int Entities(Model model, LayerType layer) => model.Entities.Count(e => e.LayerName == layer.ToString());

        [Fact]
        public void FullPipelineDrawer_PutsEveryLayerOfThePipelineIntoTheViewport()
        {
            var (model, pipeline) = Drawn();

            // Every pipeline layer becomes a model layer, and the model's entity total equals the
            // sum over all pipeline layers.
            Assert.All(pipeline.LayerEntities, kv => Assert.True(model.Layers.Contains(kv.Key.ToString())));
            Assert.Equal(3, Entities(model, LayerType.Elements));
            Assert.Equal(pipeline.LayerEntities.Values.Sum(l => l.Count), model.Entities.Count);
        }

        [Fact]
        public void ColoringDrawer_ColoursTheDrawnPipelineAndReloadsItsLayers()
        {
            var (model, pipeline) = Drawn();
            // Values 0, 5 and 10 for elements 1 to 3. The largest, on the third element, gives
            // red.
            var values = Table("VALUE ELEM:i", new object[] { 0.0, 1 }, new object[] { 5.0, 2 }, new object[] { 10.0, 3 });
            var input = new ColoringInputData { TableAndRowData = new TableAndRow { Table = values, RowName = "VALUE" }, Description = new DataDescription { TableName = "do_TEST" } };

            var drawer = new ColoringDrawer(pipeline, input);
            Run(model, drawer);

            Assert.False(drawer.WorkCompletedFailure, drawer.WorkCompletedFailureMessage);
            Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), pipeline.PipelineAsMesh.Elements[2].MeshElementColoring.ElementColors.Single().ToArgb());
            // After colouring, the Elements layer still has three entities, and the pipeline's own
            // centre line entity is in the model again.
            Assert.Equal(3, Entities(model, LayerType.Elements));
            Assert.Contains(pipeline.LayerEntities[LayerType.Centerline][0], model.Entities);
        }

        [Fact]
        public void FeatureFactory_GivesEachFeatureOfThePipelineTypeOnceWithItsKindAndAvailability()
        {
            var (model, pipeline) = Drawn();
            var vm = new ConfigurationVm { Pipeline = pipeline };

            var features = FeatureFactory.Create(vm).ToList();

            // A regular pipeline has ten distinct feature types. Each maps to a layer-based,
            // label-based or combined view model, and none starts switched on.
            Assert.Equal(10, features.Select(f => f.Type).Distinct().Count());
            Assert.IsType<LayerBasedFeatureVm>(features.Single(f => f.Type == LayerType.GroundLevel));
            Assert.IsType<LabelBasedFeatureVm>(features.Single(f => f.Type == LayerType.Idents));
            Assert.IsType<LayerAndLabelBasedFeatureVm>(features.Single(f => f.Type == LayerType.PolygonPoints));
            // Ground level is available in this project; settlements are not.
            Assert.True(features.Single(f => f.Type == LayerType.GroundLevel).IsAvailable);
            Assert.False(features.Single(f => f.Type == LayerType.Settlements).IsAvailable);
            Assert.All(features, f => Assert.False(f.IsOn));
            // Creating features for a Sis pipeline throws KeyNotFoundException.
            Assert.Throws<KeyNotFoundException>(() => { pipeline.Type = PipelineType.Sis; FeatureFactory.Create(vm).ToList(); });
        }

        [Fact]
        public void PanelFeatures_SwitchTheirLayersAndLabelsInTheViewport()
        {
            var (model, pipeline) = Drawn();
            var vm = new ConfigurationVm();
            // LoadData starts with the ground level and centre line layers hidden.
            vm.LoadData(model, pipeline);
            Assert.False(model.Layers[LayerType.GroundLevel.ToString()].Visible);
            Assert.False(model.Layers[LayerType.Centerline.ToString()].Visible);

            vm.ChangeIsLayer(LayerType.GroundLevel);
            vm.ChangeIsLabel(LayerType.Idents);
            vm.ChangeIsLayer(LayerType.Settlements);

            Assert.True(model.Layers[LayerType.GroundLevel.ToString()].Visible);
            // Switching on the Idents label alone draws nothing. The labels appear once node
            // display is on, and START and END are among them.
            Assert.Empty(model.Labels);
            vm.IsNodesOn = true;
            var texts = model.Labels.OfType<devDept.Eyeshot.Labels.LeaderAndText>().Select(l => l.Text).ToList();
            Assert.Contains("START", texts);
            Assert.Contains("END", texts);
            // Settlements is unavailable, so ChangeIsLayer leaves it off.
            Assert.False(vm.SupplementaryOptionsList.Single(f => f.Type == LayerType.Settlements).IsOn);
        }

        [Fact]
        public void DisplacementAndCentreline_RedrawTheDisplacedCentrelineInstead()
        {
            var (model, pipeline) = Drawn();
            var vm = new ConfigurationVm();
            vm.LoadData(model, pipeline);
            vm.DisplacementFactor = 2;
            vm.IsCenterline = true;

            // Enabling displacement starts a redraw in the model. The loop waits for it with no
            // time limit.
            vm.IsDisplacementEnabled = true;
            while (model.IsBusy) Application.DoEvents();

            // With centre line and displacement both on, the centre line layer shows and the
            // element meshes are hidden. The meshes are still displaced, with their highest Z
            // between 1.2 and 1.25 at factor 2.
            Assert.True(model.Layers[LayerType.Centerline.ToString()].Visible);
            Assert.False(model.Layers[LayerType.Elements.ToString()].Visible);
            var mesh = model.Entities.First(e => e.LayerName == LayerType.Elements.ToString()).Vertices;
            Assert.InRange(mesh.Max(p => p.Z), 1.2, 1.25);
        }

        [Fact]
        public void ClearCommand_RestoresTheBoundsAndRecolours()
        {
            // Values 2, 5 and 10 for elements 1 to 3, coloured from the start.
            var values = Table("VALUE ELEM:i", new object[] { 2.0, 1 }, new object[] { 5.0, 2 }, new object[] { 10.0, 3 });
            var (model, pipeline) = Drawn(new ColoringInputData { TableAndRowData = new TableAndRow { Table = values, RowName = "VALUE" }, Description = new DataDescription { TableName = "do_TEST" } });
            var vm = new ConfigurationVm();
            vm.LoadData(model, pipeline);
            var bounds = vm.ColorGraph.GraphBoundaries;
            // Lowering the upper bound to 5 and applying it leaves the third element, at 10, out
            // of range and light grey.
            bounds.MaxValue = 5;
            vm.ColorGraph.ChangeColoringCommand.Execute(null);
            Assert.Equal(Color.LightGray.ToArgb(), pipeline.PipelineAsMesh.Elements[2].MeshElementColoring.ElementColors.Single().ToArgb());

            // Clear resets the bounds to 0 and 10 (not to the smallest value 2) and recolours, so
            // the third element is red again.
            bounds.MinValue = 3;
            vm.ColorGraph.ClearCommand.Execute(null);

            Assert.Equal(10, bounds.MaxValue);
            Assert.Equal(0, bounds.MinValue);
            Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), pipeline.PipelineAsMesh.Elements[2].MeshElementColoring.ElementColors.Single().ToArgb());
        }
    }
}
