/*
 * Builds the control panel's feature view models for a configuration. Static layer-type lists are
 * merged into two lookups. One sorts layer types into layer, label or layer-and-label features,
 * and the other names the layer types each pipeline type offers. Create walks the offered set for
 * the current pipeline, picks a view model kind from the first lookup and passes whether the
 * pipeline already holds data for that layer.
 */
using System.Collections.Generic;
using System.Linq;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;

namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel
{
    public class FeatureFactory
    {
        #region Definition of lists used in dictionaries
        /// <summary>
        /// These lists are shared building blocks: each sits in exactly one feature group in
        /// _featureByType and may be reused by any pipeline entry in _configurationOptions.
        /// </summary>
        private static readonly IEnumerable<LayerType> _generalLayersListA = new List<LayerType>
        {
            LayerType.Settlements,
            LayerType.WeakElements
        };

        private static readonly IEnumerable<LayerType> _generalLayersListB = new List<LayerType>
        {
            LayerType.GroundLevel
        };

        private static readonly IEnumerable<LayerType> _schematicOnOfLayersListA = new List<LayerType>
        {
            LayerType.ElasticElements
        };

        private static readonly IEnumerable<LayerType> _schematicOnOfLayersListB = new List<LayerType>
        {
            LayerType.WaterLevel
        };

        private static readonly IEnumerable<LayerType> _dataVisualisationOnOfLayersList = new List<LayerType>
        {
            LayerType.DirectionArrow
        };

        private static readonly IEnumerable<LayerType> _generalLabelList = new List<LayerType>
        {
            LayerType.Idents,
            LayerType.BendIndicators,
            LayerType.Constraints
        };

        private static readonly IEnumerable<LayerType> _schematicLayersAndLabelList = new List<LayerType>
        {
            LayerType.PolygonPoints
        };
        #endregion
        
        /// <summary>
        /// The three groups share no layer type, so a layer type maps to at most one view model
        /// kind.
        /// </summary>
        private static readonly Dictionary<FeatureType, HashSet<LayerType>> _featureByType = new Dictionary<FeatureType, HashSet<LayerType>>
        {
            { FeatureType.Layers, new HashSet<LayerType>(new [] { _generalLayersListA, _generalLayersListB, _schematicOnOfLayersListA, _schematicOnOfLayersListB, _dataVisualisationOnOfLayersList}.SelectMany(e => e))},
            { FeatureType.Labels, new HashSet<LayerType>(new [] { _generalLabelList}.SelectMany(e => e)) },
            { FeatureType.LayerAndLabel, new HashSet<LayerType>(new [] {  _schematicLayersAndLabelList}.SelectMany(e => e)) },
        };

        /// <summary>
        /// Both pipeline types union the same seven lists, giving the same ten layer types; the
        /// HashSet drops any duplicate across lists.
        /// </summary>
        private static readonly Dictionary<PipelineType, HashSet<LayerType>> _configurationOptions = new Dictionary<PipelineType, HashSet<LayerType>>
        {
            { PipelineType.Regular, new HashSet<LayerType>(new IEnumerable<LayerType>[] { _generalLayersListA, _dataVisualisationOnOfLayersList, _schematicLayersAndLabelList, _schematicOnOfLayersListA, _generalLabelList, _generalLayersListB, _schematicOnOfLayersListB }.SelectMany(e => e))},
            { PipelineType.Schematic, new HashSet<LayerType>(new IEnumerable<LayerType>[] { _generalLayersListA, _dataVisualisationOnOfLayersList, _schematicLayersAndLabelList, _schematicOnOfLayersListA, _generalLabelList, _generalLayersListB, _schematicOnOfLayersListB }.SelectMany(e => e)) }
        };

        /// <summary>
        /// Runs lazily as an iterator, so a pipeline type missing from _configurationOptions raises
        /// KeyNotFoundException only when the result is enumerated. Output order follows the
        /// HashSet's enumeration, not the list order above.
        /// </summary>
        public static IEnumerable<BasicFeatureVm> Create(ConfigurationVm configurationVm)
        {
            // A layer type outside all three groups falls through the chain and yields nothing.
            foreach (var lt in _configurationOptions[configurationVm.Pipeline.Type])
            {
                if (_featureByType[FeatureType.Layers].Contains(lt))
                {
                    // The last argument is true when the pipeline's LayerEntities already has an
                    // entry for this layer type.
                    yield return  new LayerBasedFeatureVm(lt, configurationVm, false, configurationVm.Pipeline.LayerEntities.ContainsKey(lt));
                }
                else if (_featureByType[FeatureType.Labels].Contains(lt))
                {
                    // Label features check the pipeline's label dictionary instead of
                    // LayerEntities.
                    yield return  new LabelBasedFeatureVm(lt, configurationVm, false, configurationVm.Pipeline.Labels.LayerLabels.ContainsKey(lt));
                }
                else if (_featureByType[FeatureType.LayerAndLabel].Contains(lt))
                {
                    // Like layer features, this kind takes its presence flag from LayerEntities,
                    // not from the label dictionary.
                    yield return new LayerAndLabelBasedFeatureVm(lt, configurationVm, false, configurationVm.Pipeline.LayerEntities.ContainsKey(lt));
                }
            }
        }
    }
}
