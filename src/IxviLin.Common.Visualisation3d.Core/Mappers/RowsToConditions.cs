/*
 * Lazily walks a condition table, yielding a Support condition when the SUPPORT cell has a value
 * and an Endpoint when ENDCOND holds a recognised end type. One row can therefore yield two, one
 * or no conditions. The work runs only during enumeration and repeats on each enumeration.
 */
namespace IxviLin.Common.Visualisation3d.Core.Mappers
{
    using System.Collections.Generic;
    using System.Data;

    using IxviLin.Common.Core.Extensions;
    using IxviLin.Common.Visualisation3d.Core.Entities.PipeConditions;
    using IxviLin.Common.Visualisation3d.Core.Extensions;

    public static class RowsToConditions
    {
        private const string EndCondition = "ENDCOND";

        private const string State = "STATE";

        private const string Closed = "CLOSED";

        private const string SupportRule = "SUPPORT";

        public static IEnumerable<BaseElementCondition> Rows2Conditions(DataTable conditTable)
        {
            foreach (var condRow in conditTable.AsEnumerable())
            {
                if (condRow.HasValue(SupportRule))
                {
                    yield return new BaseElementCondition
                        {
                            NodeNr = condRow.ParseNode(),
                            Type = ConditionType.Support,
                            HasRelatedNode = false
                        };
                }

                if (condRow.HasValue(EndCondition))
                {
                    var endValue = condRow[EndCondition].ToString();

                    // Unrecognised end values are skipped without any log entry.
                    if (endValue.IsEndType())
                    {
                        // IsClosed needs the STATE text to be exactly "CLOSED", with matching
                        // case.
                        yield return new Endpoint
                            {
                                NodeNr = condRow.ParseNode(),
                                EndConditionType = endValue.ParseEndType(),
                                IsClosed = condRow[State].ToString() == Closed
                            };
                    }
                }
            }
        }
    }
}
