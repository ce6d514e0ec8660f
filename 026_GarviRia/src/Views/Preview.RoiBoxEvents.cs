/*
 * Handles mouse interaction with the ROI box drawn over the preview's measurement canvases, and
 * applies or cancels the resulting ROI on the camera. The hover handlers pick resize cursors that
 * allow for rotation and flipping. The mouse-down handlers record the start geometry, pointer
 * position and clicked canvas, and raise one drag flag. RoiMouseMove turns each pointer move into
 * sensor pixels and moves or resizes roiBox by whichever flag is set, snapping to the camera's
 * step sizes and clamping to the limits. MouseUnclicked clears the flags and sends focus or auto
 * ROIs to the camera; Accept_Click and CancelRoiBox write or restore the main ROI and re-enable
 * the controls.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Media.Animation;
using System.Windows.Media.Effects;
using System.Windows.Media.Imaging;
using System.Windows.Shapes;
using DevExpress.Xpf.Core;
using PixeLINK;

namespace GarviRia.Views
{
    /// <summary>
    /// Display the camera image and provide mouse interaction.
    /// </summary>
    public partial class Preview : UserControl, INotifyPropertyChanged
    {
        #region Wpf Window Events

        /// <summary>
        /// Scrolling isn't possible if the left mouse button is down.
        /// </summary>
        private void Center_MouseEnter(object sender, MouseEventArgs e)
        {
            // The cursor is changed only when no drag is in progress, so a drag that passes over
            // another handle keeps the cursor it started with.
            if (Mouse.LeftButton != MouseButtonState.Pressed)
            {
                // Mouse.OverrideCursor applies to the whole application, not just this element, so
                // it must be cleared again in RoiObject_MouseLeave.
                Mouse.OverrideCursor = Cursors.SizeAll;
            }
        }

        /// <summary>
        /// Resizing isn't possible if the left mouse button is down.
        /// </summary>
        private void Side_MouseEnter(Object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (Mouse.LeftButton != MouseButtonState.Pressed)
            {
                // At 0 or 180 degrees the side lines are vertical on screen and drag left-right;
                // at any other rotation value they appear horizontal, so the cursor switches to
                // up-down.
                if (Rotation == 0 || Rotation == 180)
                {
                    Mouse.OverrideCursor = Cursors.SizeWE;
                }
                else
                {
                    Mouse.OverrideCursor = Cursors.SizeNS;
                }
            }
        }

        /// <summary>
        /// Resizing isn't possible if the left mouse button is down.
        /// </summary>
        private void Top_MouseEnter(Object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (Mouse.LeftButton != MouseButtonState.Pressed)
            {
                // The mirror of Side_MouseEnter: an unrotated or 180-degree top line drags
                // up-down, and after a quarter turn it drags left-right.
                if (Rotation == 0 || Rotation == 180)
                {
                    Mouse.OverrideCursor = Cursors.SizeNS;
                }
                else
                {
                    Mouse.OverrideCursor = Cursors.SizeWE;
                }
            }
        }

        /// <summary>
        /// Resizing isn't possible if the left mouse button is down.
        /// </summary>
        private void CornerZero_MouseEnter(Object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (Mouse.LeftButton != MouseButtonState.Pressed)
            {
                // Flipping both axes has the same effect on a diagonal as a 180-degree turn, so no
                // flip and a double flip share the unflipped cursor choice.
                if ((!FlippedHorizontal && !FlippedVertical) || (FlippedHorizontal && FlippedVertical))
                {
                    if (Rotation == 0 || Rotation == 180)
                    {
                        Mouse.OverrideCursor = Cursors.SizeNWSE;
                    }
                    else
                    {
                        Mouse.OverrideCursor = Cursors.SizeNESW;
                    }
                }
                else if (FlippedHorizontal ^ FlippedVertical)
                {
                    // Flipping exactly one axis mirrors the image, which turns a NW-SE diagonal
                    // into NE-SW, so the cursors here are the reverse of the unflipped case.
                    if (Rotation == 0 || Rotation == 180)
                    {
                        Mouse.OverrideCursor = Cursors.SizeNESW;
                    }
                    else
                    {
                        Mouse.OverrideCursor = Cursors.SizeNWSE;
                    }
                }
            }
        }

        /// <summary>
        /// Resizing isn't possible if the left mouse button is down.
        /// </summary>
        private void CornerOne_MouseEnter(Object sender, System.Windows.Input.MouseEventArgs e)
        {
            if (Mouse.LeftButton != MouseButtonState.Pressed)
            {
                // Uses the same flip and rotation logic as CornerZero_MouseEnter but starts from
                // the opposite diagonal, so the two corners always show different cursors.
                if ((!FlippedHorizontal && !FlippedVertical) || (FlippedHorizontal && FlippedVertical))
                {
                    if (Rotation == 0 || Rotation == 180)
                    {
                        Mouse.OverrideCursor = Cursors.SizeNESW;
                    }
                    else
                    {
                        Mouse.OverrideCursor = Cursors.SizeNWSE;
                    }
                }
                else if (FlippedHorizontal ^ FlippedVertical)
                {
                    if (Rotation == 0 || Rotation == 180)
                    {
                        Mouse.OverrideCursor = Cursors.SizeNWSE;
                    }
                    else
                    {
                        Mouse.OverrideCursor = Cursors.SizeNESW;
                    }
                }
            }
        }

        /// <summary>
        /// Reset the mouse cursor if it's changed.
        /// </summary>
        private void RoiObject_MouseLeave(object sender, MouseEventArgs e)
        {
            // While the button is held the override cursor is left in place, so a drag that leaves
            // the handle's shape keeps its resize cursor until release.
            if (Mouse.LeftButton != MouseButtonState.Pressed)
            {
                // Setting the override to null hands cursor selection back to the elements under
                // the pointer.
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// Handle mouse release.
        /// </summary>
        public void MouseUnclicked()
        {
            // Clearing every drag flag makes RoiMouseMove ignore later moves until a new
            // mouse-down handler raises one again.
            scrollMouseDown = false;
            TopLineMouseDown = false;
            BottomLineMouseDown = false;
            LeftLineMouseDown = false;
            RightLineMouseDown = false;
            CenterMouseDown = false;

            // Only focus and auto ROI boxes are pushed to the camera on release; the main ROI box
            // is kept local until Accept_Click.
            if (roiBox.RoiType == CanvasRoiBoxType.FocusRoi)
            {
                // Five floats are allocated and only the four ROI entries are filled, so the fifth
                // entry stays at the C# default of zero.
                float[] focusRectangle = new float[5];

                // Construct the ROI parameters array.
                //
                focusRectangle[(int)Constants.FEATURE_ROI_PARAM_LEFT] = (float)roiBox.Left;
                // The box values are in sensor pixels (see the scaling in RoiMouseMove) and are
                // written at the positions the ROI parameter constants name.
                focusRectangle[(int)Constants.FEATURE_ROI_PARAM_TOP] = (float)roiBox.Top;
                focusRectangle[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = (float)roiBox.Width;
                focusRectangle[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = (float)roiBox.Height;

                // Attempt to set the Focus ROI on the camera.
                //
                cam.SetFeature(Feature.SHARPNESS_SCORE, focusRectangle, false, FeatureFlags.MANUAL);

                // Refreshes the ROI dropdown after the camera has been given the new focus
                // rectangle.
                SetROIDropdown();
            }

            if (roiBox.RoiType == CanvasRoiBoxType.AutoRoi)
            {
                // The camera is read first only to get its current auto-ROI flags, so the write
                // below keeps whatever mode the camera was in.
                FeatureFlags autoFlag = new FeatureFlags();
                float[] autoParams = new float[5];

                cam.GetFeatureFromCamera(Feature.AUTO_ROI, ref autoFlag, ref autoParams);

                // The parameters read from the camera are discarded, and a fresh array is filled
                // from the box instead.
                autoParams = new float[5];
                int paramCount = 5;

                autoParams[(int)Constants.FEATURE_ROI_PARAM_LEFT] = (float)roiBox.Left;
                autoParams[(int)Constants.FEATURE_ROI_PARAM_TOP] = (float)roiBox.Top;
                autoParams[(int)Constants.FEATURE_ROI_PARAM_WIDTH] = (float)roiBox.Width;
                autoParams[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] = (float)roiBox.Height;

                // Calls the API directly with the camera handle, passing the flags just read and a
                // count of five parameters.
                Api.SetFeature(cam.hCamera, Feature.AUTO_ROI, autoFlag, paramCount, autoParams);

                SetROIDropdown();
            }

            // Redraws for every ROI type, including the main ROI, so the final snapped geometry is
            // shown after release.
            RedrawRoiBox(true);
        }

        /// <summary>
        /// Handle mouse up.
        /// </summary>
        private void RoiBox_PreviewMouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            // Releasing the left button anywhere over the box ends any drag through the same path
            // as other callers of MouseUnclicked.
            MouseUnclicked();
        }

        /// <summary>
        /// Handle mouse moves for the ROI.
        /// </summary>
        public void RoiMouseMove(object sender, MouseEventArgs e)
        {
            // Canvas positions are turned into sensor pixels by scaling with ROI size over canvas
            // size: with a canvas 800 wide and an ROI width of 1600, a pointer at X=200 maps to
            // 400.
            int canvasIndex = canvasController.GetCanvasIndex(sender);
            // The index from the sender is replaced by the canvas recorded at mouse-down, so the
            // whole drag maps coordinates through the canvas where it began.
            canvasIndex = clickedCanvasIndex;

            // If the top line handler is down...
            //
            if (TopLineMouseDown)
            {
                // Get the mouse position.
                //
                Point mousePosition = new Point((e.GetPosition(MeasurementCanvases[canvasIndex]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / MeasurementCanvases[canvasIndex].Width, (e.GetPosition(MeasurementCanvases[canvasIndex]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / MeasurementCanvases[canvasIndex].Height);
                // Rounded to a whole pixel before snapping, because the step arithmetic below uses
                // integer modulo.
                double newTop = Math.Round(mousePosition.Y, 0);

                int currentTopStepTotal = (int)newTop;
                // Snaps down to the top step: a new top of 403 with a step of 8 leaves a remainder
                // of 3, giving 400.
                int currentTopStepRemainder = currentTopStepTotal % (int)cam.roiTopStepSize;
                int currentTopStep = currentTopStepTotal - currentTopStepRemainder;

                // Dragging the top keeps the bottom fixed, so the height grows by however far the
                // top moves up: startTop 500 and startHeight 600 with a new top of 400 give 700.
                int heightTotal = (int)startHeight + (int)(startTop - (double)currentTopStep);

                // The move is accepted only if the snapped top and the resulting height are within
                // limits; otherwise the box keeps its last valid geometry but is still redrawn.
                if (currentTopStep >= minTop && heightTotal <= maxHeight && heightTotal >= minHeight)
                {
                    roiBox.Top = (int)newTop;
                    // Snapping is repeated on roiBox.Top itself so the stored value matches
                    // currentTopStep that passed the check.
                    roiBox.Top = roiBox.Top - roiBox.Top % (int)cam.roiTopStepSize;
                    // Recomputes the height from the start values rather than adding a delta, so
                    // rounding errors cannot build up across many move events.
                    roiBox.Height = startHeight + (startTop - roiBox.Top);
                }

                RedrawRoiBox(true);
            }

            // If the left line handler is down...
            //
            if (LeftLineMouseDown)
            {
                Point mousePosition = new Point((e.GetPosition(MeasurementCanvases[canvasIndex]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / MeasurementCanvases[canvasIndex].Width, (e.GetPosition(MeasurementCanvases[canvasIndex]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / MeasurementCanvases[canvasIndex].Height);
                // The left edge works like the top edge: it snaps to the left step and the right
                // edge stays where it was when the drag began.
                double newLeft = Math.Round(mousePosition.X, 0);

                int currentLeftStepTotal = (int)newLeft;
                int currentLeftStepRemainder = currentLeftStepTotal % (int)cam.roiLeftStepSize;
                int currentLeftStep = currentLeftStepTotal - currentLeftStepRemainder;

                // Despite its name this holds the width that would result: startWidth 300 and
                // startLeft 200 with a snapped left of 160 give 340.
                int minimumWidth = (int)startWidth + (int)(startLeft - currentLeftStep);

                // All three limits must hold; if any fails the box stays as it was, so a fast drag
                // past a limit stops short of the limit rather than clamping to it.
                if (currentLeftStep >= minLeft && minimumWidth <= maxWidth && minimumWidth >= minWidth)
                {
                    roiBox.Left = (int)newLeft;
                    roiBox.Left = roiBox.Left - roiBox.Left % (int)cam.roiLeftStepSize;
                    // The width is taken from the start geometry so the right edge stays at
                    // startLeft plus startWidth.
                    roiBox.Width = startWidth + (startLeft - roiBox.Left);
                }

                RedrawRoiBox(true);
            }

            // See if the bottom line has been moved
            //
            if (BottomLineMouseDown)
            {
                Point mousePosition = new Point((e.GetPosition(MeasurementCanvases[canvasIndex]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / MeasurementCanvases[canvasIndex].Width, (e.GetPosition(MeasurementCanvases[canvasIndex]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / MeasurementCanvases[canvasIndex].Height);

                // For the bottom edge the top stays fixed, so the pointer's Y minus the top is the
                // new height; the name newBottom holds a height, not a coordinate.
                var mousePositionY = (int)Math.Round(mousePosition.Y, 0);
                // With the top at 100 and the pointer at 563, the proposed height is 463.
                var newBottom = (int)mousePositionY - (int)roiBox.Top;

                // A proposed height at or above the maximum is clamped to maxHeight directly,
                // without step snapping.
                if (newBottom >= maxHeight)
                {
                    roiBox.Height = maxHeight;
                }
                else if (newBottom + roiBox.Top <= CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT])
                {
                    // Below the minimum the height is raised to minHeight rather than rejected,
                    // unlike the top edge, which refuses the move.
                    if (newBottom >= minHeight)
                    {
                        if (newBottom >= maxHeight)
                        {
                            roiBox.Height = maxHeight;
                        }
                        else
                        {
                            roiBox.Height = (int)newBottom;
                            // Snaps the height down to the height step: 463 with a step of 8
                            // becomes 456.
                            roiBox.Height = roiBox.Height - roiBox.Height % (int)cam.roiHeightStepSize;
                        }
                    }
                    else
                    {
                        roiBox.Height = minHeight;
                    }
                }
                else
                {
                    // Dragging past the ROI's bottom sets the box to reach exactly the ROI edge.
                    roiBox.Height = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBox.Top;
                }

                // Make sure we're in bounds.
                //
                if ((roiBox.Height + roiBox.Top) > CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT])
                {
                    // A final guard, needed because the maxHeight clamp above does not check the
                    // ROI edge; it can leave a height that is not a step multiple.
                    roiBox.Height = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBox.Top;
                }

                RedrawRoiBox(true);
            }

            // Now see if the right line has been moved
            //
            if (RightLineMouseDown)
            {
                Point mousePosition = new Point((e.GetPosition(MeasurementCanvases[canvasIndex]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / MeasurementCanvases[canvasIndex].Width, (e.GetPosition(MeasurementCanvases[canvasIndex]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / MeasurementCanvases[canvasIndex].Height);
                var mousePositionX = (int)Math.Round(mousePosition.X, 0);
                // The right edge uses the same logic as the bottom edge, on widths and the width
                // step.
                var newRight = (int)mousePositionX - (int)roiBox.Left;

                // At or above the maximum width the box is clamped to maxWidth without snapping,
                // and the bounds check below may shorten it again.
                if (newRight >= maxWidth)
                {
                    roiBox.Width = maxWidth;
                }
                else if (newRight + roiBox.Left <= CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH])
                {
                    if (newRight >= minWidth)
                    {
                        if (newRight >= maxWidth)
                        {
                            roiBox.Width = maxWidth;
                        }
                        else
                        {
                            roiBox.Width = (int)newRight;
                            roiBox.Width = roiBox.Width - roiBox.Width % (int)cam.roiWidthStepSize;
                        }
                    }
                    else
                    {
                        // A drag that would make the box narrower than the minimum sets minWidth
                        // instead of rejecting the move.
                        roiBox.Width = minWidth;
                    }
                }
                else
                {
                    // Dragging past the ROI's right edge makes the box end exactly at that edge.
                    roiBox.Width = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBox.Left;
                }

                // Make sure we're in bounds.
                //
                if ((roiBox.Width + roiBox.Left) > CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH])
                {
                    // Keeps Left plus Width inside the ROI even after a maxWidth clamp.
                    roiBox.Width = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBox.Left;
                }

                RedrawRoiBox(true);
            }

            // Now see if the center has been moved.
            //
            if (CenterMouseDown)
            {
                Point mousePosition = new Point((e.GetPosition(MeasurementCanvases[canvasIndex]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / MeasurementCanvases[canvasIndex].Width, (e.GetPosition(MeasurementCanvases[canvasIndex]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / MeasurementCanvases[canvasIndex].Height);
                var mousePositionX = (int)Math.Round(mousePosition.X, 0);
                var mousePositionY = (int)Math.Round(mousePosition.Y, 0);

                // The move is measured from the pointer position recorded at mouse-down, not from
                // the previous event, so the box follows the pointer without drift.
                var diffX = mousePositionX - (int)Math.Round(mouseStartPosition.X, 0);
                var diffY = mousePositionY - (int)Math.Round(mouseStartPosition.Y, 0);

                // Adds the pointer offset to the start position: startLeft 200 and a move of 37
                // pixels give 237, which a left step of 4 snaps to 236.
                var newX = (int)startLeft + diffX;
                var newY = (int)startTop + diffY;

                // Inside the ROI the new left is snapped; past the minimum it is pinned to
                // minLeft; past the right side the box is pinned so its right edge meets the ROI
                // width.
                if (newX + roiBox.Width <= CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] &&
                    newX > minLeft)
                {
                    roiBox.Left = (int)newX;
                    roiBox.Left = roiBox.Left - roiBox.Left % (int)cam.roiLeftStepSize;
                }
                else if (newX <= minLeft)
                {
                    // Assigned directly without snapping, so minLeft is assumed to be a valid step
                    // position.
                    roiBox.Left = minLeft;
                }
                else if ((newX + roiBox.Width) >= CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH])
                {
                    // The box size is kept unchanged and only the position is pinned, so moving
                    // the centre never resizes the box.
                    roiBox.Left = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] - roiBox.Width;
                }

                // The vertical position follows the same three cases as the horizontal one, using
                // the top step and the ROI height.
                if (newY + roiBox.Height <= CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] &&
                   newY > minTop)
                {
                    roiBox.Top = (int)newY;
                    roiBox.Top = roiBox.Top - roiBox.Top % (int)cam.roiTopStepSize;
                }
                else if (newY <= minTop)
                {
                    roiBox.Top = minTop;
                }
                else if ((newY + roiBox.Height) >= CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT])
                {
                    roiBox.Top = CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] - roiBox.Height;
                }

                // One redraw after both axes are updated, so the box is not drawn half-moved.
                RedrawRoiBox(true);
            }
        }

        /// <summary>
        /// The user started to drag the line.
        /// </summary>
        private void topLine_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Each line handler records the canvas it was pressed on so RoiMouseMove can use that
            // canvas for the rest of the drag.
            int canvasIndex = canvasController.GetCanvasIndex(sender);

            // The guard stops a repeated mouse-down during a drag from resetting the start values
            // mid-drag.
            if (!TopLineMouseDown)
            {
                clickedCanvasIndex = canvasIndex;
                // Both height and top are saved because a top drag keeps the bottom edge at
                // startTop plus startHeight.
                startHeight = roiBox.Height;
                startTop = roiBox.Top;

                Point mousePosition = new Point((e.GetPosition(MeasurementCanvases[canvasIndex]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / MeasurementCanvases[canvasIndex].Width, (e.GetPosition(MeasurementCanvases[canvasIndex]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / MeasurementCanvases[canvasIndex].Height);
                // Stored in sensor pixels with the same scaling RoiMouseMove uses, so offsets
                // compare like with like.
                mouseStartPosition = mousePosition;

                TopLineMouseDown = true;
            }
        }

        /// <summary>
        /// The user started to drag the line.
        /// </summary>
        private void leftLine_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Records the start state for a left-edge drag in the same way as the top-line
            // handler.
            int canvasIndex = canvasController.GetCanvasIndex(sender);

            if (!LeftLineMouseDown)
            {
                clickedCanvasIndex = canvasIndex;
                startWidth = roiBox.Width;
                // Width and left are saved so the right edge can be held fixed while the left edge
                // moves.
                startLeft = roiBox.Left;

                Point mousePosition = new Point((e.GetPosition(MeasurementCanvases[canvasIndex]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / MeasurementCanvases[canvasIndex].Width, (e.GetPosition(MeasurementCanvases[canvasIndex]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / MeasurementCanvases[canvasIndex].Height);

                mouseStartPosition = mousePosition;

                LeftLineMouseDown = true;
            }
        }

        /// <summary>
        /// Cancel the ROI.
        /// </summary>
        public void CancelRoiBox()
        {
            // Set the roiBox type to indicate that it is not the RoiBox for the camera.
            //
            roiBox.RoiType = CanvasRoiBoxType.Temporary;

            // Tell the preview not to show the roiBox.
            //
            if (showRoiBox)
            {
                // Clearing the flag before RedrawRoiBox makes the redraw remove the box from the
                // display.
                showRoiBox = false;
            }

            // Get rid of the roiBox.
            //
            RedrawRoiBox(true);

            // Hide the ROI values textblock...
            //
            RoiValues.Visibility = Visibility.Collapsed;

            // Hide the ROI selector menu...
            //
            RoiControls.Visibility = Visibility.Hidden;

            // Attempt to set the old values on the camera and hope they're valid.
            cam.SetFeature(Feature.ROI, oldRoi, true, FeatureFlags.MANUAL);

            // Update the crosshairSpecs to the new ROI size.
            // this is used for showing/hiding crosshair defaults.
            //
            cam.crosshairSpecs.UpdateCrosshairSpecs(cam);

            // Get all the effects back on the right ROI size.
            //
            (controlsContainer.Effects.Content as Effects).UpdateBitmap();

            // Enable the clickable areas.
            RoiSizeDropDown.IsEnabled = true;
            // Refreshes the camera-driven sliders after the old ROI has been written back.
            cam.UpdateSliders();
            controls.ImageFlip.IsEnabled = true;
            controls.ImageRotate.IsEnabled = true;
            ZoomSizeSettings.IsEnabled = true;
            ZoomSize.IsEnabled = true;

            // Measurements are redrawn because their canvas geometry depends on the ROI that was
            // just restored.
            RedrawMeasurements();

            // Restores the zoom level saved before ROI editing began.
            selectedZoom = oldZoom;
            RoiRadioButtonsAll.IsEnabled = true;
            RoiRadioButtonsFocus.IsEnabled = true;

            // Reads the ROI back from the camera with four parameters, so CurrentRoiRect holds the
            // values the camera reports rather than oldRoi as sent.
            FeatureFlags flags = new FeatureFlags();
            int paramCount = 4;
            float[] parms = new float[paramCount];

            Api.GetFeature(cam.hCamera, Feature.ROI, ref flags, ref paramCount, parms);

            CurrentRoiRect = parms;

            // Updates the still size after CurrentRoiRect is replaced, since it is read from
            // there.
            UpdateStillSize(false, null);
        }

        /// <summary>
        /// Cancel the ROI.
        /// </summary>
        private void Cancel_Click(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
        {
            // The camera ROI is restored before the buffer is reset, so the buffer is sized for
            // the restored ROI.
            CancelRoiBox();
            cam.ResetBufferSize();

            (controlsContainer.metrology.Content as Metrology).MetrologyStuff.IsEnabled = true;
            // Called through cam.preview rather than directly on this control.
            cam.preview.RedrawMeasurements();
        }

        /// <summary>
        /// Accept and set the new ROI.
        /// </summary>
        private void Accept_Click(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
        {
            // The zoom and orientation controls are re-enabled first, so they come back even if
            // the camera rejects the ROI and the cancel path runs.
            ZoomSize.IsEnabled = true;
            controls.ImageFlip.IsEnabled = true;
            controls.ImageRotate.IsEnabled = true;

            if (showRoiBox)
            {
                showRoiBox = false;
            }

            // With showRoiBox cleared, this redraw removes the editing box before the camera is
            // changed.
            RedrawRoiBox(true);

            // Hide the ROI values textblock...
            //
            RoiValues.Visibility = Visibility.Collapsed;

            // Hide the ROI selector menu...
            //
            RoiControls.Visibility = Visibility.Hidden;

            // Built from the box geometry in sensor pixels, in left, top, width, height order,
            // matching the ROI parameter indices.
            float[] roi =
            {
                (float)roiBox.Left,
                (float)roiBox.Top,
                (float)roiBox.Width,
                (float)roiBox.Height
            };

            // Update the camera
            int paramCount;

            // If the camera rejects the ROI, the previous ROI and controls are restored and the
            // method stops here. None of the state below is updated.
            if (Api.IsSuccess(cam.SetFeature(Feature.ROI, roi, true, FeatureFlags.MANUAL)))
            {
                // After a successful write the ROI is read back into the same array, so roi holds
                // the camera's reported values from here on.
                FeatureFlags readFlags = new FeatureFlags();
                // The count passed in tells the API how many parameters the array can hold.
                paramCount = roi.Count(); // the number of params we've allocated
                Api.GetFeature(cam.hCamera, Feature.ROI, ref readFlags, ref paramCount, roi);
            }
            else
            {
                Cancel_Click(sender, e);
                return;
            }

            // CurrentRoiRect now refers to the same array as roi, so the copy below writes into
            // both.
            CurrentRoiRect = roi;

            // Update the crosshairSpecs to the new ROI size.
            // this is used for showing/hiding crosshair defaults.
            //
            cam.crosshairSpecs.UpdateCrosshairSpecs(cam);

            // Get all the effects back on the right ROI size.
            //
            (controlsContainer.Effects.Content as Effects).UpdateBitmap();

            // Enable the clickable areas.
            RoiSizeDropDown.IsEnabled = true;
            cam.UpdateSliders();

            // Runs changedRoi through ReorientRoi and copies its first four values over
            // CurrentRoiRect.
            changedRoi = ReorientRoi(changedRoi);

            Array.Copy(changedRoi, CurrentRoiRect, 4);
            selectedZoom = oldZoom;
            // The sliders are refreshed a second time after CurrentRoiRect has been overwritten.
            cam.UpdateSliders();

            // Reads the ROI from the camera again, so the final CurrentRoiRect and the logged
            // values come from the camera.
            cam.GetFeatureFromCamera(Feature.ROI, ref flags, ref CurrentRoiRect);

            App app = (App)Application.Current;
            // Logs left, top, width and height in that order.
            app.logger.MyLogFile("Setting ROI ", string.Format(" {0} {1} {2} {3}  ", CurrentRoiRect[0], CurrentRoiRect[1], CurrentRoiRect[2], CurrentRoiRect[3]));

            // Builds a "WxH" label, such as "1280x1024".
            string stillsize = String.Format("{0}", CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH]);
            stillsize += "x" + String.Format("{0}", CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]);

            // At a quarter turn the displayed image is transposed, so the label is swapped: a
            // 1280x1024 ROI is shown as 1024x1280.
            if (Rotation == 90 || Rotation == 270)
            {
                stillsize = String.Format("{0}", CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]);
                stillsize += "x" + String.Format("{0}", CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH]);
            }

            Preview.Pair<int, int> Pair = new Preview.Pair<int, int>()
            {
                First = (int)CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH],
                Second = (int)CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]
            };

            ROIsizes.Where(p => p.First == Pair.First && p.Second == Pair.Second).FirstOrDefault();
            // The flag is raised before selectedSize is assigned, so it is already set when the
            // new size is applied.
            bSetByROIAdoner = true;
            selectedSize = stillsize;

            RoiValues.Visibility = Visibility.Collapsed;
            RoiControls.Visibility = Visibility.Collapsed;

            // Frame rate and exposure are reconciled after the ROI change, since the ROI has been
            // changed on the camera.
            controls.ReconcileFrameRate(true);
            controls.ReconcileExposure(true);

            selectedZoom = oldZoom;
            RoiSizeDropDown.IsEnabled = true;
            ZoomSizeSettings.IsEnabled = true;

            RedrawMeasurements();

            RoiRadioButtonsAll.IsEnabled = true;
            RoiRadioButtonsFocus.IsEnabled = true;

            controls.UpdateSliders();
            cam.settings.UpdateVideoTab();

            // The buffer is reset after the new ROI is in place and before UpdateStillSize reads
            // the size.
            cam.ResetBufferSize();
            UpdateStillSize(false, null);

            (controlsContainer.metrology.Content as Metrology).MetrologyStuff.IsEnabled = true;

            // Measurements are redrawn a second time through cam.preview, after the metrology
            // controls are re-enabled.
            cam.preview.RedrawMeasurements();
        }

        /// <summary>
        /// The user started to drag the line.
        /// </summary>
        private void bottomLine_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // A bottom drag changes only the height, so only startHeight is recorded; the top is
            // read live from roiBox.
            int canvasIndex = canvasController.GetCanvasIndex(sender);

            if (!BottomLineMouseDown)
            {
                clickedCanvasIndex = canvasIndex;
                startHeight = roiBox.Height;

                Point mousePosition = new Point((e.GetPosition(MeasurementCanvases[canvasIndex]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / MeasurementCanvases[canvasIndex].Width, (e.GetPosition(MeasurementCanvases[canvasIndex]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / MeasurementCanvases[canvasIndex].Height);
                mouseStartPosition = mousePosition;
                BottomLineMouseDown = true;
            }
        }

        /// <summary>
        /// The user started to drag the line.
        /// </summary>
        private void rightLine_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // A right drag changes only the width, so only startWidth is saved.
            int canvasIndex = canvasController.GetCanvasIndex(sender);

            if (!RightLineMouseDown)
            {
                clickedCanvasIndex = canvasIndex;
                startWidth = roiBox.Width;

                Point mousePosition = new Point((e.GetPosition(MeasurementCanvases[canvasIndex]).X) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] / MeasurementCanvases[canvasIndex].Width, (e.GetPosition(MeasurementCanvases[canvasIndex]).Y) * CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT] / MeasurementCanvases[canvasIndex].Height);
                mouseStartPosition = mousePosition;
                RightLineMouseDown = true;
            }
        }

        #endregion


        private void RoiRadioButton_Loaded(object sender, RoutedEventArgs e)
        {
        }

        private void FocusRadioButton_Loaded(object sender, RoutedEventArgs e)
        {
        }

        private void AutoRadioButton_Loaded(object sender, RoutedEventArgs e)
        {
        }

        private void RoiRadioButton_Click(object sender, RoutedEventArgs e)
        {
            // Delegates to the public method so the same selection can be made without a click
            // event.
            RoiRadioButtonClick();
        }

        /// <summary>
        /// Disabled Param values.
        /// Change Radio button combo.
        /// Call RoiRadioClicked event.
        /// </summary>
        public void RoiRadioButtonClick()
        {
            // Selecting the main ROI is the only radio choice that enables the Roi control.
            Roi.IsEnabled = true;
            RoiRadioButtonSelected = true;
            FocusRadioButtonSelected = false;
            AutoRadioButtonSelected = false;
            RoiSizeDropDown.IsEnabled = true;

            // Called before RoiRadioClicked so any unaccepted temporary box is cancelled and
            // removed before the new mode starts.
            RoiSelectionChanged();
            RoiRadioClicked();
            RedrawMeasurements();

            (controlsContainer.metrology.Content as Metrology).MetrologyStuff.IsEnabled = true;
        }

        private void FocusRadioButton_Click(object sender, RoutedEventArgs e)
        {
            FocusRadioButtonClick();
        }

        /// <summary>
        /// Disabled Param values.
        /// Change Radio button combo.
        /// Call RoiRadioClicked event.
        /// </summary>
        public void FocusRadioButtonClick()
        {
            // Focus mode disables the Roi control but keeps the size dropdown usable.
            Roi.IsEnabled = false;
            RoiRadioButtonSelected = false;
            FocusRadioButtonSelected = true;
            AutoRadioButtonSelected = false;
            RoiSizeDropDown.IsEnabled = true;

            RoiSelectionChanged();
            RoiRadioClicked();

            // The list is rebuilt each time: presets strictly smaller than the current ROI in both
            // dimensions, then the current ROI size last. For a 1280x1024 ROI with presets
            // 640x480, 1280x720 and 1920x1080, the list is 640x480 then 1280x1024.
            StringSizes.Clear();
            foreach (var pair in ROIsizes)
            {
                if (pair.First < CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] && pair.Second < CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT])
                {
                    StringSizes.Add(pair.First.ToString() + "x" + pair.Second.ToString());
                }
            }
            StringSizes.Add(CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH].ToString() + "x" + CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].ToString());

            (controlsContainer.metrology.Content as Metrology).MetrologyStuff.IsEnabled = false;
        }

        private void AutoRadioButton_Click(object sender, RoutedEventArgs e)
        {
            ShowAutoRoiBox();
        }

        /// <summary>
        /// Disabled Param values.
        /// Change Radio button combo.
        /// Call ShowAutoRoiBoxClicked event.
        /// </summary>
        public void ShowAutoRoiBox(bool disableRadioButtons = false)
        {
            // Saves the current radio selection into the temp fields before the flags are changed.
            tempRoiButton = RoiRadioButtonSelected;
            tempFocusButton = FocusRadioButtonSelected;
            tempAutoButton = AutoRadioButtonSelected;

            Roi.IsEnabled = false;
            RoiRadioButtonSelected = false;
            FocusRadioButtonSelected = false;
            AutoRadioButtonSelected = true;
            RoiSizeDropDown.IsEnabled = true;

            RoiSelectionChanged();
            RoiRadioClicked();

            // Fills the size list with the same rule as FocusRadioButtonClick: presets strictly
            // smaller than the ROI, then the ROI size.
            StringSizes.Clear();
            foreach (var pair in ROIsizes)
            {
                if (pair.First < CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH] && pair.Second < CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT])
                {
                    StringSizes.Add(pair.First.ToString() + "x" + pair.Second.ToString());
                }
            }
            StringSizes.Add(CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH].ToString() + "x" + CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].ToString());

            (controlsContainer.metrology.Content as Metrology).MetrologyStuff.IsEnabled = false;

            // By default the All and Focus radio groups stay enabled; passing true also locks
            // them.
            if (disableRadioButtons)
            {
                RoiRadioButtonsAll.IsEnabled = false;
                RoiRadioButtonsFocus.IsEnabled = false;
            }
        }

        /// <summary>
        /// Cancel the ROI if we're currently configuring:
        ///    1. hide the ROI box
        ///    2. restore the ROI values.
        /// Remove the ROI Box.
        /// </summary>
        public void RoiSelectionChanged()
        {
            // Cancels only a temporary box that is on screen, so a committed focus or auto box is
            // not rolled back to oldRoi.
            if (showRoiBox && roiBox.RoiType == CanvasRoiBoxType.Temporary)
            {
                CancelRoiBox();
            }

            // Runs in every case, so any box still drawn is removed after a change of selection.
            RemoveRoiBox();
        }

        private void still_SizeChanged(object sender, SizeChangedEventArgs e)
        {
        }

        #region Public variables and methods.
        /// <summary>
        /// Plain wrapper over hdrMultiplier; UpdateMeasurementCanvasBinding treats a value of 2 as
        /// HDR doubling of the canvas layout.
        /// </summary>
        public int HdrMultipler
        {
            get
            {
                return hdrMultiplier;
            }
            set
            {
                hdrMultiplier = value;
            }
        }

        #region Update Measurement Canvas Bindings
        /// <summary>
        /// Update Measurement Canvas Bindings
        /// </summary>
        public void UpdateMeasurementCanvasBinding()
        {
            // Kept as a double so factor / hdrfactor is floating division: 1.0 / 2 gives 0.5,
            // whereas integer 1 / 2 would give 0.
            double factor = 1;

            MultipleConverter multiple = new MultipleConverter();

            int hdrfactor = 1;
            int fourfactor = 1;
            // HDR doubling divides only the width; four-quadrant display divides both width and
            // height.
            if (hdrMultiplier == 2)
            {
                hdrfactor = 2;
            }
            if (cam.IsCamera && controls.DisplayFourQuadrant())
            {
                hdrfactor = 2;
                fourfactor = 2;
            }

            // At a quarter turn the canvases are bound crosswise, height to the image's
            // ActualWidth and width to its ActualHeight, so they match the rotated picture.
            if (Rotation == 90 || Rotation == 270)
            {
                cam.FeatureSupported((int)Feature.GAIN_HDR);

                Binding MeasurementCanvasHeightBinding = new Binding();
                MeasurementCanvasHeightBinding.Source = still;
                MeasurementCanvasHeightBinding.Path = new PropertyPath("ActualWidth");
                multiple = new MultipleConverter();
                MeasurementCanvasHeightBinding.Converter = multiple;
                // The converter parameter for height is 1 divided by the four-quadrant factor: 1
                // normally, 0.5 in four-quadrant mode.
                MeasurementCanvasHeightBinding.ConverterParameter = factor / fourfactor;

                canvasController.UpdateBinding(Canvas.HeightProperty, MeasurementCanvasHeightBinding);

                Binding MeasurementCanvasWidthBinding = new Binding();
                MeasurementCanvasWidthBinding.Source = still;
                MeasurementCanvasWidthBinding.Path = new PropertyPath("ActualHeight");
                multiple = new MultipleConverter();
                MeasurementCanvasWidthBinding.Converter = multiple;
                // The width parameter is 1 divided by hdrfactor, so HDR doubling alone gives 0.5
                // for width and 1 for height.
                MeasurementCanvasWidthBinding.ConverterParameter = factor / hdrfactor;

                canvasController.UpdateBinding(Canvas.WidthProperty, MeasurementCanvasWidthBinding);
            }
            else
            {
                // Unrotated or 180 degrees: each canvas dimension is bound to the image's matching
                // dimension.
                Binding MeasurementCanvasHeightBinding = new Binding();
                MeasurementCanvasHeightBinding.Source = still;
                MeasurementCanvasHeightBinding.Path = new PropertyPath("ActualHeight");
                multiple = new MultipleConverter();
                MeasurementCanvasHeightBinding.Converter = multiple;
                MeasurementCanvasHeightBinding.ConverterParameter = factor / fourfactor;

                canvasController.UpdateBinding(Canvas.HeightProperty, MeasurementCanvasHeightBinding);

                Binding MeasurementCanvasWidthBinding = new Binding();
                MeasurementCanvasWidthBinding.Source = still;
                MeasurementCanvasWidthBinding.Path = new PropertyPath("ActualWidth");

                multiple = new MultipleConverter();
                MeasurementCanvasWidthBinding.Converter = multiple;
                MeasurementCanvasWidthBinding.ConverterParameter = factor / hdrfactor;

                canvasController.UpdateBinding(Canvas.WidthProperty, MeasurementCanvasWidthBinding);
            }

            //handle the magical mirror thing
            if (hdrMultiplier == 2)
            {
                int hoffset = 0;
                int voffset = 0;
                if (Rotation == 0)
                {
                    if (FlippedHorizontal)
                    {
                        // At rotation 0 a horizontal flip moves the canvases right by the first
                        // canvas's width.
                        hoffset = (int)MeasurementCanvases[0].ActualWidth;
                    }
                }
                else if (Rotation == 90)
                {
                    if (FlippedVertical)
                    {
                        voffset = (int)MeasurementCanvases[0].ActualWidth;
                    }
                }
                else if (Rotation == 180)
                {
                    if (FlippedHorizontal)
                    {
                        // At 180 degrees a horizontal flip cancels the full-width left margin
                        // applied below, leaving zero.
                        hoffset = -1 * (int)MeasurementCanvases[0].ActualWidth;
                    }
                }
                else if (Rotation == 270)
                {
                    if (FlippedVertical)
                    {
                        voffset = -1 * (int)MeasurementCanvases[0].ActualWidth;
                    }
                }

                if (Rotation == 0)
                {
                    canvasController.UpdateCanvasMargins(hoffset, 0, 0, 0);
                }
                else if (Rotation == 90)
                {
                    // At a quarter turn with a landscape ROI, the margins make up the difference
                    // between the canvas's width and height on both axes, plus any flip offset.
                    if (fd.RoiWidth > fd.RoiHeight)
                    {
                        canvasController.UpdateCanvasMargins((-1 * MeasurementCanvases[0].ActualWidth) + MeasurementCanvases[0].ActualHeight + hoffset, (-1 * MeasurementCanvases[0].ActualHeight) + MeasurementCanvases[0].ActualWidth + voffset, 0, 0);
                    }
                    else
                    {
                        canvasController.UpdateCanvasMargins(hoffset, voffset, 0, 0);
                    }
                }

                if (Rotation == 180)
                {
                    // At 180 degrees the canvases start one canvas width to the right, less the
                    // flip offset.
                    canvasController.UpdateCanvasMargins(MeasurementCanvases[0].ActualWidth + hoffset, (voffset), 0, 0);
                }
                else if (Rotation == 270)
                {
                    if (fd.RoiWidth > fd.RoiHeight)
                    {
                        // At 270 degrees with a landscape ROI, the top margin adds two canvas
                        // widths less the height, plus the vertical flip offset.
                        canvasController.UpdateCanvasMargins((-1 * MeasurementCanvases[0].ActualWidth) + MeasurementCanvases[0].ActualHeight + hoffset, (-1 * MeasurementCanvases[0].ActualHeight + (2 * MeasurementCanvases[0].ActualWidth)) + voffset, 0, 0);
                    }
                    else
                    {
                        canvasController.UpdateCanvasMargins(0, MeasurementCanvases[0].ActualWidth + hoffset + voffset, 0, 0);
                    }
                }
            }
            else
            {
                // Without HDR doubling the margins are reset to zero, so offsets from an earlier
                // HDR layout do not carry over.
                canvasController.UpdateCanvasMargins(0, 0, 0, 0);
            }
        }
        #endregion

        #region Events
        /// <summary>
        /// Event handler for Zoom (+/-) events. 
        /// </summary>
        public event EventHandler<ZoomEventArgs> ZoomEvent;
        /// <summary>
        /// Event handler for Pan events. 
        /// </summary>
        public event EventHandler<PanEventArgs> PanEvent;
        /// <summary>
        /// Event handler for an Annotation Placed event. 
        /// </summary>
        public event EventHandler<AnnotationEventArgs> AnnotationPlacedEvent;
        #endregion

        #endregion

        #region Private / Internal variables and methods.
        public AnnotationControl AnnotationControl
        {
            get
            {
                return annotationControl;
            }

            set
            {
                // The old control's handlers are removed before the field is replaced, so only the
                // current control can start or stop annotating; delegate equality matches the new
                // EventHandler instances to the ones added.
                if (annotationControl != null)
                {
                    annotationControl.BeginAnnotatingEvent -= new EventHandler(HandleBeginAnnotatingEvent);
                    annotationControl.StopAnnotatingEvent -= new EventHandler(HandleStopAnnotatingEvent);
                }

                annotationControl = value;

                // A null value just detaches the old control and leaves no subscriptions in place.
                if (annotationControl != null)
                {
                    annotationControl.BeginAnnotatingEvent += new EventHandler(HandleBeginAnnotatingEvent);
                    annotationControl.StopAnnotatingEvent += new EventHandler(HandleStopAnnotatingEvent);
                }
            }
        }
        #endregion
    }
}
