/*
 * Prints a snapshot of the 3D viewport onto a GDI+ Graphics surface: the data description as a
 * title at the top left, a project title at the top right, and the viewport rendered at four times
 * the printable size, then scaled down to fit below the title. When the coloring data has a table,
 * it also draws a vertical colour gradient legend with numeric labels at the left edge.
 * AddViewPortImage drives the layout. It first probes rendering and strips the labels that make it
 * overflow, then places the picture and calls AddLegend, which calls AddAxisLabels with the
 * image's top as the legend's top.
 */
using IxviLin.Common.Core.Utils;
using IxviLin.Common.Utils;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Extensions;
using IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.ViewModels;
using IxviLin.DataVisualisation.Visualisation3dUC.Extensions;
using IxviLin.HardwareKey.Utility;
using devDept.Eyeshot;
using devDept.Eyeshot.Labels;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Math = System.Math;
using ObjectCopier = IxviLin.Common.Core.Utils.ObjectCopier;
using Size = System.Drawing.Size;
using Point = System.Drawing.Point;
using Brushes = System.Drawing.Brushes;
using FontStyle = System.Drawing.FontStyle;

namespace IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel
{
    internal class PipelineExporter : IDisposable
    {
        public const int Margin = 10;
        /// <summary>
        /// Pixel size of the gradient legend bitmap; the rectangle drawn into it repeats 13 by 500
        /// as literals, so both must change together.
        /// </summary>
        private const int _legendHeight_ = 500;
        private const int _legendWidth_ = 13;
        private readonly ConfigurationVm _settingsVm;
        private readonly DataDescription _info;
        private readonly string _projectName;
        private readonly Font _titleFont = new Font("Palatino Linotype", 16, FontStyle.Bold | FontStyle.Italic, GraphicsUnit.Pixel);

        private readonly Font _legendFont = new Font(Constants.CommonFont, 6, FontStyle.Regular, GraphicsUnit.Point);
        /// <summary>
        /// Vertical offset added to every legend label; only the three-argument AddViewPortImage
        /// sets it, and the value stays for later calls of the two-argument overload.
        /// </summary>
        private int _textPositionCorrection;

        public PipelineExporter(ConfigurationVm settingsVm, DataDescription info, string projectName)
        {
            _settingsVm = settingsVm;
            _info = info;
            _projectName = projectName;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Frees the two GDI+ fonts only on an explicit Dispose; with disposing false nothing is
        /// released.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (_titleFont != null) _titleFont.Dispose();
                if (_legendFont != null) _legendFont.Dispose();
            }
        }

        private void AddLegend(Graphics graphics, float yPosition)
        {
            // Renders the ColorGraph's vertical gradient brush with WPF at 96 DPI, encodes it as
            // BMP in memory and reloads it as a GDI+ Bitmap so it can be drawn on the
            // System.Drawing surface.
            var rtb = new RenderTargetBitmap(_legendWidth_, _legendHeight_, 96, 96, PixelFormats.Default);
            var dv = new DrawingVisual();

            DrawingContext ctx = dv.RenderOpen();
            ctx.DrawRectangle(_settingsVm.ColorGraph.GradientVerticalBrush, null, new Rect(new System.Windows.Size(13, 500)));
            ctx.Close();
            rtb.Render(dv);
            var stream = new MemoryStream();
            var encoder = new BmpBitmapEncoder();
            encoder.Frames.Add(BitmapFrame.Create(rtb));
            encoder.Save(stream);

            // The legend's top is the viewport image's top, and the labels are placed from the
            // same y.
            int y = (int)yPosition;
            graphics.DrawImage(new Bitmap(stream), new Point(Margin, y));
            AddAxisLabels(graphics, y, _legendHeight_);
        }

        private void AddAxisLabels(Graphics graphics, int graphStart, int legendHeight)
        {
            double min = _settingsVm.ColorGraph.GraphBoundaries.InitialMinValue;
            double max = _settingsVm.ColorGraph.GraphBoundaries.InitialMaxValue;
            double range = max - min;

            // With a zero range the step search and the value-to-pixel scale have no meaning, so
            // no labels are drawn.
            if (Math.Abs(range) < float.Epsilon) return;

            // Finds a power-of-ten step: while the range is below 10 it is multiplied by 10 and
            // count drops, so power is count times the decade of the scaled value. For range 250,
            // value stays 250, count is 1, power 2 and step 100; for range 0.5, value becomes 50,
            // count -1, power -1 and step 0.1.
            double value = range;
            int count = 1;
            while (value < 10)
            {
                count--;
                value *= 10;
            }

            int power = count * (int)Math.Log10(value);
            double step = Math.Pow(10, power);
            int numberOfSteps = Math.Max((int)(range / step), 1);
            // Halves the step until there are at least three intervals; range 250 starts with 2
            // steps of 100 and ends with 4 steps of 50.
            while (numberOfSteps < 3)
            {
                numberOfSteps *= 2;
                step /= 2;
            }

            // Ticks are whole multiples of step from the first one at or above min up to max; min
            // 0, max 250 and step 50 give 0, 50, 100, 150, 200 and 250, and the Where below drops
            // any value outside min to max.
            int start = (int)Math.Ceiling(min / step);
            IEnumerable<double> items = Enumerable.Range(start, (int)Math.Floor((max - start * step) / step) + 1).Select(i => i * step);

            // Half a text line's height, subtracted so each label is centred on its tick rather
            // than hanging below it.
            int textHeightAdjustment = (int)graphics.MeasureString("fake", _legendFont).Height / 2;
            items.Where(v => v <= max && v >= min).Each((v, i) =>
            {
                // Maps a value linearly to pixels: min lands at the legend's bottom (graphStart
                // plus legendHeight) and max at its top, both raised by half the text height and
                // moved by the stored correction; x 28 lies just right of the 13-pixel legend
                // drawn at Margin 10.
                graphics.DrawString(v.FormatWithE(max), _legendFont, Brushes.Black, 28, (float)(graphStart + _textPositionCorrection + (legendHeight - textHeightAdjustment) + legendHeight / range * min - legendHeight / range * v));
            });
        }

        public void AddViewPortImage(Graphics graphics, Rectangle printable, int textCorrection)
        {
            _textPositionCorrection = textCorrection;
            AddViewPortImage(graphics, printable);
        }

        public void AddViewPortImage(Graphics graphics, Rectangle printable)
        {
            // Reserves 33 pixels at the left for the gradient and its labels, and only when the
            // coloring data has a table.
            int legendWidth = 33;
            if (!_settingsVm.Pipeline.Coloring.ColoringData.Description.HasTable) legendWidth = 0;

            int titleHeight = (int)graphics.MeasureString(_info.ToString(), _titleFont).Height;
            // Space left for the picture after a 10-pixel margin on each side, the legend strip
            // and the title line.
            var imgDestBounds = new RectangleF(0, 0, printable.Width - 20 - legendWidth, printable.Height - 20 - titleHeight);
            ObjectCopier.CloneList(_settingsVm.ViewportLayout.Labels.ToList());

            // Runs before the real render so that labels which overflow the renderer are removed
            // first.
            FixBitmapGenerationIssues();

            // Renders at four times the printable size so the image stays sharp after downscaling;
            // the HighQualityBicubic mode set below applies to that downscale.
            Bitmap img = _settingsVm.ViewportLayout.RenderToBitmap(new Size(printable.Width * 4, printable.Height * 4), false, true);

            Size imgSize;
            ScaleImageSizeToPrintRect(imgDestBounds, img.Size, out imgSize);

            graphics.DrawString(_info.ToString(), _titleFont, Brushes.Black, 10, 10);
            // Right-aligns the project title Margin pixels from the printable width, at the same y
            // of 10 as the data title.
            graphics.DrawString(ProjectNameTitle(), _titleFont, Brushes.Black, printable.Width - (int)graphics.MeasureString(ProjectNameTitle(), _titleFont).Width - Margin, 10);

            // Centres the scaled image in the free area, then shifts it past the legend strip, the
            // title and the 10-pixel margin.
            float imgX = (imgDestBounds.Size.Width - imgSize.Width) / 2 + legendWidth + 10;
            float imgY = (imgDestBounds.Size.Height - imgSize.Height) / 2 + titleHeight + 10;

            graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;

            graphics.DrawImage(img, imgX, imgY, imgSize.Width, imgSize.Height);

            // The legend's top follows imgY, so when the image is centred lower, the legend moves
            // down with it.
            if (_settingsVm.Pipeline.Coloring.ColoringData.Description.HasTable) AddLegend(graphics, imgY);
        }

        private void FixBitmapGenerationIssues()
        {
            try
            {
                // Throwaway render, used only to find out whether rendering throws
                // OverflowException.
                _settingsVm.ViewportLayout.RenderToBitmap(1);
            }
            catch (OverflowException)
            {
                EventLogger.LogError("OverflowException in IxviLin.DataVisualisation.Visualisation3dUC.ControlPanel.PipelineExporter.FixBitmapGenerationIssues()", "V");
                // Keeps only labels whose on-screen X is not near int.MinValue, clears the
                // layout's labels, passes the kept ones through
                // ViewPortHelper.EyeshotBug7092Workaround and adds them back.
                var newLabels = ObjectCopier.CloneList(_settingsVm.ViewportLayout.Labels.Where(l => l.OnScreenPosition.X > int.MinValue + 10).ToList());
                _settingsVm.ViewportLayout.Labels.Clear();
                ViewPortHelper.EyeshotBug7092Workaround(newLabels);
                _settingsVm.ViewportLayout.Labels.AddRange(newLabels);
            }
        }

        private static void ScaleImageSizeToPrintRect(RectangleF printRect, Size imageSize, out Size scaledSize)
        {
            // Fits by width first and shrinks again if the height still overflows, keeping the
            // aspect ratio. For an 800 by 500 area and a 3200 by 2400 image, scale 0.25 gives 800
            // by 600, which is too tall, so a second scale of 500/600 gives 666 by 500 after
            // truncation.
            float scale = printRect.Width / imageSize.Width;
            float scaledWidth = imageSize.Width * scale;
            float scaledHeight = imageSize.Height * scale;
            if (scaledHeight > printRect.Height)
            {
                scale = printRect.Height / scaledHeight;
                scaledWidth *= scale;
                scaledHeight *= scale;
            }
            scaledSize = new Size((int)scaledWidth, (int)scaledHeight);
        }

        private string ProjectNameTitle()
        {
            return string.Format("IxviLin: [{0}]: '{1}'", InstanceContainer.KeyModule.ClientDescription(), _projectName);
        }
    }
}
