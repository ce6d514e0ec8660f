/*
 * Moves a measurement's grab handle with the mouse and redraws the measurement live on the canvas
 * it belongs to. On each move event, while the mouse is captured and no metrology tool is active,
 * it shifts the handle by the pointer's change since the previous event. It then converts the
 * handle centre from canvas units to image coordinates with roiX, roiY and CurrentRoiRect, and
 * stores the result in attachedMeasurement. The branch picked by movedHandleType finds the
 * measurement's shapes among the canvas children by uid, maps the stored image points back to
 * canvas units and updates them. The drag fields x_canvas, y_canvas, x_shape and y_shape persist
 * between events, so they must be seeded when the drag begins.
 */
using GarviRia.Models;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using GarviRia.ViewModels;
using System.Windows.Shapes;
using System.Windows.Media;
using Point = System.Windows.Point;
using Shapes = System.Windows.Shapes;
using Controls = System.Windows.Controls;

namespace GarviRia.Views
{
    public partial class Preview : UserControl
    {
        #region Events

        /// <summary>
        /// Called when the mouse has moved over one of the grab shapes associate with a measurement,
        /// updating the attached measurement and visuals where appropriate.
        /// </summary>
        /// <param name="sender">The grab shape being moved over.</param>
        /// <param name="e">The event arguments of the mouse move event.</param>
        private void handle_MouseMove(object sender, MouseEventArgs e)
        {
            // The index selects both the canvas and that canvas's entries in the per-canvas uid
            // lists.
            int canvasIndex = canvasController.GetCanvasIndex(sender);

            // Drags are handled only while the mouse is captured and no metrology tool is active,
            // so moves during tool use never edit a measurement.
            if (!(controlsContainer.metrology.Content as Metrology).AnyToolsActive && captured == true)
            {
                // The cursor is hidden during a drag so the handle itself marks the position.
                MeasurementCanvases[canvasIndex].Cursor = System.Windows.Input.Cursors.None;
                // This records that a drag changed the measurement, for the handlers that run
                // after the drag.
                handleMoved = true;

                // Line branch. The same steps recur in every branch below: shift the handle,
                // convert its centre to image coordinates, update the measurement, then redraw the
                // matching canvas children.
                if (movedHandleType == MeasurementType.Line)
                {
                    // GetPosition relative to the canvas at canvasIndex puts the pointer in that
                    // canvas's units, the same space in which Canvas.SetLeft places the handle.
                    double x_new = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                    double y_new = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;

                    // The handle moves by the pointer's change since the last event, not to the
                    // pointer itself, so it keeps the offset from where it was grabbed. x_canvas
                    // must be refreshed after each delta, or the same movement is applied again on
                    // the next event.
                    x_shape += (x_new - x_canvas);
                    // The element positioned is sources[0]; the sender only supplies the size and
                    // uid used further down.
                    Canvas.SetLeft(sources[0], x_shape);
                    x_canvas = x_new;

                    y_shape += (y_new - y_canvas);
                    Canvas.SetTop(sources[0], y_shape);
                    y_canvas = y_new;

                    // The position is rebuilt on each event, so it reflects the handle after this
                    // move rather than an accumulated image-space value.
                    Point realPos = new Point();
                    // Canvas to image: the handle centre (left edge plus half its width) is scaled
                    // by roiX over the canvas width, then shifted by the ROI origin. Example: left
                    // 95, width 10, canvas 800, roiX 1600, ROI x 300 gives (95 + 5) * 1600 / 800 +
                    // 300 = 500.
                    realPos.X = (x_shape + (sender as Shapes.Ellipse).Width / 2) * roiX / (MeasurementCanvases[canvasIndex].Width * 1d);
                    // Y follows the same rule with the canvas height and roiY; a canvas height of
                    // zero would make this division non-finite.
                    realPos.Y = (y_shape + (sender as Shapes.Ellipse).Height / 2) * roiY / (MeasurementCanvases[canvasIndex].Height * 1d);
                    // Offset adds the ROI origin held in CurrentRoiRect[0] and [1], turning an
                    // ROI-relative point into a full-image one.
                    realPos.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);

                    (sender as Shapes.Ellipse).Fill = handleBrush;

                    // Position 0 in HandleUids is the start handle and position 1 the end handle.
                    // Any other uid leaves both positions unchanged.
                    if ((sender as UIElement).Uid == attachedMeasurement.HandleUids[canvasIndex][0])
                    {
                        attachedMeasurement.StartPosition = realPos;
                    }
                    else if ((sender as UIElement).Uid == attachedMeasurement.HandleUids[canvasIndex][1])
                    {
                        attachedMeasurement.EndPosition = realPos;
                    }

                    // Image to canvas is the inverse mapping, using CurrentRoiRect[2] and [3] as
                    // the ROI size. Example: (500 - 300) / 1600 * 800 = 100.
                    foreach (UIElement c in MeasurementCanvases[canvasIndex].Children)
                    {
                        // One pass over the children handles every shape of the measurement.
                        // Separate if statements, rather than else-if, let each element be tested
                        // against every uid. GrabUid is indexed per canvas, so only this canvas's
                        // grab line is rewritten.
                        if (c.Uid.Equals(attachedMeasurement.GrabUid[canvasIndex]))
                        {
                            ((Shapes.Line)c).X1 = (attachedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d;
                            ((Shapes.Line)c).X2 = (attachedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d;
                            ((Shapes.Line)c).Y1 = (attachedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d;
                            ((Shapes.Line)c).Y2 = (attachedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d;
                        }

                        // The label is only recoloured with the handle brush during the drag; its
                        // position is left as it was.
                        if (c.Uid.Equals(attachedMeasurement.LabelUid[canvasIndex]))
                        {
                            ((System.Windows.Controls.Label)c).Foreground = handleBrush;
                        }

                        // DrawUid is a single value rather than one per canvas like GrabUid and
                        // LabelUid, and only its stroke is set here.
                        if (c.Uid.Equals(attachedMeasurement.DrawUid))
                        {
                            ((Shapes.Line)c).Stroke = drawBrush;
                        }
                    }
                }

                else if (movedHandleType == MeasurementType.Rectangle)
                {
                    // Rectangle branch. The pointer tracking and image conversion match the line
                    // branch, but the dragged handle reshapes the whole rectangle instead of
                    // setting one endpoint.
                    double x_new = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                    double y_new = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;

                    x_shape += (x_new - x_canvas);
                    Canvas.SetLeft(sources[0], x_shape);
                    x_canvas = x_new;

                    y_shape += (y_new - y_canvas);
                    Canvas.SetTop(sources[0], y_shape);
                    y_canvas = y_new;

                    (sender as Shapes.Ellipse).Fill = handleBrush;

                    // This image position is the corner the user is dragging to.
                    Point realPosition = new Point();
                    realPosition.X = (x_shape + (sender as Shapes.Ellipse).Width / 2) * roiX / (MeasurementCanvases[canvasIndex].Width * 1d);
                    realPosition.Y = (y_shape + (sender as Shapes.Ellipse).Height / 2) * roiY / (MeasurementCanvases[canvasIndex].Height * 1d);
                    realPosition.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);

                    //get the corner farthest from the new point, which stays fixed
                    IList<Point> points = new List<Point>();
                    // Exactly four corners are expected here; fewer would throw on the indexer.
                    points.Add(attachedMeasurement.Points[0]);
                    points.Add(attachedMeasurement.Points[1]);
                    points.Add(attachedMeasurement.Points[2]);
                    points.Add(attachedMeasurement.Points[3]);

                    // The farthest of the four corners becomes the anchor. Because the comparisons
                    // are strict, a tie keeps the lower index.
                    double distance = Point.Subtract(realPosition, points[0]).Length;
                    // indexToMove ends up holding the corner that stays fixed, the farthest one,
                    // not the corner that moves. Example: corners (0,0), (100,0), (100,50), (0,50)
                    // and a drag to (90,45) give distances of about 100.6, 46.1, 11.2 and 90.1, so
                    // index 0 is kept.
                    int indexToMove = 0;

                    if (Point.Subtract(realPosition, points[1]).Length > distance)
                    {
                        distance = Point.Subtract(realPosition, points[1]).Length;
                        indexToMove = 1;
                    }

                    if (Point.Subtract(realPosition, points[2]).Length > distance)
                    {
                        distance = Point.Subtract(realPosition, points[2]).Length;
                        indexToMove = 2;
                    }

                    if (Point.Subtract(realPosition, points[3]).Length > distance)
                    {
                        distance = Point.Subtract(realPosition, points[3]).Length;
                        indexToMove = 3;
                    }
                    
                    // The anchor is copied before Points is cleared, since the clear would
                    // otherwise drop it.
                    Point anchor = new Point(points[indexToMove].X, points[indexToMove].Y);

                    attachedMeasurement.Points.Clear();

                    // The rectangle is rebuilt axis-aligned from the fixed corner and the dragged
                    // point, in the order anchor, shared-y corner, dragged corner, shared-x
                    // corner. The dragged point always ends up at index 2, and the winding flips
                    // when the drag crosses the anchor.
                    attachedMeasurement.Points.Add(new Point(anchor.X, anchor.Y));
                    // Continuing the example, the new corners are (0,0), (90,0), (90,45) and
                    // (0,45). Since only the anchor and the pointer are used, any earlier shape of
                    // the four points is replaced by an axis-aligned rectangle on the first move.
                    attachedMeasurement.Points.Add(new Point(realPosition.X, anchor.Y));
                    attachedMeasurement.Points.Add(new Point(realPosition.X, realPosition.Y));
                    attachedMeasurement.Points.Add(new Point(anchor.X, realPosition.Y));
                    
                    foreach (UIElement c in MeasurementCanvases[canvasIndex].Children)
                    {
                        // The grab polygon gets a new PointCollection on each event rather than
                        // being edited in place, so its four vertices always match the rebuilt
                        // Points.
                        if (c.Uid.Equals(attachedMeasurement.GrabUid[canvasIndex]))
                        {
                            PointCollection pc = new PointCollection();

                            foreach (Point p in attachedMeasurement.Points)
                            {
                                // Each corner is mapped back to canvas space so the polygon
                                // matches the image points just rebuilt.
                                pc.Add(new Point((p.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d, (p.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d));
                            }

                            ((Shapes.Polygon)c).Points = pc;
                        }

                        if (c.Uid.Equals(attachedMeasurement.LabelUid))
                        {
                            ((System.Windows.Controls.Label)c).Foreground = handleBrush;
                        }

                        // Only the stroke of the drawn polygon is set in this pass.
                        if (c.Uid.Equals(attachedMeasurement.DrawUid))
                        {
                            ((Shapes.Polygon)c).Stroke = drawBrush;
                        }
                    }
                }

                else if (movedHandleType == MeasurementType.CircleRadius)
                {
                    // Radius branch. The start handle is the circle's centre and the end handle
                    // sits on the rim, since the redraw below centres the ellipse on StartPosition
                    // and sizes it from the distance between the two.
                    double x_new = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                    double y_new = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;

                    x_shape += (x_new - x_canvas);
                    Canvas.SetLeft(sources[0], x_shape);
                    x_canvas = x_new;

                    y_shape += (y_new - y_canvas);
                    Canvas.SetTop(sources[0], y_shape);
                    y_canvas = y_new;

                    Point realPosition = new Point();
                    realPosition.X = (x_shape + (sender as Shapes.Ellipse).Width / 2d) * roiX / (MeasurementCanvases[canvasIndex].Width * 1d);
                    realPosition.Y = (y_shape + (sender as Shapes.Ellipse).Height / 2d) * roiY / (MeasurementCanvases[canvasIndex].Height * 1d);
                    realPosition.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);

                    (sender as Shapes.Ellipse).Fill = handleBrush;

                    // Dragging the start handle therefore moves the whole circle, while dragging
                    // the end handle only changes its radius.
                    if ((sender as UIElement).Uid == attachedMeasurement.HandleUids[canvasIndex][0])
                    {
                        attachedMeasurement.StartPosition = realPosition;
                    }
                    else if ((sender as UIElement).Uid == attachedMeasurement.HandleUids[canvasIndex][1])
                    {
                        attachedMeasurement.EndPosition = realPosition;
                    }
                    
                    foreach (UIElement c in MeasurementCanvases[canvasIndex].Children)
                    {
                        // The ellipse's width is twice the canvas distance from start to end.
                        // Example: a start at (100,100) and an end at (130,140) on the canvas are
                        // 50 apart, so the ellipse is 100 by 100.
                        if (c.Uid.Equals(attachedMeasurement.GrabUid[canvasIndex]))//ellipse
                        {
                            // These four values are, in order, the canvas x of the start, the x of
                            // the end, the y of the start and the y of the end.
                            double x_canvas_old = (attachedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d;
                            double y_canvas_old = (attachedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d;
                            double x_canvas_new = (attachedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d;
                            double y_canvas_new = (attachedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d;
                            ((Shapes.Ellipse)c).Width = 2 * Math.Sqrt(Math.Pow(x_canvas_old - y_canvas_old, 2) + Math.Pow(x_canvas_new - y_canvas_new, 2));
                            ((Shapes.Ellipse)c).Height = ((Shapes.Ellipse)c).Width;

                            // The left and top are offset by half the size, so the ellipse's
                            // centre lands on StartPosition.
                            Canvas.SetLeft((Shapes.Ellipse)c, (attachedMeasurement.StartPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[canvasIndex].Width * 1d - ((Shapes.Ellipse)c).Width / 2);
                            Canvas.SetTop((Shapes.Ellipse)c, (attachedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[canvasIndex].Height * 1d - ((Shapes.Ellipse)c).Height / 2);
                        }

                        // The secondary grab line runs from the start point to the end point,
                        // tracing the radius.
                        if (c.Uid.Equals(attachedMeasurement.SecondaryGrabUid[canvasIndex]))//line
                        {
                            ((Shapes.Line)c).X1 = (attachedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d;
                            ((Shapes.Line)c).X2 = (attachedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d;
                            ((Shapes.Line)c).Y1 = (attachedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d;
                            ((Shapes.Line)c).Y2 = (attachedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d;
                        }

                        if (c.Uid.Equals(attachedMeasurement.LabelUid[canvasIndex]))
                        {
                            ((System.Windows.Controls.Label)c).Foreground = handleBrush;
                        }

                        if (c.Uid.Equals(attachedMeasurement.DrawUid))
                        {
                            ((Shapes.Ellipse)c).Stroke = drawBrush;
                        }

                        // The drawn circle and its radius line both take the draw brush.
                        if (c.Uid.Equals(attachedMeasurement.SecondaryDrawUid))
                        {
                            ((Shapes.Line)c).Stroke = drawBrush;
                        }
                    }
                }

                else if (movedHandleType == MeasurementType.CircleDiameter)
                {
                    // Diameter branch. Both handles lie on the rim at opposite ends, so the
                    // circle's centre is their midpoint rather than either handle.
                    double x_new = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                    double y_new = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;

                    x_shape += (x_new - x_canvas);
                    Canvas.SetLeft(sources[0], x_shape);
                    x_canvas = x_new;

                    y_shape += (y_new - y_canvas);
                    Canvas.SetTop(sources[0], y_shape);
                    y_canvas = y_new;

                    Point realPosition = new Point();
                    realPosition.X = (x_shape + (sender as Shapes.Ellipse).Width / 2d) * roiX / (MeasurementCanvases[canvasIndex].Width * 1d);
                    realPosition.Y = (y_shape + (sender as Shapes.Ellipse).Height / 2d) * roiY / (MeasurementCanvases[canvasIndex].Height * 1d);
                    realPosition.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);

                    (sender as Shapes.Ellipse).Fill = handleBrush;

                    if ((sender as UIElement).Uid == attachedMeasurement.HandleUids[canvasIndex][0])
                    {
                        attachedMeasurement.StartPosition = realPosition;
                    }
                    else if ((sender as UIElement).Uid == attachedMeasurement.HandleUids[canvasIndex][1])
                    {
                        attachedMeasurement.EndPosition = realPosition;
                    }
                    
                    foreach (UIElement c in MeasurementCanvases[canvasIndex].Children)
                    {
                        if (c.Uid.Equals(attachedMeasurement.GrabUid[canvasIndex]))//ellipse
                        {
                            // The ellipse's width below equals the canvas distance between the
                            // handles, which is the diameter, hence the factor 1. Example: handles
                            // 100 px apart give a 100 by 100 ellipse.
                            double x_canvas_old = (attachedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d;
                            double y_canvas_old = (attachedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d;
                            double x_canvas_new = (attachedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d;
                            double y_canvas_new = (attachedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d;
                            ((Shapes.Ellipse)c).Width = 1 * Math.Sqrt(Math.Pow(x_canvas_old - y_canvas_old, 2) + Math.Pow(x_canvas_new - y_canvas_new, 2));
                            ((Shapes.Ellipse)c).Height = ((Shapes.Ellipse)c).Width;

                            // The centre is the midpoint of the two handles, in image coordinates,
                            // before it is mapped to the canvas.
                            Point centerPoint = new Point((attachedMeasurement.StartPosition.X + attachedMeasurement.EndPosition.X) / 2, (attachedMeasurement.StartPosition.Y + attachedMeasurement.EndPosition.Y) / 2);

                            // The left edge is the midpoint's canvas x minus half the width; for a
                            // midpoint at canvas x 250 and a width of 100 the left edge is 200.
                            Canvas.SetLeft((Shapes.Ellipse)c, (centerPoint.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[canvasIndex].Width * 1d - ((Shapes.Ellipse)c).Width / 2);
                            Canvas.SetTop((Shapes.Ellipse)c, (centerPoint.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[canvasIndex].Height * 1d - ((Shapes.Ellipse)c).Height / 2);
                        }

                        // The secondary line joins the two handles and marks the diameter.
                        if (c.Uid.Equals(attachedMeasurement.SecondaryGrabUid[canvasIndex]))//line
                        {
                            ((Shapes.Line)c).X1 = (attachedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d;
                            ((Shapes.Line)c).X2 = (attachedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d;
                            ((Shapes.Line)c).Y1 = (attachedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d;
                            ((Shapes.Line)c).Y2 = (attachedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d;
                        }

                        if (c.Uid.Equals(attachedMeasurement.LabelUid))
                        {
                            ((System.Windows.Controls.Label)c).Foreground = handleBrush;
                        }

                        if (c.Uid.Equals(attachedMeasurement.DrawUid))
                        {
                            ((Shapes.Ellipse)c).Stroke = drawBrush;
                        }

                        if (c.Uid.Equals(attachedMeasurement.SecondaryDrawUid))
                        {
                            ((Shapes.Line)c).Stroke = drawBrush;
                        }
                    }
                }

                else if (movedHandleType == MeasurementType.Polyline)
                {
                    // Polyline branch. Each handle controls one vertex, so only that vertex is
                    // replaced.
                    double x_new = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                    double y_new = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;

                    x_shape += (x_new - x_canvas);
                    Canvas.SetLeft(sources[0], x_shape);
                    x_canvas = x_new;

                    y_shape += (y_new - y_canvas);
                    Canvas.SetTop(sources[0], y_shape);
                    y_canvas = y_new;

                    Point realPosition = new Point();
                    realPosition.X = (x_shape + (sender as Shapes.Ellipse).Width / 2) * roiX / (MeasurementCanvases[canvasIndex].Width * 1d);
                    realPosition.Y = (y_shape + (sender as Shapes.Ellipse).Height / 2) * roiY / (MeasurementCanvases[canvasIndex].Height * 1d);
                    realPosition.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);

                    (sender as Shapes.Ellipse).Fill = handleBrush;

                    // Handle uids are stored in the same order as Points, so the handle's position
                    // in the list is the index of the vertex it moves. FindIndex yields -1 when
                    // the sender's uid is absent.
                    int indexToMove = attachedMeasurement.HandleUids[canvasIndex].FindIndex(s => s == (sender as UIElement).Uid);

                    // Only the dragged vertex changes; the others keep their image positions.
                    attachedMeasurement.Points[indexToMove] = realPosition;

                    // The polyline is redrawn from all of Points, so its vertex count follows the
                    // measurement's point list.
                    foreach (UIElement c in MeasurementCanvases[canvasIndex].Children)
                    {
                        if (c.Uid.Equals(attachedMeasurement.GrabUid[canvasIndex]))
                        {
                            PointCollection pc = new PointCollection();

                            foreach (Point p in attachedMeasurement.Points)
                            {
                                pc.Add(new Point((p.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d, (p.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d));
                            }

                            ((Shapes.Polyline)c).Points = pc;
                        }

                        if (c.Uid.Equals(attachedMeasurement.LabelUid))
                        {
                            ((System.Windows.Controls.Label)c).Foreground = handleBrush;
                        }

                        if (c.Uid.Equals(attachedMeasurement.DrawUid))
                        {
                            ((Shapes.Polyline)c).Stroke = drawBrush;
                        }
                    }
                }

                else if (movedHandleType == MeasurementType.Polygon)
                {
                    // Polygon branch. It matches the polyline branch except that the shapes are
                    // Polygons, which WPF draws closed from the last vertex back to the first.
                    double x_new = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                    double y_new = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;

                    x_shape += (x_new - x_canvas);
                    Canvas.SetLeft(sources[0], x_shape);
                    x_canvas = x_new;

                    y_shape += (y_new - y_canvas);
                    Canvas.SetTop(sources[0], y_shape);
                    y_canvas = y_new;

                    Point realPosition = new Point();
                    realPosition.X = (x_shape + (sender as Shapes.Ellipse).Width / 2d) * roiX / (MeasurementCanvases[canvasIndex].Width * 1d);
                    realPosition.Y = (y_shape + (sender as Shapes.Ellipse).Height / 2d) * roiY / (MeasurementCanvases[canvasIndex].Height * 1d);
                    realPosition.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);

                    (sender as Shapes.Ellipse).Fill = handleBrush;

                    // This is the same lookup as for the polyline: a handle's position in the
                    // per-canvas uid list is the index of its vertex.
                    int indexToMove = attachedMeasurement.HandleUids[canvasIndex].FindIndex(s => s == (sender as UIElement).Uid);

                    attachedMeasurement.Points[indexToMove] = realPosition;

                    foreach (UIElement c in MeasurementCanvases[canvasIndex].Children)
                    {
                        if (c.Uid.Equals(attachedMeasurement.GrabUid[canvasIndex]))
                        {
                            PointCollection pc = new PointCollection();

                            foreach (Point p in attachedMeasurement.Points)
                            {
                                pc.Add(new Point((p.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d, (p.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d));
                            }

                            ((Shapes.Polygon)c).Points = pc;
                        }

                        if (c.Uid.Equals(attachedMeasurement.LabelUid))
                        {
                            ((System.Windows.Controls.Label)c).Foreground = handleBrush;
                        }

                        if (c.Uid.Equals(attachedMeasurement.DrawUid))
                        {
                            ((Shapes.Polygon)c).Stroke = drawBrush;
                        }
                    }
                }

                else if (movedHandleType == MeasurementType.Angle)
                {
                    // A manual drag marks the angle as no longer automatic.
                    attachedMeasurement.IsAutoMeasurement = false;

                    // Angle branch. Points holds the angle's three vertices with index 1 as the
                    // corner, since the arc below is centred on the second mapped point.
                    double x_new = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                    double y_new = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;

                    x_shape += (x_new - x_canvas);
                    Canvas.SetLeft(sources[0], x_shape);
                    x_canvas = x_new;

                    y_shape += (y_new - y_canvas);
                    Canvas.SetTop(sources[0], y_shape);
                    y_canvas = y_new;

                    Point realPosition = new Point();
                    realPosition.X = (x_shape + (sender as Shapes.Ellipse).Width / 2d) * roiX / (MeasurementCanvases[canvasIndex].Width * 1d);
                    realPosition.Y = (y_shape + (sender as Shapes.Ellipse).Height / 2d) * roiY / (MeasurementCanvases[canvasIndex].Height * 1d);
                    realPosition.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);

                    (sender as Shapes.Ellipse).Fill = handleBrush;

                    // Any of the three handles can be dragged, and the dragged vertex is written
                    // back before the redraw, so the shapes below see the new position.
                    int handle_index = attachedMeasurement.HandleUids[canvasIndex].FindIndex(s => s == (sender as UIElement).Uid);

                    attachedMeasurement.Points[handle_index] = realPosition;

                    // pc is declared outside the loop so the arc branch can reuse the mapped
                    // vertices. It is filled only when the grab polyline comes earlier in Children
                    // than the arc.
                    PointCollection pc = new PointCollection();

                    foreach (UIElement c in MeasurementCanvases[canvasIndex].Children)
                    {
                        if (c.Uid.Equals(attachedMeasurement.GrabUid[canvasIndex]))
                        {
                            foreach (Point p in attachedMeasurement.Points)
                            {
                                pc.Add(new Point((p.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d, (p.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d));
                            }

                            ((Shapes.Polyline)c).Points = pc;
                        }

                        if (c.Uid.Equals(attachedMeasurement.LabelUid))
                        {
                            ((System.Windows.Controls.Label)c).Foreground = handleBrush;
                        }

                        if (c.Uid.Equals(attachedMeasurement.DrawUid))
                        {
                            ((Shapes.Polyline)c).Stroke = drawBrush;
                        }

                        // The arc is centred on pc[1], the corner. Its radius and its start and
                        // end angles come from ArcRadius, ArcStartAngle and ArcEndAngle applied to
                        // the three canvas points, so it follows the dragged vertex in the same
                        // pass.
                        if (c.Uid.Equals(attachedMeasurement.SecondaryDrawUid))
                        {
                            ((Arc)c).Stroke = drawBrush;
                            ((Arc)c).Center = pc[1];
                            ((Arc)c).Radius = ArcRadius(pc[0], pc[1], pc[2]);
                            ((Arc)c).StartAngle = ArcStartAngle(pc[0], pc[1], pc[2]);
                            ((Arc)c).EndAngle = ArcEndAngle(pc[0], pc[1], pc[2]);
                        }
                    }
                }

                else if (movedHandleType == MeasurementType.CircleThreePoint)
                {
                    // A manual drag marks the three-point circle as no longer automatic.
                    attachedMeasurement.IsAutoMeasurement = false;

                    // Three-point circle branch. The dragged handle replaces one of the points the
                    // circle passes through, and the circle is refitted from them below.
                    double x_new = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                    double y_new = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;

                    x_shape += (x_new - x_canvas);
                    Canvas.SetLeft(sources[0], x_shape);
                    x_canvas = x_new;

                    y_shape += (y_new - y_canvas);
                    Canvas.SetTop(sources[0], y_shape);
                    y_canvas = y_new;

                    Point realPosition = new Point();
                    realPosition.X = (x_shape + (sender as Shapes.Ellipse).Width / 2d) * roiX / (MeasurementCanvases[canvasIndex].Width * 1d);
                    realPosition.Y = (y_shape + (sender as Shapes.Ellipse).Height / 2d) * roiY / (MeasurementCanvases[canvasIndex].Height * 1d);
                    realPosition.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);

                    (sender as Shapes.Ellipse).Fill = handleBrush;

                    int handle_index = attachedMeasurement.HandleUids[canvasIndex].FindIndex(s => s == (sender as UIElement).Uid);

                    attachedMeasurement.Points[handle_index] = realPosition;

                    PointCollection pc = new PointCollection();

                    foreach (UIElement c in MeasurementCanvases[canvasIndex].Children)
                    {
                        // Each image point is mapped to the canvas as in the other branches before
                        // the triangle is closed below.
                        if (c.Uid.Equals(attachedMeasurement.GrabUid[canvasIndex]))
                        {
                            foreach (Point p in attachedMeasurement.Points)
                            {
                                pc.Add(new Point((p.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1d, (p.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1d));
                            }

                            // The first point is repeated so the polyline closes into a triangle
                            // through the three points.
                            pc.Add(pc[0]);

                            ((Shapes.Polyline)c).Points = pc;
                        }

                        if (c.Uid.Equals(attachedMeasurement.LabelUid))
                        {
                            ((System.Windows.Controls.Label)c).Foreground = handleBrush;
                        }

                        // Only the stroke of the drawn triangle changes here.
                        if (c.Uid.Equals(attachedMeasurement.DrawUid))
                        {
                            ((Shapes.Polyline)c).Stroke = drawBrush;
                        }

                        // The type check restricts this to the ellipse that shares
                        // SecondaryDrawUid.
                        if (c.Uid.Equals(attachedMeasurement.SecondaryDrawUid) && c.GetType() == typeof(Shapes.Ellipse))
                        {
                            // These starting values are replaced by CircleFromThreePoints through
                            // its out parameters.
                            Point circleCenter = new Point();
                            double circleRadius = 0;
                            // The circle is derived from the first three image points, so Points
                            // must hold at least three entries.
                            CircleFromThreePoints(attachedMeasurement.Points[0], attachedMeasurement.Points[1], attachedMeasurement.Points[2], out circleCenter, out circleRadius);

                            // The radius is converted to canvas units only along x: the centre and
                            // the point one radius to its right share the same y. Example: radius
                            // 40, roiX 1600, canvas width 800 gives 20 px, so the width is 40.
                            double x_canvas_old = (circleCenter.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[canvasIndex].Width * 1d;
                            double y_canvas_old = (circleCenter.X + circleRadius - CurrentRoiRect[0]) / roiX * MeasurementCanvases[canvasIndex].Width * 1d;
                            double x_canvas_new = (circleCenter.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[canvasIndex].Height * 1d;
                            double y_canvas_new = (circleCenter.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[canvasIndex].Height * 1d;

                            ((Shapes.Ellipse)c).Width = 2 * Math.Sqrt(Math.Pow(x_canvas_old - y_canvas_old, 2) + Math.Pow(x_canvas_new - y_canvas_new, 2));
                            ((Shapes.Ellipse)c).Height = ((Shapes.Ellipse)c).Width;

                            // The ellipse is centred on the fitted circle centre by subtracting
                            // half its size.
                            Canvas.SetLeft((Shapes.Ellipse)c, (circleCenter.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[canvasIndex].Width * 1d - ((Shapes.Ellipse)c).Width / 2);
                            // The top edge is the centre's canvas y minus half the height; a
                            // centre at canvas y 300 with a height of 40 gives a top edge of 280.
                            Canvas.SetTop((Shapes.Ellipse)c, (circleCenter.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[canvasIndex].Height * 1d - ((Shapes.Ellipse)c).Height / 2);
                        }
                    }
                }
            }
        }
        #endregion
    }
}
