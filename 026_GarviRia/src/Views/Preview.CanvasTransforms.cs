/*
 * Handles dragging the end of a calibration line on a measurement canvas, clearing measurement
 * overlays, and building the flip and rotation transform for the ROI box. While the mouse is
 * captured, the move handler shifts the dragged Line by the pointer's movement, converts its
 * midpoint from canvas pixels into ROI coordinates as the calibration end point, and then redraws
 * the main calibration line and its two perpendicular end caps back in canvas pixels. The handlers
 * share the fields captured, x_shape, y_shape, x_canvas, y_canvas, lineDifference and
 * activeCalibration, and every conversion uses CurrentRoiRect as x, y, width, height. Releasing
 * the button ends capture and calls RedrawMeasurements. AssociateTransformsForRoiBox turns
 * Rotation and the two flip flags into one scale-then-rotate group plus a shift and passes them to
 * canvasController.
 */
using GarviRia.ViewModels;
using GarviRia.Views;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Shapes;
using GarviRia.Models;
using System.Windows.Threading;
using System.ComponentModel;
using System.Windows.Annotations;
using System.Windows.Ink;
using System.Windows.Interop;
using System.Runtime.CompilerServices;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for Preview.xaml
    /// </summary>
    public partial class Preview : UserControl, INotifyPropertyChanged
    {
        /// <summary>
        /// Runs on every mouse move over a calibration end handle, and does nothing unless a drag
        /// is in progress. The sender is expected to be a Line, because it is cast with as and used
        /// without a null check.
        /// </summary>
        private void calibrationLineEnd_MouseMove(object sender, MouseEventArgs e)
        {
            // The canvas index tells which of the MeasurementCanvases the sender belongs to, so
            // positions and sizes are read from the same canvas that holds the line.
            int index = canvasController.GetCanvasIndex(sender);

            // captured is set by the drag start and cleared in the button-up handler below. This
            // keeps plain hover movement from moving the handle.
            if (captured)
            {
                double displayX = e.GetPosition(MeasurementCanvases[index]).X;
                double displayY = e.GetPosition(MeasurementCanvases[index]).Y;

                // x_shape builds up the handle's position by adding only the pointer's movement
                // since the last event, then x_canvas stores the new pointer position as the base
                // for the next event. For example, x_shape 40, x_canvas 100 and a pointer at 105
                // give x_shape 45. X2 keeps the fixed offset lineDifference.X, so the handle moves
                // without changing length or angle.
                x_shape = x_shape + (displayX - (x_canvas));
                (sender as Line).X1 = x_shape;
                (sender as Line).X2 = x_shape + lineDifference.X;
                // This must be updated after the delta is applied, or the same movement would be
                // added again on the next event.
                x_canvas = displayX;

                y_shape = y_shape + (displayY - (y_canvas));
                (sender as Line).Y1 = y_shape;
                (sender as Line).Y2 = y_shape + lineDifference.Y;
                y_canvas = displayY;

                // The midpoint of the dragged handle is taken as the point the user is pointing
                // at, because the handle is drawn centred on the calibration end.
                Point point = new Point();
                point.X = ((sender as Line).X1 + (sender as Line).X2) / 2;
                point.Y = ((sender as Line).Y1 + (sender as Line).Y2) / 2;

                // Maps canvas pixels into ROI coordinates: value times ROI size over canvas size,
                // plus the ROI origin. With an ROI x of 100 and a width of 1000 on a 500 px wide
                // canvas, a midpoint at 250 gives 250 * 1000 / 500 + 100 = 600.
                Point calc_point = new Point();
                calc_point.X = point.X * CurrentRoiRect[2] / (MeasurementCanvases[index].Width * 1.0) + CurrentRoiRect[0];
                calc_point.Y = point.Y * CurrentRoiRect[3] / (MeasurementCanvases[index].Height * 1.0) + CurrentRoiRect[1];

                // Holding either Shift key limits the line to vertical or horizontal, measured
                // from the fixed start position in ROI coordinates.
                if (Keyboard.IsKeyDown(Key.LeftShift) || Keyboard.IsKeyDown(Key.RightShift))
                {
                    // The larger of the two offsets from the start decides the axis. A ROI-space
                    // offset of dx 30, dy 80 keeps Y and snaps X to the start, which gives a
                    // vertical line. On a tie the line also becomes vertical.
                    if (Math.Abs(activeCalibration.StartPosition.Y - calc_point.Y) >= Math.Abs(activeCalibration.StartPosition.X - calc_point.X))
                        calc_point.X = activeCalibration.StartPosition.X;
                    else
                        calc_point.Y = activeCalibration.StartPosition.Y;
                }

                // EndPosition is stored in ROI coordinates. The start position is not changed by
                // this handler.
                activeCalibration.EndPosition = calc_point;

                double start_x_screen = 0;
                double start_y_screen = 0;
                double end_x_screen = 0;
                double end_y_screen = 0;

                // Reports the calibration's UnitsInLine after the end point moves, so listeners
                // see the length for the new position.
                UnitsInLineUpdated(activeCalibration.UnitsInLine);

                // The first pass finds the main calibration line by its Uid and redraws it from
                // ROI back to canvas pixels, the inverse of the mapping above: (600 - 100) / 1000
                // * 500 = 250. The screen start and end values saved here are used by the cap pass
                // that follows. If no child carries LineGrabUid, they stay 0.
                foreach (UIElement child in MeasurementCanvases[index].Children)
                {
                    if (child.Uid.Equals(activeCalibration.LineGrabUid))
                    {
                        (child as Line).X1 = start_x_screen = (activeCalibration.StartPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[index].Width * 1.0;
                        (child as Line).X2 = end_x_screen = (activeCalibration.EndPosition.X - CurrentRoiRect[0]) / CurrentRoiRect[2] * MeasurementCanvases[index].Width * 1.0;
                        (child as Line).Y1 = start_y_screen = (activeCalibration.StartPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[index].Height * 1.0;
                        (child as Line).Y2 = end_y_screen = (activeCalibration.EndPosition.Y - CurrentRoiRect[1]) / CurrentRoiRect[3] * MeasurementCanvases[index].Height * 1.0;

                        // lineCapLength, perpLineLength, normalizedX and normalizedY are fields,
                        // so their values remain after this handler ends.
                        lineCapLength = 20;
                        // Each endpoint (x, y) is turned into (y, -x + ROI height), which rotates
                        // the line's direction by 90 degrees. The ROI height term cancels when the
                        // two points are subtracted, so only the perpendicular direction is left.
                        double startPointX = (child as Line).Y1;
                        double startPointY = ((child as Line).X1 * -1) + CurrentRoiRect[3];
                        double endPointX = (child as Line).Y2;
                        double endPointY = ((child as Line).X2 * -1) + CurrentRoiRect[3];

                        // For a horizontal line from (0, 0) to (100, 0), the rotated points differ
                        // by (0, 100). That gives a length of 100 and a unit vector of normalizedX
                        // 0, normalizedY 1, so the caps come out vertical.
                        perpLineLength = Point.Subtract(new Point(startPointX, startPointY), new Point(endPointX, endPointY)).Length;

                        // A zero-length line would divide by zero. In that case the direction from
                        // the previous call is kept.
                        if (perpLineLength != 0)
                        {
                            normalizedX = (startPointX - endPointX) / perpLineLength;
                            normalizedY = (startPointY - endPointY) / perpLineLength;
                        }
                            
                    }
                }

                // A second pass is needed because the cap positions depend on the screen
                // coordinates and normal computed in the first pass. Each cap is a segment 2 *
                // lineCapLength long (40 px), centred on its end of the line along the
                // perpendicular unit vector.
                foreach (UIElement child in MeasurementCanvases[index].Children)
                {
                    // The Uids stored on activeCalibration tell the start cap, end cap and main
                    // line apart among the canvas children.
                    if (child.Uid.Equals(activeCalibration.StartPositionGrabUid))
                    {
                        (child as Line).X1 = start_x_screen + lineCapLength * normalizedX;
                        (child as Line).Y1 = start_y_screen + lineCapLength * normalizedY;
                        (child as Line).X2 = start_x_screen - lineCapLength * normalizedX;
                        (child as Line).Y2 = start_y_screen - lineCapLength * normalizedY;
                    }
                    else if (child.Uid.Equals(activeCalibration.EndPositionGrabUid))
                    {
                        (child as Line).X1 = end_x_screen + lineCapLength * normalizedX;
                        (child as Line).Y1 = end_y_screen + lineCapLength * normalizedY; ;
                        (child as Line).X2 = end_x_screen - lineCapLength * normalizedX;
                        (child as Line).Y2 = end_y_screen - lineCapLength * normalizedY;
                    }
                }
            }
        }

        /// <summary>
        /// Ends a handle drag. Cursor and capture are reset only when a calibration is active, but
        /// the measurements are redrawn in every case.
        /// </summary>
        private void calibrationLineEnd_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            int index = canvasController.GetCanvasIndex(sender);
            // Mouse.Capture(null) releases the pointer that the drag held. Clearing captured makes
            // the move handler ignore later movement.
            if (activeCalibration != null)
            {
                MeasurementCanvases[index].Cursor = Cursors.Arrow;
                Mouse.Capture(null);
                captured = false;
            }
            // Redraws from the stored calibration state, so the overlay matches the final
            // ROI-space end point and not only the live-dragged shapes.
            RedrawMeasurements();

        }

        /// <summary>
        /// Removes every element from the scale bar canvas, and every element except those whose
        /// Uid is "still" from each of the first numberOfCanvases measurement canvases.
        /// </summary>
        public void HideMeasurements()
        {
            // Clear ScaleBar
            List<UIElement> toRemove = new List<UIElement>();
            // Children are copied into a list first, because removing from a UIElementCollection
            // while it is being enumerated with foreach throws InvalidOperationException.
            foreach (UIElement child in ScaleBarCanvas.Children)
            {
                toRemove.Add(child);
            }
            foreach (UIElement element in toRemove)
            {
                ScaleBarCanvas.Children.Remove(element);
            }
            // Clear Measurement Canvas except still image

            for (int i = 0; i < numberOfCanvases; i++)
            {
                // The same two-step removal is used for each canvas. A new list per canvas keeps
                // elements from being removed on the wrong canvas.
                List<UIElement> toRemoveFromCanvas = new List<UIElement>();
                foreach (UIElement child in MeasurementCanvases[i].Children)
                {
                    // Uid comparison is exact and case-sensitive. Only elements tagged "still"
                    // survive.
                    if (!child.Uid.Equals("still"))
                    {
                        toRemoveFromCanvas.Add(child);
                    }
                }
                foreach (UIElement element in toRemoveFromCanvas)
                {
                    MeasurementCanvases[i].Children.Remove(element);
                }
            }
        }

        #region AssociateCanvasTransform
        /// <summary>
        /// Picks scale signs, an angle and a shift from Rotation (0, 90, 180 or 270) and the two
        /// flip flags. Any other Rotation leaves the identity defaults: scale 1, angle 0, no shift.
        /// The no_rot angle always equals Rotation.
        /// </summary>
        public void AssociateTransformsForRoiBox()
        {
            //Set flips from Change Rotate GroupBox
            //vertical flips image top to bottom
            //horizontal flips image left to right
            double no_rot_hor_scale = 1;
            double no_rot_ver_scale = 1;
            double no_rot_angle = 0;
            double no_rot_xShift = 0;
            double no_rot_yShift = 0;
            double rot_hor_scale = 1;
            double rot_ver_scale = 1;
            double rot_angle = 0;

            // The ROI width and height are each divided by the matching horizontalPA and
            // verticalPA values. The 90 and 270 cases compare these ratios to choose the landscape
            // or portrait shift. They are float, so the comparison follows float rounding.
            float width_ratio = CurrentRoiRect[(int)FEATURE_ROI_PARAM_WIDTH] / horizontalPA;
            float height_ratio = CurrentRoiRect[(int)FEATURE_ROI_PARAM_HEIGHT] / verticalPA;

            // For 0 and 180 the shift stays zero under both zoom settings, because a half-turn or
            // no turn keeps the box's width and height in place.
            if (Rotation == 0)
            {
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    no_rot_hor_scale = 1;
                    no_rot_ver_scale = 1;
                    no_rot_angle = 0;

                    if (selectedZoom == "Fill")
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    else
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    rot_hor_scale = 1;
                    rot_ver_scale = 1;
                    rot_angle = 0;
                }
                // The hor value is later written to ScaleY and the ver value to ScaleX. So at 0
                // degrees FlippedHorizontal negates ScaleX and mirrors left to right, and
                // FlippedVertical negates ScaleY and mirrors top to bottom.
                if (FlippedHorizontal && !FlippedVertical)
                {
                    no_rot_hor_scale = 1;
                    no_rot_ver_scale = -1;
                    no_rot_angle = 0;

                    if (selectedZoom == "Fill")
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    else
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    rot_hor_scale = 1;
                    rot_ver_scale = -1;
                    rot_angle = 0;

                }
                // Setting both flips in the last block negates both axes. Each flag combination
                // lands in exactly one of the four blocks, because the conditions cover all four
                // cases.
                if (!FlippedHorizontal && FlippedVertical)
                {
                    no_rot_hor_scale = -1;
                    no_rot_ver_scale = 1;
                    no_rot_angle = 0;

                    if (selectedZoom == "Fill")
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    else
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    rot_hor_scale = -1;
                    rot_ver_scale = 1;
                    rot_angle = 0;
                }
                if (FlippedHorizontal && FlippedVertical)
                {
                    no_rot_hor_scale = -1;
                    no_rot_ver_scale = -1;
                    no_rot_angle = 0;
                    if (selectedZoom == "Fill")
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    else
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    rot_hor_scale = -1;
                    rot_ver_scale = -1;
                    rot_angle = 0;
                }
            }
            else if (Rotation == 90)
            {
                // Match rotated aspect ratio to origin aspect ratio
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    // The scale is applied before the rotation in the group below. At 90 degrees
                    // the pre-rotation axes are swapped on screen, so each flip negates the
                    // opposite scale compared with the 0-degree case: FlippedHorizontal sets hor,
                    // which becomes ScaleY.
                    no_rot_hor_scale = 1;
                    no_rot_ver_scale = 1;

                    no_rot_angle = 90;



                    // A quarter turn about the centre swaps the box's width and height, so the
                    // corner moves by half their difference. Canvas 0 at 800 by 600 gives |600 -
                    // 800| / 2 = 100, which is x -100, y +100 for landscape and the opposite signs
                    // for portrait. The else-if covers every remaining case, including equal
                    // ratios.
                    if (width_ratio > height_ratio)// Landscape
                    {
                        no_rot_xShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    else if (width_ratio <= height_ratio) // Portrait
                    {
                        no_rot_xShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    rot_hor_scale = 1;
                    rot_ver_scale = 1;
                    rot_angle = 270;
                }
                // Same shift rule as the unflipped 90-degree case. Only the scale signs change, so
                // the flip and the rotation do not interact in the shift.
                if (FlippedHorizontal && !FlippedVertical)
                {
                    no_rot_hor_scale = -1;
                    no_rot_ver_scale = 1;

                    no_rot_angle = 90; // +90

                    if (width_ratio > height_ratio)
                    {
                        no_rot_xShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    else if (width_ratio <= height_ratio)
                    {
                        no_rot_xShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    rot_hor_scale = 1;
                    rot_ver_scale = -1;
                    rot_angle = 270;
                }
                if (!FlippedHorizontal && FlippedVertical)
                {
                    no_rot_hor_scale = 1;
                    no_rot_ver_scale = -1;

                    no_rot_angle = 90; // +90

                    if (width_ratio > height_ratio)
                    {
                        no_rot_xShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    else if (width_ratio <= height_ratio)
                    {
                        no_rot_xShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    rot_hor_scale = -1;
                    rot_ver_scale = 1;
                    rot_angle = 270;

                }
                if (FlippedHorizontal && FlippedVertical)
                {
                    no_rot_hor_scale = -1;
                    no_rot_ver_scale = -1;
                    no_rot_angle = 90;

                    if (width_ratio > height_ratio)
                    {
                        no_rot_xShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    else if (width_ratio <= height_ratio)
                    {
                        no_rot_xShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    rot_hor_scale = -1;
                    rot_ver_scale = -1;
                    rot_angle = 270;
                }
            }
            else if (Rotation == 180)
            {
                // At 180 degrees the axes stay parallel, so the flips map to the same scale signs
                // as at 0 degrees and rot_angle equals Rotation.
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    no_rot_hor_scale = 1;
                    no_rot_ver_scale = 1;
                    no_rot_angle = 180;

                    if (selectedZoom == "Fill")
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }

                    else
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    rot_hor_scale = 1;
                    rot_ver_scale = 1;
                    rot_angle = 180;
                }
                if (FlippedHorizontal && !FlippedVertical)
                {
                    no_rot_hor_scale = 1;
                    no_rot_ver_scale = -1;
                    no_rot_angle = 180;

                    if (selectedZoom == "Fill")
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    else
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    rot_hor_scale = 1;
                    rot_ver_scale = -1;
                    rot_angle = 180;
                }
                if (!FlippedHorizontal && FlippedVertical)
                {
                    no_rot_hor_scale = -1;
                    no_rot_ver_scale = 1;
                    no_rot_angle = 180;
                    if (selectedZoom == "Fill")
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    else
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    rot_hor_scale = -1;
                    rot_ver_scale = 1;
                    rot_angle = 180;

                }
                if (FlippedHorizontal && FlippedVertical)
                {
                    no_rot_hor_scale = -1;
                    no_rot_ver_scale = -1;
                    no_rot_angle = 180;
                    if (selectedZoom == "Fill")
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }
                    else
                    {
                        no_rot_xShift = 0;
                        no_rot_yShift = 0;
                    }

                    rot_hor_scale = -1;
                    rot_ver_scale = -1;
                    rot_angle = 180;
                }
            }

            else if (Rotation == 270)
            {
                // Match rotated aspect ratio to origin aspect ratio
                if (!FlippedHorizontal && !FlippedVertical)
                {
                    // At 270 degrees the axes are swapped as at 90, so the flip mapping and the
                    // half-difference shift match the 90-degree case. rot_angle is 90 here, while
                    // the 90-degree case uses 270.
                    no_rot_hor_scale = 1;
                    no_rot_ver_scale = 1;
                    no_rot_angle = 270;

                    if (width_ratio > height_ratio)// Landscape
                    {
                        no_rot_xShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    else if (width_ratio <= height_ratio) // Portrait
                    {
                        no_rot_xShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    rot_hor_scale = 1;
                    rot_ver_scale = 1;
                    rot_angle = 90;
                }
                // The shift is taken from MeasurementCanvases[0] only. Canvas 0 must have been
                // laid out first, because ActualWidth and ActualHeight are 0 before layout, and
                // then the shift would be 0.
                if (FlippedHorizontal && !FlippedVertical)
                {
                    no_rot_hor_scale = -1;
                    no_rot_ver_scale = 1;
                    no_rot_angle = 270;

                    if (width_ratio > height_ratio)
                    {
                        no_rot_xShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    else if (width_ratio <= height_ratio)
                    {
                        no_rot_xShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    rot_hor_scale = 1;
                    rot_ver_scale = -1;
                    rot_angle = 90;
                }
                if (!FlippedHorizontal && FlippedVertical)
                {
                    no_rot_hor_scale = 1;
                    no_rot_ver_scale = -1;
                    no_rot_angle = 270;

                    if (width_ratio > height_ratio)
                    {
                        no_rot_xShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    else if (width_ratio <= height_ratio)
                    {
                        no_rot_xShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    rot_hor_scale = -1;
                    rot_ver_scale = 1;
                    rot_angle = 90;

                }
                if (FlippedHorizontal && FlippedVertical)
                {
                    no_rot_hor_scale = -1;
                    no_rot_ver_scale = -1;
                    no_rot_angle = 270;

                    if (width_ratio > height_ratio)
                    {
                        no_rot_xShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    else if (width_ratio <= height_ratio)
                    {
                        no_rot_xShift = Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                        no_rot_yShift = -Math.Abs(MeasurementCanvases[0].ActualHeight - MeasurementCanvases[0].ActualWidth) / 2;
                    }
                    rot_hor_scale = -1;
                    rot_ver_scale = -1;
                    rot_angle = 90;
                }
            }
            // The rot_ values are composed into their own group in the same scale-then-rotate
            // order. For 90 and 270 that group uses the opposite angle.
            ScaleTransform rot_scaleChange = new ScaleTransform();
            rot_scaleChange.ScaleY = rot_hor_scale;
            rot_scaleChange.ScaleX = rot_ver_scale;
            RotateTransform rot_rotateChange = new RotateTransform();
            rot_rotateChange.Angle = rot_angle;
            TransformGroup rot_combinedTransform = new TransformGroup();
            rot_combinedTransform.Children.Add(rot_scaleChange);
            rot_combinedTransform.Children.Add(rot_rotateChange);

            // The hor value goes into ScaleY and the ver value into ScaleX. TransformGroup applies
            // its children in order, so the mirror happens in the unrotated frame before the turn.
            ScaleTransform no_rot_scaleChange = new ScaleTransform();
            no_rot_scaleChange.ScaleY = no_rot_hor_scale;
            no_rot_scaleChange.ScaleX = no_rot_ver_scale;
            RotateTransform no_rot_rotateChange = new RotateTransform();
            no_rot_rotateChange.Angle = no_rot_angle;
            TransformGroup no_rot_combinedTransform = new TransformGroup();
            no_rot_combinedTransform.Children.Add(no_rot_scaleChange);
            no_rot_combinedTransform.Children.Add(no_rot_rotateChange);

            // A relative origin of (0.5, 0.5) is the element's centre, so the rotation and the
            // mirroring keep the box centred before the shift is added.
            Point origin = new Point(0.5, 0.5);

            // Only the no_rot group, its shift and the centre origin are handed to
            // canvasController, which applies them to the canvases.
            canvasController.AssociateTransforms(no_rot_xShift, no_rot_yShift, origin, no_rot_combinedTransform);
        }



        #endregion
    }
}
