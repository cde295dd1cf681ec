/*
 * Picks a colour for a value already scaled to 0–1 from an ordered list of ranges running blue,
 * cyan, green, yellow and red. AdjustColorRanges spreads these four steps evenly over a new span
 * and can append a fixed out-of-range colour from a reference value upward. GetColorForValue looks
 * values up in whichever list is current.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System;

namespace IxviLin.Common.Visualisation3d.Core.Coloring
{
	public class GradientColorPicker
	{
		private static readonly List<ColorRange> DefaultColorRanges = new List<ColorRange>(4)
		{
			new ColorRange(0, 0.25, Color.FromArgb(0, 0, 255), Color.FromArgb(0, 255, 255)),
			new ColorRange(0.25, 0.5, Color.FromArgb(0, 255, 255), Color.FromArgb(0, 255, 0)),
			new ColorRange(0.5, 0.75, Color.FromArgb(0, 255, 0), Color.FromArgb(255, 255, 0)),
			new ColorRange(0.75, 1, Color.FromArgb(255, 255, 0), Color.FromArgb(255, 0, 0), true)
		};

		private List<ColorRange> _colorRanges;
		public GradientColorPicker()
		{
			_colorRanges = DefaultColorRanges;
		}

		public void ResetColorRanges()
		{
			_colorRanges = DefaultColorRanges;
		}

		public void AdjustColorRanges(double min, double max, double? referenceValue)
		{
			var step = (max - min) / DefaultColorRanges.Count;
			// The new list keeps the RemoveRange and Add below off the shared defaults. Only the
			// last range includes its upper end.
			_colorRanges = DefaultColorRanges.Select((r, i) => new ColorRange(min + i * step, min + (i + 1) * step, r.MinColor, r.MaxColor, i == DefaultColorRanges.Count - 1)).ToList();
			if (referenceValue != null)
			{
				// A reference from min up to max cuts its range at the reference and drops all later
				// ranges.
				if (referenceValue >= min && referenceValue < max)
				{
					var rangeOfReference = _colorRanges.First(loop => loop.IsInInterval((double)referenceValue));
					rangeOfReference.MaxColor = rangeOfReference.GetColorByValue((double)referenceValue);
					rangeOfReference.MaxVal = (double)referenceValue;
					var index = _colorRanges.IndexOf(rangeOfReference);
					if (index < DefaultColorRanges.Count-1)
					{
						// For example, min 0 and max 0.8 give steps of 0.2. A reference of 0.5
						// turns [0.4, 0.6) into [0.4, 0.5) and removes [0.6, 0.8].
						_colorRanges.RemoveRange(index + 1, 3 - index);
					}
				}
				// This range is added even when the reference lies outside min..max.
				_colorRanges.Add(new ColorRange(referenceValue.Value, Math.Max(1, referenceValue.Value), Constants.OutOfRangeColor, true, true));
			}
		}

		public Color GetColorForValue(double value, bool hasReferenceValue)
		{
		    value = Math.Abs(value);
            // The last match wins, so the out-of-range range overrides any range it overlaps.
            // Unmatched values get the default pipe colour.
            var colorRange = _colorRanges.LastOrDefault(c => c.IsInInterval(value));
		    return colorRange?.GetColorByValue(value) ?? Constants.DefaultPipeColor;
		}

		public Color GetMiddleValue()
		{
			// With the four default ranges, this gives the second range's top colour, green.
			return _colorRanges.Count % 2 != 0 ? _colorRanges[_colorRanges.Count / 2].MiddleColor : _colorRanges[_colorRanges.Count / 2 - 1].MaxColor;
		}

		public IEnumerable<ColorRange> GetAllColorRanges()
		{
			return _colorRanges;
		}
	}
}
