using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;

namespace BRILAVEL.GENNECT.One.Gui.Winforms
{
    /// <summary>
    /// Images embedded in this assembly (files under Resources/ built as EmbeddedResource).
    /// </summary>
    public static class ImageIconUtility
    {
        /// <summary>
        /// Gets the embedded image whose manifest name ends with the file name, or null.
        /// </summary>
        public static Image GetEmbeddedImage(string fileName)
        {
            Assembly assembly = typeof(ImageIconUtility).Assembly;
            string name = assembly.GetManifestResourceNames()
                .FirstOrDefault(x => x.EndsWith("." + fileName, StringComparison.OrdinalIgnoreCase));
            if (name == null)
            {
                return null;
            }
            using (Stream stream = assembly.GetManifestResourceStream(name))
            {
                // Bitmap needs its stream while it lives, so the image is copied.
                using (Image image = Image.FromStream(stream))
                {
                    return new Bitmap(image);
                }
            }
        }
    }
}
