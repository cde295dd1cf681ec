/*
 * Composes label icons into one transparent bitmap, stacking each icon 16 units below the previous
 * one. The size is scaled by the screen DPI ratio, which is read once for the whole process.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using IxviLin.Common.UI;
using IxviLin.Common.Visualisation3d.Eyeshot.Utils;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    internal class ImageLabelFactory
    {
        private readonly ImageResourceReader _resourceReader = new ImageResourceReader();
        private const int _imageHeight_ = 32;
        private const int _imageWidth_ = 32;
        private const int _verticalStack_ = 16;
        private static readonly double _dpiRatio;

        static ImageLabelFactory()
        {
            _dpiRatio = DpiHelper.GetDpiRatio();
        }

        public Bitmap Create(List<string> iconSet)
        {
            // Duplicate icon names are removed before loading, so each icon is drawn only once.
            var images = iconSet.Distinct().Select(i => _resourceReader.GetImage(i)).ToList();

            if (images.Count > 0)
            {
                // The canvas is 32 wide and 32 + (n-1)*16 tall, both times the DPI ratio. For
                // three icons at ratio 1.5, it is 48 by 96, with icons at y 0, 24 and 48.
                Bitmap bitmap = new Bitmap((int)(_imageWidth_ * _dpiRatio), (int)(((_imageHeight_ + (images.Count - 1) * _verticalStack_)) * _dpiRatio));
                int y = 0;

                using (Graphics graphics = Graphics.FromImage(bitmap))
                {
                    graphics.Clear(Color.Transparent);
                    foreach (Bitmap image in images)
                    {
                        graphics.DrawImage(image, 0, y);
                        y += (int)(_verticalStack_ * _dpiRatio);
                    }
                }

                return bitmap;

            }

            // An empty icon set yields null instead of a blank bitmap.
            return null;
        }
    }
}
