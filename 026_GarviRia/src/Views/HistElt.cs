using System.Windows;
using System.Windows.Media;

// helper class to hold data for a particular histogram color element
namespace GarviRia.Views
{
    /// <summary>
    /// Holds one colour's histogram and starts hidden, with eltNo -1 and a fully transparent
    /// colour.
    /// </summary>
    public class HistElt
    {
        public bool bShow;
        public int eltNo;
        public System.Collections.Generic.List<double> data;
        private Color color;

        public HistElt()
        {
            bShow = false;
            eltNo = -1;
            this.color = Color.FromArgb(0, 0, 0, 0);
            // Built from a zeroed array so all 256 bins exist and can be written by index without
            // Add.
            this.data = new System.Collections.Generic.List<double>(new double[256]);

        }
    }

    // for helping in calculating red/green/blue/gray values of pixels in bitmaps
    internal class countHolder
    {
        public double[] bytecounts;

        public countHolder()
        {
            // One count for each byte value, 0 to 255.
            bytecounts = new double[256];
        }
    }
}
