/*
 * Builds a histogram of absolute values. The range [0, max] is cut into equal-width ranges, up to
 * 30 of them, or one per value when there are fewer values than that. Each range counts the values
 * it holds. Empty input gives a single range with zero bounds and zero count.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WelsaZa.IxviLin.DataVisualisation.Common.Core.Data_Ranges;
using IxviLin.Common.Visualisation3d.Core.Extensions;

namespace WelsaZa.IxviLin.DataVisualisation.Common.Core.Data_Ranges
{
    public class RangeSplitter
    {
        private const int NumberOfRanges = 30;

        private readonly List<double> _values;

        public RangeSplitter(IEnumerable<double> values)
        {
            _values = values.Select(v => Math.Abs(v)).ToList();
        }

        public int  GetNumberOfRanges()
        {
            return _values.Count < NumberOfRanges ? _values.Count : NumberOfRanges;
        }

        public IEnumerable<ValueRange> GetRanges()
        {
            var k = GetNumberOfRanges();
            // This is checked before dividing, since k is zero when there are no values.
            if (!_values.Any())
            {
                return new []
                {
                    new ValueRange
                    {
                        Count = 0,
                        MinBoundary = 0.0D,
                        MaxBoundary = 0.0D,
                    }
                };
            }

            // Values 1, 2, 3 and 10 give k 4 and width 2.5, so ranges [0,2.5], [2.5,5], [5,7.5]
            // and [7.5,10] count 2, 1, 0 and 1. Bounds are inclusive at both ends, and a value on
            // a shared bound goes to the lower range because the first match wins.
            var intervalSize = _values.Max() / k;

            // create intervals
            var valueRanges = Enumerable.Range(1, k).Select(r => new ValueRange { MinBoundary = (r - 1) * intervalSize, MaxBoundary = r * intervalSize }).ToList();

            // group the values by their range and count the items in each
            var countPerGroup = _values
                .GroupBy(x => valueRanges.FirstOrDefault(r => r.MinBoundary <= x && x <= r.MaxBoundary))
                .Where(g => g.Key != null)
                .Select(g => new { Range = g.Key, Count = g.Count() })
                .ToList();

            // assign calculated value (how many data in range)
            valueRanges.Each((val, i) =>
            {
                // Counts are matched back to the range instance they were grouped by.
                var g = countPerGroup.FirstOrDefault(c => ReferenceEquals(c.Range, val));
                if (g != null)
                {
                    val.Count = g.Count;
                }
            });

            return valueRanges;
        }
    }
}
