/*
 * Flattens an image's transparency onto a solid background colour and writes the result as a
 * 24-bit BMP with a GUID-based name in the temp folder. It returns that path, and the caller owns
 * the file.
 */
using System;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;

namespace Foundation
{
    public class ImageUtils
    {
        public static string FlattenAlpha(string inputImageFile, Color backgroundColor)
        {
            if (!File.Exists(inputImageFile))
            {
                throw new ArgumentException("Input file not found.");
            }

            string outputFile;
            using (Image inputImage = Image.FromFile(inputImageFile))
            using (Bitmap bitmap = new Bitmap(inputImage.Width, inputImage.Height, PixelFormat.Format24bppRgb))
            {
                // Matching the source resolution makes DrawImageUnscaled draw at the same pixel
                // size, and clearing first gives transparent pixels the background colour.
                bitmap.SetResolution(inputImage.HorizontalResolution, inputImage.VerticalResolution);
                using (Graphics g = Graphics.FromImage(bitmap))
                {
                    g.Clear(backgroundColor);
                    g.DrawImageUnscaled(inputImage, 0, 0);
                }
                outputFile = GetRandomTempImageFile("bmp");
                bitmap.Save(outputFile, ImageFormat.Bmp);
            }

            return outputFile;
        }

        private static string GetRandomTempImageFile(String extension)
        {
            string tempLogoFile = String.Format("{0}logo{1}.{2}", Path.GetTempPath(), Guid.NewGuid(), extension);

            // ensure unique and non-existent file name
            if (!File.Exists(tempLogoFile))
                return tempLogoFile;

            // Retries with a fresh GUID on the rare name collision.
            return GetRandomTempImageFile(extension);
        }
    }
}
