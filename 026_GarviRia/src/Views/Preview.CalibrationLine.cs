/*
 * Drives mouse interaction on the preview's measurement canvases: hover highlighting and selection
 * of measurements, and hovering and dragging of the calibration line and its end caps. Each
 * handler first maps its sender to an index into MeasurementCanvases. It then finds drawn elements
 * by comparing child Uids with the Uids stored on a measurement or on activeCalibration. A drag
 * follows a fixed order: MouseLeftButtonDown captures the mouse and records anchor values in
 * shared fields (x_shape, x_canvas, y_shape, y_canvas, lineDifference, captured); MouseMove adds
 * pointer deltas to the shape and converts its ends between canvas and ROI coordinates through
 * CurrentRoiRect; MouseLeftButtonUp releases capture and calls RedrawMeasurements. The start-cap
 * move computes the cap direction into normalizedX, normalizedY and lineCapLength, which the
 * whole-line move then reuses.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Shapes;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for Preview.xaml
    /// </summary>
    public partial class Preview : UserControl, INotifyPropertyChanged
    {
        /// <summary>
        /// Finishes a press on a measurement's grab element. When no tool is active it ends the
        /// drag state; it then selects the measurement that owns the released element in the
        /// Metrology panel and redraws so the new selection shows.
        /// </summary>
        private void moveMeasurement_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            // The index picks the canvas in MeasurementCanvases whose cursor is reset below; the
            // same lookup opens every handler here.
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            try
            {
                // While a Metrology tool is active the drag state is left alone, so capture and
                // the captured flag stay as they are; the selection step below still runs.
                if (!(((Metrology)(controlsContainer.metrology.Content)).AnyToolsActive))
                {
                    RedrawMeasurements();

                    (MeasurementCanvases[canvasIndex]).Cursor = Cursors.Arrow;
                    // Releasing capture lets other elements receive mouse events again, and
                    // captured is cleared with it so the MouseMove handlers stop applying deltas.
                    Mouse.Capture(null);
                    captured = false;
                }
                // A measurement matches when either its GrabUid or its SecondaryGrabUid collection
                // contains the sender's Uid. First throws when none does, and the empty catch then
                // ends the handler with no selection change.
                Measurement mostRecentlyCreated = measurementList.Where(m => (m.GrabUid).Any(s => s == (sender as UIElement).Uid) || (m.SecondaryGrabUid).Any(s => s == (sender as UIElement).Uid)).First();
                ((Metrology)(controlsContainer.metrology.Content)).ChangeSelectedMeasurement(mostRecentlyCreated);
                // This second redraw runs after the selection changes, so the newly selected
                // measurement is drawn in its selected state.
                RedrawMeasurements();
            }
            catch
            {
            }
        }

        /// <summary>
        /// Highlights the drawn shape of the measurement whose grab element the pointer enters. It
        /// finds the canvas child whose Uid equals the measurement's DrawUid (and SecondaryDrawUid
        /// for two-part types) and sets that child's brush to highlightBrush.
        /// </summary>
        private void hoverMeasurement_MouseEnter(object sender, MouseEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            // No highlighting happens while a tool is active or the left button is held, so a drag
            // that passes over other grab elements does not recolor them.
            if (!(((Metrology)(controlsContainer.metrology.Content)).AnyToolsActive) && Mouse.LeftButton != MouseButtonState.Pressed)
            {
                // This is the same owner lookup as on release. First expects some measurement to
                // own the sender's Uid, and here there is no try block around it.
                hoveredMeasurement = measurementList.Where(m => (m.GrabUid).Any(s => s == (sender as UIElement).Uid) || (m.SecondaryGrabUid).Any(s => s == (sender as UIElement).Uid)).First();
                // A point is highlighted in both Fill and Stroke because its marker is a filled
                // ellipse; every other type changes only Stroke.
                if (hoveredMeasurement.Type == MeasurementType.Point)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        // Every child is scanned and each match is recolored; the hovered field
                        // ends up holding the last match.
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredEllipse = i as Ellipse;
                            hoveredEllipse.Fill = highlightBrush;
                            hoveredEllipse.Stroke = highlightBrush;
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.Line)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredLine = i as Line;
                            hoveredLine.Stroke = highlightBrush;
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.CircleRadius)
                {
                    // A circle-radius measurement has two drawn parts, the ellipse under DrawUid
                    // and a radius line under SecondaryDrawUid, and both are highlighted in one
                    // pass.
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredEllipse = i as Ellipse;
                            hoveredEllipse.Stroke = highlightBrush;
                        }
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.SecondaryDrawUid))
                        {
                            hoveredLine = i as Line;
                            hoveredLine.Stroke = highlightBrush;
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.Rectangle)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            // Rectangles are drawn as Polygon elements, so the cast here is to
                            // Polygon.
                            hoveredRectangle = i as Polygon;
                            hoveredRectangle.Stroke = highlightBrush;
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.Polyline)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredPolyline = i as Polyline;
                            hoveredPolyline.Stroke = highlightBrush;
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.Polygon)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredPolygon = i as Polygon;
                            hoveredPolygon.Stroke = highlightBrush;
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.Angle)
                {
                    // An angle measurement has the polyline of its arms under DrawUid and an Arc
                    // under SecondaryDrawUid, and both get highlightBrush.
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredAngle = i as Polyline;
                            hoveredAngle.Stroke = highlightBrush;
                        }
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.SecondaryDrawUid))
                        {
                            hoveredArc = i as Arc;
                            hoveredArc.Stroke = highlightBrush;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Reverses the hover highlight by returning each drawn part to drawBrush. A measurement
        /// that is selected in the Metrology list keeps highlightBrush, so leaving it does not hide
        /// the selection.
        /// </summary>
        private void hoverMeasurement_MouseLeave(object sender, MouseEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            if (!(((Metrology)(controlsContainer.metrology.Content)).AnyToolsActive) && Mouse.LeftButton != MouseButtonState.Pressed)
            {
                Measurement selectedMeasurement;
                // Both lookups sit in a try block; if either throws, the handler returns before
                // touching any shape.
                try
                {
                    hoveredMeasurement = measurementList.Where(m => (m.GrabUid).Any(s => s == (sender as UIElement).Uid) || (m.SecondaryGrabUid).Any(s => s == (sender as UIElement).Uid)).First();
                    // The as cast yields null when nothing is selected or the item is not a
                    // Measurement; the null checks below then leave every part in drawBrush.
                    selectedMeasurement = (((Metrology)(controlsContainer.metrology.Content)).ActiveMeasurementsListbox.SelectedItem) as Measurement;
                }
                catch
                {
                    return;
                }
                if (hoveredMeasurement.Type == MeasurementType.Point)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredEllipse = i as Ellipse;
                            // The brush is reset first and overridden only when selected, so the
                            // final color depends solely on the selection test.
                            hoveredEllipse.Fill = drawBrush;
                            hoveredEllipse.Stroke = drawBrush;
                            if (selectedMeasurement != null)
                            {
                                // Selection is matched by DrawUid, so the test compares drawn
                                // elements rather than object references.
                                if (selectedMeasurement.DrawUid == hoveredMeasurement.DrawUid)
                                {
                                    hoveredEllipse.Fill = highlightBrush;
                                    hoveredEllipse.Stroke = highlightBrush;
                                }
                            }
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.Line)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredLine = i as Line;
                            hoveredLine.Stroke = drawBrush;
                            if (selectedMeasurement != null)
                            {
                                if (selectedMeasurement.DrawUid == hoveredMeasurement.DrawUid)
                                {
                                    hoveredLine.Stroke = highlightBrush;
                                }
                            }
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.CircleRadius)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredEllipse = i as Ellipse;
                            hoveredEllipse.Stroke = drawBrush;
                            if (selectedMeasurement != null)
                            {
                                if (selectedMeasurement.DrawUid == hoveredMeasurement.DrawUid)
                                {
                                    hoveredEllipse.Stroke = highlightBrush;
                                }
                            }
                        }
                        // For the radius line the selection test still compares DrawUid, so the
                        // ellipse and its radius line always end up in the same color.
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.SecondaryDrawUid))
                        {
                            hoveredLine = i as Line;
                            hoveredLine.Stroke = drawBrush;
                            if (selectedMeasurement != null)
                            {
                                if (selectedMeasurement.DrawUid == hoveredMeasurement.DrawUid)
                                {
                                    hoveredLine.Stroke = highlightBrush;
                                }
                            }
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.Rectangle)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredRectangle = i as Polygon;
                            hoveredRectangle.Stroke = drawBrush;
                            if (selectedMeasurement != null)
                            {
                                if (selectedMeasurement.DrawUid == hoveredMeasurement.DrawUid)
                                {
                                    hoveredRectangle.Stroke = highlightBrush;
                                }
                            }
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.Polyline)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredPolyline = i as Polyline;
                            hoveredPolyline.Stroke = drawBrush;
                            if (selectedMeasurement != null)
                            {
                                if (selectedMeasurement.DrawUid == hoveredMeasurement.DrawUid)
                                {
                                    hoveredPolyline.Stroke = highlightBrush;
                                }
                            }
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.Polygon)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredPolygon = i as Polygon;
                            hoveredPolygon.Stroke = drawBrush;
                            if (selectedMeasurement != null)
                            {
                                if (selectedMeasurement.DrawUid == hoveredMeasurement.DrawUid)
                                {
                                    hoveredPolygon.Stroke = highlightBrush;
                                }
                            }
                        }
                    }
                }
                else if (hoveredMeasurement.Type == MeasurementType.Angle)
                {
                    foreach (var i in MeasurementCanvases[canvasIndex].Children)
                    {
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.DrawUid))
                        {
                            hoveredAngle = i as Polyline;
                            hoveredAngle.Stroke = drawBrush;
                            if (selectedMeasurement != null)
                            {
                                if (selectedMeasurement.DrawUid == hoveredMeasurement.DrawUid)
                                {
                                    hoveredAngle.Stroke = highlightBrush;
                                }
                            }
                        }
                        // As with the circle radius, the arc's selection test uses DrawUid,
                        // keeping the arc and the arm polyline in matching colors.
                        if ((i as UIElement).Uid.Equals(hoveredMeasurement.SecondaryDrawUid))
                        {
                            hoveredArc = i as Arc;
                            hoveredArc.Stroke = drawBrush;
                            if (selectedMeasurement != null)
                            {
                                if (selectedMeasurement.DrawUid == hoveredMeasurement.DrawUid)
                                {
                                    hoveredArc.Stroke = highlightBrush;
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Highlights the whole calibration line when the pointer enters it: the main line under
        /// LineDrawUid and both end caps under StartPositionDrawUid and EndPositionDrawUid.
        /// </summary>
        private void calibrationLine_MouseEnter(object sender, MouseEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            // With no active calibration there is nothing to recolor, and the handler does
            // nothing.
            if (activeCalibration != null)
            {
                foreach (var i in MeasurementCanvases[canvasIndex].Children)
                {
                    if ((i as UIElement).Uid.Equals(activeCalibration.LineDrawUid))
                    {
                        // hoveredLine is reassigned at each match, so after the loop it refers to
                        // whichever of the three parts came last among the canvas children.
                        hoveredLine = i as Line;
                        hoveredLine.Stroke = highlightBrush;
                    }
                    if ((i as UIElement).Uid.Equals(activeCalibration.StartPositionDrawUid))
                    {
                        hoveredLine = i as Line;
                        hoveredLine.Stroke = highlightBrush;
                    }
                    if ((i as UIElement).Uid.Equals(activeCalibration.EndPositionDrawUid))
                    {
                        hoveredLine = i as Line;
                        hoveredLine.Stroke = highlightBrush;
                    }
                }
            }
        }

        /// <summary>
        /// Restores the line and both caps to calibrationBrush, the calibration's own color, not
        /// the drawBrush used for measurements.
        /// </summary>
        private void calibrationLine_MouseLeave(object sender, MouseEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            if (activeCalibration != null)
            {
                foreach (var i in MeasurementCanvases[canvasIndex].Children)
                {
                    if ((i as UIElement).Uid.Equals(activeCalibration.LineDrawUid))
                    {
                        hoveredLine = i as Line;
                        hoveredLine.Stroke = calibrationBrush;
                    }
                    if ((i as UIElement).Uid.Equals(activeCalibration.StartPositionDrawUid))
                    {
                        hoveredLine = i as Line;
                        hoveredLine.Stroke = calibrationBrush;
                    }
                    if ((i as UIElement).Uid.Equals(activeCalibration.EndPositionDrawUid))
                    {
                        hoveredLine = i as Line;
                        hoveredLine.Stroke = calibrationBrush;
                    }
                }
            }
        }

        /// <summary>
        /// Highlights only the start cap, showing which end a press here would drag.
        /// </summary>
        private void calibrationLineStart_MouseEnter(object sender, MouseEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            if (activeCalibration != null)
            {
                foreach (var i in MeasurementCanvases[canvasIndex].Children)
                {
                    if ((i as UIElement).Uid.Equals(activeCalibration.StartPositionDrawUid))
                    {
                        hoveredLine = i as Line;
                        hoveredLine.Stroke = highlightBrush;
                    }
                }
            }
        }

        /// <summary>
        /// Highlights only the end cap, mirroring the start-cap handler.
        /// </summary>
        private void calibrationLineEnd_MouseEnter(object sender, MouseEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            if (activeCalibration != null)
            {
                foreach (var i in MeasurementCanvases[canvasIndex].Children)
                {
                    if ((i as UIElement).Uid.Equals(activeCalibration.EndPositionDrawUid))
                    {
                        hoveredLine = i as Line;
                        hoveredLine.Stroke = highlightBrush;
                    }
                }
            }
        }

        /// <summary>
        /// Returns only the start cap to calibrationBrush; the main line and the end cap keep
        /// whatever brush they already have.
        /// </summary>
        private void calibrationLineStart_MouseLeave(object sender, MouseEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            if (activeCalibration != null)
            {
                foreach (var i in MeasurementCanvases[canvasIndex].Children)
                {
                    if ((i as UIElement).Uid.Equals(activeCalibration.StartPositionDrawUid))
                    {
                        hoveredLine = i as Line;
                        hoveredLine.Stroke = calibrationBrush;
                    }
                }
            }
        }

        /// <summary>
        /// Returns only the end cap to calibrationBrush, mirroring the start-cap leave handler.
        /// </summary>
        private void calibrationLineEnd_MouseLeave(object sender, MouseEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            if (activeCalibration != null)
            {
                foreach (var i in MeasurementCanvases[canvasIndex].Children)
                {
                    if ((i as UIElement).Uid.Equals(activeCalibration.EndPositionDrawUid))
                    {
                        hoveredLine = i as Line;
                        hoveredLine.Stroke = calibrationBrush;
                    }
                }
            }
        }

        /// <summary>
        /// Starts dragging the whole calibration line. It captures the mouse to the pressed line
        /// and records the anchor values that calibrationLine_MouseMove turns into per-move
        /// offsets.
        /// </summary>
        private void calibrationLine_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            // sources holds just the element being dragged; it is cleared first so an earlier drag
            // target does not stay at index 0.
            sources.Clear();
            sources.Add(sender as UIElement);
            // Element capture keeps MouseMove and MouseLeftButtonUp going to the sender even when
            // the pointer slips off the thin line during a fast drag.
            Mouse.Capture(sources[0], CaptureMode.Element);
            // captured is set even with no active calibration, but the move handler also checks
            // activeCalibration, so nothing moves in that case.
            captured = true;
            if (activeCalibration != null)
            {
                (MeasurementCanvases[canvasIndex]).Cursor = Cursors.None;
                // x_shape and y_shape start at the line's first point and x_canvas and y_canvas at
                // the pointer, all in canvas coordinates; each move then adds the pointer's change
                // to the shape position.
                x_shape = (sender as Line).X1;
                x_canvas = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                y_shape = (sender as Line).Y1;
                y_canvas = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                // lineDifference is the vector from the first point to the second, and adding it
                // to the moved start keeps the length and direction fixed; a line from (10,20) to
                // (110,20) gives (100,0).
                lineDifference = new Point((sender as Line).X2 - (sender as Line).X1, (sender as Line).Y2 - (sender as Line).Y1);
            }
        }

        /// <summary>
        /// Translates the calibration line with the pointer, writes both ends back to the
        /// calibration in ROI coordinates, and moves the end caps along with it.
        /// </summary>
        private void calibrationLine_MouseMove(object sender, MouseEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            if (captured && activeCalibration != null)
            {
                double x = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                double y = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;

                // The update is incremental: only the change since the last event is added, and
                // x_canvas then advances. With x_shape 10 and the pointer going from 50 to 53, the
                // line start moves to 13.
                x_shape = x_shape + (x - x_canvas);
                (sender as Line).X1 = x_shape;
                (sender as Line).X2 = x_shape + lineDifference.X;
                x_canvas = x;
                y_shape = y_shape + (y - y_canvas);
                (sender as Line).Y1 = y_shape;
                (sender as Line).Y2 = y_shape + lineDifference.Y;
                y_canvas = y;

                Point startPosition = new Point();

                // Converts canvas to ROI by scaling by ROI width over canvas width and adding the
                // ROI origin; elements 0 and 1 act as offsets and 2 and 3 as sizes. With
                // CurrentRoiRect {100, 50, 400, 300} and a canvas 800 wide, canvas X 200 becomes
                // 200 * 400 / 800 + 100 = 200.
                startPosition.X = (((sender as Line).X1 * CurrentRoiRect[2]) / ((MeasurementCanvases[canvasIndex].Width) * 1.00)) + CurrentRoiRect[0];
                startPosition.Y = (((sender as Line).Y1 * CurrentRoiRect[3]) / ((MeasurementCanvases[canvasIndex].Height) * 1.00)) + CurrentRoiRect[1];

                // Both ends are stored in ROI coordinates, the form the start-cap handler reads
                // back when it rebuilds the line on the canvas.
                activeCalibration.StartPosition = startPosition;

                Point endPosition = new Point();

                endPosition.X = (((sender as Line).X2 * CurrentRoiRect[2]) / ((MeasurementCanvases[canvasIndex].Width) * 1.00)) + CurrentRoiRect[0];
                endPosition.Y = (((sender as Line).Y2 * CurrentRoiRect[3]) / ((MeasurementCanvases[canvasIndex].Height) * 1.00)) + CurrentRoiRect[1];

                activeCalibration.EndPosition = endPosition;

                // The caps reuse normalizedX and normalizedY from the last start-cap move, because
                // a pure translation keeps the line's direction. Each cap spans lineCapLength on
                // either side of its endpoint.
                foreach (var i in MeasurementCanvases[canvasIndex].Children)
                {
                    // Caps are found here by their grab Uids, StartPositionGrabUid and
                    // EndPositionGrabUid, while the hover handlers recolor by the draw Uids.
                    if ((i as UIElement).Uid.Equals(activeCalibration.StartPositionGrabUid))
                    {
                        (i as Line).X1 = (sender as Line).X1 + lineCapLength * normalizedX;
                        (i as Line).Y1 = (sender as Line).Y1 + lineCapLength * normalizedY;
                        (i as Line).X2 = (sender as Line).X1 - lineCapLength * normalizedX;
                        (i as Line).Y2 = (sender as Line).Y1 - lineCapLength * normalizedY;
                    }
                    else if ((i as UIElement).Uid.Equals(activeCalibration.EndPositionGrabUid))
                    {
                        (i as Line).X1 = (sender as Line).X2 + lineCapLength * normalizedX;
                        (i as Line).Y1 = (sender as Line).Y2 + lineCapLength * normalizedY;
                        (i as Line).X2 = (sender as Line).X2 - lineCapLength * normalizedX;
                        (i as Line).Y2 = (sender as Line).Y2 - lineCapLength * normalizedY;
                    }
                }
            }
        }

        /// <summary>
        /// Ends a calibration line drag by restoring the arrow cursor, releasing capture and
        /// clearing captured; the redraw runs whether or not a calibration is active.
        /// </summary>
        private void calibrationLine_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            if (activeCalibration != null)
            {
                (MeasurementCanvases[canvasIndex]).Cursor = Cursors.Arrow;
                Mouse.Capture(null);
                captured = false;
            }
            RedrawMeasurements();
        }

        /// <summary>
        /// Starts dragging the start cap with the same anchor recording as the main line. Here the
        /// dragged element is the cap, whose midpoint later marks the new start position.
        /// </summary>
        private void calibrationLineStart_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            sources.Clear();
            sources.Add(sender as UIElement);
            Mouse.Capture(sources[0], CaptureMode.Element);
            captured = true;
            if (activeCalibration != null)
            {
                (MeasurementCanvases[canvasIndex]).Cursor = Cursors.None;
                x_shape = (sender as Line).X1;
                x_canvas = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                y_shape = (sender as Line).Y1;
                y_canvas = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                lineDifference = new Point((sender as Line).X2 - (sender as Line).X1, (sender as Line).Y2 - (sender as Line).Y1);
            }
        }

        /// <summary>
        /// Moves the start cap with the pointer and takes the cap's midpoint as the calibration's
        /// new start, optionally snapped to an axis. It then rebuilds the main line and both caps
        /// on the canvas from the stored ROI positions.
        /// </summary>
        private void calibrationLineStart_MouseMove(object sender, MouseEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            // Only captured gates this handler, so a drag started here expects activeCalibration
            // to be set when it is used below.
            if (captured)
            {
                double x = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                double y = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;

                x_shape = x_shape + (x - x_canvas);
                (sender as Line).X1 = x_shape;
                (sender as Line).X2 = x_shape + lineDifference.X;
                x_canvas = x;
                y_shape = y_shape + (y - y_canvas);
                (sender as Line).Y1 = y_shape;
                (sender as Line).Y2 = y_shape + lineDifference.Y;
                y_canvas = y;

                // Caps are drawn centred on a line end, so the cap's midpoint is the point being
                // dragged; a cap from (40,10) to (40,50) has its middle at (40,30).
                Point lineMiddle = new Point();
                lineMiddle.X = ((sender as Line).X1 + (sender as Line).X2) / 2;
                lineMiddle.Y = ((sender as Line).Y1 + (sender as Line).Y2) / 2;

                Point middlePointLocation = new Point();
                // This uses the same canvas-to-ROI scaling as the whole-line move handler.
                middlePointLocation.X = ((lineMiddle.X * CurrentRoiRect[2]) / ((MeasurementCanvases[canvasIndex].Width) * 1.00)) + CurrentRoiRect[0];
                middlePointLocation.Y = ((lineMiddle.Y * CurrentRoiRect[3]) / ((MeasurementCanvases[canvasIndex].Height) * 1.00)) + CurrentRoiRect[1];

                //******Constraints implementing shift key to draw Calibration line along X or Y axis
                if (Keyboard.IsKeyDown(Key.LeftShift) || Keyboard.IsKeyDown(Key.RightShift))
                {
                    // Shift snaps the start so the line becomes vertical or horizontal, whichever
                    // is nearer. With the end at (300,300) and the midpoint at (310,200), |dx| 10
                    // ≤ |dy| 100, so X becomes 300 and the line is vertical; ties also go
                    // vertical.
                    if (Math.Abs(activeCalibration.EndPosition.X - middlePointLocation.X) <= Math.Abs(activeCalibration.EndPosition.Y - middlePointLocation.Y))
                        middlePointLocation.X = activeCalibration.EndPosition.X;
                    else
                        middlePointLocation.Y = activeCalibration.EndPosition.Y;
                }

                // Only StartPosition changes here; EndPosition keeps the value the calibration
                // already had.
                activeCalibration.StartPosition = middlePointLocation;

                // These hold the rebuilt canvas ends of the main line for placing the caps in the
                // second loop; they stay 0 if no child has LineGrabUid.
                double x1 = 0;
                double x2 = 0;
                double y1 = 0;
                double y2 = 0;

                // UnitsInLineUpdated receives the calibration's current UnitsInLine after the
                // start position changes and before the line's canvas coordinates are rebuilt.
                UnitsInLineUpdated(activeCalibration.UnitsInLine);

                foreach (var i in MeasurementCanvases[canvasIndex].Children)
                {
                    // The main line is matched by LineGrabUid, and its ends are set from the
                    // stored ROI positions so the canvas line reflects any shift snapping.
                    if ((i as UIElement).Uid.Equals(activeCalibration.LineGrabUid))
                    {
                        // Converts ROI to canvas, the inverse of the conversion above. With the
                        // same ROI and canvas, ROI X 200 becomes (200 - 100) / 400 * 800 = 200,
                        // and the assigned value is kept in x1 for the caps.
                        x1 = ((i as Line).X1 = (((activeCalibration.StartPosition.X - (CurrentRoiRect[0])) / (CurrentRoiRect[2])) * (MeasurementCanvases[canvasIndex].Width) * 1.00));
                        x2 = ((i as Line).X2 = (((activeCalibration.EndPosition.X - (CurrentRoiRect[0])) / (CurrentRoiRect[2])) * (MeasurementCanvases[canvasIndex].Width) * 1.00));
                        y1 = ((i as Line).Y1 = (((activeCalibration.StartPosition.Y - (CurrentRoiRect[1])) / (CurrentRoiRect[3])) * (MeasurementCanvases[canvasIndex].Height) * 1.00));
                        y2 = ((i as Line).Y2 = (((activeCalibration.EndPosition.Y - (CurrentRoiRect[1])) / (CurrentRoiRect[3])) * (MeasurementCanvases[canvasIndex].Height) * 1.00));

                        // Caps extend 20 canvas units to each side of a line end, 40 in all.
                        lineCapLength = 20;
                        double x1Compare = (i as Line).Y1;
                        // These compare points are the line's ends turned a quarter turn, (x, y)
                        // to (y, -x + c). The constant c = CurrentRoiRect[3] cancels in the
                        // difference, so the difference is perpendicular to the line.
                        double y1Compare = ((i as Line).X1 * -1) + CurrentRoiRect[3];
                        double x2Compare = (i as Line).Y2;
                        double y2Compare = ((i as Line).X2 * -1) + CurrentRoiRect[3];
                        // For example, a line from (0,0) to (10,0) gives a difference of (0,10)
                        // with length 10. That makes normalizedX 0 and normalizedY 1, and each cap
                        // becomes vertical from y-20 to y+20.
                        perpLineLength = (Point.Subtract(new Point(x1Compare, y1Compare), new Point(x2Compare, y2Compare))).Length;

                        // When both ends coincide the length is 0, and these double divisions give
                        // NaN, which then reaches the cap coordinates.
                        normalizedX = (x1Compare - x2Compare) / perpLineLength;
                        normalizedY = (y1Compare - y2Compare) / perpLineLength;
                    }
                }
                // A second pass is needed because the caps may come before the main line among the
                // children, and their positions depend on x1, y1, x2, y2 and the normal set in the
                // first pass.
                foreach (var i in MeasurementCanvases[canvasIndex].Children)
                {
                    if ((i as UIElement).Uid.Equals(activeCalibration.StartPositionGrabUid))
                    {
                        (i as Line).X1 = x1 + lineCapLength * normalizedX;
                        (i as Line).Y1 = y1 + lineCapLength * normalizedY;
                        (i as Line).X2 = x1 - lineCapLength * normalizedX;
                        (i as Line).Y2 = y1 - lineCapLength * normalizedY;
                    }
                    else if ((i as UIElement).Uid.Equals(activeCalibration.EndPositionGrabUid))
                    {
                        (i as Line).X1 = x2 + lineCapLength * normalizedX;
                        (i as Line).Y1 = y2 + lineCapLength * normalizedY;
                        (i as Line).X2 = x2 - lineCapLength * normalizedX;
                        (i as Line).Y2 = y2 - lineCapLength * normalizedY;
                    }
                }
            }
        }

        /// <summary>
        /// Ends a start-cap drag the same way as the main line: arrow cursor, capture released,
        /// captured cleared, then a redraw in every case.
        /// </summary>
        private void calibrationLineStart_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            if (activeCalibration != null)
            {
                (MeasurementCanvases[canvasIndex]).Cursor = Cursors.Arrow;
                Mouse.Capture(null);
                captured = false;
            }
            RedrawMeasurements();
        }

        /// <summary>
        /// Starts dragging the end cap with the same capture and anchor recording as the start cap,
        /// taking coordinates and lineDifference from the cap line itself.
        /// </summary>
        private void calibrationLineEnd_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            var canvasIndex = canvasController.GetCanvasIndex(sender);
            sources.Clear();
            sources.Add(sender as UIElement);
            Mouse.Capture(sources[0], CaptureMode.Element);
            captured = true;
            if (activeCalibration != null)
            {
                (MeasurementCanvases[canvasIndex]).Cursor = Cursors.None;
                x_shape = (sender as Line).X1;
                x_canvas = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                y_shape = (sender as Line).Y1;
                y_canvas = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                lineDifference = new Point((sender as Line).X2 - (sender as Line).X1, (sender as Line).Y2 - (sender as Line).Y1);
            }
        }
    }
}
