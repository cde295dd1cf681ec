/*
 * Maps a number in one interval to a colour by ramping a single RGB channel between the range's
 * end colours, or returns one fixed colour for a constant range. The constructor picks the channel
 * and its direction once. GetColorByValue scales a value to 0–1 for GetColorByNormalizedValue, and
 * IsInInterval lets callers find the range that holds a value.
 */
using System;
using System.Drawing;
using System.Linq;

namespace IxviLin.Common.Visualisation3d.Core.Coloring
{
	public class ColorRange
	{
		public ColorRange(double minVal, double maxVal, Color minColor, Color maxColor)
			: this(minVal, maxVal, minColor, maxColor, false)
		{

		}

		public bool IsConstantColor { get; private set; }

		private readonly Func<Color,byte[]> _toArray = clr => new[]{ clr.R,clr.G,clr.B };

		private readonly int _colorIndex;
		private readonly bool _includeUpperBoundaries;
		private readonly bool _isColorIndexIncreasing;
		public Color MinColor { get; set; }
		public Color MaxColor { get; set; }
		public double MinVal { get; private set; }
		public double MaxVal { get; set; }

		private readonly byte[] _maxColor;
		private readonly byte[] _minColor;

		public Color MiddleColor
		{
			get
			{
				// Integer average per channel: for example, (0,0,255) and (0,255,255) give
				// (0,127,255).
				return Color.FromArgb((MinColor.R+MaxColor.R)/2, (MinColor.G+MaxColor.G)/2, (MinColor.B+MaxColor.B)/2);
			}
		}

		public ColorRange(double minVal, double maxVal, Color minColor, bool includeUpperBoundaries, bool isConstantColor)
			: this(minVal, maxVal, minColor, default(Color), includeUpperBoundaries)
		{
			IsConstantColor = isConstantColor;
		}

		public ColorRange(double minVal, double maxVal, Color minColor, Color maxColor, bool includeUpperBoundaries)
		{
			MinColor = minColor;
			MaxColor = maxColor;
			MinVal = minVal;
			MaxVal = maxVal;
			_includeUpperBoundaries = includeUpperBoundaries;
			_minColor = _toArray(minColor);
			_maxColor = _toArray(maxColor);
			// Only the first channel that differs is ramped, and the other channels keep the
			// minimum colour's values.
			_colorIndex = GetVariantColorIndex();
			_isColorIndexIncreasing = _minColor[_colorIndex] < _maxColor[_colorIndex];
		}

		/// <summary>
		/// A constant range has no upper bound, so every value at or above MinVal belongs to it.
		/// </summary>
		public bool IsInInterval(double value)
		{
			var firstCondition = value >= MinVal;
			if (IsConstantColor)
			{
				return firstCondition;
			}
			var secondCondition = _includeUpperBoundaries ? value <= MaxVal : value < MaxVal;
			return firstCondition && secondCondition;
		}

		public Color GetColorByValue(double value)
		{
			if (IsConstantColor)
			{
				return MinColor;
			}
			var normalized = (value - MinVal) / (MaxVal - MinVal);
			return GetColorByNormalizedValue(normalized);
		}

		public Color GetColorByNormalizedValue(double normalizedValue)
		{
			// The channel spans the full 0–255 scale rather than the end values. For blue to cyan
			// over 0–0.25, the value 0.125 normalises to 0.5 and gives step 127, so the result is
			// (0,127,255). A decreasing channel gets 255 - step instead.
			var step = (int)(normalizedValue * 255);
			var colorIndexFinalValue = (byte)(_isColorIndexIncreasing ? step : 255 - step);
			var finalColorArray = _minColor;
			finalColorArray[_colorIndex] = colorIndexFinalValue;
			return Color.FromArgb(finalColorArray[0], finalColorArray[1], finalColorArray[2]);
		}

		private int GetVariantColorIndex()
		{
			// Falls back to channel 0 when no channel differs between the two colours.
			return _minColor.Select((v, i) => new { value = v, index = i }).FirstOrDefault(minColorArray => _maxColor[minColorArray.index] != minColorArray.value)?.index ?? 0;
		}
	}
}
