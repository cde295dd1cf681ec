/*
 * Builds the list of pipeline conditions (end points, restraints, supports, vertical springs and,
 * when soil interaction is enabled, soil interaction) from two DataTables, then uses it to flag
 * closed pipe ends. The constructor fills ConditionClassification first, because reading each
 * table keeps only conditions whose type is a key of that dictionary. Each table is read in its
 * own try block, so an error in one still lets the other add its conditions and shows a warning.
 * Later, SetPiplineClosedEnds turns closed end points into IsClosedStart or IsClosedEnd flags on
 * the pipeline's elements, which the diameter change correction reads to add end rings.
 */
using IxviLin.Common.Utils.Extensions;
using IxviLin.Common.Visualisation3d.Core.Entities.PipeConditions;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Core.Mappers;
using System;
using System.Linq;
using System.Collections.Generic;
using System.Data;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    /// <summary>
    /// Holds and interprets the conditions of the pipeline
    /// </summary>
    public class ConditionsData
    {
        /// <summary>
        /// Also acts as the filter for ConditionList: a condition type that is not a key here is
        /// dropped on load.
        /// </summary>
        public Dictionary<ConditionType, LayerType> ConditionClassification { get; private set; }
        public List<BaseElementCondition> ConditionList { get; private set; }
        private readonly bool _isSiSEnabled;

        public ConditionsData(bool isSiSEnabled, DataTable condiTable, DataTable condataTable)
        {
            _isSiSEnabled = isSiSEnabled;
            // Must run before AddPipelineConditionInfo, whose filters look up keys in this
            // dictionary.
            SetConditionClassification();
            ConditionList = new List<BaseElementCondition>();
            AddPipelineConditionInfo(condiTable, condataTable);
        }

        private void SetConditionClassification()
        {
            ConditionClassification = new Dictionary<ConditionType, LayerType> {
                { ConditionType.EndPoint, LayerType.Constraints },
                { ConditionType.Restraint, LayerType.Constraints },
                { ConditionType.Support, LayerType.Constraints },
                { ConditionType.SpringVertical, LayerType.Constraints }
            };
            // With soil interaction off, SoilInteraction conditions are not keys, so they are
            // filtered out of both tables.
            if (_isSiSEnabled) {
                ConditionClassification.Add(ConditionType.SoilInteraction, LayerType.Constraints);
            }
        }

        private void AddPipelineConditionInfo(DataTable condiTable, DataTable condataTable)
        {
            try
            {
                if (condiTable != null)
                {
                    ConditionList.AddRange(RowsToConditions.Rows2Conditions(condiTable).Where(f => ConditionClassification.ContainsKey(f.Type)));
                }
            }
            catch (Exception)
            {
                IxviLin.Common.UI.Messages.WarnMsg("Certain features are skipped due to the erroneous data");
            }

            try
            {
                if (condataTable != null)
                {
                    ConditionList.AddRange(RowsToConnections.Rows2Connections(condataTable).Where(f => ConditionClassification.ContainsKey(f.Type)));
                }
            }
            catch (Exception)
            {
                IxviLin.Common.UI.Messages.WarnMsg("Certain features are skipped due to the erroneous data");
            }

        }
        public void SetPiplineClosedEnds(PlePipeline pipeline)
        {
            // Only EndPoint conditions marked closed are handled; each is treated as an Endpoint
            // to read its node number.
            foreach (int nodeNr in ConditionList.Where(c => c.Type == ConditionType.EndPoint).Cast<Endpoint>().Where(c => c.IsClosed).Select(el => el.NodeNr))
            {
                // An exception for one node, such as an index outside the array, is swallowed so
                // the remaining nodes are still processed.
                try
                {
                    bool isclosedStartChecked = false;
                    // Turns the node number into an array index by subtracting the first element's
                    // number: first number 10 and node 13 give index 3.
                    int index = nodeNr - pipeline.ElementData[0].Number;
                    if (index < pipeline.ElementData.Length)
                    {
                        var el = pipeline.ElementData[index];
                        // A real element at the node's index starts there, so its start is closed.
                        if (el.ElementType != ElementType.Node) {
                            el.IsClosedStart = true;
                            isclosedStartChecked = true;
                        } 
                    }
                    // When the slot at the index is a node entry or lies past the array, the
                    // element before it ends at this node and gets the closed end instead.
                    if (index - 1 < pipeline.ElementData.Length && !isclosedStartChecked) {
                        pipeline.ElementData[index - 1].IsClosedEnd = true;
                    }
                }
                catch (Exception) { }
            }
        }
    }
}
