/*
 * Lazily turns connection rows into node-to-node conditions chosen by the upper-cased CONTYPE.
 * FIXED yields a Connect condition from each node toward the other, while TEE and ROLLER yield one
 * condition from NODE1 to NODE2. Rows with an unknown or missing type are logged with all their
 * cell values and yield nothing, and enumeration carries on past them.
 */
namespace IxviLin.Common.Visualisation3d.Core.Mappers
{
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Linq;

    using IxviLin.Common.Core.Extensions;
    using IxviLin.Common.Utils;
    using IxviLin.Common.Visualisation3d.Core.Entities.PipeConditions;

    public static class RowsToConnections
    {
        private const string Node1 = "NODE1";

        private const string Node2 = "NODE2";

        private const string Type = "CONTYPE";

        private const string ConnectionRule = "FIXED";

        private const string TeeRule = "TEE";

        private const string RollerRule = "ROLLER";

        public static IEnumerable<BaseElementCondition> Rows2Connections(DataTable conditTable)
        {
            foreach (var row in conditTable.AsEnumerable())
            {
                if (row.HasValue(Type))
                {
                    // Upper-casing lets values such as "fixed" or "Tee" match the rules.
                    var connectionType = row[Type].ToString().ToUpper();
                    // Both node numbers are read before the type is checked, so they are parsed
                    // even for rows that end up only logged.
                    var firstNode = row.GetInt(Node1);
                    var secondNode = row.GetInt(Node2);

                    if (connectionType == ConnectionRule)
                    {
                        // A FIXED row with NODE1 3 and NODE2 8 yields 3 to 8 and 8 to 3, so the
                        // link is found from either node.
                        yield return new BaseElementCondition { NodeNr = firstNode, RelatedNodeNr = secondNode,  Type = ConditionType.Connect, HasRelatedNode = true };
                        yield return new BaseElementCondition { NodeNr = secondNode, RelatedNodeNr = firstNode, Type = ConditionType.Connect, HasRelatedNode = true };
                    }
                    else if (connectionType == TeeRule)
                    {
                        // Tee and roller conditions are one-way and attached only to NODE1.
                        yield return new BaseElementCondition { NodeNr = firstNode, RelatedNodeNr = secondNode, Type = ConditionType.Tee, HasRelatedNode = true };
                    }
                    else if (connectionType == RollerRule)
                    {
                        yield return new BaseElementCondition { NodeNr = firstNode, RelatedNodeNr = secondNode, Type = ConditionType.Roller, HasRelatedNode = true };
                    }
                    else
                    {
                        EventLogger.LogError("Found row with unknown connection type '" + connectionType + "' in Rows2Connections(), row data: " + 
                            String.Join(", ", Array.ConvertAll<object, string>(row.ItemArray, Convert.ToString)));
                    }
                }
                else
                {
                    EventLogger.LogError("Found row without connection type in Rows2Connections(), row data: " +
                                         String.Join(", ", Array.ConvertAll<object, string>(row.ItemArray, Convert.ToString)));
                }
            }
        }
    }
}
