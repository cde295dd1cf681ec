/*
 * Holds the coloring input, either a single table row or keyed circumferential values, and hands
 * the values out through GetValues. A set TableAndRowData takes precedence: the row is validated
 * and then converted by RowsToColorData. Otherwise the circumferential lists are reduced to the
 * requested points per circle on the first call only, and the reduced dictionary replaces
 * CircumferentialData.
 */
using System.Collections.Generic;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Extensions;
using IxviLin.Common.Visualisation3d.Core.Mappers;

namespace IxviLin.Common.Visualisation3d.Core.Coloring
{
    public class ColoringInputData
    {
        /// <summary>
        /// One corrector per instance; its IsCorrected flag is what keeps the reduction from
        /// running twice.
        /// </summary>
        private readonly CircumferentialDataCorrector _reducer;

        public TableAndRow TableAndRowData { get; set; }
        public Dictionary<int, List<double?>> CircumferentialData { get; set; }

        public ColoringInputData()
        {
            _reducer = new CircumferentialDataCorrector();
        }
        public DataDescription Description { get; set; }

        public bool IsSingleColorUsed {
            get { return TableAndRowData != null; }
        }

        private void CheckData(int pointsPerCircle)
        {
            if (IsSingleColorUsed)
            {
                // Throws ArgumentException when the row's table is DBNull or has no rows.
                TableAndRowData.CheckTableRow();
            }
            else
            {
                // Later calls with another pointsPerCircle do not reduce again, since the
                // corrector already reports IsCorrected. A null dictionary is returned as null.
                if (CircumferentialData != null && _reducer.IsCorrected == false)
                {
                    CircumferentialData = _reducer.PerformDataCorrection(CircumferentialData, pointsPerCircle);
                }
            }
        }

        public Dictionary<int, List<double?>> GetValues(int pointsPerCircle)
        {
            CheckData(pointsPerCircle);
            if (IsSingleColorUsed)
            {
                return RowsToColorData.Rows2ColorData(TableAndRowData);
            }
            return CircumferentialData;
        }
    }
}
