/*
 * Shrinks each list in a keyed dictionary of per-circle values to a requested number of points by
 * keeping the maximum of each equal-sized slice. ReverseData then receives the reduced list and
 * returns it unchanged. PerformDataCorrection builds a new dictionary with the same keys and then
 * sets IsCorrected. ColoringInputData reads that flag so it runs the correction only once.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace IxviLin.Common.Visualisation3d.Core.Coloring
{
    public class CircumferentialDataCorrector
    {
        public bool IsCorrected { get; private set; }

        public Dictionary<int, List<double?>> PerformDataCorrection(Dictionary<int, List<double?>> circumferentialData, int pointsPerCircle)
        {
            // An empty dictionary fails here too, because FirstOrDefault gives a default pair
            // whose Value is null. Only the first entry's list is checked.
            if (circumferentialData == null || circumferentialData.FirstOrDefault().Value == null)
            {
                throw new ArgumentNullException("circumferentialData");
            }
            var dataWithCorrectPointCount = circumferentialData.ToDictionary(k => k.Key, v => ReverseData(ReduceTo(v.Key, v.Value, pointsPerCircle)));
            // Set only after every list has been reduced, so a throw while reducing leaves it
            // false.
            IsCorrected = true;
            return dataWithCorrectPointCount;
        }

        public List<double?> ReverseData(List<double?> values)
        {
            return values;
        }

        /// <summary>
        /// Each group keeps its maximum. For 10 values and 3 points the groups have 3 values, so
        /// values 9 and up are dropped. A preferredCount of 0 returns the list.
        /// </summary>
        public List<double?> ReduceTo(int key, List<double?> values, int preferredCount)
        {
            // A list already at or below the target length is returned as the same instance, not a
            // copy.
            if (preferredCount == 0 || preferredCount >= values.Count)
            {
                return values;
            }
            // This is integer division, so the last Count % preferredCount values fall outside
            // every group. Max over double? skips nulls and returns null for a group that holds
            // only nulls.
            var valuesPerGroup = values.Count / preferredCount;
            return Enumerable.Range(0, preferredCount)
                .Select(r => values.Skip(r * valuesPerGroup).Take(valuesPerGroup).Max())
                .ToList();
        }
    }
}
