/*
 * Turns mouse presses on the preview's measurement canvases into metrology measurements. When no
 * tool is active and calibration editing is off, a press starts an image pan instead. A left press
 * maps the click from canvas pixels to image coordinates using the region-of-interest size and
 * offset, rounds the result, and branches on whichever tool the Metrology panel reports as active.
 * Point measurements finish in one click; line, circle, diameter and rectangle presses only set an
 * in-progress flag, the drag origin and a zero-sized "Temp" shape. Polyline, polygon, angle and
 * three-point circle collect points in tempMeasurement.Points across presses, guarded by their
 * in-progress flags; angle and three-point circle finish on the third click, polyline and polygon
 * on a right press. Each finished measurement is appended to measurementList, selected in the
 * Metrology panel and drawn by RedrawMeasurements.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Input;
using PixeLINK;
using DevExpress.Xpf.Core;
using System.Windows.Shapes;

#endregion // Using Directives

namespace GarviRia.Views
{
    public partial class Preview : UserControl, INotifyPropertyChanged
    {
        #region Methods

        #region Measurement Mouse Events

        /// <summary>
        /// Left-press handler shared by the measurement canvases, which are told apart through
        /// canvasController.GetCanvasIndex on the sender. The fields dragOrigin, roiX, roiY,
        /// tempMeasurement and the per-tool in-progress flags keep their values between presses, so
        /// a multi-click tool picks up where the previous press left it.
        /// </summary>
        private void Image_MouseDown(object sender, MouseEventArgs e)
        {
            // Stroke width taken from the Metrology panel and given to the temporary lines,
            // ellipses, rectangles, polylines and polygons built below.
            double lineSize = ((controlsContainer.metrology.Content as Metrology).LineSize());
            // index picks the entry of MeasurementCanvases that gets the cursor changes, the
            // mapped click position and the shapes added directly to Children.
            int index = canvasController.GetCanvasIndex(sender);
            // roi is filled with the camera's ROI as four floats; the branches below read roi[2]
            // and roi[3] as the image width and height that the canvas spans.
            float[] roi = new float[4];
            FeatureFlags flags = 0;

            // Get the ROI
            cam.GetFeatureFromCamera(Feature.Roi, ref flags, ref roi);
            // With no camera, CurrentRoiRect is used instead, so in that case the size in roi and
            // the offset in CurrentRoiRect describe the same rectangle.
            if (!cam.IsCamera)
                roi = CurrentRoiRect;

            // Every press clears highlighting and the list selection first; a measurement finished
            // by this press is selected again through ChangeSelectedMeasurement.
            UnHighlightAllMeasurements(); (controlsContainer.metrology.Content as Metrology).ActiveMeasurementsListbox.SelectedItem = null;

            // A press pans only when no tool is active and calibration edit mode is off. With
            // calibration edit mode on and no tool active, the else branch runs, hides the canvas
            // cursor and matches none of the tool checks.
            if (!(controlsContainer.metrology.Content as Metrology).AnyToolsActive && !(controlsContainer.metrology.Content as Metrology).CalibrationEditModeActive)
            {
                // If no tools are active, allow grabbing and panning the image
                scrollMouseDown = true;
                // Here dragOrigin is relative to the scroller, but the tool branches reuse the
                // same field for an image-space point, so its meaning depends on which branch last
                // wrote it.
                dragOrigin = e.GetPosition(scroller);
                savedCursor = this.Cursor;

                still.Cursor = Cursors.Hand;
            }
            else
            {
                #region Measurements
                // Else (any tools are active):
                // Measurements get new points based on current mouse position and active tool
                MeasurementCanvases[index].Cursor = Cursors.None;

                //get click position, use to create new point
                if ((controlsContainer.metrology.Content as Metrology).PointToolActive)
                {
                    // The chain below tests the Metrology tool flags in order, so if more than one
                    // were set the earliest branch would win. Each multi-click tool has a
                    // first-click branch and a later-click branch, chosen by its in-progress flag.
                    UnHighlightAllMeasurements();
                    // Worked mapping: canvas X 200 on an 800-wide canvas with CurrentRoiRect width
                    // 1600 and X offset 100 gives 200 * 1600 / 800 + 100 = 500 image pixels. Y
                    // uses the ROI height and Y offset the same way.
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * CurrentRoiRect[2] / MeasurementCanvases[index].Width + CurrentRoiRect[0], (e.GetPosition(MeasurementCanvases[index])).Y * CurrentRoiRect[3] / MeasurementCanvases[index].Height + CurrentRoiRect[1]);
                    if ((sender as Canvas).Name == MeasurementCanvases[index].Name)
                        min = new Point((e.GetPosition(MeasurementCanvases[index])).X * CurrentRoiRect[2] / MeasurementCanvases[index].Width + CurrentRoiRect[0], (e.GetPosition(MeasurementCanvases[index])).Y * CurrentRoiRect[3] / MeasurementCanvases[index].Height + CurrentRoiRect[1]);
                    // Banker's rounding puts stored points on whole image pixels: 500.5 becomes
                    // 500 and 501.5 becomes 502.
                    min = new Point(Math.Round(min.X, MidpointRounding.ToEven), Math.Round(min.Y, MidpointRounding.ToEven));

                    // pointInc++ is a post-increment, so with the counter at 3 this point is named
                    // "Point3" and the next one "Point4".
                    measurementList.Add(new Measurement(min, "Point" + pointInc++, MeasurementType.Point));
                    (controlsContainer.metrology.Content as Metrology).ChangeSelectedMeasurement(measurementList.Last());
                    // Redrawing comes after ChangeSelectedMeasurement, so the new point is drawn
                    // with the selection just made.
                    RedrawMeasurements();
                }

                // Line measurement
                else if ((controlsContainer.metrology.Content as Metrology).LineToolActive)
                {
                    // The flag records that a line drag has begun; this handler does not add the
                    // line to measurementList.
                    lineCreateInProgress = true;
                    // Same mapping as the point tool, with CurrentRoiRect supplying both scale and
                    // offset.
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * CurrentRoiRect[2] / MeasurementCanvases[index].Width + CurrentRoiRect[0], (e.GetPosition(MeasurementCanvases[index])).Y * CurrentRoiRect[3] / MeasurementCanvases[index].Height + CurrentRoiRect[1]);
                    if ((sender as Canvas).Name == MeasurementCanvases[index].Name)
                        min = new Point((e.GetPosition(MeasurementCanvases[index])).X * CurrentRoiRect[2] / MeasurementCanvases[index].Width + CurrentRoiRect[0], (e.GetPosition(MeasurementCanvases[index])).Y * CurrentRoiRect[3] / MeasurementCanvases[index].Height + CurrentRoiRect[1]);
                    min = new Point(Math.Round(min.X, MidpointRounding.ToEven), Math.Round(min.Y, MidpointRounding.ToEven));
                    // dragOrigin now holds the rounded image-space start point, replacing any
                    // scroller-relative value left from a pan.
                    dragOrigin = min;
                    // roiX and roiY are fields, so the ROI size read on this press stays stored
                    // after the handler returns; the temporary shape just below is scaled with
                    // them.
                    roiX = roi[2];
                    roiY = roi[3];

                    //temp line creation
                    tempMeasurement = new Measurement(dragOrigin, min, "Temp", MeasurementType.Temporary);
                    // Start and end are both the press point, so the temporary line has zero
                    // length. Its canvas coordinates divide image coordinates by roiX or roiY and
                    // multiply by the canvas size, with no offset subtracted: image X 500, roiX
                    // 1600 and an 800-wide canvas give X 250. The "* 1" factors leave values
                    // unchanged.
                    var line = new Line
                    {
                        Name = tempMeasurement.Name,
                        Stroke = highlightBrush,
                        X1 = tempMeasurement.StartPosition.X / roiX * MeasurementCanvases[index].Width * 1,
                        X2 = tempMeasurement.EndPosition.X / roiX * MeasurementCanvases[index].Width * 1,
                        Y1 = tempMeasurement.StartPosition.Y / roiY * MeasurementCanvases[index].Height * 1,
                        Y2 = tempMeasurement.EndPosition.Y / roiY * MeasurementCanvases[index].Height * 1,
                        StrokeThickness = lineSize
                    };
                    // The temporary line goes through canvasController rather than straight into
                    // MeasurementCanvases[index].Children, as the circle, diameter and rectangle
                    // shapes also do.
                    canvasController.AddChild(line);
                }

                // Circle measurement
                else if ((controlsContainer.metrology.Content as Metrology).CircleToolActive)
                {
                    // The flag records that a circle drag has begun from this press.
                    circleCreateInProgress = true;
                    // Unlike the point and line branches, the scale here uses roi, the camera's
                    // ROI size, while the offset added on the next line comes from CurrentRoiRect.
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    // The offset is added before rounding: click X 200 on an 800-wide canvas with
                    // ROI width 1600 and offset 100.25 gives 400 + 100.25 = 500.25, stored as 500.
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));
                    dragOrigin = min;
                    roiX = roi[2];
                    roiY = roi[3];

                    //temp circle creation
                    tempMeasurement = new Measurement(dragOrigin, min, "Temp", MeasurementType.Temporary);
                    // The radius line runs from the centre to the same point, so it starts with
                    // zero length. Its coordinates subtract the CurrentRoiRect offset before
                    // scaling to the canvas.
                    var line = new Line
                    {
                        Name = tempMeasurement.Name,
                        Stroke = highlightBrush,
                        X1 = (tempMeasurement.StartPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[index].Width * 1,
                        X2 = (tempMeasurement.EndPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[index].Width * 1,
                        Y1 = (tempMeasurement.StartPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[index].Height * 1,
                        Y2 = (tempMeasurement.EndPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[index].Height * 1,
                        StrokeThickness = lineSize
                    };
                    // The ellipse's width and height are twice the canvas-space distance between
                    // start and end, which is zero at the press. Its name "Temp1" sets it apart
                    // from the line's "Temp".
                    var circle = new Ellipse
                    {
                        Name = tempMeasurement.Name + "1",
                        Stroke = highlightBrush,
                        Width = 2 * Math.Sqrt(Math.Pow((tempMeasurement.StartPosition.X) / roiX * MeasurementCanvases[index].Width * 1 - (tempMeasurement.EndPosition.X) / roiX * MeasurementCanvases[index].Width * 1, 2) + Math.Pow((tempMeasurement.StartPosition.Y) / roiY * MeasurementCanvases[index].Height * 1 - (tempMeasurement.EndPosition.Y) / roiY * MeasurementCanvases[index].Height * 1, 2)),
                        Height = 2 * Math.Sqrt(Math.Pow((tempMeasurement.StartPosition.X) / roiX * MeasurementCanvases[index].Width * 1 - (tempMeasurement.EndPosition.X) / roiX * MeasurementCanvases[index].Width * 1, 2) + Math.Pow((tempMeasurement.StartPosition.Y) / roiY * MeasurementCanvases[index].Height * 1 - (tempMeasurement.EndPosition.Y) / roiY * MeasurementCanvases[index].Height * 1, 2)),
                        StrokeThickness = lineSize
                    };
                    // Left and top centre the ellipse on the start point by subtracting half its
                    // size. These positions scale the start point without subtracting the ROI
                    // offset, unlike the radius line.
                    Canvas.SetLeft(circle, (tempMeasurement.StartPosition.X) / roiX * MeasurementCanvases[index].Width * 1 - circle.Width / 2);
                    Canvas.SetTop(circle, (tempMeasurement.StartPosition.Y) / roiY * MeasurementCanvases[index].Height * 1 - circle.Height / 2);
                    // The line is added before the ellipse, both through canvasController.
                    canvasController.AddChild(line);
                    canvasController.AddChild(circle);
                }

                // Circle Diameter measurement
                else if ((controlsContainer.metrology.Content as Metrology).CircleDiameterToolActive)
                {
                    // Builds the same zero-sized radius line and ellipse as the circle branch;
                    // only the in-progress flag set here differs.
                    circleDiameterCreateInProgress = true;
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));
                    dragOrigin = min;
                    roiX = roi[2];
                    roiY = roi[3];

                    //temp circle creation
                    tempMeasurement = new Measurement(dragOrigin, min, "Temp", MeasurementType.Temporary);
                    var line = new Line
                    {
                        Name = tempMeasurement.Name,
                        Stroke = highlightBrush,
                        X1 = (tempMeasurement.StartPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[index].Width * 1,
                        X2 = (tempMeasurement.EndPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[index].Width * 1,
                        Y1 = (tempMeasurement.StartPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[index].Height * 1,
                        Y2 = (tempMeasurement.EndPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[index].Height * 1,
                        StrokeThickness = lineSize
                    };
                    var circle = new Ellipse
                    {
                        Name = tempMeasurement.Name + "1",
                        Stroke = highlightBrush,
                        Width = 2 * Math.Sqrt(Math.Pow((tempMeasurement.StartPosition.X) / roiX * MeasurementCanvases[index].Width * 1 - (tempMeasurement.EndPosition.X) / roiX * MeasurementCanvases[index].Width * 1, 2) + Math.Pow((tempMeasurement.StartPosition.Y) / roiY * MeasurementCanvases[index].Height * 1 - (tempMeasurement.EndPosition.Y) / roiY * MeasurementCanvases[index].Height * 1, 2)),
                        Height = 2 * Math.Sqrt(Math.Pow((tempMeasurement.StartPosition.X) / roiX * MeasurementCanvases[index].Width * 1 - (tempMeasurement.EndPosition.X) / roiX * MeasurementCanvases[index].Width * 1, 2) + Math.Pow((tempMeasurement.StartPosition.Y) / roiY * MeasurementCanvases[index].Height * 1 - (tempMeasurement.EndPosition.Y) / roiY * MeasurementCanvases[index].Height * 1, 2)),
                        StrokeThickness = lineSize
                    };
                    Canvas.SetLeft(circle, (tempMeasurement.StartPosition.X) / roiX * MeasurementCanvases[index].Width * 1 - circle.Width / 2);
                    Canvas.SetTop(circle, (tempMeasurement.StartPosition.Y) / roiY * MeasurementCanvases[index].Height * 1 - circle.Height / 2);
                    canvasController.AddChild(line);
                    canvasController.AddChild(circle);
                }

                // Rectangle measurement
                else if ((controlsContainer.metrology.Content as Metrology).RectangleToolActive)
                {
                    // The flag records that a rectangle drag has begun from this press.
                    rectangleCreateInProgress = true;
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));
                    dragOrigin = min;
                    roiX = roi[2];
                    roiY = roi[3];

                    //temp rect creation
                    tempMeasurement = new Measurement(dragOrigin, min, "Temp", MeasurementType.Temporary);
                    // Width and height are absolute differences between end and start in canvas
                    // units, zero at the press, so the rectangle stays non-negative in size
                    // whichever way the end moves from the start.
                    var rect = new Rectangle
                    {
                        Name = tempMeasurement.Name,
                        Stroke = highlightBrush,
                        Width = Math.Abs((tempMeasurement.EndPosition.X) / roiX * MeasurementCanvases[index].Width * 1 - (tempMeasurement.StartPosition.X) / roiX * MeasurementCanvases[index].Width * 1),
                        Height = Math.Abs((tempMeasurement.EndPosition.Y) / roiY * MeasurementCanvases[index].Height * 1 - (tempMeasurement.StartPosition.Y) / roiY * MeasurementCanvases[index].Height * 1),
                        StrokeThickness = lineSize
                    };
                    // The top-left corner is the start point minus the CurrentRoiRect offset,
                    // scaled by roiX and roiY into canvas units.
                    Canvas.SetLeft(rect, (tempMeasurement.StartPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[index].Width * 1);
                    Canvas.SetTop(rect, (tempMeasurement.StartPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[index].Height * 1);
                    canvasController.AddChild(rect);
                }

                // Polyline measurement
                else if ((controlsContainer.metrology.Content as Metrology).PolylineToolActive && !polylineCreateInProgress)
                {
                    // First polyline press: setting the flag sends the next left press to the
                    // append branch below instead of starting over.
                    polylineCreateInProgress = true;
                    roiX = roi[2];
                    roiY = roi[3];
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));

                    // tempMeasurement is replaced, dropping any earlier temporary measurement, and
                    // gets a fresh list holding only the first vertex.
                    tempMeasurement = new Measurement("Temp", MeasurementType.Temporary);
                    tempMeasurement.Points = new List<Point>();
                    tempMeasurement.Points.Add(min);
                    
                    // The shape receives min twice, so it begins as a zero-length segment at the
                    // first vertex.
                    Polyline polyline = new Polyline();
                    polyline.Name = tempMeasurement.Name;
                    polyline.Stroke = highlightBrush;
                    polyline.Points.Add(min);
                    polyline.Points.Add(min);
                    polyline.StrokeThickness = lineSize;

                    // Added straight to the pressed canvas's Children, not through
                    // canvasController.
                    MeasurementCanvases[index].Children.Add(polyline);
                }
                else if ((controlsContainer.metrology.Content as Metrology).PolylineToolActive && polylineCreateInProgress)
                {
                    // Later polyline presses only append a vertex to tempMeasurement.Points; the
                    // Polyline shape made on the first press is not touched here, and
                    // Image_MouseDownRight finishes the measurement.
                    polylineCreateInProgress = true;
                    roiX = roi[2];
                    roiY = roi[3];
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));

                    // Relies on the first press having created tempMeasurement.Points, which the
                    // in-progress flag being set implies.
                    tempMeasurement.Points.Add(min);
                }
                
                // Polygon measurement
                else if ((controlsContainer.metrology.Content as Metrology).PolygonToolActive && !polygonCreateInProgress)
                {
                    // First polygon press, laid out like the polyline branch but with its own flag
                    // and a Polygon shape.
                    polygonCreateInProgress = true;
                    roiX = roi[2];
                    roiY = roi[3];
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));

                    tempMeasurement = new Measurement("Temp", MeasurementType.Temporary);
                    tempMeasurement.Points = new List<Point>();
                    tempMeasurement.Points.Add(min);

                    Polygon pol = new Polygon();
                    pol.Name = tempMeasurement.Name;
                    pol.Stroke = highlightBrush;
                    // In WPF a Transparent fill paints nothing inside yet lets the interior
                    // receive hit tests, which a null fill would not.
                    pol.Fill = Brushes.Transparent;
                    pol.Points.Add(min);
                    pol.Points.Add(min);
                    pol.StrokeThickness = lineSize;

                    MeasurementCanvases[index].Children.Add(pol);
                }
                else if ((controlsContainer.metrology.Content as Metrology).PolygonToolActive && polygonCreateInProgress)
                {
                    // Later polygon presses append vertices; the polygon is finished on a right
                    // press.
                    polygonCreateInProgress = true;
                    roiX = roi[2];
                    roiY = roi[3];
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));

                    tempMeasurement.Points.Add(min);
                }

                // Angle measurement
                else if ((controlsContainer.metrology.Content as Metrology).AngleToolActive && !angleCreateInProgress)
                {
                    // First angle press starts a three-press sequence; the point list and
                    // zero-length Polyline are built as for the polyline tool.
                    angleCreateInProgress = true;
                    roiX = roi[2];
                    roiY = roi[3];
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));

                    // DrawUid is not assigned here, unlike the three-point circle branch, so the
                    // arc Uid below is built from whatever DrawUid holds after construction.
                    tempMeasurement = new Measurement("Temp", MeasurementType.Temporary);
                    tempMeasurement.Points = new List<Point>();
                    tempMeasurement.Points.Add(min);

                    Polyline polyline = new Polyline();
                    polyline.Name = tempMeasurement.Name;
                    polyline.Stroke = highlightBrush;
                    polyline.Points.Add(min);
                    polyline.Points.Add(min);
                    polyline.StrokeThickness = lineSize;

                    MeasurementCanvases[index].Children.Add(polyline);
                }
                else if ((controlsContainer.metrology.Content as Metrology).CircleThreePointToolActive && !circleThreePointCreateInProgress)
                {
                    // First three-point circle press: same point list and zero-length Polyline as
                    // the angle tool, under its own flag.
                    circleThreePointCreateInProgress = true;
                    roiX = roi[2];
                    roiY = roi[3];
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));

                    tempMeasurement = new Measurement("Temp", MeasurementType.Temporary);
                    // DrawUid becomes the string "0", so on later presses DrawUid + 1 is string
                    // concatenation and yields "01".
                    tempMeasurement.DrawUid = 0.ToString();
                    tempMeasurement.Points = new List<Point>();
                    tempMeasurement.Points.Add(min);

                    Polyline polyline = new Polyline();
                    polyline.Name = tempMeasurement.Name;
                    polyline.Stroke = highlightBrush;
                    polyline.Points.Add(min);
                    polyline.Points.Add(min);
                    polyline.StrokeThickness = lineSize;

                    MeasurementCanvases[index].Children.Add(polyline);
                }
                // Angle measurement
                else if ((controlsContainer.metrology.Content as Metrology).AngleToolActive && angleCreateInProgress)
                {
                    // Later angle presses add one point each; after the append the count is 2 on
                    // the second press and 3 on the third.
                    angleCreateInProgress = true;
                    roiX = roi[2];
                    roiY = roi[3];
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));

                    tempMeasurement.Points.Add(min);
                    // On the second and the third press alike, a new arc is added. Each is built
                    // with Points[1] as all three arguments and carries the same Uid from
                    // SecondaryDrawUid.
                    if (tempMeasurement.Points.Count >= 2)
                    {
                        var arc = CreateArc(tempMeasurement.Points[1], tempMeasurement.Points[1], tempMeasurement.Points[1]);
                        // DrawUid is a string, so + 1 appends the character "1" rather than adding
                        // a number.
                        tempMeasurement.SecondaryDrawUid = tempMeasurement.DrawUid + 1;
                        arc.Uid = tempMeasurement.SecondaryDrawUid;
                        arc.Stroke = highlightBrush;
                        MeasurementCanvases[index].Children.Add(arc);

                        if (tempMeasurement.Equals((controlsContainer.metrology.Content as Metrology).ActiveMeasurementsListbox.SelectedItem as Measurement)) { arc.Stroke = highlightBrush; }
                    }
                    // The third press completes the angle.
                    if (tempMeasurement.Points.Count >= 3)
                    {
                        // Restores an arrow cursor in place of the hidden cursor set at the start
                        // of this press.
                        MeasurementCanvases[index].Cursor = Cursors.Arrow;
                        roi = new float[4];
                        flags = 0;
                        cam.GetFeatureFromCamera(Feature.Roi, ref flags, ref roi);
                        // Clearing the flag makes the next angle press start a fresh sequence in
                        // the first-press branch.
                        angleCreateInProgress = false;

                        // The finished measurement takes the point list built across the three
                        // presses. angleInc++ names it with the counter's value before the
                        // increment, for example "Angle0" when angleInc is 0.
                        measurementList.Add(new Measurement("Angle" + angleInc++, MeasurementType.Angle) { Points = tempMeasurement.Points });
                        (controlsContainer.metrology.Content as Metrology).ChangeSelectedMeasurement(measurementList.Last());
                        RedrawMeasurements();
                    }
                }
                else if ((controlsContainer.metrology.Content as Metrology).CircleThreePointToolActive && circleThreePointCreateInProgress)
                {
                    // Later three-point circle presses mirror the angle branch, but add an Ellipse
                    // with no width or height set instead of an arc.
                    circleThreePointCreateInProgress = true;
                    roiX = roi[2];
                    roiY = roi[3];
                    Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                    min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));

                    tempMeasurement.Points.Add(min);
                    if (tempMeasurement.Points.Count >= 2)
                    {
                        var circle = new Ellipse();
                        // As in the angle branch, string concatenation turns DrawUid "0" into the
                        // Uid "01" for the ellipse.
                        tempMeasurement.SecondaryDrawUid = tempMeasurement.DrawUid + 1;
                        circle.Uid = tempMeasurement.SecondaryDrawUid;
                        circle.Stroke = highlightBrush;
                        circle.StrokeThickness = lineSize;
                        MeasurementCanvases[index].Children.Add(circle);

                        if (tempMeasurement.Equals((controlsContainer.metrology.Content as Metrology).ActiveMeasurementsListbox.SelectedItem as Measurement)) { circle.Stroke = highlightBrush; }
                    }
                    // The third point completes the circle.
                    if (tempMeasurement.Points.Count >= 3)
                    {
                        MeasurementCanvases[index].Cursor = Cursors.Arrow;
                        roi = new float[4];
                        flags = 0;
                        cam.GetFeatureFromCamera(Feature.Roi, ref flags, ref roi);
                        // Clearing the flag makes the next press with this tool start a new
                        // three-point sequence.
                        circleThreePointCreateInProgress = false;

                        // The name comes from circleInc before its increment, and Points takes the
                        // three clicked image points.
                        measurementList.Add(new Measurement("Circle" + circleInc++, MeasurementType.CircleThreePoint) { Points = tempMeasurement.Points });
                        (controlsContainer.metrology.Content as Metrology).ChangeSelectedMeasurement(measurementList.Last());
                        RedrawMeasurements();
                    }
                }
                #endregion // Measurements
            }
        }

        /// <summary>
        /// Right-press handler that finishes an open polyline or polygon; with neither in progress
        /// it does nothing. The right-press point becomes the last vertex, so left clicks at A and
        /// B followed by a right press at C store A, B, C.
        /// </summary>
        private void Image_MouseDownRight(object sender, MouseEventArgs e)
        {
            int index = canvasController.GetCanvasIndex(sender);
            // Both the tool flag and its in-progress flag must be true; a right press with only
            // one of them set leaves everything unchanged.
            if ((controlsContainer.metrology.Content as Metrology).PolylineToolActive && polylineCreateInProgress)
            {
                MeasurementCanvases[index].Cursor = Cursors.Arrow;
                float[] roi = new float[4];
                FeatureFlags flags = 0;
                // The ROI is read again from the camera here (or CurrentRoiRect with no camera),
                // so the final point is scaled with the current ROI size, not the stored roiX and roiY.
                cam.GetFeatureFromCamera(Feature.Roi, ref flags, ref roi);
                if (!cam.IsCamera)
                    roi = CurrentRoiRect;
                // Clearing the flag means the next left press with the polyline tool goes to the
                // first-press branch and starts a new temporary measurement.
                polylineCreateInProgress = false;
                // Same canvas-to-image mapping as the left-press branches: scale from roi, offset
                // from CurrentRoiRect, then banker's rounding.
                Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));

                tempMeasurement.Points.Add(min);
                // polylineInc++ names the measurement with the counter's value before the
                // increment, for example "Polyline2" when it is 2.
                var m = new Measurement("Polyline" + polylineInc++, MeasurementType.Polyline) { Points = tempMeasurement.Points };
                measurementList.Add(m);
                (controlsContainer.metrology.Content as Metrology).ChangeSelectedMeasurement(measurementList.Last());
                // Redrawing comes after the new polyline is selected.
                RedrawMeasurements();
            }
            else if ((controlsContainer.metrology.Content as Metrology).PolygonToolActive && polygonCreateInProgress)
            {
                MeasurementCanvases[index].Cursor = Cursors.Arrow;
                float[] roi = new float[4];
                FeatureFlags flags = 0;
                cam.GetFeatureFromCamera(Feature.Roi, ref flags, ref roi);
                if (!cam.IsCamera)
                    roi = CurrentRoiRect;
                // Clearing the flag lets the next left press with the polygon tool start a new
                // polygon.
                polygonCreateInProgress = false;
                Point min = new Point((e.GetPosition(MeasurementCanvases[index])).X * roi[2] / MeasurementCanvases[index].Width, (e.GetPosition(MeasurementCanvases[index])).Y * roi[3] / MeasurementCanvases[index].Height);
                min = new Point(Math.Round(min.X + CurrentRoiRect[0], MidpointRounding.ToEven), Math.Round(min.Y + CurrentRoiRect[1], MidpointRounding.ToEven));

                tempMeasurement.Points.Add(min);
                // Named from polygonInc with its value before the increment; Points is the list
                // built from the left presses plus this final point.
                var m = new Measurement("Polygon" + polygonInc++, MeasurementType.Polygon) { Points = tempMeasurement.Points };
                measurementList.Add(m);
                (controlsContainer.metrology.Content as Metrology).ChangeSelectedMeasurement(measurementList.Last());
                RedrawMeasurements();
            }
        }

        #endregion // Measurement Mouse Events

        #endregion // Methods
    }
}
