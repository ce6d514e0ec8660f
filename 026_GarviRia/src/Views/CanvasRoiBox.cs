/*
 * Describes a region-of-interest box on the canvas by its top-left corner, size, optional point
 * list and kind, plus the uids of the elements that draw and grab its four edges and its
 * rectangle.
 */
using System.Collections.Generic;
using System.Windows;

namespace GarviRia.Views
{
    public class CanvasRoiBox
    {
        public float Top { get; set; }
        public float Left { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        public IList<Point> Points { get; set; }
        public CanvasRoiBoxType RoiType { get; set; }

        public string TopLineGrabUid { get; set; }
        public string TopLineDrawUid { get; set; }
        public string BottomLineGrabUid { get; set; }
        public string BottomLineDrawUid { get; set; }
        public string LeftLineGrabUid { get; set; }
        public string LeftLineDrawUid { get; set; }
        public string RightLineGrabUid { get; set; }
        public string RightLineDrawUid { get; set; }
        public string RectangleDrawUid { get; set; }

        /// <summary>
        /// A new box starts at (50, 50) with a size of 300 by 300 and the Roi kind, while Points
        /// stays null until it is assigned.
        /// </summary>
        public CanvasRoiBox()
        {
            Top = 50f;
            Left = 50f;
            Width = 300f;
            Height = 300f;
            RoiType = CanvasRoiBoxType.Roi;
        }
    }
}
