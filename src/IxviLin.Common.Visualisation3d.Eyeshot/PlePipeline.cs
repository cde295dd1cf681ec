/*
 * Holds the data tables of one pipeline model and builds from them the element data, mesh,
 * coloring, labels, conditions and displacement views used for 3D display. The constructor
 * validates and stores the tables, and Initialize then creates the helper objects in a fixed
 * order, because later ones take this pipeline or objects built just before them.
 * DefineMainElements must run after Initialize, since it creates LayerEntities from the mesh;
 * DefineOtherElements, DisplaceElements and ClearDisplacements work on that dictionary and on the
 * objects Initialize made. Dispose disposes the tables and drops every reference.
 */
using devDept.Eyeshot.Entities;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using ElementAsMeshEntity = IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element.ElementAsMeshEntity;
using LabelController =
    IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo.LabelController;
using VisualisationAddIns =
    IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo.VisualisationAddInsController;
using ConditionData =
    IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo.ConditionsData;
using PipelineCorrection =
    IxviLin.Common.Visualisation3d.Eyeshot.Entities.PipelineCorrections.PipelineCorrection;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.Core;
using IxviLin.Common.DAL;
using IxviLin.Common.Utils;
using Constants = IxviLin.Common.Visualisation3d.Core.Constants;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Core.Extensions;
using IxviLin.Common.Visualisation3d.Core.Memory;
using IxviLin.Common.Visualisation3d.Core.Mappers;
using IxviLin.Common.Visualisation3d.Core.Coloring;
using Coloring = IxviLin.Common.Visualisation3d.Eyeshot.Entities.Coloring;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities
{
    public class PlePipeline : IDisposable
    {
        //Hosting control id, for user interface purposes
        public string HostingControlId { get; set; }

        public Displacements Displacements { get; set; }

        public SiS SiS { get; private set; }

        public VisualisationAddIns VisualisationAddIns { get; private set; }

        public Dictionary<LayerType, List<Entity>> LayerEntities { get; set; }

        public Dictionary<TableName, DataTable> MainTables { get; set; }

        public BasicElementData[] ElementData { get; private set; }
        public LabelController Labels { get; private set; }

        public Coloring.ColoringController Coloring { get; set; }

        public ProjectInfoShort ProjectInfo { get; set; }

        //This is used for UI purposes to distinguish among 
        //model piplines, test result pipelines etc
        public PipelineType Type { get; set; }

        public ConditionData ConditionsData { get; private set; }

        /// <summary>
        /// Indexes LayerEntities directly, so a WaterLevel entry must exist; a missing key throws
        /// instead of returning false, and before DefineMainElements the dictionary is null.
        /// </summary>
        public bool HasWaterLevel => LayerEntities[LayerType.WaterLevel].Any();


        public string Units { get; set; }

        /// <summary>
        /// True only when the displacement table is present and holds at least one row; an empty
        /// table counts as no displacements.
        /// </summary>
        public bool SupportsDisplacements =>
                                        MainTables.ContainsKey(TableName.Displac) &&
                                        MainTables[TableName.Displac].Rows.Count > 0;

        private readonly ColoringInputData _coloringInputData;
        private readonly GradientColorPicker _gradientColorSelector;
        public PipelineAsMesh PipelineAsMesh { get; private set; }

        public bool HasErrors { get; set; }
        public Point3D OriginPoint { get; private set; }

        /// <summary>
        /// First node number from the origin table minus one, so an SNODE of 101 gives an offset of
        /// 100.
        /// </summary>
        public int NodeOffset { get; private set; }

        private SisData _sisData;
        public PipelineInfo PipelineInfo { get; private set; }

        #region construncton & init

        public PlePipeline(
            Dictionary<TableName, DataTable> mainTables,
            GradientColorPicker gradientColorSelector,
            PipelineType type,
            ProjectInfoShort projectInfo) : this(mainTables, gradientColorSelector, type, null, projectInfo)
        {
        }

        public PlePipeline(
            Dictionary<TableName, DataTable> mainTables
            , GradientColorPicker gradientColorSelector
            , PipelineType type
            , ColoringInputData coloringInputData
            , ProjectInfoShort projectInfo) : this(mainTables, gradientColorSelector, type, coloringInputData, projectInfo, null)
        {

        }

        public PlePipeline(
        Dictionary<TableName, DataTable> mainTables
        , GradientColorPicker gradientColorSelector
        , PipelineType type
        , ColoringInputData coloringInputData
        , ProjectInfoShort projectInfo
        , SisData sisData)
        {
            _gradientColorSelector = gradientColorSelector;
            _coloringInputData = coloringInputData;
            _sisData = sisData;

            Type = type;

            // Tables lacking any entry of Constants.MandatoryTables are rejected here, before they
            // are stored on the pipeline.
            mainTables.CheckMandatoryTables(Constants.MandatoryTables);

            MainTables = mainTables;

            ProjectInfo = projectInfo;
        }


        public void Initialize()
        {
            EventLogger.LogVerbose("PlePipeline.Initialize()", "V");

            try
            {
                // Only the first row of the origin table is read, so that table needs at least one
                // row or this throws.
                OriginPoint = MainTables[TableName.Origin].Rows[0].Parse3DPointPosfix("S");
                NodeOffset = MainTables[TableName.Origin].Rows[0].GetIntOrOne("SNODE") - 1;
                // Diameter and material tables are passed as null when they hold no rows.
                ElementData = RowsToBasicElementData.Rows2ElementData(
                                        MainTables[TableName.Nodes],
                                        MainTables[TableName.Elemnts],
                                        MainTables.HasData(TableName.PipeDim) ?
                                                    MainTables[TableName.PipeDim] :
                                                    null,
                                        MainTables.HasData(TableName.PipeMat) ?
                                                    MainTables[TableName.PipeMat] :
                                                    null, OriginPoint);

                // SiS is created before default diameters are assigned, because
                // AssignDefaultDiameters also pushes the value into SiS.
                SiS = new SiS(_sisData, ElementData);

                if (!MainTables.HasData(TableName.PipeDim))
                {
                    AssignDefaultDiameters();
                }

                if (SupportsDisplacements)
                {
                    // Displacements get their own mesh, built with no coloring data and a fixed
                    // precision of 24, separate from the colored mesh made below.
                    Displacements = new Displacements(this, new PipelineAsMesh(ElementData, (Type == PipelineType.Sis),
                            null, true, 24),
                            RowsToDisplacementData.Rows2Displacements(MainTables[TableName.Displac]));
                }

                // The precision chosen from the element count is shared by the coloring controller
                // and the main mesh, so both work at the same resolution.
                int precision = MemoryAdvisor.GetRecomendedPrecision(ElementData.Length);

                Coloring = new Coloring.ColoringController(this,
                                                            _coloringInputData,
                                                            _gradientColorSelector,
                                                            precision);

                // The mesh takes Coloring.ColoringData, so the coloring controller has to exist
                // before this line.
                PipelineAsMesh = new PipelineAsMesh(ElementData, Type == PipelineType.Sis,
                                                     Coloring.ColoringData,
                                                     false, precision);

                SiS.PipelineAsMesh = PipelineAsMesh;

                // These tables are checked with ContainsKey rather than HasData, so a present but
                // empty table is passed on instead of null.
                ConditionsData = new ConditionData(SiS.IsSiSDataAvailable,
                            MainTables.ContainsKey(TableName.Condi) ?
                                                    MainTables[TableName.Condi] :
                                                    null,
                            MainTables.ContainsKey(TableName.Condata) ?
                                                    MainTables[TableName.Condata] :
                                                    null);

                // Receives the whole pipeline, so it runs after the mesh and conditions data
                // exist.
                ConditionsData.SetPiplineClosedEnds(this);

                Labels = new LabelController(this);
                // The same label controller is shared with SiS.
                SiS.Labels = Labels;

                VisualisationAddIns = new VisualisationAddIns(this);

                PipelineInfo = new PipelineInfo(ElementData);
            }
            catch (Exception)
            {
                // A bare throw rethrows the caught exception with its original stack trace.
                throw;
            }
        }

        private void AssignDefaultDiameters()
        {
            // Twice the mean element length: lengths 2, 4 and 6 give 12 / (3 × 0.5) = 8. With no
            // elements this is 0 divided by 0, which gives NaN in floating point.
            double defaultdiameter = ElementData.Sum(el => el.Length) / ((float)ElementData.Length * 0.5f);

            foreach (var el in ElementData)
                el.Diameter = defaultdiameter;

            // Outer SiS elements receive the same default value as the main elements.
            SiS.AssignDefaultDiameterOuterElements(defaultdiameter);
        }

        public void DefineMainElements()
        {
            EventLogger.LogVerbose("PlePipeline.DefineMainElements()", "V");

            try
            {
                // A new dictionary replaces any earlier one, so calling this again drops every
                // layer stored before, including undisplaced and water level layers.
                LayerEntities = new Dictionary<LayerType, List<Entity>>();


                PipelineAsMesh.CreatePipeline();
                // Corrections are applied after the mesh is created and before its entities are
                // collected, so the stored entities include the corrected geometry.
                PipelineCorrection.PerformCorrections(PipelineAsMesh);
                LayerEntities.Add(LayerType.Elements, PipelineAsMesh.GetEntitities().ToList());
                // Diameter fix entities are kept on their own layer, which DisplaceElements
                // rebuilds after moving the pipeline.
                LayerEntities.Add(LayerType.ElementDiameterFixes, PipelineAsMesh.GetFixEntitities().ToList());

            }
            catch (Exception)
            {

                throw;
            }
        }

        public void DefineOtherElements()
        {
            EventLogger.LogVerbose("PlePipeline.DefineOtherElements()", "V");
            try
            {
                // Inner SiS elements are made unselectable, so only the other elements can be
                // picked.
                foreach (var el in PipelineAsMesh.Elements.Where(el => el.ElementData.IsSiSInner))
                {
                    el.ElementEntity.Selectable = false;
                }

                Labels.DefineLabelInfo();
                VisualisationAddIns.AddElements();

            }
            catch (Exception)
            {
                throw;
            }
        }

        public void DefineUndisplacedElements()
        {
            EventLogger.LogVerbose("PlePipeline.DefineUndisplacedElements()", "V");
            // Displacements is only set when displacement rows exist, so without them this does
            // nothing.
            if (Displacements != null)
            {
                Displacements.DefineUndisplacedPipeline();
                Displacements.DefineUndisplacedCenterline();
            }
        }

        public void ClearDisplacements()
        {
            EventLogger.LogVerbose("PlePipeline.ClearDisplacements()", "V");

            // Only the centerline key is checked; the pipeline layer is then indexed directly, so
            // both layers must have been added together or this throws.
            if (LayerEntities.ContainsKey(LayerType.UndisplacedCenterline))
            {
                LayerEntities[LayerType.UndisplacedCenterline].Clear();
                LayerEntities.Remove(LayerType.UndisplacedCenterline);
                LayerEntities[LayerType.UndisplacedPipeline].Clear();
                LayerEntities.Remove(LayerType.UndisplacedPipeline);
            }
        }

        public void DisplaceElements(double displacementFactor)
        {
            EventLogger.LogVerbose("PlePipeline.DisplaceElements()", "V");
            // Returns without change when there is no displacement data or Initialize has not
            // created Displacements.
            if (!MainTables.HasData(TableName.Displac) || Displacements == null)
                return;

            // Mesh, add-ins and labels are all moved by the same factor so they stay aligned.
            Displacements.Displace(displacementFactor);
            VisualisationAddIns.Displace(displacementFactor);
            Labels.DisplacePoints(displacementFactor);
            // The fix entities are read again from the mesh after the move and replace the old
            // list.
            LayerEntities[LayerType.ElementDiameterFixes].Clear();
            LayerEntities[LayerType.ElementDiameterFixes] = PipelineAsMesh.GetFixEntitities().ToList();
        }

        #endregion

        #region IDisposable members

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private bool _disposed = false;

        /// <summary>
        /// With disposing false only the flag is set; managed objects are released only when called
        /// from Dispose().
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            // The flag makes a second call do nothing, which matters because MainTables is null
            // after the first.
            if (!_disposed)
            {
                if (disposing)
                {
                    //Free all (managed) memory here, top level function...
                    foreach (var tbl in MainTables)
                    {
                        // Every stored DataTable is disposed, so callers must not use the tables
                        // they passed in after disposing the pipeline.
                        tbl.Value.Dispose();
                    }
                    MainTables.Clear();
                    MainTables = null;

                    LayerEntities?.Clear();
                    LayerEntities = null;
                    Coloring = null;
                    ProjectInfo = null;
                    SiS = null;
                    VisualisationAddIns = null;
                    ElementData = null;
                    Labels = null;
                    Displacements = null;
                    PipelineAsMesh?.Elements?.Clear();
                    PipelineAsMesh = null;
                    _sisData = null;
                    Displacements = null;
                }
                _disposed = true;
            }
        }
        #endregion
    }
}
