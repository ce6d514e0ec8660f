/*
 * Checks that VirtualCamera loads an image file flipped top to bottom. The test writes a 3×2
 * bitmap with two marked corner pixels to a uniquely named temporary file, then reads the camera's
 * DisplayBitmap back.
 */
using System.Drawing;
using System.IO;
using Xunit;

namespace GarviRia.Tests
{
    public class VirtualCameraTests
    {
        [Fact]
        public void AnImportedBitmap_IsLoadedTurnedUpsideDown()
        {
            // A fresh GUID in the name keeps repeated or parallel runs from sharing one file.
            string file = Path.Combine(Path.GetTempPath(), "garviria-virtual-" + System.Guid.NewGuid().ToString("N") + ".bmp");
            using (var bmp = new Bitmap(3, 2))
            {
                bmp.SetPixel(0, 0, Color.Red);
                bmp.SetPixel(2, 1, Color.Blue);
                bmp.Save(file, System.Drawing.Imaging.ImageFormat.Bmp);
            }
            try
            {
                var cam = new VirtualCamera(101, file, "made.bmp");
                // Rotate180FlipX is a flip top to bottom: rows swap, columns stay.
                Assert.Equal(Color.Red.ToArgb(), cam.DisplayBitmap.GetPixel(0, 1).ToArgb());
                Assert.Equal(Color.Blue.ToArgb(), cam.DisplayBitmap.GetPixel(2, 0).ToArgb());
                cam.DisplayBitmap.Dispose();
            }
            finally
            {
                // Runs even when an assertion fails, so the temporary file is always removed.
                File.Delete(file);
            }
        }
    }
}
