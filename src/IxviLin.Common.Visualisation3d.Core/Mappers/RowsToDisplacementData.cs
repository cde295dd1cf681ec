/*
 * Parses each displacement table row, in row order, through ParseDisplacementRow into a list with
 * one entry per row; an empty table gives an empty list.
 */
namespace IxviLin.Common.Visualisation3d.Core.Mappers
{
    using System.Collections.Generic;
    using System.Data;

    using IxviLin.Common.Visualisation3d.Core.Entities;
    using IxviLin.Common.Visualisation3d.Core.Extensions;

    public static class RowsToDisplacementData
    {
        public static IList<DisplacementData> Rows2Displacements(DataTable displacements)
        {
            var returnValue = new List<DisplacementData>();
            for (int i = 0; i < displacements.Rows.Count; i++)
            {
                returnValue.Add(displacements.Rows[i].ParseDisplacementRow());
            }
            return returnValue;
        }
    }
}
