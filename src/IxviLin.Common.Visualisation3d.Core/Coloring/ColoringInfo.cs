/*
 * Keeps nullable values per integer group, finds their overall minimum and maximum, and turns each
 * value into a colour through a shared GradientColorPicker. SetValues stores the full set, and
 * FilterValues narrows the working set to chosen groups. Both then recompute min/max and every
 * group's colours. AdjustColorRanges rescales the picker into the same 0–1 scale before
 * recolouring. SetValues must run with non-null data before filtering.
 */
using IxviLin.Common.Visualisation3d.Core.Entities;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;

namespace IxviLin.Common.Visualisation3d.Core.Coloring
{
	public class ColoringInfo
	{
		public Dictionary<int, List<double?>> Values { get; set; }
		public Dictionary<int, List<Color>> Colors { get; private set; }

		public double? MaxValue { get; set; }
		public double? MinValue { get; set; }
		public readonly GradientColorPicker ColorSelector;

		public Dictionary<int, Color> MaxColor { get; private set; }

		private Dictionary<int, List<double?>> _allValues;
		public DataDescription Description { get; set; }

		public ColoringInfo(GradientColorPicker colorSelector)
		{
			ColorSelector = colorSelector;
		}

		public void SetValues(Dictionary<int, List<double?>> values, DataDescription description)
		{
			Description = description;
			// The dictionary is copied so that filtering can clear it, but the value lists are
			// shared with the caller.
			Values = values == null ? null : new Dictionary<int, List<double?>>(values);
			_allValues = new Dictionary<int, List<double?>>();
			if (values == null)
			{
				return;
			}
			foreach (var k in values.Keys)
			{
				_allValues.Add(k, values[k]);
			}
			SetMinMax();
			SetColors(false, true);
		}

		public void FilterValues(List<int> groupFilter)
		{
			// A null filter restores every group.
			if (groupFilter == null)
			{
				Values.Clear();
				foreach (var key in _allValues.Keys)
				{
					Values.Add(key, _allValues[key]);
				}
			}
			else
			{
				Values.Clear();
				foreach (var key in _allValues.Keys.Where(c=>groupFilter.Contains(c)))
				{
					Values.Add(key, _allValues[key]);
				}
			}
			SetMinMax();
			SetColors(false, true);
		}

		public void AdjustColorRanges(double minLimit, double maxLimit, double? referenceValue, bool isStartFrom0)
		{
			ColorSelector.AdjustColorRanges(NormalizeValue(minLimit, isStartFrom0), NormalizeValue(maxLimit, isStartFrom0), referenceValue.HasValue ? (double?) NormalizeValue(referenceValue.Value, isStartFrom0) : null);
			SetColors(referenceValue.HasValue, isStartFrom0);
		}

		public IEnumerable<Color> GetColor(List<double?> values, bool hasReferenceValue, bool isStartFrom0)
		{
			// A lone zero while min and max are both zero gets the picker's middle colour, not the
			// colour that a normalised 0 would give.
			if (Math.Abs(MaxValue ?? 0f) < float.Epsilon && Math.Abs(MinValue ?? 0f) < float.Epsilon && values.Count == 1 && values[0] == 0)
			{
				yield return ColorSelector.GetMiddleValue();
				yield break;
			}

			foreach (var value in values)
			{
				yield return value.HasValue ? ColorSelector.GetColorForValue(NormalizeValue(value.Value, isStartFrom0), hasReferenceValue) : Constants.DefaultPipeColor;
			}
		}

		private void SetColors(bool hasReferenceValue, bool isStartFrom0)
		{
			Colors = Values.ToDictionary(value => value.Key, value => GetColor(value.Value, hasReferenceValue, isStartFrom0).ToList());

			MaxColor = new Dictionary<int, Color>();
			foreach (var key in Values.Keys)
			{
				// A group whose values are all null has no maximum, so it gets no entry in
				// MaxColor.
				var maxValue = Values[key].ToList().Max();
				if (maxValue != null)
					MaxColor.Add(key, ColorSelector.GetColorForValue(NormalizeValue(maxValue.Value, isStartFrom0), hasReferenceValue));
			}
		}

		/// <summary>
		/// For example, MaxValue 50 with lower bound 10 puts 30 at (30 - 10) / 40 = 0.5. A zero or
		/// negative span gives 1, and both ends at zero give 0.
		/// </summary>
		private double NormalizeValue(double value, double minValue)
		{
			if (Math.Abs(MaxValue ?? 0f) < double.Epsilon && Math.Abs(minValue) < double.Epsilon) return 0;
			if ((MaxValue ?? 0f) - minValue < double.Epsilon) return 1;
			if ((MaxValue ?? 0f) - minValue < double.Epsilon) return 1;
			return (value - minValue) / ((MaxValue ?? 0f) - minValue);
		}

		private double NormalizeValue(double value, bool isStartFrom0)
		{
			// With isStartFrom0, 30 of 50 gives 0.6. Otherwise the lower bound is MinValue, and a
			// value below MinValue becomes its own bound and normalises to 0.
			return NormalizeValue(value, isStartFrom0
				? 0
				: Math.Min(value, MinValue ?? 0f));
		}

		private void SetMinMax()
		{
			// Max and Min over nullable doubles skip nulls and give null for an empty set, and
			// NormalizeValue reads a null as 0.
			var allValues = Values.SelectMany(v => v.Value).ToList();
			MaxValue = allValues.Max();
			MinValue = allValues.Min();
		}
	}
}
