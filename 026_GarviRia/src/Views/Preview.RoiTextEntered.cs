/*
 * Turns the four ROI text boxes into a rectangle for the on-screen roiBox that is aligned to the
 * step sizes and held inside its limits, and adjusts camera exposure, gain and pixel addressing
 * for focus aids. Each ROI entry method parses the boxes and restores the camera ROI from
 * CurrentRoiRect on bad text. It then trims the values to the camera step sizes, clamps them
 * against limits that depend on rotation, and positions roiBox. The exposure helpers share
 * orgExposure and newExposure: an enable call saves the camera's value and a later disable call
 * writes it back, so the two calls must be paired. RecalculateCurrentRoi resizes CurrentRoiRect
 * about its centre, and the remaining handlers toggle fullscreen and reset cursors.
 */
namespace GarviRia.Views
{
    using DevExpress.Xpf.Bars;
    using Models;
    using PixeLINK;
    using GarviRia;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Linq;
    using System.Windows;
    using System.Windows.Ink;
    using System.Windows.Input;
    using System.Windows.Media.Imaging;
    using Point = System.Windows.Point;

    public partial class Preview : global::System.Windows.Controls.UserControl, global::System.ComponentModel.INotifyPropertyChanged, global::System.Windows.Markup.IComponentConnector, global::System.Windows.Markup.IStyleConnector
    {
        /// <summary>
        /// Clamps against MinROIwidth and MinROIheight with a floor of zero, and uses MaxROIwidth
        /// and MaxROIheight as the far edges; unlike the Focus and Auto variants it has no separate
        /// maxWidth/maxHeight cap. Every edit goes back into the text boxes, and each later check
        /// re-reads them, so each check sees the result of the ones before it.
        /// </summary>
        private void RoiTextEntered()
        {
            cam.GetCameraFeature(Feature.Roi);

            // test for non-numeric entries, rewrite values if non-numeric entered
            try
            {
                // Each box is parsed here only to raise an exception on bad text; the parsed value
                // itself is not kept. float.Parse follows the current culture, so a decimal
                // separator that culture does not accept also counts as bad input.
                float test = float.Parse(left.Text);
                test = float.Parse(top.Text);
                test = float.Parse(height.Text);
                test = float.Parse(width.Text);
            }
            catch
            {
                // An exception from any of the four parses lands here. The camera ROI is written
                // back from CurrentRoiRect, the crosshair, effects bitmap and sliders are
                // refreshed, bSetRoi is raised and the cursor override is cleared, all before
                // returning without moving roiBox.
                cam.SetFeature(Feature.Roi, CurrentRoiRect);

                cam.crosshairSpecs.UpdateCrosshairSpecs(cam);


                (controlsContainer.Effects.Content as Effects).UpdateBitmap();

                cam.UpdateSliders();
                bSetRoi = true;
                Mouse.OverrideCursor = null;
                return;

            }

            // get rid of those annoying deicmal values from text input, important so UI values correspond UI requirements - range and step size
            left.Text = (float.Parse(left.Text) - float.Parse(left.Text) % cam.roiLeftStepSize).ToString();
            // value - value % step rounds toward zero to a multiple of the step. For example, 1283
            // with step 8 gives 1283 - 3 = 1280, and -5 with step 4 gives -5 - (-1) = -4, which
            // the later checks then lift to the lower bound.
            top.Text = (float.Parse(top.Text) - float.Parse(top.Text) % cam.roiTopStepSize).ToString();
            height.Text = (float.Parse(height.Text) - float.Parse(height.Text) % cam.roiHeightStepSize).ToString();
            width.Text = (float.Parse(width.Text) - float.Parse(width.Text) % cam.roiWidthStepSize).ToString();


            // limit width and height text inputs such that roi rectangle canvas cannot exceed bounds
            if (Rotation == 0 || Rotation == 180)
            {
                // Example with MaxROIwidth 1280 and MinROIwidth 64: a left of 1250 leaves no room
                // for the minimum width (1250 + 64 > 1280), so width becomes 64 and left becomes
                // 1216.
                if (Convert.ToDouble(left.Text) + MinROIwidth > MaxROIwidth)
                {
                    width.Text = MinROIwidth.ToString();
                    left.Text = (MaxROIwidth - MinROIwidth).ToString();
                }
                // A negative left, such as a negative entry trimmed toward zero, is raised to 0
                // here.
                if (Convert.ToDouble(left.Text) < 0)
                {
                    left.Text = "0";
                }

                if (Convert.ToDouble(top.Text) + MinROIheight > MaxROIheight)
                {
                    height.Text = MinROIheight.ToString();
                    top.Text = (MaxROIheight - MinROIheight).ToString();
                }
                if (Convert.ToDouble(top.Text) < 0)
                {
                    top.Text = "0";
                }

                // The minimum width is only enforced at this point; the final checks below then
                // trim width so that the rectangle ends at MaxROIwidth.
                if (Convert.ToDouble(width.Text) < MinROIwidth)
                {
                    width.Text = MinROIwidth.ToString();
                }
                if (Convert.ToDouble(height.Text) < MinROIheight)
                {
                    height.Text = MinROIheight.ToString();
                }
                // Example: left 1000 and width 400 with MaxROIwidth 1280 give a width of 280. Left
                // is already at most MaxROIwidth - MinROIwidth, so this trim never takes width
                // below MinROIwidth.
                if (Convert.ToDouble(width.Text) + Convert.ToDouble(left.Text) > MaxROIwidth)
                {
                    width.Text = (MaxROIwidth - Convert.ToDouble(left.Text)).ToString();
                }
                if (Convert.ToDouble(height.Text) + Convert.ToDouble(top.Text) > MaxROIheight)
                {
                    height.Text = (MaxROIheight - Convert.ToDouble(top.Text)).ToString();
                }
            }
            else
            {
                // For any Rotation other than 0 or 180 the axes swap. Left and width are checked
                // against MinROIheight and MaxROIheight, and top and height against MinROIwidth
                // and MaxROIwidth, in the same order as the branch above.
                if (Convert.ToDouble(left.Text) + MinROIheight > MaxROIheight)
                {
                    width.Text = MinROIheight.ToString();
                    left.Text = (MaxROIheight - MinROIheight).ToString();
                }
                if (Convert.ToDouble(left.Text) < 0)
                {
                    left.Text = "0";
                }

                if (Convert.ToDouble(top.Text) + MinROIwidth > MaxROIwidth)
                {
                    height.Text = MinROIwidth.ToString();
                    top.Text = (MaxROIwidth - MinROIwidth).ToString();
                }
                if (Convert.ToDouble(top.Text) < 0)
                {
                    top.Text = "0";
                }

                if (Convert.ToDouble(width.Text) < MinROIheight)
                {
                    width.Text = MinROIheight.ToString();
                }
                if (Convert.ToDouble(height.Text) < MinROIwidth)
                {
                    height.Text = MinROIwidth.ToString();
                }
                if (Convert.ToDouble(width.Text) + Convert.ToDouble(left.Text) > MaxROIheight)
                {
                    width.Text = (MaxROIheight - Convert.ToDouble(left.Text)).ToString();
                }
                if (Convert.ToDouble(height.Text) + Convert.ToDouble(top.Text) > MaxROIwidth)
                {
                    height.Text = (MaxROIwidth - Convert.ToDouble(top.Text)).ToString();
                }
            }




            // set the values just input in the roi visual feature now - before setting it in the camera itself
            float[] currentRoi = new float[] { float.Parse(left.Text), float.Parse(top.Text), float.Parse(width.Text), float.Parse(height.Text) };

            // The array is built in left, top, width, height order, and the FEATURE_ROI_PARAM_*
            // constants pick each value back out of the converted array, so this element order has
            // to agree with those constants.
            currentRoi = TextBoxToRoiBox(currentRoi);
            roiBox.Left = currentRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
            roiBox.Top = currentRoi[(int)Constants.FEATURE_ROI_PARAM_TOP];
            roiBox.Width = currentRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            roiBox.Height = currentRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
            // Clearing the WPF cursor override lets the element cursors show again, on this path
            // as on the early return.
            Mouse.OverrideCursor = null;

        }
        /// <summary>
        /// Uses the same parse, rollback and step trimming as RoiTextEntered. The clamping differs:
        /// it uses minWidth, minHeight, minLeft and minTop, and first caps the values at maxWidth
        /// and maxHeight, in place of MinROI* and a zero floor.
        /// </summary>
        private void RoiTextEnteredFocus()
        {
            cam.GetCameraFeature(Feature.Roi);

           

            // test for non-numeric entries, rewrite values if non-numeric entered
            try
            {
                float test = float.Parse(left.Text);
                test = float.Parse(top.Text);
                test = float.Parse(height.Text);
                test = float.Parse(width.Text);
            }
            catch
            {
                cam.SetFeature(Feature.Roi, CurrentRoiRect);

                cam.crosshairSpecs.UpdateCrosshairSpecs(cam);


                (controlsContainer.Effects.Content as Effects).UpdateBitmap();

                cam.UpdateSliders();
                bSetRoi = true;
                Mouse.OverrideCursor = null;
                return;

            }

            // get rid of those annoying deicmal values from text input, important so UI values correspond UI requirements - range and step size
            left.Text = (float.Parse(left.Text) - float.Parse(left.Text) % cam.roiLeftStepSize).ToString();
            top.Text = (float.Parse(top.Text) - float.Parse(top.Text) % cam.roiTopStepSize).ToString();
            height.Text = (float.Parse(height.Text) - float.Parse(height.Text) % cam.roiHeightStepSize).ToString();
            width.Text = (float.Parse(width.Text) - float.Parse(width.Text) % cam.roiWidthStepSize).ToString();


            // limit width and height text inputs such that roi rectangle canvas cannot exceed bounds
            if (Rotation == 0 || Rotation == 180)
            {

                // The caps use >=, so a value equal to the cap is rewritten with the same number.
                // Because they run first, the later right-edge trims start from a height and width
                // no larger than maxHeight and maxWidth.
                if (Convert.ToDouble(height.Text) >= maxHeight)
                {
                    height.Text = maxHeight.ToString();
                }
                if (Convert.ToDouble(width.Text) >= maxWidth)
                {
                    width.Text = maxWidth.ToString();
                }
                if (Convert.ToDouble(left.Text) + minWidth > MaxROIwidth)
                {
                    width.Text = minWidth.ToString();
                    left.Text = (MaxROIwidth - minWidth).ToString();
                }
                // Left is floored at minLeft instead of 0, and top is floored at minTop further
                // down.
                if (Convert.ToDouble(left.Text) < minLeft)
                {
                    left.Text = minLeft.ToString();
                }

                if (Convert.ToDouble(top.Text) + minHeight > MaxROIheight)
                {
                    height.Text = minHeight.ToString();
                    top.Text = (MaxROIheight - minHeight).ToString();
                }
                if (Convert.ToDouble(top.Text) < minTop)
                {
                    top.Text = (minTop).ToString();
                }

                if (Convert.ToDouble(width.Text) < minWidth)
                {
                    width.Text = minWidth.ToString();
                }
                
                if (Convert.ToDouble(height.Text) < minHeight)
                {
                    height.Text = minHeight.ToString();
                }
                // Trims width so that the rectangle ends on MaxROIwidth; left 1000 with width 400
                // and MaxROIwidth 1280 leaves a width of 280.
                if (Convert.ToDouble(width.Text) + Convert.ToDouble(left.Text) > MaxROIwidth)
                {
                    width.Text = (MaxROIwidth - Convert.ToDouble(left.Text)).ToString();
                }
                if (Convert.ToDouble(height.Text) + Convert.ToDouble(top.Text) > MaxROIheight)
                {
                    height.Text = (MaxROIheight - Convert.ToDouble(top.Text)).ToString();
                }
            }
            else
            {
                // With the axes swapped, height is capped by maxWidth and width by maxHeight. Left
                // is floored at minTop and top at minLeft, mirroring the swap in the branch above.
                if (Convert.ToDouble(height.Text) >= maxWidth)
                {
                    height.Text = maxWidth.ToString();
                }
                if (Convert.ToDouble(width.Text) >= maxHeight)
                {
                    width.Text = maxHeight.ToString();
                }

                if (Convert.ToDouble(left.Text) + minHeight > MaxROIheight)
                {
                    width.Text = minHeight.ToString();
                    left.Text = (MaxROIheight - minHeight).ToString();
                }
                if (Convert.ToDouble(left.Text) < minTop)
                {
                    left.Text = minTop.ToString();
                }

                if (Convert.ToDouble(top.Text) + minWidth > MaxROIwidth)
                {
                    height.Text = minWidth.ToString();
                    top.Text = (MaxROIwidth - minWidth).ToString();
                }
                if (Convert.ToDouble(top.Text) < minLeft)
                {
                    top.Text = minLeft.ToString();
                }

                if (Convert.ToDouble(width.Text) < minHeight)
                {
                    width.Text = minHeight.ToString();
                }
                if (Convert.ToDouble(height.Text) < minWidth)
                {
                    height.Text = minWidth.ToString();
                }
                if (Convert.ToDouble(width.Text) + Convert.ToDouble(left.Text) > MaxROIheight)
                {
                    width.Text = (MaxROIheight - Convert.ToDouble(left.Text)).ToString();
                }
                if (Convert.ToDouble(height.Text) + Convert.ToDouble(top.Text) > MaxROIwidth)
                {
                    height.Text = (MaxROIwidth - Convert.ToDouble(top.Text)).ToString();
                }
            }




            // set the values just input in the roi visual feature now - before setting it in the camera itself
            float[] currentRoi = new float[] { float.Parse(left.Text), float.Parse(top.Text), float.Parse(width.Text), float.Parse(height.Text) };

            
            currentRoi = TextBoxToRoiBox(currentRoi);
            roiBox.Left = currentRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
            roiBox.Top = currentRoi[(int)Constants.FEATURE_ROI_PARAM_TOP];
            roiBox.Width = currentRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            roiBox.Height = currentRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
            Mouse.OverrideCursor = null;
        }
        /// <summary>
        /// Runs the same steps as RoiTextEnteredFocus, including the maxWidth/maxHeight caps and
        /// the min* floors. A change to the clamping rules in one of them has to be copied to the
        /// other to keep the two alike.
        /// </summary>
        private void RoiTextEnteredAuto()
        {
            cam.GetCameraFeature(Feature.Roi);



            // test for non-numeric entries, rewrite values if non-numeric entered
            try
            {
                float test = float.Parse(left.Text);
                test = float.Parse(top.Text);
                test = float.Parse(height.Text);
                test = float.Parse(width.Text);
            }
            catch
            {
                cam.SetFeature(Feature.Roi, CurrentRoiRect);

                cam.crosshairSpecs.UpdateCrosshairSpecs(cam);


                (controlsContainer.Effects.Content as Effects).UpdateBitmap();

                cam.UpdateSliders();
                bSetRoi = true;
                Mouse.OverrideCursor = null;
                return;

            }

            // get rid of those annoying deicmal values from text input, important so UI values correspond UI requirements - range and step size
            left.Text = (float.Parse(left.Text) - float.Parse(left.Text) % cam.roiLeftStepSize).ToString();
            top.Text = (float.Parse(top.Text) - float.Parse(top.Text) % cam.roiTopStepSize).ToString();
            height.Text = (float.Parse(height.Text) - float.Parse(height.Text) % cam.roiHeightStepSize).ToString();
            width.Text = (float.Parse(width.Text) - float.Parse(width.Text) % cam.roiWidthStepSize).ToString();


            // limit width and height text inputs such that roi rectangle canvas cannot exceed bounds
            if (Rotation == 0 || Rotation == 180)
            {

                // Caps run before floors, as in RoiTextEnteredFocus.
                if (Convert.ToDouble(height.Text) >= maxHeight)
                {
                    height.Text = maxHeight.ToString();
                }
                if (Convert.ToDouble(width.Text) >= maxWidth)
                {
                    width.Text = maxWidth.ToString();
                }
                if (Convert.ToDouble(left.Text) + minWidth > MaxROIwidth)
                {
                    width.Text = minWidth.ToString();
                    left.Text = (MaxROIwidth - minWidth).ToString();
                }
                if (Convert.ToDouble(left.Text) < minLeft)
                {
                    left.Text = minLeft.ToString();
                }

                if (Convert.ToDouble(top.Text) + minHeight > MaxROIheight)
                {
                    height.Text = minHeight.ToString();
                    top.Text = (MaxROIheight - minHeight).ToString();
                }
                if (Convert.ToDouble(top.Text) < minTop)
                {
                    top.Text = (minTop).ToString();
                }

                if (Convert.ToDouble(width.Text) < minWidth)
                {
                    width.Text = minWidth.ToString();
                }
                
                if (Convert.ToDouble(height.Text) < minHeight)
                {
                    height.Text = minHeight.ToString();
                }
                if (Convert.ToDouble(width.Text) + Convert.ToDouble(left.Text) > MaxROIwidth)
                {
                    width.Text = (MaxROIwidth - Convert.ToDouble(left.Text)).ToString();
                }
                if (Convert.ToDouble(height.Text) + Convert.ToDouble(top.Text) > MaxROIheight)
                {
                    height.Text = (MaxROIheight - Convert.ToDouble(top.Text)).ToString();
                }
            }
            else
            {
                // Rotated axes: height is capped by maxWidth and width by maxHeight.
                if (Convert.ToDouble(height.Text) >= maxWidth)
                {
                    height.Text = maxWidth.ToString();
                }
                if (Convert.ToDouble(width.Text) >= maxHeight)
                {
                    width.Text = maxHeight.ToString();
                }

                   if (Convert.ToDouble(left.Text) + minHeight > MaxROIheight)
                {
                    width.Text = minHeight.ToString();
                    left.Text = (MaxROIheight - minHeight).ToString();
                }
                if (Convert.ToDouble(left.Text) < minTop)
                {
                    left.Text = minTop.ToString();
                }

                if (Convert.ToDouble(top.Text) + minWidth > MaxROIwidth)
                {
                    height.Text = minWidth.ToString();
                    top.Text = (MaxROIwidth - minWidth).ToString();
                }
                if (Convert.ToDouble(top.Text) < minLeft)
                {
                    top.Text = minLeft.ToString();
                }

                if (Convert.ToDouble(width.Text) < minHeight)
                {
                    width.Text = minHeight.ToString();
                }
                if (Convert.ToDouble(height.Text) < minWidth)
                {
                    height.Text = minWidth.ToString();
                }
                if (Convert.ToDouble(width.Text) + Convert.ToDouble(left.Text) > MaxROIheight)
                {
                    width.Text = (MaxROIheight - Convert.ToDouble(left.Text)).ToString();
                }
                if (Convert.ToDouble(height.Text) + Convert.ToDouble(top.Text) > MaxROIwidth)
                {
                    height.Text = (MaxROIwidth - Convert.ToDouble(top.Text)).ToString();
                }
            }




            // set the values just input in the roi visual feature now - before setting it in the camera itself
            float[] currentRoi = new float[] { float.Parse(left.Text), float.Parse(top.Text), float.Parse(width.Text), float.Parse(height.Text) };


            // roiBox receives the converted rectangle; the camera's own ROI is not written on this
            // path.
            currentRoi = TextBoxToRoiBox(currentRoi);
            roiBox.Left = currentRoi[(int)Constants.FEATURE_ROI_PARAM_LEFT];
            roiBox.Top = currentRoi[(int)Constants.FEATURE_ROI_PARAM_TOP];
            roiBox.Width = currentRoi[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            roiBox.Height = currentRoi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];
            Mouse.OverrideCursor = null;
        }
        private void RoiSize_MouseDown(object sender, MouseButtonEventArgs e)
        {

        }
        /// <summary>
        /// On enable, reads the camera's exposure and gain into orgExposure and orgGain and writes
        /// scaled copies through newExposure and newGain. On disable, writes the saved arrays back.
        /// Disable therefore restores whatever the last enable saved, so calls must come in pairs,
        /// and orgExposure must not be overwritten between them.
        /// </summary>
        private void BumpGainReduceExp(bool enable)
        {
            FeatureFlags flags = FeatureFlags.Manual;
            if (enable)
            {
                // With BinningForFocus, exposure is divided by 8 and gain raised by 6 (exposure 40
                // becomes 5, gain 3 becomes 9). Without it, exposure is divided by 4 and gain
                // raised by 12 (40 becomes 10, 3 becomes 15).
                if (BinningForFocus)
                {
                    // Only element 0 of each array is scaled. newExposure and newGain are fields,
                    // so they keep these values between calls.
                    cam.GetFeatureFromCamera(Feature.Exposure, ref flags, ref orgExposure);
                    newExposure[0] = orgExposure[0] / 8.0f;
                    cam.SetFeature(Feature.Exposure, newExposure, false);
                    cam.GetFeatureFromCamera(Feature.Gain, ref flags, ref orgGain);
                    newGain[0] = orgGain[0] + 6.0f;
                    cam.SetFeature(Feature.Gain, newGain, false);
                }
                else
                {
                    cam.GetFeatureFromCamera(Feature.Exposure, ref flags, ref orgExposure);
                    newExposure[0] = orgExposure[0] / 4.0f;
                    cam.SetFeature(Feature.Exposure, newExposure, false);
                    cam.GetFeatureFromCamera(Feature.Gain, ref flags, ref orgGain);
                    newGain[0] = orgGain[0] + 12.0f;
                    cam.SetFeature(Feature.Gain, newGain, false);
                }
            }
            else
            {
                // There is no fresh read here: orgExposure and orgGain hold whatever the last
                // enable call stored, and AddPixelAddressing can also have stored exposure.
                cam.SetFeature(Feature.Exposure, orgExposure, false);
                cam.SetFeature(Feature.Gain, orgGain, false);
            }
        }

        /// <summary>
        /// Switches pixel addressing to 2×2 on enable and back to 1×1 on disable, in the given
        /// mode. The mode passed on disable has to match the one used on enable, because it decides
        /// whether exposure is restored from orgExposure.
        /// </summary>
        private void AddPixelAddressing(bool enable, PixelAddressingMode mode = PixelAddressingMode.SummingBayer)
        {
            
            FeatureFlags flags = FeatureFlags.Manual;
            if (enable)
            {
                // Exposure is only changed for SummingBayer with ExpGainForFocus clear. When that
                // flag is set, the exposure BumpGainReduceExp saved in orgExposure is left
                // untouched here.
                if ((mode == PixelAddressingMode.SummingBayer) && !ExpGainForFocus)
                {
                    // If the exposure read fails, the method returns before changing exposure or
                    // addressing. A later disable call still sets 1×1 and writes back whatever
                    // orgExposure held before.
                    if (!Api.IsSuccess(cam.GetFeatureFromCamera(Feature.Exposure, ref flags, ref orgExposure)))
                    {
                        return;
                    }
                    // Exposure 40 becomes 10.
                    newExposure[0] = orgExposure[0] / 4.0f;
                    cam.SetFeature(Feature.Exposure, newExposure, false);
                }
                PixelAddressing pa = new PixelAddressing { Mode = (int)mode, x = 2, y = 2, supportAsymmetry = true };
                cam.SetPixelAddressing(pa, true);
            }
            else
            {
                if ((mode == PixelAddressingMode.SummingBayer) && !ExpGainForFocus)
                {
                    cam.SetFeature(Feature.Exposure, orgExposure, false);
                }
                // x = 1 and y = 1 return addressing to one-to-one in the given mode.
                PixelAddressing pa = new PixelAddressing { Mode = (int)mode, x = 1, y = 1, supportAsymmetry = true };
                cam.SetPixelAddressing(pa, true);
            }
        }

        /// <summary>
        /// Toggles fullscreen based on the main window's bFullScreen flag. Entering fullscreen
        /// disables this preview's Roi control and the Fullscreen button of every other camera,
        /// matched by hCamera, so only this camera's button stays usable. Leaving fullscreen calls
        /// FullClosed, and nothing in this handler re-enables those controls.
        /// </summary>
        private void Fullscreen_ItemClick(object sender, ItemClickEventArgs e)
        {
            if (cam.mainWindow.bFullScreen)
            {
                cam.mainWindow.FullClosed();
            }
            else
            {
                cam.inFullScreen();
                cam.preview.Roi.IsEnabled = false;

                cam.mainWindow.cams.Where(c => c.hCamera != cam.hCamera).ToList().ForEach(c =>
                {
                    c.preview.Fullscreen.IsEnabled = false;
                });
            }
        }

        /// <summary>
        /// Resizes CurrentRoiRect to newRoiSize (First is the width, Second the height) while
        /// keeping its centre. It then clamps the origin inside MaxROIwidth and MaxROIheight and
        /// recomputes CurrentRoiCenter.
        /// </summary>
        private void RecalculateCurrentRoi(Pair<int, int> newRoiSize)
        {
            // Moving the origin by half the size change keeps the centre in place. Example: rect
            // {100, 50, 800, 600} resized to 400×300 gives deltas of 200 and 150, an origin of
            // {300, 200}, and a centre still at {500, 350}. Integer division drops odd halves, so
            // a change of 401 moves the origin by 200.
            int halfWidthDelta = ((int)CurrentRoiRect[2] - newRoiSize.First) / 2;
            int halfHeightDelta = ((int)CurrentRoiRect[3] - newRoiSize.Second) / 2;

            // Growing gives a negative delta that moves the origin left, floored at 0. The cap and
            // the check below then pull the right edge back to MaxROIwidth; for example, left 1100
            // with a new width of 400 and MaxROIwidth 1280 becomes 880.
            CurrentRoiRect[0] = Math.Max(0, CurrentRoiRect[0] + halfWidthDelta);
            CurrentRoiRect[0] = Math.Min(MaxROIwidth, CurrentRoiRect[0]);
            if (CurrentRoiRect[0] + newRoiSize.First > MaxROIwidth)
            {
                CurrentRoiRect[0] = MaxROIwidth - newRoiSize.First;
            }

            CurrentRoiRect[1] = Math.Max(0, CurrentRoiRect[1] + halfHeightDelta);
            CurrentRoiRect[1] = Math.Min(MaxROIheight, CurrentRoiRect[1]);
            if (CurrentRoiRect[1] + newRoiSize.Second > MaxROIheight)
            {
                CurrentRoiRect[1] = MaxROIheight - newRoiSize.Second;
            }

            // The sizes are stored last because the deltas above needed the old sizes, while the
            // edge checks used newRoiSize directly.
            CurrentRoiRect[2] = newRoiSize.First;
            CurrentRoiRect[3] = newRoiSize.Second;

            // Computed from the final origin and size, so it reflects any clamping done above.
            CurrentRoiCenter = 
                new Point(CurrentRoiRect[0] + CurrentRoiRect[2] / 2, CurrentRoiRect[1] + CurrentRoiRect[3] / 2);
        }

        /// <summary>
        /// Sets the element cursors of still and the first measurement canvas to the arrow. These
        /// cursors only show while Mouse.OverrideCursor is null, which the ROI entry methods clear.
        /// </summary>
        public void ShowCursor()
        {
            still.Cursor = Cursors.Arrow;
            MeasurementCanvases[0].Cursor = Cursors.Arrow;
        }
    }
}
