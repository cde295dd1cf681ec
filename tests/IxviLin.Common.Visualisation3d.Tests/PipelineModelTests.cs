/*
 * Builds PlePipeline models from the shared project tables and checks the geometry, labels,
 * colouring and displacement they produce, without any viewport. Build runs Initialize,
 * DefineMainElements and DefineOtherElements in that order. Every test relies on this before it
 * reads LayerEntities, Labels or PipelineAsMesh. Project adds a conditions table with a support on
 * node 4, and the displacement table when asked.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using devDept.Eyeshot.Entities;
using devDept.Eyeshot.Labels;
using IxviLin.Common.DAL;
using IxviLin.Common.Visualisation3d.Core.Coloring;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities;
using Xunit;
using static IxviLin.Tests.Shared.DataTables;

namespace IxviLin.Common.Visualisation3d.Tests
{
    public class PipelineModelTests
    {
        /// <summary>
        /// A pipe along X, a 90 degree bend of radius 2 turning to +Y, a pipe along Y; idents on
        /// nodes 1 and 4, a support on node 4.
        /// </summary>
        private static Dictionary<TableName, DataTable> Project(bool withDisplacements = false)
        {
            var tables = Pipeline();
            // A single condition row: node 4 has a support, and its end condition and state are
            // DBNull.
            tables[TableName.Condi] = Table("NODE:i SUPPORT:s ENDCOND:s STATE:s", new object[] { 4, "YES", DBNull.Value, DBNull.Value });
            if (withDisplacements)
            {
                tables[TableName.Displac] = Displacements();
            }
            return tables;
        }

        private static PlePipeline Build(Dictionary<TableName, DataTable> tables, ColoringInputData coloring = null)
        {
            var pipeline = new PlePipeline(tables, new GradientColorPicker(), PipelineType.Regular, coloring, null);
            pipeline.Initialize();
            pipeline.DefineMainElements();
            pipeline.DefineOtherElements();
            return pipeline;
        }

        /// <summary>
        /// Averaging a ring's vertices gives its centre point, which is used to locate a pipe end.
        /// </summary>
        private static devDept.Geometry.Point3D Centre(IEnumerable<devDept.Geometry.Point3D> ring)
        {
            var list = ring.ToList();
            return new devDept.Geometry.Point3D(list.Average(p => p.X), list.Average(p => p.Y), list.Average(p => p.Z));
        }

        [Fact]
        public void Pipeline_FromProjectTables_GivesMeshesLayersAndIdentLabels()
        {
            var pipeline = Build(Project());

            var meshes = pipeline.LayerEntities[LayerType.Elements];
            // There is one mesh per element (pipe, bend, pipe) and one centre line for each. The
            // route gets a single direction arrow.
            Assert.Equal(3, meshes.Count);
            Assert.All(meshes, m => Assert.IsType<Mesh>(m));
            Assert.Equal(3, pipeline.LayerEntities[LayerType.Centerline].Count);
            Assert.Single(pipeline.LayerEntities[LayerType.DirectionArrow]);

            // The bend is revolved from the end of the first pipe to the start of the second.
            var bend = meshes[1].Vertices;
            // The bend's vertices are split into two equal halves, one ring per end. One is at
            // (10,0,0), where the first pipe ends. The other is at (12,2,0), two along X and two
            // along Y for radius 2.
            var ring = bend.Length / 2;
            Assert.True(Centre(bend.Take(ring)).DistanceTo(new devDept.Geometry.Point3D(10, 0, 0)) < 1e-9);
            Assert.True(Centre(bend.Skip(ring)).DistanceTo(new devDept.Geometry.Point3D(12, 2, 0)) < 1e-9);

            pipeline.Labels.DrawLabels(new HashSet<LayerType> { LayerType.Idents, LayerType.Constraints }, true);
            var identTexts = pipeline.Labels.LayerLabels[LayerType.Idents].OfType<LeaderAndText>().Select(l => l.Text).ToList();
            Assert.Equal(new[] { "START", "END" }, identTexts);
            // Node number labels come with the other label layers. (12,12,0) is the far end of the
            // second pipe.
            Assert.Contains(pipeline.Labels.LayerLabels[LayerType.NodeNumbers], l => l.AnchorPoint.Equals(new devDept.Geometry.Point3D(12, 12, 0)));
        }

        [Fact]
        public void ElementAfterFirstBend_GetsTheBendLabelToo()
        {
            var tables = Project();
            // Removing the first node and element and starting ORIGIN at node 2 makes the bend the
            // first element. Even with only BendIndicators drawn, nodes 2 and 3 both get number
            // labels.
            tables[TableName.Nodes].Rows.RemoveAt(0);
            tables[TableName.Elemnts].Rows.RemoveAt(0);
            tables[TableName.Origin].Rows[0]["SNODE"] = 2;
            var pipeline = Build(tables);

            pipeline.Labels.DrawLabels(new HashSet<LayerType> { LayerType.BendIndicators }, true);
            var nodeTexts = pipeline.Labels.LayerLabels[LayerType.NodeNumbers].OfType<LeaderAndText>().Select(l => l.Text).ToList();
            Assert.Equal(new[] { "2", "3" }, nodeTexts);
        }

        [Fact]
        public void ColoringByColumn_GivesPickerColoursForMinAndMax()
        {
            // One value per element: 0, -5 and 10 for elements 1 to 3.
            var values = Table("VALUE ELEM:i", new object[] { 0.0, 1 }, new object[] { -5.0, 2 }, new object[] { 10.0, 3 });
            var input = new ColoringInputData
            {
                TableAndRowData = new TableAndRow { Table = values, RowName = "VALUE", Description = new DataDescription { TableName = "do_TEST" } },
                Description = new DataDescription { TableName = "do_TEST" }
            };
            var pipeline = Build(Project(), input);

            var colors = pipeline.PipelineAsMesh.Elements.Select(e => e.MeshElementColoring.ElementColors.Single().ToArgb()).ToList();
            // Each element carries a single colour. The third, holding the largest value 10, is
            // red, and every vertex of its mesh has that colour.
            Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb(), colors[0]);
            Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb(), colors[1]);
            Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), colors[2]);
            Assert.All(((Mesh)pipeline.PipelineAsMesh.Elements[2].ElementEntity).VertexColors, c => Assert.Equal(colors[2], c.ToArgb()));

            // Uncolouring returns every element to light grey.
            pipeline.Coloring.UncolorPipeline(null, true);
            Assert.All(pipeline.PipelineAsMesh.Elements, e => Assert.Equal(Color.LightGray.ToArgb(), e.MeshElementColoring.ElementColors.Single().ToArgb()));
        }

        [Fact]
        public void ReferenceValue_CutsItsRangeAtTheColourOfThatValue()
        {
            var picker = new GradientColorPicker();
            // Range 0 to 1 with reference 0.6 gives four ranges, the third ending exactly at 0.6.
            picker.AdjustColorRanges(0, 1, 0.6);

            var ranges = picker.GetAllColorRanges().ToList();
            Assert.Equal(4, ranges.Count);
            Assert.Equal(0.6, ranges[2].MaxVal);
            // Green to yellow over 0.5..0.75: 0.6 lies 40% in, so red rises to about 102.
            Assert.InRange(ranges[2].MaxColor.R, 101, 102);
            Assert.Equal(255, ranges[2].MaxColor.G);
            // 0.8 lies above the reference, so with the flag set it gets purple.
            Assert.Equal(Color.Purple.ToArgb(), picker.GetColorForValue(0.8, true).ToArgb());

            // A reference below the minimum lies in no range: every value above it is out of range.
            picker.AdjustColorRanges(0.2, 1, 0.1);
            Assert.Equal(Color.Purple.ToArgb(), picker.GetColorForValue(0.5, true).ToArgb());
        }

        [Fact]
        public void DisplacingByFactor_MovesNodesByTheDisplacementTable()
        {
            var pipeline = Build(Project(true));
            // The undisplaced copy is defined first, so the UndisplacedPipeline layer keeps the
            // original geometry after DisplaceElements.
            pipeline.DefineUndisplacedElements();

            // At factor 2, the first pipe's end moves from (10,0,0) to (10,0,1) and the last end
            // point from (12,12,0) to (12.2,12,0). The mesh follows, while the undisplaced layer
            // stays at (10,0,0).
            pipeline.DisplaceElements(2);

            var first = pipeline.PipelineAsMesh.Elements[0];
            Assert.Equal(new Common.Core.Entities.Point3D(10, 0, 1), first.ElementData.EndPoint);
            Assert.Equal(new Common.Core.Entities.Point3D(12.2, 12, 0), pipeline.ElementData[2].EndPoint);
            var mesh = pipeline.LayerEntities[LayerType.Elements][0].Vertices;
            Assert.True(Centre(mesh.Skip(mesh.Length / 2)).DistanceTo(new devDept.Geometry.Point3D(10, 0, 1)) < 1e-9);
            var undisplaced = pipeline.LayerEntities[LayerType.UndisplacedPipeline][0].Vertices;
            Assert.True(Centre(undisplaced.Skip(undisplaced.Length / 2)).DistanceTo(new devDept.Geometry.Point3D(10, 0, 0)) < 1e-9);

            // Factor 0 returns the nodes to their original positions.
            pipeline.DisplaceElements(0);
            Assert.Equal(new Common.Core.Entities.Point3D(10, 0, 0), first.ElementData.EndPoint);

            // A project without idents is displaced too.
            var withoutIdents = Project(true);
            withoutIdents.Remove(TableName.Idents);
            pipeline = Build(withoutIdents);
            pipeline.DisplaceElements(2);
            Assert.Equal(new Common.Core.Entities.Point3D(10, 0, 1), pipeline.PipelineAsMesh.Elements[0].ElementData.EndPoint);
        }
    }
}
