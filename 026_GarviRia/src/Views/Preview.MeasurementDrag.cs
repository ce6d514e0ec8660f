/*
 * Moves a measurement overlay on one of the measurement canvases while the mouse drags it, and
 * keeps the measurement's stored image coordinates, its handle ellipses, its text label and any
 * helper shape in step. The handler turns each mouse delta into a shape offset in canvas pixels.
 * It maps that offset back into image coordinates with the region-of-interest scale and origin,
 * then maps those image coordinates forward again to place handles and labels. It depends on drag
 * state kept in fields of the class: the capture flag, the last mouse position, the shape
 * position, the dragged measurement, its type and the source shape. That state has to be set
 * before the first move event arrives. Each measurement type has its own branch, and each branch
 * recomputes the label value it shows: a position, a length, an area or an angle.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;
using System.Windows;

namespace GarviRia.Views
{
    public partial class Preview : UserControl, INotifyPropertyChanged
    {

        /// <summary>
        /// Handles mouse moves for a captured measurement shape. It does nothing unless no
        /// metrology tool is active and the capture flag is set. One event runs at most one type
        /// branch, because the branch conditions differ either by measurement type or by the
        /// runtime class of the sender.
        /// </summary>
        void moveMeasurement_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            // Finds which canvas raised the event. The index picks the canvas for every
            // GetPosition call and size lookup, and it picks the per-canvas handle uid list, so
            // the branches below only reposition elements of that canvas.
            int canvasIndex = canvasController.GetCanvasIndex(sender);

            // Every step sits inside a try block whose catch is empty. Any exception thrown during
            // a move, such as a failed cast or an index past the end of a point or uid list, ends
            // this event with no effect. Elements already moved before the throw keep their new
            // positions.
            try
            {
                // The drag proceeds only when the Metrology view reports no active tool and the
                // capture flag is set. If the metrology container's content is not a Metrology
                // instance, the as-cast yields null and the property access throws, and the catch
                // swallows it.
                if (!(controlsContainer.metrology.Content as Metrology).AnyToolsActive && captured)
                {
                    // Records that a real move happened during this capture, for code that checks
                    // this flag after the drag.
                    measurementMoved = true;
                    double x_mouse;
                    double y_mouse;
                    Point positionCoord;
                    // A point measurement is a single ellipse in sources[0]. It moves by the mouse
                    // delta, and its stored position is the ellipse centre, so half the ellipse
                    // size is added before mapping.
                    if (movedMeasurementType == MeasurementType.Point)
                    {
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        // The shape advances by the mouse delta since the last event, and then the
                        // mouse position is saved as the new reference. For example, with x_shape
                        // 100, x_canvas 50 and the mouse at 57, x_shape becomes 107 and x_canvas
                        // becomes 57. x_shape and x_canvas must already hold the shape's left edge
                        // and the press position before the first move.
                        x_shape = x_shape + x_mouse - x_canvas;
                        Canvas.SetLeft(sources[0], x_shape);
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        Canvas.SetTop(sources[0], y_shape);
                        y_canvas = y_mouse;
                        Canvas.SetLeft(sources[0], x_shape);
                        Canvas.SetTop(sources[0], y_shape);
                        // Converts the canvas centre into image coordinates by scaling with roiX
                        // over the canvas width and adding the ROI origin. For example, with a
                        // left edge of 100, an ellipse width of 10, roiX 1000, a canvas width of
                        // 500 and an origin x of 200: (100 + 5) × 2 + 200 = 410.
                        positionCoord = new Point((x_shape + (sender as Ellipse).Width / 2) * (roiX / (MeasurementCanvases[canvasIndex].Width)) + CurrentRoiRect[0], (y_shape + (sender as Ellipse).Height / 2) * (roiY / (MeasurementCanvases[canvasIndex].Height)) + CurrentRoiRect[1]);
                        draggedMeasurement.StartPosition = positionCoord;
                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            // In this branch LabelUid is treated as a sequence of uids, so every
                            // label whose uid is in it gets the new coordinate text. The text is
                            // "(x<units>,y<units>)", where each value is the image position
                            // divided by PixelsPerUnit and then rounded by
                            // RoundToSignifigantFigures. For example, 410 at 20 pixels per unit
                            // gives 20.5.
                            if (draggedMeasurement.LabelUid.Any(s => s == element.Uid))
                            {
                                ((element as Label)).Content = "(" + Metrology.RoundToSignifigantFigures((draggedMeasurement.StartPosition.X / draggedMeasurement.ActiveCalibration.PixelsPerUnit).ToString(), activeCalibration.SignifigantFigures) + draggedMeasurement.ActiveCalibration.Units + "," + Metrology.RoundToSignifigantFigures((draggedMeasurement.StartPosition.Y / draggedMeasurement.ActiveCalibration.PixelsPerUnit).ToString(), activeCalibration.SignifigantFigures) + draggedMeasurement.ActiveCalibration.Units + ")";
                                // Maps the stored image position back into canvas pixels with the
                                // inverse transform: subtract the ROI origin, divide by
                                // CurrentRoiRect[2] or [3], multiply by the canvas size. The label
                                // then sits half an ellipse width plus one pixel to the right and
                                // half an ellipse height up.
                                Canvas.SetLeft(element, ((draggedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + ((sender as Ellipse).Width / 2) + 1);
                                Canvas.SetTop(element, ((draggedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - ((sender as Ellipse).Height / 2));
                            }
                        }
                    }
                    // A line measurement is dragged by the Line itself. Both endpoints shift
                    // together, and the end stays at the start plus lineDifference in canvas
                    // pixels, so the line keeps its length and direction.
                    if (movedMeasurementType == MeasurementType.Line)
                    {
                        double x_mouse1 = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        double y_mouse1 = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        // The same delta scheme as the other branches. Here x_shape and y_shape
                        // hold the line's first endpoint, not a Canvas.Left value, because a Line
                        // is positioned through X1/Y1 rather than attached canvas properties.
                        x_shape = x_shape + x_mouse1 - x_canvas;
                        (sender as Line).X1 = x_shape;
                        (sender as Line).X2 = x_shape + lineDifference.X;
                        x_canvas = x_mouse1;
                        y_shape = y_shape + y_mouse1 - y_canvas;
                        (sender as Line).Y1 = y_shape;
                        (sender as Line).Y2 = y_shape + lineDifference.Y;
                        y_canvas = y_mouse1;

                        // Both endpoints are mapped from canvas pixels to image coordinates with
                        // the same scale and ROI origin as the point branch. Start comes from
                        // X1/Y1 and end from X2/Y2.
                        positionCoord = new Point((sender as Line).X1 * (roiX / (MeasurementCanvases[canvasIndex].Width)) + CurrentRoiRect[0], (sender as Line).Y1 * (roiY / (MeasurementCanvases[canvasIndex].Height)) + CurrentRoiRect[1]);
                        draggedMeasurement.StartPosition = positionCoord;
                        positionCoord = new Point((sender as Line).X2 * (roiX / (MeasurementCanvases[canvasIndex].Width)) + CurrentRoiRect[0], (sender as Line).Y2 * (roiY / (MeasurementCanvases[canvasIndex].Height)) + CurrentRoiRect[1]);
                        draggedMeasurement.EndPosition = positionCoord;

                        // This loop visits the children of every canvas, up to numberOfCanvases.
                        // The uids it compares with are still taken from the list for canvasIndex,
                        // and the positions are still scaled by that canvas's size.
                        for (int i = 0; i < numberOfCanvases; i++)
                        {
                            foreach (UIElement element in MeasurementCanvases[i].Children)
                            {
                                // Handle 0 of the uid list marks the start endpoint and handle 1
                                // the end. Each handle is centred on its endpoint by subtracting
                                // half its own size.
                                if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][0])
                                {
                                    Canvas.SetLeft((element as Ellipse), ((draggedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                    Canvas.SetTop((element as Ellipse), ((draggedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                                }
                                else if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][1])
                                {
                                    Canvas.SetLeft((element as Ellipse), ((draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                    Canvas.SetTop((element as Ellipse), ((draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                                }
                                // The label shows the Euclidean distance between start and end in
                                // image pixels, divided by PixelsPerUnit, rounded to the
                                // calibration's significant figures, with the unit appended.
                                if (element.Uid.Equals(draggedMeasurement.LabelUid))
                                {
                                    (element as Label).Foreground = handleBrush;
                                    (element as Label).Content = Metrology.RoundToSignifigantFigures((Point.Subtract(draggedMeasurement.StartPosition, draggedMeasurement.EndPosition).Length / draggedMeasurement.ActiveCalibration.PixelsPerUnit).ToString(), activeCalibration.SignifigantFigures) + draggedMeasurement.ActiveCalibration.Units;

                                    // The label goes beside whichever endpoint has the larger
                                    // image X: the start if its X is strictly greater, otherwise
                                    // the end. It is offset one pixel right and five pixels up.
                                    // When the two X values are equal, the end is used.
                                    if (draggedMeasurement.StartPosition.X > draggedMeasurement.EndPosition.X)
                                    {
                                        Canvas.SetLeft(element, ((draggedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                        Canvas.SetTop(element, ((draggedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / (CurrentRoiRect[3])) * MeasurementCanvases[canvasIndex].Height * 1 - 5);
                                    }
                                    else
                                    {
                                        Canvas.SetLeft(element, ((draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                        Canvas.SetTop(element, ((draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 5);
                                    }

                                }
                            }
                        }
                    }

                    // Radius circle, dragged by its centre ellipse. The sender must be exactly of
                    // runtime class Ellipse, because the check compares type names as strings, so
                    // a derived class would not match.
                    if (movedMeasurementType == MeasurementType.CircleRadius && (sender.GetType().Name == "Ellipse"))
                    {
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        x_shape = x_shape + x_mouse - x_canvas;
                        Canvas.SetLeft(sources[0], x_shape);
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        Canvas.SetTop(sources[0], y_shape);
                        y_canvas = y_mouse;
                        // Image coordinates of the ellipse centre. Here the ROI origin is added
                        // afterwards with Point.Offset, which gives the same result as adding it
                        // inline in the point branch.
                        positionCoord = new Point((x_shape + (sender as Ellipse).Width / 2) * (roiX / (MeasurementCanvases[canvasIndex].Width)), (y_shape + (sender as Ellipse).Height / 2) * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                        positionCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                        draggedMeasurement.StartPosition = positionCoord;
                        // The rim point is the centre plus lineDifference. In this branch
                        // lineDifference is added to image coordinates, unlike the line branch
                        // where it is added in canvas pixels. For example, a centre of (300,200)
                        // with lineDifference (40,0) puts the end at (340,200), and the label then
                        // reads 40 divided by PixelsPerUnit.
                        draggedMeasurement.EndPosition = new Point(draggedMeasurement.StartPosition.X + lineDifference.X,
                            draggedMeasurement.StartPosition.Y + lineDifference.Y);
                        // The helper line from centre to rim is redrawn in canvas pixels. This
                        // mapping divides by roiX and roiY, while the handle and label placement
                        // below divides by CurrentRoiRect[2] and [3].
                        holderLine.X1 = (draggedMeasurement.StartPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[canvasIndex].Width;
                        holderLine.X2 = (draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[canvasIndex].Width;
                        holderLine.Y1 = (draggedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[canvasIndex].Height;
                        holderLine.Y2 = (draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[canvasIndex].Height;

                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][0])
                            {
                                Canvas.SetLeft((element as Ellipse), ((draggedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                Canvas.SetTop((element as Ellipse), ((draggedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                            }
                            else if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][1])
                            {
                                Canvas.SetLeft((element as Ellipse), ((draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                Canvas.SetTop((element as Ellipse), ((draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                            }
                            else if (element.Uid.Equals(draggedMeasurement.LabelUid))
                            {
                                (element as Label).Foreground = handleBrush;
                                (element as Label).Content = (Metrology.RoundToSignifigantFigures((Point.Subtract(draggedMeasurement.StartPosition, draggedMeasurement.EndPosition).Length / draggedMeasurement.ActiveCalibration.PixelsPerUnit).ToString(), activeCalibration.SignifigantFigures) + draggedMeasurement.ActiveCalibration.Units);
                                Canvas.SetLeft(element, ((draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                Canvas.SetTop(element, ((draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 5);
                            }
                        }
                    }

                    // Diameter circle, dragged by its centre ellipse. The stored start and end are
                    // placed symmetrically around the new centre so that the centre stays the
                    // midpoint of the diameter.
                    if (movedMeasurementType == MeasurementType.CircleDiameter && (sender.GetType().Name == "Ellipse"))
                    {
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        x_shape = x_shape + x_mouse - x_canvas;
                        Canvas.SetLeft(sources[0], x_shape);
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        Canvas.SetTop(sources[0], y_shape);
                        y_canvas = y_mouse;
                        positionCoord = new Point((x_shape + (sender as Ellipse).Width / 2) * (roiX / (MeasurementCanvases[canvasIndex].Width)), (y_shape + (sender as Ellipse).Height / 2) * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                        positionCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                        draggedMeasurement.StartPosition = positionCoord;
                        // Moves the start back by half of lineDifference from the centre, and the
                        // next step puts the end a full lineDifference beyond the start. For
                        // example, a centre of (100,100) with lineDifference (40,0) gives start
                        // (80,100) and end (120,100), so the label reads 40 divided by
                        // PixelsPerUnit.
                        draggedMeasurement.StartPosition = new Point(draggedMeasurement.StartPosition.X - (lineDifference.X / 2), draggedMeasurement.StartPosition.Y - (lineDifference.Y / 2));
                        draggedMeasurement.EndPosition = new Point(draggedMeasurement.StartPosition.X + lineDifference.X,
                            draggedMeasurement.StartPosition.Y + lineDifference.Y);
                        holderLine.X1 = (draggedMeasurement.StartPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[canvasIndex].Width;
                        holderLine.X2 = (draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / roiX * MeasurementCanvases[canvasIndex].Width;
                        holderLine.Y1 = (draggedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[canvasIndex].Height;
                        holderLine.Y2 = (draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / roiY * MeasurementCanvases[canvasIndex].Height;

                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][0])
                            {
                                Canvas.SetLeft((element as Ellipse), ((draggedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                Canvas.SetTop((element as Ellipse), ((draggedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                            }
                            else if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][1])
                            {
                                Canvas.SetLeft((element as Ellipse), ((draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                Canvas.SetTop((element as Ellipse), ((draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                            }
                            else if (element.Uid.Equals(draggedMeasurement.LabelUid))
                            {
                                (element as Label).Foreground = handleBrush;
                                (element as Label).Content = (Metrology.RoundToSignifigantFigures((Point.Subtract(draggedMeasurement.StartPosition, draggedMeasurement.EndPosition).Length / draggedMeasurement.ActiveCalibration.PixelsPerUnit).ToString(), activeCalibration.SignifigantFigures) + draggedMeasurement.ActiveCalibration.Units);
                                Canvas.SetLeft(element, ((draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                Canvas.SetTop(element, ((draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 5);
                            }
                        }
                    }

                    // Radius circle, dragged by its radius line. The line moves by the mouse
                    // delta, and the centre ellipse follows its first endpoint, so the circle
                    // moves with the line.
                    if (movedMeasurementType == MeasurementType.CircleRadius && (sender.GetType().Name == "Line"))
                    {
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        x_shape = x_shape + x_mouse - x_canvas;
                        // sources[0] also gets Canvas.Left and Canvas.Top set to the line's start
                        // coordinate. The line's own X1/Y1 are updated next from the same x_shape
                        // and y_shape.
                        Canvas.SetLeft(sources[0], x_shape);
                        (sender as Line).X1 = x_shape;
                        (sender as Line).X2 = x_shape + lineDifference.X;
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        Canvas.SetTop(sources[0], y_shape);
                        (sender as Line).Y1 = y_shape;
                        (sender as Line).Y2 = y_shape + lineDifference.Y;
                        y_canvas = y_mouse;
                        Point pointCoord;
                        // Both line endpoints go from canvas pixels to image coordinates: first
                        // scaled by roiX or roiY over the canvas size, then offset by the ROI
                        // origin.
                        pointCoord = new Point((sender as Line).X1 * (roiX / (MeasurementCanvases[canvasIndex].Width)), (sender as Line).Y1 * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                        pointCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                        draggedMeasurement.StartPosition = pointCoord;

                        pointCoord = new Point((sender as Line).X2 * (roiX / (MeasurementCanvases[canvasIndex].Width)), (sender as Line).Y2 * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                        pointCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                        draggedMeasurement.EndPosition = pointCoord;
                        // Centres holderEllipse on the line's first endpoint, which is the circle
                        // centre for a radius measurement, by subtracting half the ellipse size
                        // from x_shape and y_shape.
                        Canvas.SetLeft(holderEllipse, x_shape - (holderEllipse.Width / 2));
                        Canvas.SetTop(holderEllipse, y_shape - (holderEllipse.Height / 2));

                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][0])
                            {
                                Canvas.SetLeft((element as Ellipse), ((draggedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                Canvas.SetTop((element as Ellipse), ((draggedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                            }
                            else if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][1])
                            {
                                Canvas.SetLeft((element as Ellipse), ((draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                Canvas.SetTop((element as Ellipse), ((draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                            }
                            else if (element.Uid.Equals(draggedMeasurement.LabelUid))
                            {
                                (element as Label).Foreground = handleBrush;
                                (element as Label).Content = (Metrology.RoundToSignifigantFigures((Point.Subtract(draggedMeasurement.StartPosition, draggedMeasurement.EndPosition).Length / draggedMeasurement.ActiveCalibration.PixelsPerUnit).ToString(), activeCalibration.SignifigantFigures) + draggedMeasurement.ActiveCalibration.Units);
                                Canvas.SetLeft(element, ((draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                Canvas.SetTop(element, ((draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 5);
                            }
                        }
                    }

                    // Diameter circle, dragged by its diameter line. The line moves by the delta,
                    // the endpoints are stored in image coordinates, and the centre ellipse is
                    // kept at the line's midpoint.
                    if (movedMeasurementType == MeasurementType.CircleDiameter && (sender.GetType().Name == "Line"))
                    {
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        x_shape = x_shape + x_mouse - x_canvas;
                        (sender as Line).X1 = x_shape;
                        (sender as Line).X2 = x_shape + lineDifference.X;
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        (sender as Line).Y1 = y_shape;
                        (sender as Line).Y2 = y_shape + lineDifference.Y;
                        y_canvas = y_mouse;
                        Point pointCoord;
                        pointCoord = new Point((sender as Line).X1 * (roiX / (MeasurementCanvases[canvasIndex].Width)), (sender as Line).Y1 * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                        pointCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                        draggedMeasurement.StartPosition = pointCoord;
                        pointCoord = new Point((sender as Line).X2 * (roiX / (MeasurementCanvases[canvasIndex].Width)), (sender as Line).Y2 * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                        pointCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                        draggedMeasurement.EndPosition = pointCoord;
                        // Midpoint of the line in canvas pixels. For example, X1 10 and X2 50 give
                        // 30; the ellipse is then placed at 30 minus half its width.
                        Point eCoord = new Point(((sender as Line).X1 + (sender as Line).X2) / 2, ((sender as Line).Y1 + (sender as Line).Y2) / 2);

                        Canvas.SetLeft(holderEllipse, eCoord.X - (holderEllipse.Width / 2));
                        Canvas.SetTop(holderEllipse, eCoord.Y - (holderEllipse.Height / 2));

                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][0])
                            {
                                Canvas.SetLeft((element as Ellipse), ((draggedMeasurement.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                Canvas.SetTop((element as Ellipse), ((draggedMeasurement.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                            }
                            else if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][1])
                            {
                                Canvas.SetLeft((element as Ellipse), ((draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                Canvas.SetTop((element as Ellipse), ((draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                            }
                            else if (element.Uid.Equals(draggedMeasurement.LabelUid))
                            {
                                (element as Label).Foreground = handleBrush;
                                (element as Label).Content = (Metrology.RoundToSignifigantFigures((Point.Subtract(draggedMeasurement.StartPosition, draggedMeasurement.EndPosition).Length / draggedMeasurement.ActiveCalibration.PixelsPerUnit).ToString(), activeCalibration.SignifigantFigures) + draggedMeasurement.ActiveCalibration.Units);
                                Canvas.SetLeft(element, ((draggedMeasurement.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                Canvas.SetTop(element, ((draggedMeasurement.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 5);
                            }
                        }
                    }

                    // Rectangle, drawn as a Polygon in sources[0]. Its local vertex points stay as
                    // they are; only the polygon's Canvas.Left and Canvas.Top move. Each vertex's
                    // image position is rebuilt from that offset plus the local point.
                    if (movedMeasurementType == MeasurementType.Rectangle)
                    {
                        PointCollection points = new PointCollection();
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        x_shape = x_shape + x_mouse - x_canvas;
                        Canvas.SetLeft(sources[0], x_shape);
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        Canvas.SetTop(sources[0], y_shape);
                        y_canvas = y_mouse;
                        // The stored points are cleared and rebuilt in the polygon's point order.
                        // That order is what the handle loop and the width and height formulas
                        // below index into.
                        draggedMeasurement.Points.Clear();
                        foreach (Point point in (sources[0] as Polygon).Points)
                        {
                            Point pointCoord;
                            // Canvas position equals the polygon offset plus the local vertex. It
                            // is then scaled by roiX or roiY over the canvas size and shifted by
                            // the ROI origin, exactly as for a single point.
                            pointCoord = new Point((x_shape + point.X) * (roiX / (MeasurementCanvases[canvasIndex].Width)), (y_shape + point.Y) * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                            pointCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                            draggedMeasurement.Points.Add(pointCoord);
                        }

                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            // Handle i is placed at Points[i], so the handle uid list for this
                            // canvas must follow the same order as the vertices and must be no
                            // longer than the point list. Otherwise the index throws and the catch
                            // ends the event.
                            for (int i = 0; i < draggedMeasurement.HandleUids[canvasIndex].Count; i++)
                            {
                                if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][i])
                                {
                                    Canvas.SetLeft(element as Ellipse, ((draggedMeasurement.Points[i].X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                    Canvas.SetTop(element as Ellipse, ((draggedMeasurement.Points[i].Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                                }
                                else if (element.Uid.Equals(draggedMeasurement.LabelUid))
                                {
                                    (element as Label).Foreground = handleBrush;
                                    // Width is taken from the X values of vertices 0 and 2, and
                                    // height from the Y values of vertices 1 and 3, both divided
                                    // by PixelsPerUnit. For example, vertices
                                    // (0,0),(10,0),(10,5),(0,5) at 1 pixel per unit give width 10,
                                    // height 5 and a label of 50 units², rounded to three
                                    // decimals.
                                    double width = Math.Abs((draggedMeasurement.Points[0].X - draggedMeasurement.Points[2].X) / activeCalibration.PixelsPerUnit);
                                    double height = Math.Abs((draggedMeasurement.Points[1].Y - draggedMeasurement.Points[3].Y) / activeCalibration.PixelsPerUnit);
                                    (element as Label).Content = Math.Round(width * height, 3) + draggedMeasurement.ActiveCalibration.Units + "²";

                                    // The label anchor uses the largest X and the largest Y among
                                    // the vertices, chosen independently, so it lands at the
                                    // lower-right corner. Both maxima start at 0, so any
                                    // coordinate at or below 0 leaves the anchor at 0.
                                    double xmax = 0;

                                    double ymax = 0;

                                    foreach (Point point in draggedMeasurement.Points)
                                    {
                                        if (point.X > xmax)
                                        {
                                            xmax = point.X;
                                        }
                                        if (point.Y > ymax)
                                        {
                                            ymax = point.Y;
                                        }
                                    }
                                    Canvas.SetLeft(element, ((xmax - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                    Canvas.SetTop(element, ((ymax - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 5);
                                }
                            }
                        }
                    }

                    // Polyline measurement. It is moved through the Polyline's Canvas.Left and
                    // Canvas.Top, and its stored image points are rebuilt from that offset plus
                    // each local vertex, in vertex order.
                    if (movedMeasurementType == MeasurementType.Polyline)
                    {
                        PointCollection points = new PointCollection();
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        x_shape = x_shape + x_mouse - x_canvas;
                        Canvas.SetLeft(sources[0], x_shape);
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        Canvas.SetTop(sources[0], y_shape);
                        y_canvas = y_mouse;
                        draggedMeasurement.Points.Clear();
                        foreach (Point point in (sources[0] as Polyline).Points)
                        {
                            Point pointCoord;
                            pointCoord = new Point((x_shape + point.X) * (roiX / (MeasurementCanvases[canvasIndex].Width)), (y_shape + point.Y) * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                            pointCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                            draggedMeasurement.Points.Add(pointCoord);
                        }

                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            for (int i = 0; i < draggedMeasurement.HandleUids[canvasIndex].Count; i++)
                            {
                                if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][i])
                                {
                                    Canvas.SetLeft(element as Ellipse, ((draggedMeasurement.Points[i].X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                    Canvas.SetTop(element as Ellipse, ((draggedMeasurement.Points[i].Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                                }
                                else if (element.Uid.Equals(draggedMeasurement.LabelUid))
                                {
                                    (element as Label).Foreground = handleBrush;
                                    // Total length is the sum of the segment lengths between
                                    // consecutive stored points, divided by PixelsPerUnit and
                                    // rounded to three decimals. For example, (0,0),(3,4),(3,10)
                                    // at 2 pixels per unit gives (5 + 6) / 2 = 5.5. A single point
                                    // gives 0.
                                    double distance = 0;
                                    for (int j = 1; j < draggedMeasurement.Points.Count; j++)
                                    {
                                        distance += Point.Subtract(draggedMeasurement.Points[j], draggedMeasurement.Points[j - 1]).Length;
                                    }
                                    (element as Label).Content = Math.Round(distance / draggedMeasurement.ActiveCalibration.PixelsPerUnit, 3) + draggedMeasurement.ActiveCalibration.Units;

                                    // The label anchor is the vertex with the largest X. The
                                    // search starts from (0,0), so if no vertex has X above 0 the
                                    // anchor stays at the origin. With equal maxima, the first
                                    // such vertex wins because the comparison is strict.
                                    Point maxPoint = new Point(0, 0);
                                    foreach (Point point in draggedMeasurement.Points)
                                    {
                                        if (point.X > maxPoint.X)
                                        {
                                            maxPoint = point;
                                        }
                                    }
                                    // The label is mapped back into canvas pixels and placed one
                                    // pixel right of the anchor vertex and ten pixels above it.
                                    Canvas.SetLeft(element, ((maxPoint.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                    Canvas.SetTop(element, ((maxPoint.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 10);
                                }
                            }
                        }
                    }

                    // Free polygon measurement. It is moved the same way as the rectangle, and its
                    // label shows the enclosed area.
                    if (movedMeasurementType == MeasurementType.Polygon)
                    {
                        PointCollection points = new PointCollection();
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        x_shape = x_shape + x_mouse - x_canvas;
                        Canvas.SetLeft(sources[0], x_shape);
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        Canvas.SetTop(sources[0], y_shape);
                        y_canvas = y_mouse;
                        draggedMeasurement.Points.Clear();
                        foreach (Point point in (sources[0] as Polygon).Points)
                        {
                            Point pointCoord;
                            pointCoord = new Point((x_shape + point.X) * (roiX / (MeasurementCanvases[canvasIndex].Width)), (y_shape + point.Y) * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                            pointCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                            draggedMeasurement.Points.Add(pointCoord);
                        }

                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            for (int i = 0; i < draggedMeasurement.HandleUids[canvasIndex].Count; i++)
                            {
                                if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][i])
                                {
                                    Canvas.SetLeft(element as Ellipse, ((draggedMeasurement.Points[i].X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                    Canvas.SetTop(element as Ellipse, ((draggedMeasurement.Points[i].Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                                }
                                else if (element.Uid.Equals(draggedMeasurement.LabelUid))
                                {
                                    (element as Label).Foreground = handleBrush;
                                    double pixPerUnit = activeCalibration.PixelsPerUnit;
                                    // Adds the first point again at the end of a local copy so that the last edge
                                    // closes back to the start. Take(Count - 1) then pairs each
                                    // point with the next one, including this added one.
                                    List<Point> closedPoints = draggedMeasurement.Points.Concat(new[] { draggedMeasurement.Points[0] }).ToList();
                                    // Shoelace-style sum over each edge of (x_next − x) × (y_next
                                    // + y), with every coordinate already divided by
                                    // PixelsPerUnit, halved and made positive so that either
                                    // winding order works. For example, the square
                                    // (0,0),(2,0),(2,2),(0,2) at 1 pixel per unit has terms 0, 0,
                                    // −8 and 0, which gives |−8| / 2 = 4.
                                    double area = Math.Abs(closedPoints.Take(closedPoints.Count - 1).Select((p, j) => (closedPoints[j + 1].X / pixPerUnit - p.X / pixPerUnit) * (closedPoints[j + 1].Y / pixPerUnit + p.Y / pixPerUnit)).Sum() / 2);
                                    (element as Label).Content = Math.Round(area, 3) + activeCalibration.Units + "²";

                                    // The label is anchored at the vertex with the largest X,
                                    // starting from (0,0), and offset one pixel right and ten up,
                                    // as for the polyline.
                                    Point maxPoint = new Point(0, 0);
                                    foreach (Point point in draggedMeasurement.Points)
                                    {
                                        if (point.X > maxPoint.X)
                                        {
                                            maxPoint = point;
                                        }
                                    }
                                    Canvas.SetLeft(element, ((maxPoint.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                    Canvas.SetTop(element, ((maxPoint.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 10);
                                }
                            }
                        }
                    }

                    // Angle measurement. It is a three-point Polyline with Points[1] as the
                    // vertex. It moves like the other polylines, and it also refreshes an Arc
                    // drawn around the vertex.
                    if (movedMeasurementType == MeasurementType.Angle)
                    {
                        PointCollection points = new PointCollection();
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        x_shape = x_shape + x_mouse - x_canvas;
                        Canvas.SetLeft(sources[0], x_shape);
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        Canvas.SetTop(sources[0], y_shape);
                        y_canvas = y_mouse;
                        draggedMeasurement.Points.Clear();
                        foreach (Point point in (sources[0] as Polyline).Points)
                        {
                            Point pointCoord;
                            pointCoord = new Point((x_shape + point.X) * (roiX / (MeasurementCanvases[canvasIndex].Width)), (y_shape + point.Y) * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                            pointCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                            draggedMeasurement.Points.Add(pointCoord);
                        }

                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            for (int i = 0; i < draggedMeasurement.HandleUids[canvasIndex].Count; i++)
                            {
                                if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][i])
                                {
                                    Canvas.SetLeft(element as Ellipse, ((draggedMeasurement.Points[i].X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                    Canvas.SetTop(element as Ellipse, ((draggedMeasurement.Points[i].Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                                }
                                else if (element.Uid.Equals(draggedMeasurement.LabelUid))
                                {
                                    (element as Label).Foreground = handleBrush;
                                    double distance = 0;
                                    for (int j = 1; j < draggedMeasurement.Points.Count; j++)
                                    {
                                        distance += Point.Subtract(draggedMeasurement.Points[j], draggedMeasurement.Points[j - 1]).Length;
                                    }
                                    (element as Label).Content = Math.Round(AngleFromThreePoints(draggedMeasurement.Points[0], draggedMeasurement.Points[1], draggedMeasurement.Points[2]), 3) + "°";

                                    // The angle label sits at the vertex, Points[1], one pixel
                                    // right and ten pixels up. The text is the
                                    // AngleFromThreePoints result, rounded to three decimals, with
                                    // a degree sign.
                                    Point textPoint = draggedMeasurement.Points[1];
                                    Canvas.SetLeft(element, ((textPoint.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                    Canvas.SetTop(element, ((textPoint.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 10);
                                }
                                else if (element.Uid.Equals(draggedMeasurement.SecondaryDrawUid))
                                {
                                    // The arc works in canvas pixels, so all three stored points
                                    // are mapped back from image coordinates first. Centre, radius
                                    // and both angles then come from the same mapped triple, with
                                    // the vertex as the centre.
                                    IList<Point> tempPoints = new List<Point>();
                                    foreach (Point point in draggedMeasurement.Points)
                                    {
                                        tempPoints.Add(new Point((point.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[canvasIndex].Width * 1, (point.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[canvasIndex].Height * 1));
                                    }
                                    (element as Arc).Stroke = drawBrush;
                                    (element as Arc).Center = tempPoints[1];
                                    (element as Arc).Radius = ArcRadius(tempPoints[0], tempPoints[1], tempPoints[2]);
                                    (element as Arc).StartAngle = ArcStartAngle(tempPoints[0], tempPoints[1], tempPoints[2]);
                                    (element as Arc).EndAngle = ArcEndAngle(tempPoints[0], tempPoints[1], tempPoints[2]);
                                }
                            }
                        }
                    }

                    // Three-point circle, dragged by its defining Polyline. Creation is marked as
                    // no longer in progress, the polyline moves by the delta, and the circle
                    // ellipse is recentred on the circle through its three vertices.
                    if (movedMeasurementType == MeasurementType.CircleThreePoint && sender.GetType().Name == "Polyline")
                    {
                        circleThreePointCreateInProgress = false;
                        PointCollection points = new PointCollection();
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        x_shape = x_shape + x_mouse - x_canvas;
                        Canvas.SetLeft(sources[0], x_shape);
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        Canvas.SetTop(sources[0], y_shape);
                        y_canvas = y_mouse;
                        draggedMeasurement.Points.Clear();
                        // holderEllipse first goes to the polyline offset. That position is
                        // overwritten below once the circle centre is known.
                        Canvas.SetLeft(holderEllipse, x_shape);
                        Canvas.SetTop(holderEllipse, y_shape);
                        Point center = new Point();
                        double radius = 0;

                        // Exactly three vertices are read. A polyline with fewer than three points
                        // throws here, and the catch ends the event.
                        for (int pressedPoint = 0; pressedPoint < 3; pressedPoint++)
                        {
                            Point point = (sources[0] as Polyline).Points[pressedPoint];
                            Point pointCoord;
                            pointCoord = new Point((x_shape + point.X) * (roiX / (MeasurementCanvases[canvasIndex].Width)), (y_shape + point.Y) * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                            pointCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                            draggedMeasurement.Points.Add(pointCoord);
                        }
                        // The circle is fitted to the polyline's local, unshifted points, so the
                        // centre it returns is relative to the polyline. Adding x_shape and
                        // y_shape and subtracting half the ellipse size gives the ellipse's canvas
                        // position.
                        CircleFromThreePoints((sources[0] as Polyline).Points[0], (sources[0] as Polyline).Points[1], (sources[0] as Polyline).Points[2], out center, out radius);
                        Canvas.SetLeft(holderEllipse, center.X + x_shape - (holderEllipse.Width / 2));
                        Canvas.SetTop(holderEllipse, center.Y + y_shape - (holderEllipse.Height / 2));

                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            for (int i = 0; i < draggedMeasurement.HandleUids[canvasIndex].Count; i++)
                            {
                                if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][i])
                                {
                                    Canvas.SetLeft(element as Ellipse, ((draggedMeasurement.Points[i].X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                    Canvas.SetTop(element as Ellipse, ((draggedMeasurement.Points[i].Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                                }
                                else if (element.Uid.Equals(draggedMeasurement.LabelUid))
                                {
                                    (element as Label).Foreground = handleBrush;
                                    double distance = 0;
                                    for (int j = 1; j < draggedMeasurement.Points.Count; j++)
                                    {
                                        distance += Point.Subtract(draggedMeasurement.Points[j], draggedMeasurement.Points[j - 1]).Length;
                                    }
                                    (element as Label).Content = Math.Round(AngleFromThreePoints(draggedMeasurement.Points[0], draggedMeasurement.Points[1], draggedMeasurement.Points[2]), 3) + "°";

                                    Point textPoint = draggedMeasurement.Points[1];
                                    Canvas.SetLeft(element, ((textPoint.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                    Canvas.SetTop(element, ((textPoint.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 10);
                                }
                                else if (element.Uid.Equals(draggedMeasurement.SecondaryDrawUid))
                                {
                                    // The circle ellipse is sized and placed from the circle
                                    // fitted to the stored image points. Those points are then
                                    // mapped into canvas pixels with roiX and roiY.
                                    Point secCenter = new Point();
                                    double secRadius = 0;
                                    CircleFromThreePoints(draggedMeasurement.Points[0], draggedMeasurement.Points[1], draggedMeasurement.Points[2], out secCenter, out secRadius);

                                    // eX2 is the centre shifted by the radius along X, and eY1
                                    // equals eY2. So the computed width is twice the radius scaled
                                    // by the canvas width over roiX. For example, a radius of 50,
                                    // roiX 1000 and a canvas width of 500 give a diameter of 50
                                    // pixels. The height is set equal to the width.
                                    double eX1 = ((secCenter.X - CurrentRoiRect[0]) / (roiX)) * MeasurementCanvases[canvasIndex].Width * 1;
                                    double eX2 = ((secCenter.X + secRadius - CurrentRoiRect[0]) / (roiX)) * MeasurementCanvases[canvasIndex].Width * 1;
                                    double eY1 = ((secCenter.Y - CurrentRoiRect[1]) / (roiY)) * MeasurementCanvases[canvasIndex].Height * 1;
                                    double eY2 = ((secCenter.Y - CurrentRoiRect[1]) / (roiY)) * MeasurementCanvases[canvasIndex].Height * 1;

                                    (element as Ellipse).Width = (2) * Math.Sqrt(Math.Pow(eX1 - eX2, 2) + Math.Pow(eY1 - eY2, 2));
                                    (element as Ellipse).Height = (element as Ellipse).Width;

                                    // Centres the resized ellipse on the fitted centre by
                                    // subtracting half its new size. The size must be set first,
                                    // because the placement reads Width and Height.
                                    Canvas.SetLeft(element as Ellipse, ((secCenter.X - CurrentRoiRect[0]) / (roiX)) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                    Canvas.SetTop(element as Ellipse, ((secCenter.Y - CurrentRoiRect[1]) / (roiY)) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                                }
                            }
                        }
                    }

                    // Three-point circle, dragged by its circle ellipse. Two offsets move
                    // together: x_shape and y_shape for holderEllipse, and x_shape2 and y_shape2
                    // for the polyline in sources[0]. All four must hold their shapes' current
                    // positions before the drag starts.
                    if (movedMeasurementType == MeasurementType.CircleThreePoint && sender.GetType().Name == "Ellipse")
                    {
                        x_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).X;
                        y_mouse = e.GetPosition(MeasurementCanvases[canvasIndex]).Y;
                        x_shape = x_shape + x_mouse - x_canvas;
                        // Both offsets get the same mouse delta, so the ellipse and the polyline
                        // keep their relative placement. The single x_canvas and y_canvas
                        // reference is updated only after both offsets have used it.
                        x_shape2 = x_shape2 + x_mouse - x_canvas;
                        Canvas.SetLeft(holderEllipse, x_shape);
                        Canvas.SetLeft(sources[0], x_shape2);
                        x_canvas = x_mouse;
                        y_shape = y_shape + y_mouse - y_canvas;
                        y_shape2 = y_shape2 + y_mouse - y_canvas;
                        Canvas.SetTop(holderEllipse, y_shape);
                        Canvas.SetTop(sources[0], y_shape2);
                        y_canvas = y_mouse;
                        draggedMeasurement.Points.Clear();
                        // The three stored image points are rebuilt from the polyline offset
                        // x_shape2 and y_shape2 plus the local vertices, not from the ellipse
                        // offset. Handles, label and circle below then follow the polyline's new
                        // position.
                        for (int pressedPoint = 0; pressedPoint < 3; pressedPoint++)
                        {
                            Point point = (sources[0] as Polyline).Points[pressedPoint];
                            Point pointCoord;
                            pointCoord = new Point((x_shape2 + point.X) * (roiX / (MeasurementCanvases[canvasIndex].Width)), (y_shape2 + point.Y) * (roiY / (MeasurementCanvases[canvasIndex].Height)));
                            pointCoord.Offset(CurrentRoiRect[0], CurrentRoiRect[1]);
                            draggedMeasurement.Points.Add(pointCoord);
                        }

                        foreach (UIElement element in MeasurementCanvases[canvasIndex].Children)
                        {
                            for (int i = 0; i < draggedMeasurement.HandleUids[canvasIndex].Count; i++)
                            {
                                // The handles, label and circle are refreshed exactly as in the
                                // polyline-drag branch above. The only difference is that the
                                // points came from the second offset pair.
                                if (element.Uid == draggedMeasurement.HandleUids[canvasIndex][i])
                                {
                                    Canvas.SetLeft(element as Ellipse, ((draggedMeasurement.Points[i].X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                    Canvas.SetTop(element as Ellipse, ((draggedMeasurement.Points[i].Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                                }
                                else if (element.Uid.Equals(draggedMeasurement.LabelUid))
                                {
                                    (element as Label).Foreground = handleBrush;
                                    double distance = 0;
                                    for (int j = 1; j < draggedMeasurement.Points.Count; j++)
                                    {
                                        distance += Point.Subtract(draggedMeasurement.Points[j], draggedMeasurement.Points[j - 1]).Length;
                                    }
                                    (element as Label).Content = Math.Round(AngleFromThreePoints(draggedMeasurement.Points[0], draggedMeasurement.Points[1], draggedMeasurement.Points[2]), 3) + "°";

                                    Point textPoint = draggedMeasurement.Points[1];
                                    Canvas.SetLeft(element, ((textPoint.X - CurrentRoiRect[0]) / CurrentRoiRect[2]) * MeasurementCanvases[canvasIndex].Width * 1 + 1);
                                    Canvas.SetTop(element, ((textPoint.Y - CurrentRoiRect[1]) / CurrentRoiRect[3]) * MeasurementCanvases[canvasIndex].Height * 1 - 10);
                                }
                                else if (element.Uid.Equals(draggedMeasurement.SecondaryDrawUid))
                                {
                                    Point secCenter = new Point();
                                    double secRadius = 0;
                                    CircleFromThreePoints(draggedMeasurement.Points[0], draggedMeasurement.Points[1], draggedMeasurement.Points[2], out secCenter, out secRadius);

                                    double eX1 = ((secCenter.X - CurrentRoiRect[0]) / (roiX)) * MeasurementCanvases[canvasIndex].Width * 1;
                                    double eX2 = ((secCenter.X + secRadius - CurrentRoiRect[0]) / (roiX)) * MeasurementCanvases[canvasIndex].Width * 1;
                                    double eY1 = ((secCenter.Y - CurrentRoiRect[1]) / (roiY)) * MeasurementCanvases[canvasIndex].Height * 1;
                                    double eY2 = ((secCenter.Y - CurrentRoiRect[1]) / (roiY)) * MeasurementCanvases[canvasIndex].Height * 1;

                                    (element as Ellipse).Width = (2) * Math.Sqrt(Math.Pow(eX1 - eX2, 2) + Math.Pow(eY1 - eY2, 2));
                                    (element as Ellipse).Height = (element as Ellipse).Width;

                                    Canvas.SetLeft(element as Ellipse, ((secCenter.X - CurrentRoiRect[0]) / (roiX)) * MeasurementCanvases[canvasIndex].Width * 1 - (element as Ellipse).Width / 2);
                                    Canvas.SetTop(element as Ellipse, ((secCenter.Y - CurrentRoiRect[1]) / (roiY)) * MeasurementCanvases[canvasIndex].Height * 1 - (element as Ellipse).Height / 2);
                                }
                            }
                        }
                    }
                }
            }
            catch
            {
                // ignored
            }
        }
    }
}
