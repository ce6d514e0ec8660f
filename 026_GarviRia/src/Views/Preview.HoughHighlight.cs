/*
 * Lets the user pick detected line and circle shapes on the preview's measurement canvases, turns
 * those picks into automatic angle and circle-radius measurements, and handles highlighting,
 * calibration edits, keys and handle presses for existing measurements. A click on a drawn shape
 * finds its segment by matching the shape's Uid against that canvas's GrabUid entry. It toggles
 * the segment in selectedLineSegments or selectedcircleSegments, recolours the visible shape found
 * by DrawUid, and enables or disables the matching Metrology button. GenerateAutoAngle and
 * GenerateAutoCircles then build Measurement objects into measurementList, with LineIntersection
 * and AngleFromThreePoints giving the angle geometry. HighlightMeasurement stores each recoloured
 * shape in a hovered* field, and UnHighlightAllMeasurements only restores a type whose field is
 * set. A handle press captures the mouse and records start positions for the drag.
 */
using PixeLINK;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;

namespace GarviRia.Views

{
    /// <summary>
    /// View class ( part of the MVVM pattern ) for displaying a single camera tab's 
    /// preview window and its associated metadata and controls
    /// </summary>
    /// 

    public partial class Preview : UserControl, INotifyPropertyChanged
    {
        #region EventHandlers



        // Class Methods
        /// <summary>
        /// When clicking on a hough line object in the Image preview window, 
        /// add it to the list of lines that will be used to create an angle when 
        /// the 'Angle' button is clicked.
        /// </summary>
        private void HoughLine_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Every per-canvas array used below (GrabUid, DrawUid, MeasurementCanvases) is indexed
            // by this value, so one segment can have a separate pair of shapes on each canvas.
            int canvasIndex = canvasController.GetCanvasIndex(sender);
            LineSegment selectedLine;
            try
            {
                // The clicked Line is the grab shape; its Uid is compared with each segment's
                // GrabUid for this canvas. First throws when nothing matches, and the catch turns
                // that into an early return.
                selectedLine = this.lineSegments.First(hl => hl.GrabUid[canvasIndex] == (sender as Line).Uid);
            }
            catch 
            {
                // A click that matches no segment leaves the selection, the colours and the Angle
                // button exactly as they were.
                return;
            }
            // Membership is tested by grab Uid, so clicking an already selected line goes to the
            // else branch and deselects it; each click toggles.
            if (!this.selectedLineSegments.Any(hl => hl.GrabUid[canvasIndex] == selectedLine.GrabUid[canvasIndex]))
            {
                selectedLineSegments.Add(selectedLine);
                // The stroke the user sees belongs to a separate child whose Uid is the DrawUid,
                // not the grab shape that got the click. Every child is scanned so that the child
                // gets highlightBrush.
                foreach (UIElement r in MeasurementCanvases[canvasIndex].Children)
                {
                    if (r.Uid.Equals(selectedLine.DrawUid[canvasIndex]))
                    {
                        (r as Line).Stroke = highlightBrush;
                    }
                }
                // Limit selected lines to 2 - remove UI highlight on first element in selectedLine
                if (selectedLineSegments.Count > 2)
                {
                    // Oldest-first eviction: with lines A and B selected, clicking C gives [A, B,
                    // C]. A is repainted with drawBrush and then removed, leaving [B, C], so at
                    // most two lines stay selected.
                    foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                    {
                        if (element.Uid.Equals(selectedLineSegments[0].DrawUid[canvasIndex]))
                        {
                            (element as Line).Stroke = drawBrush;
                        }
                    }
                    // The removal comes after the repaint because element 0 is needed to find the
                    // Uid to unhighlight.
                    selectedLineSegments.RemoveAt(0);
                }
            }
            else
            {
                // Deselecting restores drawBrush on the visible shape, so the colour always shows
                // whether a segment is in the list.
                this.selectedLineSegments.Remove(selectedLine);
                foreach (UIElement r in MeasurementCanvases[canvasIndex].Children)
                {
                    if (r.Uid.Equals(selectedLine.DrawUid[canvasIndex]))
                    {
                        (r as Line).Stroke = drawBrush;
                    }
                }
            }

            // If there are enough lines selected to make an angle, update the UI to make 
            // the 'Select Angle' button enabled to allow an angle to be created.
            if (selectedLineSegments.Count >= 2)
            {
                (this.controlsContainer.metrology.Content as Metrology).SelectAnglesButton.IsEnabled = true;
            }
            else
            {
                (this.controlsContainer.metrology.Content as Metrology).SelectAnglesButton.IsEnabled = false;
            }
        }

        /// <summary>
        /// When clicking on a hough circle object in the Image preview window, 
        /// add it to the list of circles that will be used to create a diameter or
        /// radius when the 'Circle' button is clicked.
        /// </summary>
        private void HoughCircle_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Same canvas lookup as for lines; circles use the same GrabUid/DrawUid pairing per
            // canvas.
            int canvasIndex = canvasController.GetCanvasIndex(sender);
            circleSegment selectedCircle;
            try
            {
                // The grab shape is an Ellipse here, and a failed match returns early through the
                // catch, just as for lines.
                selectedCircle = this.circleSegments.First(hc => hc.GrabUid[canvasIndex] == (sender as Ellipse).Uid);

            }
            catch 
            {
                return;
            }
            // A second click on a selected circle deselects it, the same toggle as for lines.
            if (!this.selectedcircleSegments.Any(hl => hl.GrabUid[canvasIndex] == selectedCircle.GrabUid[canvasIndex]))
            {
                // Unlike lines, there is no cap, so any number of circles can be selected at once.
                this.selectedcircleSegments.Add(selectedCircle);
                foreach (UIElement r in MeasurementCanvases[canvasIndex].Children)
                {
                    if (r.Uid.Equals(selectedCircle.DrawUid[canvasIndex]))
                    {
                        (r as Ellipse).Stroke = highlightBrush;
                    }
                }
            }
            else
            {
                // Deselection puts drawBrush back on the circle's visible ellipse.
                this.selectedcircleSegments.Remove(selectedCircle);
                foreach (UIElement r in MeasurementCanvases[canvasIndex].Children)
                {
                    if (r.Uid.Equals(selectedCircle.DrawUid[canvasIndex]))
                    {
                        (r as Ellipse).Stroke = drawBrush;
                    }
                }
            }

            // If there are enough circles selected to make a circle measurement, update the UI 
            // to make the 'Select Circle' button enabled to allow an circle measurement to be created.
            if (selectedcircleSegments.Count >= 1)
            {
                (this.controlsContainer.metrology.Content as Metrology).SelectCircleButton.IsEnabled = true;
            }
            else
            {
                (this.controlsContainer.metrology.Content as Metrology).SelectCircleButton.IsEnabled = false;
            }
        }


        /// <summary>
        /// Generate the angle between the first two lines of the selectedLines List
        /// </summary>
        public void GenerateAutoAngle()
        {
            // Needs at least two selected lines, and only elements 0 and 1 are used; with fewer,
            // nothing is generated and measurementList is unchanged.
            if (this.selectedLineSegments.Count >= 2)
            {
                // AutoAngles is emptied first, so only the angle from this pair is copied below.
                AutoAngles.Clear();
                LineSegment lineOne = this.selectedLineSegments[0];
                LineSegment lineTwo = this.selectedLineSegments[1];

                // Adds at most one angle; lines of exactly equal slope add none.
                this.LineIntersection(lineOne, lineTwo);
               
                // The trimming only runs with ten or more entries. Any exception from it is
                // swallowed by the empty catch, and the copy loop still runs on whatever remains.
                if(AutoAngles.Count>=10)
                {
                    try
                    {
                        AutoAngles.RemoveAt(0);
                        AutoAngles.RemoveAt(AutoAngles.Count);
                        AutoAngles.RemoveAt(0);
                        AutoAngles.RemoveAt(AutoAngles.Count);
                        AutoAngles.RemoveAt(0);
                        AutoAngles.RemoveAt(AutoAngles.Count);
                    }
                    catch
                    {
                       
                    }
                }

                // Each generated angle is appended to measurementList. Calling again with the same
                // pair adds another angle under a new AutoAngle name, because nothing here checks
                // for an existing one.
                foreach (Measurement m in AutoAngles)
                {
                    this.measurementList.Add(m);
                }
            }
        }

        /// <summary>
        /// Generate all possible Circle Measurements for every selected circle segment object
        /// </summary>
        public void GenerateAutoCircles()
        {
            // One CircleRadius measurement is made for each selected circle. The selection is not
            // cleared, so repeated calls add duplicates under new names.
            foreach (circleSegment cs in this.selectedcircleSegments)
            {
                // The name uses the counter before it is incremented: with autoCircleInc at 3 the
                // name is AutoCircle3 and the counter becomes 4. The segment's start and end
                // positions become the measurement's two points.
                Measurement autoCircle = new Measurement(cs.StartPosition, cs.EndPosition, "AutoCircle" + this.autoCircleInc++, MeasurementType.CircleRadius);
                autoCircle.IsAutoMeasurement = true;
                this.measurementList.Add(autoCircle);
            }
        }

        /// <summary>
        /// Calculate if two lines intersect and add a new Measurement to AutoAngles if there is an intersection.
        /// </summary>
        private void LineIntersection(LineSegment lineOne, LineSegment lineTwo)
        {
            // If In same line pairs, do not make the angle
            if (lineOne.Slope == lineTwo.Slope)
            {
                // Only exact equality counts as parallel. Lines whose slopes differ slightly still
                // pass and can meet very far outside the image.
                return;
            }

            // Solving m1*x + b1 = m2*x + b2 gives x = (b1 - b2) / (m2 - m1). For y = x (slope 1,
            // intercept 0) and y = -x + 4: x = (0 - 4) / (-1 - 1) = 2, and then y = 1*2 + 0 = 2.
            double intersectionX = (lineOne.YIntercept - lineTwo.YIntercept) / (lineTwo.Slope - lineOne.Slope);
            double intersectionY = (lineOne.Slope * intersectionX) + lineOne.YIntercept;
            Point intersectionPoint = new Point(intersectionX, intersectionY);

            // The name is taken from autoAngleInc before it is incremented, so each generated
            // angle gets a distinct AutoAngle name.
            Measurement newAngle = new Measurement("AutoAngle" + this.autoAngleInc++, MeasurementType.Angle);

            // Setting up other points of the anglesradiant
            Point lineOneStart = lineOne.StartPosition;
            // The arm point is whichever end of the segment lies farther from the intersection. If
            // StartPosition is 5 px away and EndPosition 60 px, EndPosition is used, which keeps
            // the arm from collapsing onto the vertex.
            if ((Point.Subtract(intersectionPoint, lineOne.EndPosition).Length)
                    > (Point.Subtract(intersectionPoint, lineOne.StartPosition).Length))
            {
                lineOneStart = lineOne.EndPosition;
            }

            // The same farther-endpoint choice is made for the second line's arm.
            Point lineTwoStart = lineTwo.StartPosition;
            if ((Point.Subtract(intersectionPoint, lineTwo.EndPosition).Length)
                    > (Point.Subtract(intersectionPoint, lineTwo.StartPosition).Length))
            {
                lineTwoStart = lineTwo.EndPosition;
            }

            // The order is arm, vertex, arm, with the intersection in the middle, because
            // AngleFromThreePoints and CreateArc treat their second point as the vertex.
            newAngle.Points = new List<Point>();
            newAngle.Points.Add(lineOneStart);
            newAngle.Points.Add(intersectionPoint);
            newAngle.Points.Add(lineTwoStart);

            // If angle click start and end are clight reversed, reverse the order of the points that generate the arc and text anchor.
            if (AngleFromThreePoints(newAngle.Points[0], newAngle.Points[1], newAngle.Points[2]) > 180)
            {                
                // The point list is rebuilt with the two arm points swapped and the vertex kept in
                // the middle, which reverses the direction in which the angle is measured.
                newAngle.Points = new List<Point>();
                newAngle.Points.Add(lineTwoStart);
                newAngle.Points.Add(intersectionPoint);
                newAngle.Points.Add(lineOneStart);
            }

            // Marks the measurement as generated rather than drawn by hand.
            newAngle.IsAutoMeasurement = true;

            // The angle goes only into AutoAngles here; GenerateAutoAngle copies it into
            // measurementList.
            this.AutoAngles.Add(newAngle);
        }

        /// <summary>
        /// Creates a new angle arc given three points representing an angle measurement.
        /// </summary>
        public Arc CreateArc(Point p1, Point p2, Point p3)
        {
            // The 45 is always overwritten by one of the branches below, so the radius is one
            // third of the shorter arm. With arms of 30 and 90 px, the radius is 10.
            double radius = 45;
            double d1 = (Point.Subtract(p1, p2)).Length;
            double d2 = (Point.Subtract(p3, p2)).Length;

            if (d1 < d2)
            {
                radius = d1 / 3;
            }
            else
            {
                radius = d2 / 3;
            }
            // A point 10 px to the right of the vertex gives a horizontal reference direction, and
            // each arm's angle in degrees is measured against it.
            Point refP = new Point(p2.X + 10, p2.Y);
            double start = AngleFromThreePoints(p1, p2, refP);
            double end = AngleFromThreePoints(p3, p2, refP);

            // Degrees are converted to radians and negated. StartAngle comes from the p3 arm and
            // EndAngle from the p1 arm; for example, a p3 angle of 90 and a p1 angle of 0 give
            // StartAngle = -π/2 and EndAngle = 0.
            return new Arc
            {
                Center = p2,
                SnapsToDevicePixels = true,
                StartAngle = -1 * end * Math.PI / 180,
                EndAngle = -1 * start * Math.PI / 180,
                SmallAngle = false,
                Radius = radius

            };
        }


        /// <summary>
        /// Gives the same value as CreateArc's StartAngle: the p3 arm's angle against a horizontal
        /// reference at p2, in negated radians.
        /// </summary>
        private double ArcStartAngle(Point p1, Point p2, Point p3)
        {
            Point refP = new Point(p2.X + 10, p2.Y);
            double angle = AngleFromThreePoints(p3, p2, refP);
            return -1 * angle * Math.PI / 180;
        }


        /// <summary>
        /// Gives the same value as CreateArc's EndAngle, computed from the p1 arm.
        /// </summary>
        private double ArcEndAngle(Point p1, Point p2, Point p3)
        {
            Point refP = new Point(p2.X + 10, p2.Y);
            double angle = AngleFromThreePoints(p1, p2, refP);
            return -1 * angle * Math.PI / 180;
        }

        /// <summary>
        /// Method to return the arc radius given three points
        /// </summary>
        private double ArcRadius(Point p1, Point p2, Point p3)
        {
            // The same rule as in CreateArc: one third of the shorter arm, with the 45 always
            // replaced.
            double radius = 45;
            double d1 = (Point.Subtract(p1, p2)).Length;
            double d2 = (Point.Subtract(p3, p2)).Length;

            if (d1 < d2)
            {
                radius = d1 / 3;
            }
            else
            {
                radius = d2 / 3;
            }

            return radius;
        }

        /// <summary>
        /// Create and Arc using a Path
        /// </summary>
        private Path CreateArcPath(Point point1, Point point2, Point point3)
        {
            // Both arms are cut to the same length, half of the shorter one. For arms of 20 and 80
            // px, ratio = 0.5 * 20 / 80 = 0.125, so point1 moves to 10 px from the vertex and
            // point3 to 0.125 * 80 = 10 px.
            double percent = 0.5;
            if ((Point.Subtract(point1, point2)).Length < (Point.Subtract(point3, point2)).Length)
            {
                // This branch handles a shorter point1 arm: point1 is scaled by percent and point3
                // by ratio.
                double ratio = percent * (Point.Subtract(point1, point2)).Length / (Point.Subtract(point3, point2)).Length;
                point1 = new Point(point2.X + (point1.X - point2.X) * percent, point2.Y + (point1.Y - point2.Y) * percent);
                point3 = new Point(point2.X + (point3.X - point2.X) * ratio, point2.Y + (point3.Y - point2.Y) * ratio);
            }
            else
            {
                // This is the mirror case, where the point3 arm is the shorter or equal one. When
                // both arms have the same length, ratio equals percent and both are halved.
                double ratio = percent * (Point.Subtract(point3, point2)).Length / (Point.Subtract(point1, point2)).Length;
                point1 = new Point(point2.X + (point1.X - point2.X) * ratio, point2.Y + (point1.Y - point2.Y) * ratio);
                point3 = new Point(point2.X + (point3.X - point2.X) * percent, point2.Y + (point3.Y - point2.Y) * percent);
            }



            // A StreamGeometry holds the arc; it is filled through the context opened below.
            var arc = new StreamGeometry();

            // Disposing the context at the end of the using block completes the geometry before
            // the Path uses it.
            using (var ctx = arc.Open())
            {
                // start point of the arc
                // this position overrides the X,Y in the Path XAML
                ctx.BeginFigure(
                  point3,   //start point
                  false,   // not filled
                  false);  // no animation

                // Arc path specification:
                ctx.ArcTo(
                  point1,
                  new Size(0.01, 0.01),               // radius
                  45,                                 // rotation angle
                  false,                              // larg arc?   
                  SweepDirection.Counterclockwise,    // sweep to the positive angle direction 
                  true,                               // IsStroked
                  false);                             // smooth join
            }
            // The arc is stroked 1 px wide with drawBrush and has no fill; the caller adds it to a
            // canvas.
            var path = new Path
            {
                Stroke = drawBrush,
                StrokeThickness = 1,
                Data = arc
            };

            return path;
        }



        // Event Handlers


        public void PixelsPerUnitUpdated(double pixelsPerUnit)
        {
            // The supplied pixels-per-unit value sets the unit length of the calibration line: 200
            // px at 40 px per unit gives "5". A value of 0 gives an infinite quotient rather than
            // an exception.
            this.activeCalibration.PixelsPerUnit = pixelsPerUnit;
            double lineLength = Math.Abs((Point.Subtract(this.activeCalibration.StartPosition, this.activeCalibration.EndPosition)).Length);
            // UnitsInLine is stored as text rounded to three decimals, and that text is also
            // pushed to the Metrology textbox.
            this.activeCalibration.UnitsInLine = Math.Round((lineLength / pixelsPerUnit), 3).ToString();

            (this.controlsContainer.metrology.Content as Metrology).UnitsInLineTextbox.Text = this.activeCalibration.UnitsInLine.ToString();
        }

        public void UnitsInLineUpdated(string unitsInLine)
        {
            // UnitsInLine is stored before parsing, so non-numeric text leaves the new string in
            // place while double.Parse throws and PixelsPerUnit stays unchanged.
            this.activeCalibration.UnitsInLine = unitsInLine;
            double lineLength = Math.Abs((Point.Subtract(this.activeCalibration.StartPosition, this.activeCalibration.EndPosition)).Length);
            // This is the inverse of PixelsPerUnitUpdated: a 200 px line with "5" units gives 40
            // px per unit, rounded to three decimals.
            this.activeCalibration.PixelsPerUnit = Math.Round((lineLength / double.Parse(unitsInLine)), 3);

            (this.controlsContainer.metrology.Content as Metrology).PixelsPerUnitTextbox.Text = this.activeCalibration.PixelsPerUnit.ToString();
        }

        /// <summary>
        /// Recolours, on every canvas, each child whose Uid matches the measurement's DrawUid, and
        /// SecondaryDrawUid for two-part types. The last match of each kind is left in its hovered*
        /// field, and UnHighlightAllMeasurements relies on that field being set.
        /// </summary>
        public void HighlightMeasurement(Measurement selectedMeasurement)
        {
            for (var index = 0; index < this.numberOfCanvases; index++)
            {
                // Point markers are filled ellipses, so both stroke and fill change to make the
                // whole marker stand out.
                if (selectedMeasurement.Type == MeasurementType.Point)
                {
                    foreach (UIElement element in MeasurementCanvases[index].Children)
                    {
                        // The child carrying this Uid has to be an Ellipse, since the as cast
                        // gives null for any other shape and the Stroke assignment then has no
                        // object.
                        if (element.Uid.Equals(selectedMeasurement.DrawUid))
                        {
                            this.hoveredEllipse = element as Ellipse;
                            this.hoveredEllipse.Stroke = this.highlightBrush;
                            this.hoveredEllipse.Fill = this.highlightBrush;
                        }
                    }
                }
                else if (selectedMeasurement.Type == MeasurementType.Line)
                {
                    // A line measurement is a single Line child found by DrawUid.
                    foreach (UIElement element in MeasurementCanvases[index].Children)
                    {
                        if (element.Uid.Equals(selectedMeasurement.DrawUid))
                        {
                            this.hoveredLine = element as Line;
                            this.hoveredLine.Stroke = this.highlightBrush;
                        }
                    }
                }
                else if (selectedMeasurement.Type == MeasurementType.CircleRadius)
                {
                    // Circle-radius measurements are drawn as two shapes: an Ellipse under DrawUid
                    // and a Line under SecondaryDrawUid. Both are highlighted together.
                    foreach (UIElement element in MeasurementCanvases[index].Children)
                    {
                        if (element.Uid.Equals(selectedMeasurement.DrawUid))
                        {
                            this.hoveredEllipse = element as Ellipse;
                            this.hoveredEllipse.Stroke = this.highlightBrush;
                        }
                        if (element.Uid.Equals(selectedMeasurement.SecondaryDrawUid))
                        {
                            this.hoveredLine = element as Line;
                            this.hoveredLine.Stroke = this.highlightBrush;
                        }
                    }
                }
                else if (selectedMeasurement.Type == MeasurementType.CircleDiameter)
                {
                    // Circle diameter uses the same two-shape layout, an Ellipse plus a Line.
                    foreach (UIElement element in MeasurementCanvases[index].Children)
                    {
                        if (element.Uid.Equals(selectedMeasurement.DrawUid))
                        {
                            this.hoveredEllipse = element as Ellipse;
                            this.hoveredEllipse.Stroke = this.highlightBrush;
                        }
                        if (element.Uid.Equals(selectedMeasurement.SecondaryDrawUid))
                        {
                            this.hoveredLine = element as Line;
                            this.hoveredLine.Stroke = this.highlightBrush;
                        }
                    }
                }
                else if (selectedMeasurement.Type == MeasurementType.Rectangle)
                {
                    // Rectangles are drawn as Polygon shapes and kept in their own
                    // hoveredRectangle field.
                    foreach (UIElement element in MeasurementCanvases[index].Children)
                    {
                        if (element.Uid.Equals(selectedMeasurement.DrawUid))
                        {
                            this.hoveredRectangle = element as Polygon;
                            this.hoveredRectangle.Stroke = this.highlightBrush;
                        }
                    }
                }
                else if (selectedMeasurement.Type == MeasurementType.Polyline)
                {
                    // A polyline measurement is one Polyline child found by DrawUid.
                    foreach (UIElement element in MeasurementCanvases[index].Children)
                    {
                        if (element.Uid.Equals(selectedMeasurement.DrawUid))
                        {
                            this.hoveredPolyline = element as Polyline;
                            this.hoveredPolyline.Stroke = this.highlightBrush;
                        }
                    }
                }
                else if (selectedMeasurement.Type == MeasurementType.Polygon)
                {
                    // Polygons share the Polygon type with rectangles but use hoveredPolygon.
                    foreach (UIElement element in MeasurementCanvases[index].Children)
                    {
                        if (element.Uid.Equals(selectedMeasurement.DrawUid))
                        {
                            this.hoveredPolygon = element as Polygon;
                            this.hoveredPolygon.Stroke = this.highlightBrush;
                        }
                    }
                }
                else if (selectedMeasurement.Type == MeasurementType.Angle)
                {
                    // An angle is a Polyline for the arms under DrawUid and an Arc under
                    // SecondaryDrawUid; both are highlighted.
                    foreach (UIElement element in MeasurementCanvases[index].Children)
                    {
                        if (element.Uid.Equals(selectedMeasurement.DrawUid))
                        {
                            this.hoveredAngle = element as Polyline;
                            this.hoveredAngle.Stroke = this.highlightBrush;
                        }

                        if (element.Uid.Equals(selectedMeasurement.SecondaryDrawUid))
                        {
                            this.hoveredArc = element as Arc;
                            this.hoveredArc.Stroke = this.highlightBrush;
                        }
                    }
                }
                else if (selectedMeasurement.Type == MeasurementType.CircleThreePoint)
                {
                    // A three-point circle pairs a Polyline, kept in hoveredAngle, with an Ellipse
                    // under SecondaryDrawUid.
                    foreach (UIElement element in MeasurementCanvases[index].Children)
                    {
                        if (element.Uid.Equals(selectedMeasurement.DrawUid))
                        {
                            this.hoveredAngle = element as Polyline;
                            this.hoveredAngle.Stroke = this.highlightBrush;
                        }
                        if (element.Uid.Equals(selectedMeasurement.SecondaryDrawUid))
                        {
                            this.hoveredEllipse = element as Ellipse;
                            this.hoveredEllipse.Stroke = this.highlightBrush;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Puts drawBrush back on the shapes of every measurement on every canvas. Nothing changes
        /// while calibration edit mode is active.
        /// </summary>
        public void UnHighlightAllMeasurements()
        {
            // The try inside the loop is per canvas: an exception on one canvas skips the rest of
            // that canvas, and the next canvas is still processed.
            for (var index = 0; index < this.numberOfCanvases; index++)
            {
                try
                {
                    // While calibration is being edited, highlights are kept and nothing is
                    // repainted.
                    if (!(this.controlsContainer.metrology.Content as Metrology).CalibrationEditModeActive)
                    {
                        // Each type is restored only when its hovered* field is non-null, meaning
                        // a highlight of that kind has happened. This method reassigns those
                        // fields but never sets them back to null.
                        foreach (Measurement m in measurementList)
                        {
                            if (m.Type == MeasurementType.Point)
                            {
                                foreach (UIElement element in MeasurementCanvases[index].Children)
                                {
                                    if (element.Uid.Equals(m.DrawUid) && this.hoveredEllipse != null)
                                    {
                                        // Point shapes are type-checked before the cast, so a
                                        // non-Ellipse child with a matching Uid is skipped.
                                        if (element.GetType() == typeof(Ellipse))
                                        {
                                            this.hoveredEllipse = element as Ellipse;
                                            this.hoveredEllipse.Stroke = this.drawBrush;
                                            this.hoveredEllipse.Fill = this.drawBrush;
                                        }
                                    }
                                }
                            }

                            else if (m.Type == MeasurementType.Line)
                            {
                                // Line shapes are restored only once hoveredLine has been set by
                                // an earlier highlight.
                                foreach (UIElement element in MeasurementCanvases[index].Children)
                                {
                                    if (element.Uid.Equals(m.DrawUid) && this.hoveredLine != null)
                                    {
                                        this.hoveredLine = element as Line;
                                        this.hoveredLine.Stroke = this.drawBrush;
                                    }
                                }
                            }

                            else if (m.Type == MeasurementType.CircleRadius)
                            {
                                // Both parts of a radius measurement are restored, each gated on
                                // its own hovered field.
                                foreach (UIElement element in MeasurementCanvases[index].Children)
                                {
                                    if (element.Uid.Equals(m.DrawUid) && this.hoveredEllipse != null)
                                    {
                                        this.hoveredEllipse = element as Ellipse;
                                        this.hoveredEllipse.Stroke = this.drawBrush;
                                    }
                                    if (element.Uid.Equals(m.SecondaryDrawUid) && this.hoveredLine != null)
                                    {
                                        this.hoveredLine = element as Line;
                                        this.hoveredLine.Stroke = this.drawBrush;
                                    }
                                }
                            }

                            else if (m.Type == MeasurementType.CircleDiameter)
                            {
                                // Diameter measurements follow the same two-part restore as radius
                                // measurements.
                                foreach (UIElement element in MeasurementCanvases[index].Children)
                                {
                                    if (element.Uid.Equals(m.DrawUid) && this.hoveredEllipse != null)
                                    {
                                        this.hoveredEllipse = element as Ellipse;
                                        this.hoveredEllipse.Stroke = this.drawBrush;
                                    }
                                    if (element.Uid.Equals(m.SecondaryDrawUid) && this.hoveredLine != null)
                                    {
                                        this.hoveredLine = element as Line;
                                        this.hoveredLine.Stroke = this.drawBrush;
                                    }
                                }
                            }

                            else if (m.Type == MeasurementType.Rectangle)
                            {
                                // Rectangles are restored as Polygon shapes, gated on
                                // hoveredRectangle.
                                foreach (UIElement element in MeasurementCanvases[index].Children)
                                {
                                    if (element.Uid.Equals(m.DrawUid) && this.hoveredRectangle != null)
                                    {
                                        this.hoveredRectangle = element as Polygon;
                                        this.hoveredRectangle.Stroke = this.drawBrush;
                                    }
                                }
                            }

                            else if (m.Type == MeasurementType.Polyline)
                            {
                                // Polylines are restored once hoveredPolyline has been set.
                                foreach (UIElement element in MeasurementCanvases[index].Children)
                                {
                                    if (element.Uid.Equals(m.DrawUid) && this.hoveredPolyline != null)
                                    {
                                        this.hoveredPolyline = element as Polyline;
                                        this.hoveredPolyline.Stroke = this.drawBrush;
                                    }
                                }
                            }

                            else if (m.Type == MeasurementType.Polygon)
                            {
                                // Polygons are restored once hoveredPolygon has been set.
                                foreach (UIElement element in MeasurementCanvases[index].Children)
                                {
                                    if (element.Uid.Equals(m.DrawUid) && this.hoveredPolygon != null)
                                    {
                                        this.hoveredPolygon = element as Polygon;
                                        this.hoveredPolygon.Stroke = this.drawBrush;
                                    }
                                }
                            }

                            else if (m.Type == MeasurementType.Angle)
                            {
                                // This inner try keeps a failure on an angle's shapes from
                                // abandoning the remaining measurements on this canvas.
                                try
                                {
                                    foreach (UIElement element in MeasurementCanvases[index].Children)
                                    {
                                        if (element.Uid.Equals(m.DrawUid) && this.hoveredAngle != null)
                                        {
                                            this.hoveredAngle = element as Polyline;
                                            this.hoveredAngle.Stroke = this.drawBrush;
                                        }

                                        // The arc is restored when hoveredAngle is set;
                                        // highlighting an Angle sets hoveredAngle and hoveredArc
                                        // together.
                                        if (element.Uid.Equals(m.SecondaryDrawUid) && this.hoveredAngle != null)
                                        {
                                            this.hoveredArc = element as Arc;
                                            this.hoveredArc.Stroke = this.drawBrush;
                                        }
                                    }
                                }
                                catch 
                                {
                                    
                                }
                            }
                            else if (m.Type == MeasurementType.CircleThreePoint)
                            {
                                // Three-point circles get their own try and are restored under the
                                // same hoveredAngle check as angles.
                                try
                                {

                              
                                foreach (UIElement element in MeasurementCanvases[index].Children)
                                {
                                    if (element.Uid.Equals(m.DrawUid) && this.hoveredAngle != null)
                                    {
                                        this.hoveredAngle = element as Polyline;
                                        this.hoveredAngle.Stroke = this.drawBrush;
                                    }
                                    if (element.Uid.Equals(m.SecondaryDrawUid) && this.hoveredAngle != null)
                                    {
                                        this.hoveredEllipse = element as Ellipse;
                                        this.hoveredEllipse.Stroke = this.drawBrush;
                                    }
                                }
                                 }
                                catch 
                                {
                                    
                                }
                            }
                        }
                    }
                }
                catch
                {
                  
                }
            }


        }

        private void myCanvas_SizeChanged(object sender, SizeChangedEventArgs e)
        {
        }

        /// <summary>
        /// Delete removes the highlighted measurement and, when an annotation control exists, also
        /// the selected annotation in the same key press.
        /// </summary>
        private void Measurement_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Delete)
            {
                (this.controlsContainer.metrology.Content as Metrology).DeleteHighlighted();
            }

            // Escape cancels an in-progress measurement only when neither the Auto nor the Focus
            // radio button is selected.
            if (e.Key == Key.Escape && !this.AutoRadioButtonSelected && !this.FocusRadioButtonSelected)
            {
                (this.controlsContainer.metrology.Content as Metrology).CancelMeasurement();
            }

            if (e.Key == Key.Delete && this.annotationControl != null)
            {
                this.annotationControl.DeleteSelectedAnnotation();
            }

            // Escape also deselects annotations whenever an annotation control exists.
            if (e.Key == Key.Escape && this.annotationControl != null)
            {
                this.DeselectAnnotations();

                // Escape also leaves annotation mode: the flag is cleared, the toggle button is
                // unchecked and the arrow cursor is restored.
                if (this.isAnnotating == true)
                {
                    this.isAnnotating = false;
                    this.annotationControl.annotateToggleButton.IsChecked = false;
                    this.AnnotationCanvas.Cursor = Cursors.Arrow;
                }
            }
        }

        /// <summary>
        /// Handles light up on hover only when no drawing tool is active, so they don't react while
        /// a new measurement is being drawn.
        /// </summary>
        private void handle_MouseEnter(object sender, MouseEventArgs e)
        {
            if (!(this.controlsContainer.metrology.Content as Metrology).AnyToolsActive)
            {
                (sender as Ellipse).Fill = this.highlightBrush;
            }
        }

        /// <summary>
        /// Leaving a handle restores handleBrush as its fill, under the same no-tools condition as
        /// on entry.
        /// </summary>
        private void handle_MouseLeave(object sender, MouseEventArgs e)
        {
            if (!(this.controlsContainer.metrology.Content as Metrology).AnyToolsActive)
            {
                (sender as Ellipse).Fill = this.handleBrush;
            }
        }

        /// <summary>
        /// Capture event ( left mouse down ) occurring on a measurement handle
        /// of a camera tab's preview window.  Sets the 'captured' property so 
        /// that further left mouse move events can be captured until a 
        /// left mouse up event occurs.
        /// </summary>
        private void handle_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Both indices come from the same call and hold the same value; the Line branch below
            // uses canvasIndex and the others use activeCameraIndex.
            int canvasIndex = canvasController.GetCanvasIndex(sender);
            int activeCameraIndex = canvasController.GetCanvasIndex(sender);
            // A handle press does nothing while a drawing tool is active.
            if (!(this.controlsContainer.metrology.Content as Metrology).AnyToolsActive)
            {
                // Get ROI ( following method called just to get plain old float version of ROI )
                float[] roiArray = new float[4];
                FeatureFlags flags = default(FeatureFlags);
                // The ROI is read from the camera as four floats, and elements 2 and 3 are stored
                // in roiX and roiY.
                this.cam.GetFeatureFromCamera(Feature.Roi, ref flags, ref roiArray);
                this.roiX = roiArray[2];
                this.roiY = roiArray[3];

                // Capture mouse
                this.MeasurementCanvases[canvasIndex].Cursor = Cursors.None; // Cursor is now set to Cursors.None when hovering over handles.
                // Finds the measurement whose HandleUids for this canvas include the pressed
                // handle's Uid. First throws if the handle belongs to no measurement in
                // measurementList.
                this.attachedMeasurement = (from m in this.measurementList where (from u in m.HandleUids[canvasIndex] where u == (sender as UIElement).Uid select u).Any() select m).First();
                (this.controlsContainer.metrology.Content as Metrology).ChangeSelectedMeasurement(this.attachedMeasurement);

                // If any tools are active after the selection change, they are disabled before the
                // drag state is set up.
                if ((this.controlsContainer.metrology.Content as Metrology).AnyToolsActive)
                {
                    (this.controlsContainer.metrology.Content as Metrology).DisableTools();
                }

                // The measurement's type selects which branch below records the start positions.
                this.movedHandleType = this.attachedMeasurement.Type;
                this.sources.Clear();
                this.sources.Add((UIElement)sender);
                // Capturing the mouse sends later mouse events to this handle even when the
                // pointer leaves it, until the capture is released.
                Mouse.Capture(this.sources[0]);

                // The captured flag marks that a handle drag is in progress, until a left mouse
                // button release.
                this.captured = true;


                // Each branch records the handle's canvas Left/Top and the press position on the
                // canvas, and every listed type does the same thing. A type not listed, such as
                // Point, records no start position.
                if (this.movedHandleType == MeasurementType.Line)
                {
                    this.x_shape = Canvas.GetLeft(this.sources[0]);
                    this.x_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).X;

                    this.y_shape = Canvas.GetTop(this.sources[0]);
                    this.y_canvas = e.GetPosition(this.MeasurementCanvases[canvasIndex]).Y;
                }

                else if (this.movedHandleType == MeasurementType.CircleRadius)
                {
                    this.x_shape = Canvas.GetLeft(this.sources[0]);
                    this.x_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).X;

                    this.y_shape = Canvas.GetTop(this.sources[0]);
                    this.y_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).Y;
                }

                else if (this.movedHandleType == MeasurementType.CircleDiameter)
                {
                    this.x_shape = Canvas.GetLeft(this.sources[0]);
                    this.x_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).X;

                    this.y_shape = Canvas.GetTop(this.sources[0]);
                    this.y_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).Y;
                }

                else if (this.movedHandleType == MeasurementType.Rectangle)
                {
                    this.x_shape = Canvas.GetLeft(this.sources[0]);
                    this.x_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).X;

                    this.y_shape = Canvas.GetTop(this.sources[0]);
                    this.y_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).Y;
                }
                else if (this.movedHandleType == MeasurementType.Polyline)
                {
                    this.x_shape = Canvas.GetLeft(this.sources[0]);
                    this.x_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).X;

                    this.y_shape = Canvas.GetTop(this.sources[0]);
                    this.y_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).Y;
                }

                else if (this.movedHandleType == MeasurementType.Polygon)
                {
                    this.x_shape = Canvas.GetLeft(this.sources[0]);
                    this.x_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).X;

                    this.y_shape = Canvas.GetTop(this.sources[0]);
                    this.y_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).Y;
                }

                else if (this.movedHandleType == MeasurementType.Angle)
                {
                    this.x_shape = Canvas.GetLeft(this.sources[0]);
                    this.x_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).X;

                    this.y_shape = Canvas.GetTop(this.sources[0]);
                    this.y_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).Y;
                }
                else if (this.movedHandleType == MeasurementType.CircleThreePoint)
                {
                    this.x_shape = Canvas.GetLeft(this.sources[0]);
                    this.x_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).X;

                    this.y_shape = Canvas.GetTop(this.sources[0]);
                    this.y_canvas = e.GetPosition(MeasurementCanvases[activeCameraIndex]).Y;
                }
            }

        }

        #endregion EventHandlers
    }
}
