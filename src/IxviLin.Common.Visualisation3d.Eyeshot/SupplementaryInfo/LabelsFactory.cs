/*
 * Turns a point plus a list of names into Eyeshot labels: a text block and, for some types, an
 * icon image. The text is the names one per line, followed by the extra names in parentheses. Node
 * and Polygon labels give one leader with text, differing only in fill colour; every other type
 * may give a text label and an icon label, depending on the flags passed to CreateLabels. Vertical
 * offsets grow with prevLineCount, so a label can be pushed above the lines of an earlier one. The
 * shorter constructors pass empty parentheses and icon lists and zero offsets.
 */
using devDept.Eyeshot.Labels;
using System.Collections.Generic;
using System.Linq;
using devDept.Geometry;
using devDept.Eyeshot.Entities;
using Microsoft.VisualBasic;
using System;
using System.Drawing;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Eyeshot.Extensions;
using Point3D = IxviLin.Common.Core.Entities.Point3D;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    public class LabelsFactory
    {
        public List<string> Names { get; private set; }
        public List<string> ParenthesesNames { get; private set; }
        public Point3D Point { get; set; }
        public int ElementNumber { get; set; }

        private readonly List<string> _iconSet;
        private readonly LabelType _type;
        private readonly int _offsetX;
        private readonly int _offsetY;       
        /// <summary>
        /// Base, single line and extra per line heights used to work out vertical label offsets.
        /// </summary>
        private const int _baseHeigth_ = 10;
        private const float _singleTextLineHeight_ = 14.6f;
        private const float _multipleTextLineDeltaHeight_ = 12.0f;
        private readonly ImageLabelFactory _imageLabelfactory = new ImageLabelFactory();
        private static readonly Font _labelFont = new Font(Core.Constants.CommonFont, 8);
        private readonly Color _labelFontColor = Color.Black;

        public LabelsFactory(Point3D point, List<string> names, LabelType type) : this(point, names, type, 0, 0)
        {
        }

        public LabelsFactory(Point3D point, List<string> names, LabelType type, int offsetX, int offsetY) : this(point, names, new List<string>(), type, new List<string>(), offsetX, offsetY)
        {
        }

        public LabelsFactory(Point3D point, List<string> names, List<string> parentheses, LabelType type, List<string> iconSet, int offsetX, int offsetY)
        {
            _type = type;
            _iconSet = iconSet;
            _offsetX = offsetX;
            _offsetY = offsetY;


            Names = names;
            // Extra names that already appear in names are removed so none is shown twice: names
            // [A, B] with parentheses [B, C] leave ParenthesesNames [C].
            parentheses = parentheses.Where(s => !names.Contains(s)).ToList();
            ParenthesesNames = parentheses;


            Point = point;

            // Starts at zero; only code outside this class sets a real element number.
            ElementNumber = 0;
        }

        /// <summary>
        /// Ensures the label is drawn without the leader line necessarely when 
        /// the record covers more than one ident
        /// </summary>
        public bool CoversMultipleIdents {
            get
            {
                // False for null or a single name, true only for two or more names.
                return Names != null && Names.Count > 1;
            }
        }

        /// <summary>
        /// Part of the canvas drawing distribution
        /// </summary>
        internal IEnumerable<Label> CreateLabels()
        {
            // Defaults: no earlier lines, no text for types other than Node and Polygon, and a
            // leader line on the icon.
            return CreateLabels(0, false, true);
        }

        internal IEnumerable<Label> CreateLabels(int prevLineCount, bool addTextToImage, bool addLeaderLine)
        {
            var text = GetJointIdentNames();
            if (_type == LabelType.Node)
            {
                // Offset is 24.6 for zero or one earlier line; each line beyond the first adds 12,
                // so prevLineCount 3 gives 14.6 + 10 + 24 = 48.6.
                float offY = _singleTextLineHeight_ + _baseHeigth_ + (prevLineCount < 2 ? 0 : (prevLineCount - 1) * _multipleTextLineDeltaHeight_);
                yield return new LeaderAndText(Point.ToEyeshotPoint(), text, _labelFont, _labelFontColor, new Vector2D(_offsetX, offY + _offsetY)) { FillColor = Core.Constants.DefaultLabelColor };
            }
            else if (_type == LabelType.Polygon)
            {
                float offY = _singleTextLineHeight_ + _baseHeigth_ + (prevLineCount < 2 ? 0 : (prevLineCount - 1) * _multipleTextLineDeltaHeight_);
                yield return new LeaderAndText(Point.ToEyeshotPoint(), text, _labelFont, _labelFontColor, new Vector2D(_offsetX, offY + _offsetY)) { FillColor = Core.Constants.PolygonLabelColor };
            }
            else
            {
                // A text label is made only when there is text and the caller asked for it.
                if (!string.IsNullOrEmpty(text) & addTextToImage)
                {
                    if (addLeaderLine)
                    {
                        // Clearing the flag makes the icon that follows go out without a leader,
                        // so one call draws at most one leader line.
                        addLeaderLine = false;
                        yield return new LeaderAndText(Point.ToEyeshotPoint(), text, _labelFont, _labelFontColor, new Vector2D(_offsetX, _baseHeigth_ + _offsetY)) { FillColor = Core.Constants.NodeLabelColor };
                    }
                    else
                    {
                        yield return new LeaderAndTextWithoutLeader(Point.ToEyeshotPoint(), text, _labelFont, _labelFontColor, new Vector2D(_offsetX, _baseHeigth_ + _offsetY)) { FillColor = Core.Constants.NodeLabelColor };
                    }
                }
                if (_iconSet.Count > 0)
                {
                    // Icons sit on a 26.6 base with the same per line growth: prevLineCount 3
                    // gives 50.6.
                    float offY = 26.6f + (prevLineCount < 2 ? 0 : (prevLineCount - 1) * _multipleTextLineDeltaHeight_);
                    if (addLeaderLine)
                    {
                        yield return new LeaderAndImage(Point.ToEyeshotPoint(), _imageLabelfactory.Create(_iconSet), Color.Yellow, new Vector2D(_offsetX, offY + _offsetY));
                    }
                    else
                    {
                        // Without a leader the image background is yellow with zero alpha, so it
                        // is fully transparent.
                        yield return new LeaderAndImageWithoutLeader(Point.ToEyeshotPoint(), _imageLabelfactory.Create(_iconSet), Color.FromArgb(0, Color.Yellow), new Vector2D(_offsetX, offY + _offsetY));
                    }
                }
            }
        }

        internal IEnumerable<Label> CreateMiddleElementLabel()
        {
            // Ignores the configured offsets and type; always a selectable light green text label
            // just above the point.
            yield return new LeaderAndText(Point.ToEyeshotPoint(), GetJointIdentNames(), _labelFont, _labelFontColor, new Vector2D(0, _baseHeigth_)) { FillColor = Color.LightGreen, Selectable = true };
        }

        /// <summary>
        /// Gets all names concatenated with newline char
        /// </summary>
        /// <returns></returns>
        private string GetJointIdentNames()
        {
            // Names [A, B] and ParenthesesNames [C] give "A\nB\n(C)".
            var result = Strings.Join(Names.ToArray(), "\n");
            if (ParenthesesNames.Count > 0)
            {
                var vals = ParenthesesNames.ToArray();
                vals = vals.Select(s => "(" + s + ")").ToArray();
                result = result + "\n" + Strings.Join(vals, "\n");
            }
            return result;
        }
    }
}
