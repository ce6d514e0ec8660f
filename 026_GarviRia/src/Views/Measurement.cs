/*
 * Stores one measurement drawn on the image: its kind, its name, its defining points, the
 * calibration it uses, and uids that link it to canvas grab handles, drawn shapes and labels. The
 * public constructors give each uid list four empty slots. ListDisplay turns the pixel geometry
 * into a labelled value: it divides by the calibration's pixels-per-unit, rounds to that
 * calibration's significant figures, and picks radius, diameter, perimeter or area from
 * application-wide style settings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;

namespace GarviRia.Views
{
    public class Measurement
    {
        #region Properties

        /// <summary>
        /// Only the angle display reads this: true rounds to one decimal place instead of three.
        /// </summary>
        public bool IsAutoMeasurement = false;
        public List<string> GrabUid { get; set; }
        public List<string> SecondaryGrabUid { get; set; }
        public string DrawUid { get; set; }
        public string SecondaryDrawUid { get; set; }
        public List<string> LabelUid { get; set; }
        public List<string> LabelLineUid { get; set; }
        public Point StartPosition { get; set; }
        public Point EndPosition { get; set; }
        public string Name { get; set; }
        public MeasurementType Type { get; set; }
        public List<Point> Points { get; set; }
        /// <summary>
        /// Holds one inner list per handle slot, and the public constructors add four empty ones.
        /// </summary>
        public List<List<string>> HandleUids { get; set; }
        /// <summary>
        /// ListDisplay reads this for every kind it formats except Angle, so it must be set before
        /// the label is requested.
        /// </summary>
        public Calibration ActiveCalibration { get; set; }
        public Point LabelOrigin { get; set; }
        public Point LabelOffset { get; set; }
        #endregion

        /// <summary>
        /// This leaves every list null, including HandleUids, because PopulateLists is not called
        /// here.
        /// </summary>
        private Measurement()
        {
        }

        /// <summary>
        /// StartPosition and EndPosition keep their default (0,0) until they are set.
        /// </summary>
        public Measurement(string name, MeasurementType type)
        {
            HandleUids = new List<List<string>>();
            Name = name;
            Type = type;
            PopulateLists();
        }

        public Measurement(Point startPosition, string name, MeasurementType type)
        {
            HandleUids = new List<List<string>>();
            StartPosition = startPosition;
            Name = name;
            Type = type;
            PopulateLists();
        }

        /// <summary>
        /// For a rectangle, Points gets the four corners in the order start, (end.X, start.Y), end,
        /// (start.X, end.Y). For example, start (10,20) and end (40,60) give (10,20), (40,20),
        /// (40,60), (10,60). Other kinds leave Points null.
        /// </summary>
        public Measurement(Point startPosition, Point endPosition, string name, MeasurementType type)
        {
            HandleUids = new List<List<string>>();
            StartPosition = startPosition;
            EndPosition = endPosition;
            Name = name;
            Type = type;
            PopulateLists();

            if (type == MeasurementType.Rectangle)
            {
                Points = new List<Point>();
                Points.Add(new Point(StartPosition.X, StartPosition.Y));
                Points.Add(new Point(EndPosition.X, StartPosition.Y));
                Points.Add(new Point(EndPosition.X, EndPosition.Y));
                Points.Add(new Point(StartPosition.X, EndPosition.Y));
            }
        }
        /// <summary>
        /// HandleUids must already exist because this method appends to it. Afterwards each of the
        /// five lists holds exactly four entries, with empty strings in the string lists.
        /// </summary>
        private void PopulateLists()
        {
            GrabUid = new List<string>();
            SecondaryGrabUid = new List<string>();
            LabelUid = new List<string>();
            LabelLineUid = new List<string>();
            for (int i = 0; i < 4; i++)
            {
                GrabUid.Add(string.Empty);
                SecondaryGrabUid.Add(string.Empty);
                LabelUid.Add(string.Empty);
                LabelLineUid.Add(string.Empty);
                HandleUids.Add(new List<string>());
            }
        }
        /// <summary>
        /// The first branch whose Type matches returns text shaped as "Name (value units)", and a
        /// kind with no branch falls through to the plain "Measurement".
        /// </summary>
        public string ListDisplay
        {
            get
            {
                if (Type == MeasurementType.Calibration)
                {
                    // A calibration mark scales the start point's X and Y separately, so it shows
                    // a coordinate pair rather than a length.
                    return Name + " (" + Metrology.RoundToSignifigantFigures(((StartPosition.X / ActiveCalibration.PixelsPerUnit)).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + "," +
                        Metrology.RoundToSignifigantFigures(((StartPosition.Y / ActiveCalibration.PixelsPerUnit)).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                }
                if (Type == MeasurementType.Line)
                {
                    // The value is the straight-line distance between the ends. For example, an
                    // offset of (3,4) is 5 pixels, which is 2.5 units at 2 pixels per unit before
                    // rounding.
                    return Name + " (" + Metrology.RoundToSignifigantFigures(((Point.Subtract(StartPosition, EndPosition).Length / ActiveCalibration.PixelsPerUnit)).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                }
                if (Type == MeasurementType.CircleRadius)
                {
                    // Here the two points span a radius, so the scaled distance is used as the
                    // radius directly.
                    double radius = ((Point.Subtract(StartPosition, EndPosition).Length / ActiveCalibration.PixelsPerUnit));
                    double area = Math.PI * radius * radius;
                    double diameter = radius * 2;
                    double perimeter = Math.PI * 2 * radius;
                    // The app-wide style picks the quantity to show. Any style other than radius,
                    // diameter or perimeter falls through to area, which gets a squared unit
                    // suffix.
                    if (((App)Application.Current).CircleMeasurementStyle == Metrology.MeasurementStyle.radius)
                        return Name + " (" + Metrology.RoundToSignifigantFigures((radius).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    else if (((App)Application.Current).CircleMeasurementStyle == Metrology.MeasurementStyle.diameter)
                        return Name + " (" + Metrology.RoundToSignifigantFigures((diameter).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    else if (((App)Application.Current).CircleMeasurementStyle == Metrology.MeasurementStyle.perimeter)
                        return Name + " (" + Metrology.RoundToSignifigantFigures((perimeter).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    else
                        return Name + " (" + Metrology.RoundToSignifigantFigures((area).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + "²)";
                }
                if (Type == MeasurementType.CircleDiameter)
                {
                    // Here the points span a diameter, so the pixel distance is divided by twice
                    // the scale. For example, 100 pixels at 2 pixels per unit gives a radius of
                    // 25.
                    double radius = Point.Subtract(StartPosition, EndPosition).Length / (ActiveCalibration.PixelsPerUnit * 2);
                    double area = Math.PI * radius * radius;
                    double diameter = radius * 2;
                    double perimeter = Math.PI * 2 * radius;
                    if (((App)Application.Current).CircleMeasurementStyle == Metrology.MeasurementStyle.radius)
                        return Name + " (" + Metrology.RoundToSignifigantFigures((radius).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    else if (((App)Application.Current).CircleMeasurementStyle == Metrology.MeasurementStyle.diameter)
                        return Name + " (" + Metrology.RoundToSignifigantFigures((diameter).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    else if (((App)Application.Current).CircleMeasurementStyle == Metrology.MeasurementStyle.perimeter)
                        return Name + " (" + Metrology.RoundToSignifigantFigures((perimeter).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    else
                        return Name + " (" + Metrology.RoundToSignifigantFigures((area).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + "²)";
                }
                if (Type == MeasurementType.CircleThreePoint)
                {
                    double radius = 0;
                    System.Windows.Point center = new System.Windows.Point();
                    // Points needs at least three entries. Only the pixel radius is used, and the
                    // next line scales it; the computed center is ignored.
                    Preview.CircleFromThreePoints(Points[0], Points[1], Points[2], out center, out radius);

                    radius /= ActiveCalibration.PixelsPerUnit;
                    double area = Math.PI * radius * radius;
                    double diameter = radius * 2;
                    double perimeter = Math.PI * 2 * radius;
                    if (((App)Application.Current).CircleMeasurementStyle == Metrology.MeasurementStyle.radius)
                        return Name + " (" + Metrology.RoundToSignifigantFigures((radius).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    else if (((App)Application.Current).CircleMeasurementStyle == Metrology.MeasurementStyle.diameter)
                        return Name + " (" + Metrology.RoundToSignifigantFigures((diameter).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    else if (((App)Application.Current).CircleMeasurementStyle == Metrology.MeasurementStyle.perimeter)
                        return Name + " (" + Metrology.RoundToSignifigantFigures((perimeter).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    else
                        return Name + " (" + Metrology.RoundToSignifigantFigures((area).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + "²)";
                }
                if (Type == MeasurementType.Rectangle)
                {
                    // Width comes from corners 0 and 2 and height from corners 1 and 3, which
                    // matches the corner order built by the four-argument constructor. For
                    // example, corners (10,20), (40,20), (40,60), (10,60) at 1 pixel per unit give
                    // width 30 and height 40, so the area is 1200 and the perimeter is 140.
                    double width = Math.Abs(Points[0].X - Points[2].X) / ActiveCalibration.PixelsPerUnit;
                    double height = Math.Abs(Points[1].Y - Points[3].Y) / ActiveCalibration.PixelsPerUnit;
                    if (((App)Application.Current).RectangleMeasurementStyle == Metrology.MeasurementStyle.perimeter)
                        return Name + " (" + Metrology.RoundToSignifigantFigures(((width + width + height + height)).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    else
                        return Name + " (" + Metrology.RoundToSignifigantFigures((width * height).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + "²)";
                }
                if (Type == MeasurementType.Polyline)
                {
                    double length = 0;
                    // This sums consecutive segment lengths without closing the path, so fewer
                    // than two points give zero.
                    for (int i = 1; i < Points.Count; i++)
                    {
                        length += Point.Subtract(Points[i], Points[i - 1]).Length;
                    }
                    return Name + " (" + Metrology.RoundToSignifigantFigures(((length / ActiveCalibration.PixelsPerUnit)).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                }
                if (Type == MeasurementType.Polygon)
                {
                    double ppu = ActiveCalibration.PixelsPerUnit;
                    // The first point is appended to a copy, which closes the ring without
                    // changing Points. Points must not be empty, or points[0] throws.
                    List<Point> points = new List<Point>(Points);
                    points.Add(points[0]);
                    // This adds (x2 - x1) * (y2 + y1) over each edge, halves the total and takes
                    // its absolute value, so vertex winding does not matter. The coordinates are
                    // scaled first, so the result is already in square units. For example, the
                    // square (0,0), (1,0), (1,1), (0,1) gives edge terms 0, 0, -2 and 0, so the
                    // area is |-2 / 2| = 1.
                    double area = Math.Abs(points.Take(points.Count - 1).Select((p, i) => ((points[i + 1].X / ppu - p.X / ppu) * (points[i + 1].Y / ppu + p.Y / ppu))).Sum() / 2);
                    if (((App)Application.Current).PolygonMeasurementStyle == Metrology.MeasurementStyle.perimeter)
                    {
                        // The perimeter walks the closed copy, so unlike Polyline it includes the
                        // edge back to the first point.
                        double length = 0;
                        for (int i = 1; i < points.Count; i++)
                        {
                            length += Point.Subtract(points[i], points[i - 1]).Length;
                        }
                        return Name + " (" + Metrology.RoundToSignifigantFigures(((length / ActiveCalibration.PixelsPerUnit)).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + ")";
                    }
                    else
                        return Name + " (" + Metrology.RoundToSignifigantFigures((area).ToString(), ActiveCalibration.SignifigantFigures) + ActiveCalibration.Units + "²)";
                }
                if (Type == MeasurementType.Angle)
                {
                    // The angle uses no calibration and is computed from Points[0] through
                    // Points[2], so Points needs at least three entries.
                    double angle = Preview.AngleFromThreePoints(Points[0], Points[1], Points[2]);
                    if (!IsAutoMeasurement)
                        return Name + " (" + Math.Round(angle, 3) + "°)";
                    else
                        return Name + " (" + Math.Round(angle, 1) + "°)";
                }
                return "Measurement";
            }
        }
    }
}
