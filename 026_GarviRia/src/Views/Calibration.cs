/*
 * Holds one named calibration: a pixels-per-unit scale, its unit label, the end points of the
 * calibration line, and the uids of the canvas elements that draw that line and its handles.
 * SignifigantFigures gives the rounding precision that measurements use when they are displayed.
 */
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.Settings;
using System;
using System.Windows;

namespace GarviRia.Views
{
    [Serializable]
    public class Calibration
    {
        public string Name { get; set; }
        public string Magnification { get; set; }
        public string Units { get; set; }
        public double PixelsPerUnit { get; set; }
        public string UnitsInLine { get; set; }
        public Point StartPosition { get; set; }
        public Point EndPosition { get; set; }
        public string LineGrabUid { get; set; }
        public string LineDrawUid { get; set; }
        public string StartPositionGrabUid { get; set; }
        public string StartPositionDrawUid { get; set; }
        public string EndPositionGrabUid { get; set; }
        public string EndPositionDrawUid { get; set; }

        public int SignifigantFigures
        {
            get
            {
                // If any one of these three tests fails, zero figures are returned; otherwise the
                // count is taken from the text of UnitsInLine.
                if (Name != Preview.Pixels && Units != " pixels" && UnitsInLine != "100")
                    return Metrology.GetSignifigantFigures(UnitsInLine.ToString(), false);
                else
                    return 0;
            }
        }
    }
}
