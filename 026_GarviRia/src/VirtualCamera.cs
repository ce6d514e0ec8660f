/*
 * Pairs a serial number with a bitmap loaded from a file, its image name and path. The bitmap is
 * flipped vertically once, at construction.
 */
namespace GarviRia
{
    public class VirtualCamera
    {
        public int SerialNumber { get; set; }
        public System.Drawing.Bitmap DisplayBitmap { get; set; }
        public string ImageName { get; set; }

        public string FileName { get; set; }

        public VirtualCamera(int serialNumber, string fileName, string imageName)
        {
            SerialNumber = serialNumber;
            // If the file is missing or not a readable image, this throws and no object is
            // created.
            DisplayBitmap = new System.Drawing.Bitmap(fileName);
            DisplayBitmap.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipX);
            ImageName = imageName;
            FileName = fileName;
        }
    }
}
