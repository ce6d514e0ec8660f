namespace GarviRia
{
    using System.Windows;
    using System.Windows.Controls;

    /// Constrained ROI selection inside a screen
    public class ConstrainROI : ContentControl
    {
        public double imageWidth;
        public Rect boundingBox;
        //user code
        public bool isSS;
        //parameters for resizing
        public float maxwidth;
        public float maxHeight;
        public float ROIminWidth;
        public float ROIminHeight;
        public double offsetY;
        public double offsetX;
        public string id;
    }
}
