/*
 * Turns mouse releases and moves over the preview's measurement canvases into measurements stored
 * in image-pixel coordinates, and keeps shapes that are still being drawn following the cursor. On
 * release, the handler ends a label drag, finishes a scroll pan, or, if a line, circle, diameter
 * or rectangle tool was mid-drag, converts the cursor into ROI-offset image pixels, appends a
 * Measurement to measurementList and selects it through the Metrology panel. On move, the handler
 * first forwards to RoiMouseMove, then moves a dragged label, pans, or rewrites the canvas child
 * whose Name matches tempMeasurement. Both handlers read shared fields such as dragOrigin, the
 * per-tool create-in-progress flags, handleMoved, measurementMoved and tempMeasurement, and the
 * release handler clears some of them.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;
using System.ComponentModel;
using PixeLINK;
using System.Windows.Threading;

namespace GarviRia.Views
{
    public partial class Preview : System.Windows.Controls.UserControl, INotifyPropertyChanged
    {
        #region private members
        /// <summary>
        /// Measurement whose LabelOffset is shifted on each mouse move while movingLabel is true.
        /// </summary>
        private Measurement draggedLabel;
        /// <summary>
        /// Completes whatever gesture the button release ends, in a fixed order: stop any label
        /// drag, redraw if nothing is selected or active, restore the cursor, then either finish a
        /// pan or commit the shape being created. handleMoved and measurementMoved are cleared at
        /// the end of every release, whichever branch ran.
        /// </summary>
        private void MeasurementCanvas_PreviewMouseLeftButtonUp(object sender, MouseEventArgs e)
        {
            // A release always ends a label drag, so the next move no longer shifts draggedLabel.
            if (movingLabel)
            {
                movingLabel = false;
            }

            // Redraws here only when no Measurement is selected in the list and no manual or
            // automatic tool is active. In every other case, a redraw is left to the branches
            // below or is not done at all.
            if ((!((controlsContainer.metrology.Content as Metrology).ActiveMeasurementsListbox.SelectedItem is Measurement)) && (!(controlsContainer.metrology.Content as Metrology).AnyToolsActive) && (!(controlsContainer.metrology.Content as Metrology).AutoAngleToolInUse) && (!(controlsContainer.metrology.Content as Metrology).AutoCircleToolInUse))
            {
                RedrawMeasurements();
            }

            // Index of the canvas that raised the event, used to pick the matching entry in
            // MeasurementCanvases.
            var cind = canvasController.GetCanvasIndex(sender);

            // The current ROI is read from the camera on every release. The third and fourth
            // values are then used below as the ROI's width and height, to scale canvas
            // coordinates to image pixels.
            float[] p = new float[4];
            PixeLINK.FeatureFlags f = new PixeLINK.FeatureFlags();
            cam.GetFeatureFromCamera(PixeLINK.Feature.Roi, ref f, ref p);

            if ((!(controlsContainer.metrology.Content as Metrology).PolygonToolActive) && (!(controlsContainer.metrology.Content as Metrology).PolylineToolActive) && (!(controlsContainer.metrology.Content as Metrology).AngleToolActive) && !(controlsContainer.metrology.Content as Metrology).CircleThreePointToolActive)
            {
                // The cursor goes back to the arrow except while a polygon, polyline, angle or
                // three-point circle tool is active. Those tools are left with whatever cursor
                // they set.
                MeasurementCanvases[cind].Cursor = System.Windows.Input.Cursors.Arrow;
            }

            // Panning applies only when no tool or calibration edit is active, no handle or
            // measurement was dragged, and the ROI radio button is selected. Otherwise the release
            // is treated as the end of a shape drag.
            if ((!(controlsContainer.metrology.Content as Metrology).AnyToolsActive) && (!(controlsContainer.metrology.Content as Metrology).CalibrationEditModeActive) && (!handleMoved) && (!measurementMoved) && (RoiRadioButtonSelected))
            {
                // Final pan step: the scroller moves against the cursor's travel since dragOrigin.
                // For example, a drag 40 px to the right lowers HorizontalOffset by 40. The cursor
                // saved for the still image is then put back.
                scrollMouseDown = false;
                var pos = e.GetPosition(scroller);
                var dX = pos.X - dragOrigin.X;
                var dY = pos.Y - dragOrigin.Y;
                scroller.ScrollToHorizontalOffset(scroller.HorizontalOffset - dX);
                scroller.ScrollToVerticalOffset(scroller.VerticalOffset - dY);
                still.Cursor = savedCursor;
            }
            else
            {

                // Each create branch checks both the tool flag and its in-progress flag, so a
                // release with a tool selected but no drag started adds nothing.
                if (((controlsContainer.metrology.Content as Metrology).LineToolActive) && (lineCreateInProgress))
                {
                    // Canvas position is scaled by ROI size over canvas size, shifted by the ROI
                    // origin, and rounded. Example: ROI width 1000 on a 500 px canvas gives a
                    // factor of 2, so canvas x 100 becomes 200; with an ROI x offset of 50, that
                    // is image x 250.
                    var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                    finalPosition = new Point(finalPosition.X * (p[2] / MeasurementCanvases[cind].Width), finalPosition.Y * (p[3] / MeasurementCanvases[cind].Height));
                    finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), System.Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));
                    // Distance between the drag start and the release in image pixels. Drags of
                    // one pixel or less create no measurement.
                    var vec = System.Windows.Point.Subtract(dragOrigin, finalPosition);
                    if (vec.Length > 1)
                    {
                        // Unlike the other tools, the line flag is cleared only when the line is
                        // long enough, so a too-short release leaves line creation running.
                        lineCreateInProgress = false;
                        // The name is "Line" plus the counter, which is then incremented, so each
                        // line gets the next number. The new entry is then made the selected
                        // measurement.
                        measurementList.Add(new Measurement(dragOrigin, finalPosition, "Line" + lineInc++, MeasurementType.Line));

                        (controlsContainer.metrology.Content as Metrology).ChangeSelectedMeasurement(measurementList.Last());
                    }
                    // Redraws whether or not a line was added, so the temporary drag line is
                    // replaced by the stored measurements.
                    RedrawMeasurements();

                }
                else if ((controlsContainer.metrology.Content as Metrology).CircleToolActive && circleCreateInProgress)
                {
                    // The circle flag is cleared before the length check, so even a one-pixel
                    // click ends this creation.
                    circleCreateInProgress = false;
                    // Same canvas-to-image conversion as the line branch, using the camera ROI
                    // size just read.
                    var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                    finalPosition = new Point(finalPosition.X * (p[2] / MeasurementCanvases[cind].Width), finalPosition.Y * (p[3] / MeasurementCanvases[cind].Height));
                    finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));
                    var vec = System.Windows.Point.Subtract(dragOrigin, finalPosition);
                    if (vec.Length > 1)
                    {
                        // The radius circle stores its drag start and release point. It shares
                        // circleInc with the diameter tool, so both kinds draw their "Circle"
                        // numbers from one counter.
                        measurementList.Add(new Measurement(dragOrigin, finalPosition, "Circle" + circleInc++, MeasurementType.CircleRadius));

                        (controlsContainer.metrology.Content as Metrology).ChangeSelectedMeasurement(measurementList.Last());
                    }
                    // Always redraws after a radius-circle release, so the temporary drag shapes
                    // are replaced by the stored measurements.
                    RedrawMeasurements();
                }
                else if ((controlsContainer.metrology.Content as Metrology).CircleDiameterToolActive && circleDiameterCreateInProgress)
                {
                    // Diameter tool: same conversion and one-pixel threshold, but stored as
                    // MeasurementType.CircleDiameter.
                    circleDiameterCreateInProgress = false;
                    // Converts the release point to ROI-offset, rounded image pixels, as in the
                    // branches above.
                    var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                    finalPosition = new Point(finalPosition.X * (p[2] / MeasurementCanvases[cind].Width), finalPosition.Y * (p[3] / MeasurementCanvases[cind].Height));
                    finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));
                    var vec = System.Windows.Point.Subtract(dragOrigin, finalPosition);
                    if (vec.Length > 1)
                    {
                        // Uses the shared circleInc counter, so its "Circle" name never repeats
                        // one given by the radius tool.
                        measurementList.Add(new Measurement(dragOrigin, finalPosition, "Circle" + circleInc++, MeasurementType.CircleDiameter));

                        (controlsContainer.metrology.Content as Metrology).ChangeSelectedMeasurement(measurementList.Last());
                    }
                    // Always redraws after a diameter-circle release, whether or not a measurement
                    // was added.
                    RedrawMeasurements();
                }
                else if ((controlsContainer.metrology.Content as Metrology).RectangleToolActive && rectangleCreateInProgress)
                {
                    // Rectangle tool: the two stored points are the drag start and the release
                    // corner, in image pixels.
                    rectangleCreateInProgress = false;
                    // Converts the release point to ROI-offset, rounded image pixels, as in the
                    // other create branches.
                    var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                    finalPosition = new Point(finalPosition.X * (p[2] / MeasurementCanvases[cind].Width), finalPosition.Y * (p[3] / MeasurementCanvases[cind].Height));
                    finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));
                    var vec = System.Windows.Point.Subtract(dragOrigin, finalPosition);
                    if (vec.Length > 1)
                    {
                        // The new rectangle is named with rectangleInc, which has its own count
                        // separate from lines and circles.
                        measurementList.Add(new Measurement(dragOrigin, finalPosition, "Rectangle" + rectangleInc++, MeasurementType.Rectangle));

                        (controlsContainer.metrology.Content as Metrology).ChangeSelectedMeasurement(measurementList.Last());
                    }
                    // Always redraws after a rectangle release, so the stored rectangle replaces
                    // the one shown while dragging.
                    RedrawMeasurements();
                }
            }
            // Cleared on every release, so the next press starts with no handle or measurement
            // drag recorded.
            handleMoved = false;
            measurementMoved = false;
        }
        #endregion 

        /// <summary>
        /// Runs on every move over a measurement canvas. A label drag takes priority and returns
        /// early; otherwise the handler may pan, and then updates at most one in-progress shape,
        /// chosen by the first create flag that is set.
        /// </summary>
        private void PreviewCanvas_MouseMove(object sender, MouseEventArgs e)
        {
            // ROI mouse handling runs first, before any label, pan or shape logic below.
            RoiMouseMove(sender, e);
            var cind = canvasController.GetCanvasIndex(sender);
            if (movingLabel)
            {
                // Cursor position is scaled to ROI units, and the change since draggedLabelStart
                // is added to the label offset. The Y change is subtracted, so moving the cursor
                // up the screen raises LabelOffset.Y. Example: moving 10 units down lowers
                // LabelOffset.Y by 10.
                Point position = (e.GetPosition(MeasurementCanvases[cind]));
                double yDiff = ((position.Y * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / MeasurementCanvases[cind].Height));
                position = (e.GetPosition(MeasurementCanvases[cind]));
                double xDiff = ((position.X * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / MeasurementCanvases[cind].Width));
                double ydelta = yDiff - draggedLabelStart.Y;
                double xdelta = xDiff - draggedLabelStart.X;
                // Start point is reset every move, so each delta is only the movement since the
                // previous event.
                draggedLabelStart = new Point(xDiff, yDiff);
                draggedLabel.LabelOffset = new Point(draggedLabel.LabelOffset.X + xdelta, draggedLabel.LabelOffset.Y - ydelta);
                // Only label positions are refreshed, and the return skips the panning and
                // shape-drawing steps for this move.
                UpdateLabelPositions();
                return;
            }
            else if ((!(controlsContainer.metrology.Content as Metrology).AnyToolsActive) && (!(controlsContainer.metrology.Content as Metrology).CalibrationEditModeActive) && (scrollMouseDown) && (!handleMoved) && (!measurementMoved) && (RoiRadioButtonSelected))
            {
                // Live panning while the button is held: the scroller shifts by the cursor's
                // movement, then dragOrigin is reset to the cursor. This keeps each step
                // incremental, so a steady drag does not keep speeding up.
                var pos = e.GetPosition(scroller);
                var dX = pos.X - dragOrigin.X;
                var dY = pos.Y - dragOrigin.Y;
                scroller.ScrollToHorizontalOffset(scroller.HorizontalOffset - dX);
                scroller.ScrollToVerticalOffset(scroller.VerticalOffset - dY);
                dragOrigin = e.GetPosition(scroller);
            }
            #region LineDraw
            // The branches from here on are one if/else chain, separate from the label and pan
            // steps above. They use roiX and roiY as the ROI width and height when scaling.
            if (lineCreateInProgress)
            {
                // The converted cursor position, in image pixels, becomes the temporary
                // measurement's moving end point.
                var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                finalPosition = new Point(finalPosition.X * (roiX / MeasurementCanvases[cind].Width), finalPosition.Y * (roiY / MeasurementCanvases[cind].Height));
                finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), System.Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));
                tempMeasurement.EndPosition = finalPosition;



                // Finds the preview shape by its Name and maps both end points back to canvas
                // units with (image − ROI origin) / ROI size × canvas size. Example: image x 250,
                // ROI origin 50, ROI width 1000 and canvas width 500 give canvas x 100.
                foreach (UIElement element in MeasurementCanvases[cind].Children)
                {
                    if ((element as FrameworkElement).Name == tempMeasurement.Name)
                    {
                        (element as Line).X1 = ((tempMeasurement.StartPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1);
                        (element as Line).X2 = ((tempMeasurement.EndPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1);
                        (element as Line).Y1 = ((tempMeasurement.StartPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1);
                        (element as Line).Y2 = ((tempMeasurement.EndPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1);
                    }
                }
            }
            #endregion
            #region CircleRadiusDraw
            else if (circleCreateInProgress)
            {
                // Radius circle preview: the end point follows the cursor, and two children are
                // updated, the radius line and an ellipse whose name is the measurement name with
                // "1" appended.
                var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                finalPosition = new Point(finalPosition.X * (roiX / MeasurementCanvases[cind].Width), finalPosition.Y * (roiY / MeasurementCanvases[cind].Height));
                finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), System.Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));
                tempMeasurement.EndPosition = finalPosition;

                // The radius line is matched by exact name, and the ellipse by the name with "1"
                // appended.
                foreach (UIElement element in MeasurementCanvases[cind].Children)
                {
                    if ((element as FrameworkElement).Name == tempMeasurement.Name)
                    {
                        (element as Line).X1 = ((tempMeasurement.StartPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1);
                        (element as Line).X2 = ((tempMeasurement.EndPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1);
                        (element as Line).Y1 = ((tempMeasurement.StartPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1);
                        (element as Line).Y2 = ((tempMeasurement.EndPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1);
                    }

                    // The ellipse's diameter is twice the start-to-end distance in canvas units,
                    // and it is centred on the start point. The ROI origin cancels in the
                    // difference, so it is not subtracted here. Example: a canvas distance of 30
                    // gives width 60 and a left edge 30 left of the start.
                    if ((element as FrameworkElement).Name == (tempMeasurement.Name + "1"))
                    {
                        (element as Ellipse).Width = 2 * Math.Sqrt(Math.Pow(((tempMeasurement.StartPosition.X / roiX * MeasurementCanvases[cind].Width * 1) - (tempMeasurement.EndPosition.X / roiX * MeasurementCanvases[cind].Width * 1)), 2) + Math.Pow(((tempMeasurement.StartPosition.Y / roiY * MeasurementCanvases[cind].Height * 1) - (tempMeasurement.EndPosition.Y / roiY * MeasurementCanvases[cind].Height * 1)), 2));
                        (element as Ellipse).Height = (element as Ellipse).Width;
                        // Position on the canvas is the centre minus half the size, on each axis.
                        Canvas.SetLeft((element as Ellipse), (((tempMeasurement.StartPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1)) - (((element as Ellipse).Width) / 2));
                        Canvas.SetTop((element as Ellipse), (((tempMeasurement.StartPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1)) - (((element as Ellipse).Height) / 2));
                    }
                }
            }
            #endregion
            #region CircleDiameterDraw
            else if (circleDiameterCreateInProgress)
            {
                // Diameter circle preview: the same two children, but the dragged segment is the
                // full diameter.
                var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                finalPosition = new Point(finalPosition.X * (roiX / MeasurementCanvases[cind].Width), finalPosition.Y * (roiY / MeasurementCanvases[cind].Height));
                finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), System.Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));
                tempMeasurement.EndPosition = finalPosition;

                // As in the radius branch, the line and the ellipse are found by name.
                foreach (UIElement element in MeasurementCanvases[cind].Children)
                {
                    if ((element as FrameworkElement).Name == tempMeasurement.Name)
                    {
                        (element as Line).X1 = ((tempMeasurement.StartPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1);
                        (element as Line).X2 = ((tempMeasurement.EndPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1);
                        (element as Line).Y1 = ((tempMeasurement.StartPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1);
                        (element as Line).Y2 = ((tempMeasurement.EndPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1);
                    }

                    // The width equals the start-to-end distance, not twice it, because the drag
                    // spans the whole diameter.
                    if ((element as FrameworkElement).Name == (tempMeasurement.Name + "1"))
                    {
                        (element as Ellipse).Width = 1 * Math.Sqrt(Math.Pow(((tempMeasurement.StartPosition.X / roiX * MeasurementCanvases[cind].Width * 1) - (tempMeasurement.EndPosition.X / roiX * MeasurementCanvases[cind].Width * 1)), 2) + Math.Pow(((tempMeasurement.StartPosition.Y / roiY * MeasurementCanvases[cind].Height * 1) - (tempMeasurement.EndPosition.Y / roiY * MeasurementCanvases[cind].Height * 1)), 2));
                        (element as Ellipse).Height = (element as Ellipse).Width;
                        // The centre is the midpoint of the two image points; it is converted to
                        // canvas units and then shifted by half the size. Example: ends at x 100
                        // and x 200 give a centre at x 150.
                        Point middlePoint = new Point(((tempMeasurement.StartPosition.X + tempMeasurement.EndPosition.X) / 2), ((tempMeasurement.StartPosition.Y + tempMeasurement.EndPosition.Y) / 2));
                        Canvas.SetLeft((element as Ellipse), ((middlePoint.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1 - ((element as Ellipse).Width) / 2));
                        Canvas.SetTop((element as Ellipse), ((middlePoint.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1 - ((element as Ellipse).Height) / 2));
                    }
                }
            }
            #endregion
            #region RectangleDraw
            else if (rectangleCreateInProgress)
            {
                // Rectangle preview: the cursor gives the opposite corner of the drag.
                var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                finalPosition = new Point(finalPosition.X * (roiX / MeasurementCanvases[cind].Width), finalPosition.Y * (roiY / MeasurementCanvases[cind].Height));
                finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), System.Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));
                tempMeasurement.EndPosition = finalPosition;

                // The shape matched by name is resized from both corners.
                foreach (UIElement element in MeasurementCanvases[cind].Children)
                {
                    // Width and height are absolute differences, so dragging in any direction
                    // gives a positive size.
                    if ((element as FrameworkElement).Name == tempMeasurement.Name)
                    {
                        (element as Rectangle).Width = Math.Abs(((tempMeasurement.StartPosition.X / roiX * MeasurementCanvases[cind].Width * 1) - (tempMeasurement.EndPosition.X / roiX * MeasurementCanvases[cind].Width * 1)));
                        (element as Rectangle).Height = Math.Abs((tempMeasurement.StartPosition.Y / roiY * MeasurementCanvases[cind].Height * 1) - (tempMeasurement.EndPosition.Y / roiY * MeasurementCanvases[cind].Height * 1));
                        // Stroke thickness is re-read from the Metrology panel on every move, so
                        // changing the line size shows up while dragging.
                        double lineSize = (controlsContainer.metrology.Content as Metrology).LineSize();
                        ((element as Rectangle).StrokeThickness) = lineSize;
                        // The top-left corner uses the smaller X and the smaller Y of the two
                        // corners, so dragging up or left still places the rectangle correctly.
                        Canvas.SetLeft((element as Rectangle), (((tempMeasurement.StartPosition.X <= tempMeasurement.EndPosition.X) ? tempMeasurement.StartPosition.X : tempMeasurement.EndPosition.X) - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1);
                        Canvas.SetTop((element as Rectangle), (((tempMeasurement.StartPosition.Y <= tempMeasurement.EndPosition.Y) ? tempMeasurement.StartPosition.Y : tempMeasurement.EndPosition.Y) - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1);
                    }
                }
            }
            #endregion
            #region PolylineDraw
            else if (polylineCreateInProgress)
            {
                // Polyline preview: the stored vertices are drawn with the cursor as an extra,
                // trailing vertex.
                var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                finalPosition = new Point(finalPosition.X * (roiX / MeasurementCanvases[cind].Width), finalPosition.Y * (roiY / MeasurementCanvases[cind].Height));
                finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), System.Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));

                // The preview shape is matched by name, as in the other branches.
                foreach (UIElement element in MeasurementCanvases[cind].Children)
                {
                    // The cursor point is only displayed; tempMeasurement.Points is not changed
                    // here.
                    if ((element as FrameworkElement).Name == tempMeasurement.Name)
                    {
                        // A new PointCollection is built on each move and assigned as a whole to
                        // the shape.
                        PointCollection newPoints = new PointCollection();
                        // Converts each stored vertex to canvas coordinates.
                        foreach (Point point in (tempMeasurement.Points))
                        {
                            newPoints.Add(new Point(((point.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1), ((point.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1)));
                        }
                        // The converted cursor is appended last, so the final edge follows the
                        // mouse.
                        newPoints.Add(new Point(((finalPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1), ((finalPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1)));
                        (element as Polyline).Points = newPoints;
                    }
                }
            }
            #endregion
            #region PolygonDraw
            else if (polygonCreateInProgress)
            {
                // Polygon preview: built the same way as the polyline, but assigned to a Polygon,
                // which closes the outline from the cursor back to the first vertex.
                var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                finalPosition = new Point(finalPosition.X * (roiX / MeasurementCanvases[cind].Width), finalPosition.Y * (roiY / MeasurementCanvases[cind].Height));
                finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), System.Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));

                // The preview Polygon is found by name, as for the polyline.
                foreach (UIElement element in MeasurementCanvases[cind].Children)
                {
                    if ((element as FrameworkElement).Name == tempMeasurement.Name)
                    {
                        // A new PointCollection is built on each move and assigned to the Polygon.
                        PointCollection newPoints = new PointCollection();
                        // Converts each stored vertex to canvas coordinates.
                        foreach (Point point in (tempMeasurement.Points))
                        {
                            newPoints.Add(new Point(((point.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1), ((point.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1)));
                        }
                        // The cursor is added as the last vertex and is not stored in
                        // tempMeasurement.
                        newPoints.Add(new Point(((finalPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1), ((finalPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1)));
                        (element as Polygon).Points = newPoints;
                    }
                }
            }
            #endregion
            #region AngleDraw
            else if (angleCreateInProgress)
            {
                // Angle preview: the polyline shows the stored points plus the cursor, and a
                // second element, matched by Uid rather than Name, shows the arc.
                var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                finalPosition = new Point(finalPosition.X * (roiX / MeasurementCanvases[cind].Width), finalPosition.Y * (roiY / MeasurementCanvases[cind].Height));
                finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), System.Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));
                // newPoints is declared outside the loop, so the arc can use the points built when
                // the polyline was visited. The arc is updated only if it comes after the polyline
                // in Children order; before that, newPoints is still empty.
                PointCollection newPoints = new PointCollection();
                foreach (UIElement element in MeasurementCanvases[cind].Children)
                {

                    // The angle's polyline is matched by name, and the arc by SecondaryDrawUid.
                    if ((element as FrameworkElement).Name == tempMeasurement.Name)
                    {
                        // Converts each stored angle point to canvas coordinates.
                        foreach (Point point in (tempMeasurement.Points))
                        {
                            newPoints.Add(new Point(((point.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1), ((point.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1)));
                        }
                        // The cursor is appended as the last point of the angle's outline.
                        newPoints.Add(new Point(((finalPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1), ((finalPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1)));
                        (element as Polyline).Points = newPoints;
                    }
                    else if (element.Uid == tempMeasurement.SecondaryDrawUid)
                    {
                        // The arc is shown only with exactly three points: two stored plus the
                        // cursor. The middle point is the vertex, so it is the arc's centre, and
                        // radius and angles are computed in canvas units.
                        if (newPoints.Count == 3)
                        {
                            (element as Arc).Stroke = highlightBrush;
                            (element as Arc).Center = newPoints[1];
                            (element as Arc).Radius = ArcRadius(newPoints[0], newPoints[1], newPoints[2]);
                            (element as Arc).StartAngle = ArcStartAngle(newPoints[0], newPoints[1], newPoints[2]);
                            (element as Arc).EndAngle = ArcEndAngle(newPoints[0], newPoints[1], newPoints[2]);
                        }
                    }
                }
            }
            #endregion
            #region CircleThreePointDraw
            else if (circleThreePointCreateInProgress)
            {
                // Three-point circle preview: the polyline joins the stored points and the cursor,
                // and the secondary ellipse shows the circle through them.
                var finalPosition = e.GetPosition(MeasurementCanvases[cind]);
                finalPosition = new Point(finalPosition.X * (roiX / MeasurementCanvases[cind].Width), finalPosition.Y * (roiY / MeasurementCanvases[cind].Height));
                finalPosition = new Point(System.Math.Round(finalPosition.X + CurrentRoiRect[0], 0), System.Math.Round(finalPosition.Y + CurrentRoiRect[1], 0));

                // Shared across loop iterations, as in the angle branch, so the ellipse relies on
                // points gathered from the polyline visited before it.
                PointCollection newPoints = new PointCollection();
                foreach (UIElement element in MeasurementCanvases[cind].Children)
                {
                    // The polyline is matched by name, and the circle's ellipse by
                    // SecondaryDrawUid.
                    if ((element as FrameworkElement).Name == tempMeasurement.Name)
                    {
                        // Converts each stored point to canvas coordinates.
                        foreach (Point point in (tempMeasurement.Points))
                        {
                            newPoints.Add(new Point(((point.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1), ((point.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1)));
                        }
                        // The converted cursor is appended after the stored points, and the
                        // collection is assigned to the polyline.
                        newPoints.Add(new Point(((finalPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1), ((finalPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1)));
                        (element as Polyline).Points = newPoints;

                        // A copy of the first vertex is appended after the assignment. With two
                        // stored points this brings the count to 4, the case the ellipse branch
                        // waits for.
                        newPoints.Add(newPoints[0]);
                    }
                    else if (element.Uid == tempMeasurement.SecondaryDrawUid)
                    {

                        // Only with two stored points plus the cursor, giving four entries, is a
                        // circle fitted.
                        if (newPoints.Count == 4)
                        {
                            // The centre and radius come back as out values from
                            // CircleFromThreePoints.
                            Point circleCenter;
                            circleCenter = new Point();
                            double radius = 0;
                            // The circle is fitted in image pixels, from the two stored points and
                            // the cursor, not from the canvas points.
                            CircleFromThreePoints(tempMeasurement.Points[0], tempMeasurement.Points[1], finalPosition, out circleCenter, out radius);

                            // The centre and a point one radius to its right are converted to
                            // canvas units. top and bottom are the same value, so the width below
                            // reduces to twice the radius scaled by the horizontal factor.
                            // Example: radius 40 with ROI width 1000 on a 500 px canvas gives
                            // width 40.
                            double left = ((circleCenter.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1);
                            double right = ((circleCenter.X + radius - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1);
                            double top = ((circleCenter.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1);
                            double bottom = ((circleCenter.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1);

                            (element as Ellipse).Width = 2 * Math.Sqrt(Math.Pow(left - right, 2) + Math.Pow(top - bottom, 2));
                            (element as Ellipse).Height = (element as Ellipse).Width;
                            // The ellipse is centred on the fitted centre by subtracting half its
                            // size on each axis.
                            Canvas.SetLeft((element as Ellipse), ((circleCenter.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[cind].Width * 1) - ((element as Ellipse).Width) / 2);
                            Canvas.SetTop((element as Ellipse), ((circleCenter.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[cind].Height * 1) - ((element as Ellipse).Height) / 2);
                        }
                    }
                }
            }
            #endregion
        }
    }
}
