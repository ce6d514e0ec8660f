/*
 * Partial Controls class handlers that connect camera controls to PixeLINK features through the
 * cam wrapper and the raw Api calls: pixel addressing, one-push white balance, auto ROI,
 * continuous (auto) exposure and gain, brightness, and keyboard stepping of sliders. The
 * continuous modes and the keyboard handlers hand live UI refresh to background threads,
 * controlled by shared fields: continuousExposureActive and continuousGainActive, and the kill*
 * flags, which are cleared before a loop starts and set to stop it. White balance runs through
 * BalanceAutoClick, which its three button handlers call after setting AUTO_ROI. The flag
 * cam.whiteBalanceRunning stops SetColor from writing manual gains while one-push runs. Color
 * temperature support is found by probing the camera with a recursive bisection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Interop;
using System.Windows.Media;
using PixeLINK;

namespace GarviRia.Views
{
    public partial class Controls
    {

        #region Event Handlers

        /// <summary>
        /// Applies a new pixel addressing index, then puts back whichever continuous exposure and
        /// gain modes were checked before the change, and refreshes the ROI, crosshair and preview
        /// overlays.
        /// </summary>
        private void AddressValue_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // On cameras without pixel addressing the selection is ignored and nothing else runs.
            if (!cam.FeatureSupported((int)Feature.PIXEL_ADDRESSING))
                return;
            // The checkbox states are captured before the addressing update, so the auto modes can
            // be applied again afterwards.
            bool startExposure = false; ;
            if (ContinuousExposure.IsChecked == true)
                startExposure = true;
            bool startGain = false; ;
            if (ContinuousGain.IsChecked == true)
                startGain = true;
            ComboBox c = sender as ComboBox;
            vm.UpdatePA(c.SelectedIndex);
            // AddressMode is enabled only for a non-zero index; index 0 leaves it disabled.
            AddressMode.IsEnabled = false;
            if (c.SelectedIndex != 0)
            {
                AddressMode.IsEnabled = true;
            }
            // Frame rate is reconciled before exposure, and both happen before UpdateSliders, so
            // the sliders are refreshed after both reconciliations.
            ReconcileFrameRate(false);
            ReconcileExposure(false);
            cam.UpdateSliders();
            // An existing ROI rectangle is flagged to be re-applied, with a size change, by the
            // preview.
            if (cam.preview.roiRect != null)
            {
                cam.preview.bSetRoi = true;
                cam.preview.sizeChange = true;
            }
            if (startExposure)
            {
                bool updateUi = false;
                FeatureFlags flags = 0;
                float[] roiParms = new float[5];
                // The AUTO_ROI flags pick the checkbox to restore: a clear OFF bit means auto ROI
                // is active, so the ROI variant is checked; otherwise the plain one is.
                cam.GetFeatureFromCamera(Feature.AUTO_ROI, ref flags, ref roiParms);
                if ((flags & FeatureFlags.OFF) == 0)
                    updateUi = true;
                if (!updateUi)
                    ContinuousExposure.IsChecked = true;
                else
                    ContinuousExposureRoi.IsChecked = true;
                // Both the main slider handler and the lens tab handler are detached, so value
                // changes made while auto exposure runs never reach the manual exposure handlers.
                ExposureSlider.ValueChanged -= ExposureSlider_ValueChanged;
                (cam.settings.autoFocus.Content as AutoFocus).ExposureSliderLensTab.ValueChanged -= new RoutedPropertyChangedEventHandler<double>((cam.settings.autoFocus.Content as AutoFocus).ExposureSlider_ValueChanged);
                ExposureSlider.IsEnabled = false;
                ExposureSet.IsEnabled = false;
                AutoExpButton.IsEnabled = false;
                cam.SetFlags(Feature.SHUTTER, parms, FeatureFlags.PRESENCE | FeatureFlags.AUTO | FeatureFlags.SETTABLE_WHILE_STREAMING);
                // The flag is set before Start, and the Click handlers' off branches clear it to
                // end the loop.
                updateContinuousExposure = new Thread(UpdateUiForContinuousExposure);
                updateContinuousExposure.Name = "UpdateUiForContinuousExposure";
                if (!updateContinuousExposure.IsAlive)
                {
                    continuousExposureActive = true;
                    updateContinuousExposure.IsBackground = true;
                    updateContinuousExposure.Start();
                }
            }
            // Gain is put back only through the plain ContinuousGain checkbox, whatever the
            // AUTO_ROI state is.
            if (startGain)
            {
                ContinuousGain.IsChecked = true;
                GainSlider.ValueChanged -= GainSlider_ValueChanged;
                (cam.settings.autoFocus.Content as AutoFocus).GainSliderLensTab.ValueChanged -= new RoutedPropertyChangedEventHandler<double>((cam.settings.autoFocus.Content as AutoFocus).GainSlider_ValueChanged);
                GainSlider.IsEnabled = false;
                GainSet.IsEnabled = false;
                AutoGainButton.IsEnabled = false;
                cam.SetFlags(Feature.GAIN, parms, FeatureFlags.PRESENCE | FeatureFlags.AUTO | FeatureFlags.SETTABLE_WHILE_STREAMING);
                updateContinuousGain = new Thread(UpdateUiForContinuousGain);
                updateContinuousGain.Name = "UpdateUiForContinuousGain";
                if (!updateContinuousGain.IsAlive)
                {
                    continuousGainActive = true;
                    updateContinuousGain.IsBackground = true;
                    updateContinuousGain.Start();
                }
            }
            // Crosshair specs and the measurement canvas binding are refreshed after all camera
            // writes above.
            cam.crosshairSpecs.UpdateCrosshairSpecs(cam);
            cam.preview.UpdateMeasurementCanvasBinding();
            // The active preview overlay is redrawn: the auto ROI box when Auto is selected, the
            // focus region when Focus is selected.
            if (cam.preview.AutoRadioButton.IsChecked == true)
            {
                cam.preview.ShowAutoRoiBox(false);
            }
            else if (cam.preview.FocusRadioButton.IsChecked == true)
            {
                cam.preview.FocusClick();
            }
        }

        /// <summary>
        /// Turns auto ROI off (PRESENCE | MANUAL | OFF) with its current parameters, then runs the
        /// shared one-push routine; it differs from BalanceRoi_Click only by the OFF flag.
        /// </summary>
        private void BalanceAuto_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[5];
            cam.GetFeatureFromCamera(Feature.AUTO_ROI, ref flags, ref parms);
            cam.SetFlags(Feature.AUTO_ROI, parms, FeatureFlags.PRESENCE | FeatureFlags.MANUAL | FeatureFlags.OFF);
            BalanceAutoClick();
        }

        /// <summary>
        /// Turns auto ROI on with its current parameters before the one-push white balance.
        /// </summary>
        private void BalanceRoi_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[5];
            cam.GetFeatureFromCamera(Feature.AUTO_ROI, ref flags, ref parms);
            cam.SetFlags(Feature.AUTO_ROI, parms, FeatureFlags.PRESENCE | FeatureFlags.MANUAL);
            BalanceAutoClick();
        }

        /// <summary>
        /// Two-click toggle. The first click shows the auto ROI box for positioning and arms
        /// Cancel. The second click runs white balance with auto ROI on, resets the button and
        /// brings back the overlay that was active before.
        /// </summary>
        private void MeasurementBalanceRoi_Click(object sender, RoutedEventArgs e)
        {
            cam.preview.IsAutoBoxChecked = true;
            if (showingRoiForWhiteBalance)
            {
                FeatureFlags flags = 0;
                float[] parms = new float[5];
                cam.GetFeatureFromCamera(Feature.AUTO_ROI, ref flags, ref parms);
                cam.SetFlags(Feature.AUTO_ROI, parms, FeatureFlags.PRESENCE | FeatureFlags.MANUAL);
                BalanceAutoClick();
                MeasurementWhiteBalanceButton.Content = "Position Auto ROI";
                showingRoiForWhiteBalance = false;
                MeasurementWhiteBalanceCancel.IsEnabled = false;
                // After a run, Cancel stays visible but disabled until the next positioning phase.
                MeasurementWhiteBalanceCancel.Visibility = Visibility.Visible;
                EndMeasurementWhiteBalance();
            }
            else
            {
                showingRoiForWhiteBalance = true;
                MeasurementWhiteBalanceButton.Content = "Run Auto ROI";
                MeasurementWhiteBalanceCancel.Visibility = Visibility.Visible;
                MeasurementWhiteBalanceCancel.IsEnabled = true;
                cam.preview.IsAutoBoxChecked = true;
                cam.preview.ShowAutoRoiBox(false);
            }
        }

        /// <summary>
        /// Does anything only during the positioning phase; after a run, or before the first click,
        /// it does nothing.
        /// </summary>
        private void MeasurementBalanceRoiCancel_Click(object sender, RoutedEventArgs e)
        {
            if (showingRoiForWhiteBalance)
            {
                MeasurementWhiteBalanceButton.Content = "Position Auto ROI";
                MeasurementWhiteBalanceCancel.IsEnabled = false;
                MeasurementWhiteBalanceCancel.Visibility = Visibility.Visible;
                showingRoiForWhiteBalance = false;
                EndMeasurementWhiteBalance();
            }
        }

        /// <summary>
        /// Brings back the overlay mode recorded in the preview's temp flags, checked in priority
        /// order ROI, focus, auto; if none is set, the overlay is left as is.
        /// </summary>
        private void EndMeasurementWhiteBalance()
        {
            if (cam.preview.tempRoiButton)
            {
                cam.preview.RoiRadioButtonClick();
                cam.preview.IsRoiBoxChecked = true;
            }
            else if (cam.preview.tempFocusButton)
            {
                cam.preview.FocusRadioButtonClick();
                cam.preview.IsFocusBoxChecked = true;
            }
            else if (cam.preview.tempAutoButton)
            {
                cam.preview.ShowAutoRoiBox(false);
                cam.preview.IsAutoBoxChecked = true;
            }
        }

        /// <summary>
        /// One-push white balance: makes sure frames flow, stops the stream if WHITE_SHADING can't
        /// change while streaming, triggers ONEPUSH and blocks on a modal wait dialog. Then it
        /// reads the resulting gains into the color sliders and text boxes, and restores both
        /// stream states.
        /// </summary>
        public void BalanceAutoClick()
        {
            // wasStreaming is set true only when this method itself starts the stream, so the STOP
            // at the end undoes only that start.
            bool wasStreaming = false;
            if (!cam.bIsStream)
            {
                Api.SetStreamState(cam.hCamera, StreamState.START);
                wasStreaming = true;
            }
            FeatureFlags tempFlag = 0;
            bool needRestart = false;
            float[] rgb = new float[3];
            // If WHITE_SHADING isn't settable while streaming, the stream is stopped through the
            // wrapper and restarted after the readback.
            if (!cam.FeatureSupportsFlag((int)Feature.WHITE_SHADING, Constants.FEATURE_FLAG_SETTABLE_WHILE_STREAMING))
            {
                cam.StopStream(false);
                needRestart = true;
            }
            tempFlag = 0;
            // While this flag is true, SetColor drops manual channel writes, so slider updates
            // below can't interfere with the one-push run.
            cam.whiteBalanceRunning = true;
            cam.SetFlags(Feature.WHITE_SHADING, rgb, FeatureFlags.ONEPUSH);
            // A fixed half-second pause follows the ONEPUSH write, before the dialog is positioned
            // and shown.
            Thread.Sleep(500);
            try
            {
                // PointToScreen throws when the visual isn't connected to a presentation source;
                // the catch falls back to FrameRateOnOff. Both results are discarded.
                BalanceAuto.PointToScreen(new Point(0, 0));
            }
            catch
            {
                FrameRateOnOff.PointToScreen(new Point(0, 0));
            }
            Point p = ColorRedSlider.PointToScreen(new Point(0, 0));
            // Converts device pixels to device-independent units for the window position. For
            // example, at 150% scaling a device point (600, 300) becomes (400, 200), and the
            // dialog opens at Top 150, Left 350.
            Point controlPoints = PresentationSource.FromVisual(this).CompositionTarget.TransformFromDevice.Transform(p);
            WaitOperation wait = new WaitOperation(Feature.WHITE_SHADING, cam, ColorRedSlider,null 
            ) { Title = "Auto White Balance", Top = controlPoints.Y - 50, Left = controlPoints.X - 50 };
            // ShowDialog blocks this UI handler until the WaitOperation window closes.
            wait.ShowDialog();
            tempFlag = FeatureFlags.MANUAL;
            // The gains are read back in red, green, blue order into rgb[0..2], and the flag is
            // cleared only after the read.
            cam.GetFeatureFromCamera(Feature.WHITE_SHADING, ref tempFlag, ref rgb);
            cam.whiteBalanceRunning = false;
            // Text boxes show two decimals, so a gain of 1.5 appears as "1.50".
            ColorRedSlider.Value = rgb[0];
            ColorRedTextbox.Text = rgb[0].ToString("F2");
            ColorGreenSlider.Value = rgb[1];
            ColorGreenTextbox.Text = rgb[1].ToString("F2");
            ColorBlueSlider.Value = rgb[2];
            ColorBlueTextbox.Text = rgb[2].ToString("F2");
            // The stream stopped for a non-settable feature is restarted before any stream this
            // method started is stopped.
            if (needRestart)
                cam.StartStream();
            if (wasStreaming)
                Api.SetStreamState(cam.hCamera, StreamState.STOP);
        }

        // Use binary search to find all of the suppored values for the color temperature. 
        private List<float> LoadSupportedColorTempValues()
        {
            // Get camera's default color temperature.
            FeatureFlags flags = 0;
            // This first read saves the camera's full flags and value, which are written back
            // unchanged through Api.SetFeature at the end.
            float[] parms = new float[1];
            cam.GetFeatureFromCamera(Feature.COLOR_TEMP, ref flags, ref parms);
            float userColorTemp = parms[0];
            FeatureFlags tempFlags = 0;
            float[] tempParm = new float[1];
            List<float> supportedValues = new List<float>();
            // The feature description supplies the minimum and maximum that bound the probe and
            // the search.
            CameraFeature cf = cam.GetCameraFeature(Feature.COLOR_TEMP);
            // Locate the camera's currently stored color temperature. 
            cam.GetFeatureFromCamera(Feature.COLOR_TEMP, ref tempFlags, ref tempParm);
            userColorTemp = tempParm[0];
            // Adjust color temp to see if value is being stored properly. 
            tempParm[0] = cf.parameters[0].MinimumValue + 100;
            // Probe: request minimum + 100 and read back what the camera actually kept.
            cam.SetFeature(Feature.COLOR_TEMP, tempParm, false, FeatureFlags.MANUAL);
            cam.GetFeatureFromCamera(Feature.COLOR_TEMP, ref tempFlags, ref tempParm);
            bool userColorTempStored = false; 
            // The search runs only when the camera returns exactly the minimum. For example, with
            // a minimum of 3200, a request of 3300 read back as 3200 sets the flag; if 3300 comes
            // back, the list stays empty.
            if (tempParm[0] == cf.parameters[0].MinimumValue)
                userColorTempStored = true;
            // Restore temp to users old temp. 
            tempParm[0] = userColorTemp;
            // Puts back the value read before the probe, still with MANUAL flags.
            cam.SetFeature(Feature.COLOR_TEMP, tempParm, false, FeatureFlags.MANUAL);
            // If the value was stored properly, load all supported color temps. 
            if (userColorTempStored)
            {
                // Min must sit at index 0 and max at index 1, because
                // BinarySearchForSupportedValues derives its step size from those two entries.
                supportedValues.Add(cf.parameters[0].MinimumValue);
                supportedValues.Add(cf.parameters[0].MaximumValue);
                BinarySearchForSupportedValues(Feature.COLOR_TEMP, tempFlags, supportedValues, cf.parameters[0].MinimumValue, cf.parameters[0].MaximumValue);
            }
            // The final raw write restores the original flags as well as the value, replacing the
            // MANUAL flags used while probing.
            Api.SetFeature(cam.hCamera, Feature.COLOR_TEMP, flags, parms.Count(), parms);
            cam.GetFeatureFromCamera(Feature.COLOR_TEMP, ref flags, ref parms);
            userColorTemp = parms[0];
            return supportedValues;
        }

        /// <summary>
        /// Recursive bisection. It requests the midpoint of [min, max] and reads back the value the
        /// camera snapped to. A new value is recorded and both sides of it are searched; a value
        /// already known ends that branch. The camera is left at the last probed value, and the
        /// caller restores it.
        /// </summary>
        private void BinarySearchForSupportedValues(Feature feature, FeatureFlags flags, List<float> supportedValues, float min, float max)
        {
            float middleValue = (min + max) / 2;
            float[] parms = new float[1];
            // Stop size is the full range from supportedValues[0] to [1] divided by
            // MAX_NUMBER_SUPPORTED_VALUES. A range of 3300 split into 33 steps gives 100, so any
            // interval of 100 or less ends the recursion.
            float maxSmallStep = (supportedValues[1] - supportedValues[0]) / Constants.MAX_NUMBER_SUPPORTED_VALUES;
            if ((max - min) <= maxSmallStep)
                return;
            parms[0] = middleValue;
            cam.SetFeature(feature, parms, false, FeatureFlags.MANUAL);
            // The read-back value, not middleValue, splits the next intervals. For example, over
            // [3200, 6500] the request is 4850; if the camera returns 5000, the search continues
            // on [3200, 5000] and [5000, 6500].
            cam.GetFeatureFromCamera(feature, ref flags, ref parms);
            // Contains uses exact float equality. Values are added in discovery order, so the list
            // isn't sorted.
            if (!supportedValues.Contains(parms[0]))
            {
                supportedValues.Add(parms[0]);
                BinarySearchForSupportedValues(feature, flags, supportedValues, min, parms[0]);
                BinarySearchForSupportedValues(feature, flags, supportedValues, parms[0], max);
            }
        }

        /// <summary>
        /// Flips both controls, then sends MANUAL when the slider ends up enabled and OFF when it
        /// ends up disabled; the camera state follows the slider's new state.
        /// </summary>
        private void BrightnessOnOff_Click(object sender, RoutedEventArgs e)
        {
            slBrightness.IsEnabled = !slBrightness.IsEnabled;
            BrightnessValue.IsEnabled = !BrightnessValue.IsEnabled;
            float[] parms = new float[4];
            if (slBrightness.IsEnabled)
                cam.SetFlags(Feature.BRIGHTNESS, parms, FeatureFlags.MANUAL);
            else
                cam.SetFlags(Feature.BRIGHTNESS, parms, FeatureFlags.OFF);
        }

        /// <summary>
        /// Writes one white-shading channel, selected by the color index, in manual mode; the write
        /// is skipped while a one-push balance is running.
        /// </summary>
        private void SetColor(float entered, int color)
        {
            if (!cam.whiteBalanceRunning)
                cam.SetFeatureMultiParms(Feature.WHITE_SHADING, entered, color, FeatureFlags.MANUAL);
        }

        /// <summary>
        /// Turns + and - keys into Right and Left key-downs raised on the focused element, so
        /// sliders step as they do with arrow keys. Then it starts the matching background update
        /// loop, but only when its kill flag shows none is running. Auto-repeat key-downs therefore
        /// start no extra threads.
        /// </summary>
        private void Slider_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.OemPlus || e.Key == Key.Add)
                Keyboard.FocusedElement.RaiseEvent(new KeyEventArgs(Keyboard.PrimaryDevice, PresentationSource.FromVisual((Visual)Keyboard.FocusedElement), 0, Key.Right) { RoutedEvent = Keyboard.KeyDownEvent });
            if (e.Key == Key.OemMinus || e.Key == Key.Subtract)
                Keyboard.FocusedElement.RaiseEvent(new KeyEventArgs(Keyboard.PrimaryDevice, PresentationSource.FromVisual((Visual)Keyboard.FocusedElement), 0, Key.Left) { RoutedEvent = Keyboard.KeyDownEvent });
            // Sliders are matched by Name; the five cases are exposure, gain, saturation, gamma
            // and frame rate.
            if ((sender as Slider).Name == ExposureSlider.Name)
            {
                if (killExposureLoop)
                {
                    updateExposureThread = new Thread(UpdateExposureLoop);
                    updateExposureThread.Name = "UpdateExposureLoop";
                    // The kill flag is cleared before Start, so a repeat key-down arriving
                    // meanwhile sees a running loop.
                    killExposureLoop = false;
                    updateExposureThread.IsBackground = true;
                    updateExposureThread.Start();
                }
            }
            else if ((sender as Slider).Name == GainSlider.Name)
            {
                if (killGainUpdateThread)
                {
                    UpdateGainUiThread = new Thread(UpdateGainUiLoop);
                    UpdateGainUiThread.Name = "UpdateGainUiLoop";
                    UpdateGainUiThread.IsBackground = true;
                    killGainUpdateThread = false;
                    // The tracking number is reset to -1 before each new loop; saturation, gamma
                    // and frame rate do the same below.
                    gainNumber = -1;
                    UpdateGainUiThread.Start();
                }
            }
            else if ((sender as Slider).Name == SaturationSlider.Name)
            {
                if (killSatUpdateThread)
                {
                    UpdateSatUiThread = new Thread(UpdateSatUiLoop);
                    UpdateSatUiThread.Name = "UpdateSatUiLoop";
                    UpdateSatUiThread.IsBackground = true;
                    killSatUpdateThread = false;
                    satNumber = -1;
                    UpdateSatUiThread.Start();
                }
            }
            else if ((sender as Slider).Name == GammaSlider.Name)
            {
                if (killGammaUpdateThread)
                {
                    UpdateGammaUiThread = new Thread(UpdateGammaUiLoop);
                    UpdateGammaUiThread.Name = "UpdateGammaUiLoop";
                    UpdateGammaUiThread.IsBackground = true;
                    killGammaUpdateThread = false;
                    gammaNumber = -1;
                    UpdateGammaUiThread.Start();
                }
            }
            else if ((sender as Slider).Name == FrameRateSlider.Name)
            {
                if (killFrameRateUpdateThread)
                {
                    UpdateFrameRateUiThread = new Thread(UpdateFrameRateUiLoop);
                    UpdateFrameRateUiThread.Name = "UpdateFrameRateUiLoop";
                    UpdateFrameRateUiThread.IsBackground = true;
                    killFrameRateUpdateThread = false;
                    frameRateNumber = -1;
                    UpdateFrameRateUiThread.Start();
                }
            }
        }

        /// <summary>
        /// Key release sets the slider's kill flag to end its loop. Gain, saturation, gamma and
        /// frame rate also apply the final value once, directly on the UI thread; exposure gets no
        /// such call here.
        /// </summary>
        private void Slider_PreviewKeyUp(object sender, KeyEventArgs e)
        {
            if ((sender as Slider).Name == ExposureSlider.Name)
            {
                killExposureLoop = true;
            }
            else if ((sender as Slider).Name == GainSlider.Name)
            {
                killGainUpdateThread = true;
                UpdateGainUi();
            }
            else if ((sender as Slider).Name == SaturationSlider.Name)
            {
                killSatUpdateThread = true;
                UpdateSatUi();
            }
            else if ((sender as Slider).Name == GammaSlider.Name)
            {
                killGammaUpdateThread = true;
                UpdateGammaUi();
            }
            else if ((sender as Slider).Name == FrameRateSlider.Name)
            {
                killFrameRateUpdateThread = true;
                FrameRateFunc();
            }
        }

        #endregion

        /// <summary>
        /// Toggles continuous auto exposure without ROI. Auto ROI is always switched off first.
        /// Checking it detaches the manual handlers, disables conflicting controls, writes AUTO
        /// with the configured limits and starts the UI refresh thread. Unchecking writes MANUAL,
        /// re-enables controls and signals the thread to stop.
        /// </summary>
        private void ContinuousExposure_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[5];
            cam.GetFeatureFromCamera(Feature.AUTO_ROI, ref flags, ref parms);
            cam.SetFlags(Feature.AUTO_ROI, parms, FeatureFlags.PRESENCE | FeatureFlags.MANUAL | FeatureFlags.OFF);

            FeatureFlags fAuto = 0;
            float[] pAuto = new float[5];
            // The current shutter parameters are captured before any change, so switching back to
            // manual writes the exposure value the camera holds at that moment.
            cam.GetFeatureFromCamera(Feature.SHUTTER, ref fAuto, ref pAuto);
            if (ContinuousExposure.IsChecked == true)
            {
                ExposureSlider.ValueChanged -= ExposureSlider_ValueChanged;
                (cam.settings.autoFocus.Content as AutoFocus).ExposureSliderLensTab.ValueChanged -= new RoutedPropertyChangedEventHandler<double>((cam.settings.autoFocus.Content as AutoFocus).ExposureSlider_ValueChanged);
                ExposureSlider.IsEnabled = false;
                ExposureSet.IsEnabled = false;
                AutoExpButton.IsEnabled = false;
                RoiExpButton.IsEnabled = false;
                ContinuousGainRoi.IsEnabled = false;
                RoiGainButton.IsEnabled = false;
                BalanceRoi.IsEnabled = false;
                MeasurementWhiteBalanceButton.IsEnabled = false;
                // The buffer is sized to the feature's parameter count; count goes in as the
                // capacity and comes back as the number returned.
                float[] parms1 = new float[cam.GetCameraFeature(Feature.SHUTTER).numberOfParameters];
                int count = cam.GetCameraFeature(Feature.SHUTTER).numberOfParameters;
                FeatureFlags flags1 = 0;
                Api.GetFeature(cam.hCamera, Feature.SHUTTER, ref flags1, ref count, parms1);
                // Parameters 1 and 2 carry the min/max exposure limits only when at least three
                // are returned; otherwise the buffer is written back as read.
                if (count >= 3)
                {
                    parms1[1] = cam.minExposureLimit;
                    parms1[2] = cam.maxExposureLimit;
                }
                Api.SetFeature(cam.hCamera, Feature.SHUTTER, FeatureFlags.PRESENCE | FeatureFlags.AUTO | FeatureFlags.SETTABLE_WHILE_STREAMING, count, parms1);
                SetMinExposure.IsEnabled = false;
                SetMaxExposure.IsEnabled = false;
                ResetLimitsExposure.IsEnabled = false;
                ContinuousExposureRoi.IsEnabled = false;
                updateContinuousExposure = new Thread(UpdateUiForContinuousExposure);
                updateContinuousExposure.Name = "UpdateUiForContinuousExposure";
                if (!updateContinuousExposure.IsAlive)
                {
                    continuousExposureActive = true;
                    updateContinuousExposure.IsBackground = true;
                    updateContinuousExposure.Start();
                }
            }
            else
            {
                cam.SetFlags(Feature.SHUTTER, pAuto, FeatureFlags.PRESENCE | FeatureFlags.MANUAL | FeatureFlags.SETTABLE_WHILE_STREAMING);
                SetMinExposure.IsEnabled = true;
                SetMaxExposure.IsEnabled = true;
                ResetLimitsExposure.IsEnabled = true;
                ExposureSlider.IsEnabled = true;
                ExposureSet.IsEnabled = true;
                AutoExpButton.IsEnabled = true;
                // The ROI-related controls come back only if continuous gain is also off, because
                // each non-ROI auto mode disables them.
                if (ContinuousGain.IsChecked == false)
                {
                    RoiGainButton.IsEnabled = true;
                    ContinuousGainRoi.IsEnabled = true;
                    ContinuousExposureRoi.IsEnabled = true;
                    RoiExpButton.IsEnabled = true;
                    BalanceRoi.IsEnabled = true;
                    MeasurementWhiteBalanceButton.IsEnabled = true;
                }
                // The loop is signalled to stop only when a thread exists and is still running.
                if (updateContinuousExposure != null)
                    if (updateContinuousExposure.IsAlive)
                        continuousExposureActive = false;
                ExposureSlider.ValueChanged += new RoutedPropertyChangedEventHandler<double>(ExposureSlider_ValueChanged);
            }
        }

        /// <summary>
        /// ROI counterpart of ContinuousExposure_Click. It turns auto ROI on instead of off, and
        /// disables the non-ROI auto exposure, gain and white balance controls rather than the ROI
        /// ones.
        /// </summary>
        private void ContinuousExposureRoi_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[5];
            cam.GetFeatureFromCamera(Feature.AUTO_ROI, ref flags, ref parms);
            cam.SetFlags(Feature.AUTO_ROI, parms, FeatureFlags.PRESENCE | FeatureFlags.MANUAL);
            FeatureFlags fAuto = 0;
            float[] pAuto = new float[5];
            cam.GetFeatureFromCamera(Feature.SHUTTER, ref fAuto, ref pAuto);
            if (ContinuousExposureRoi.IsChecked == true)
            {
                ExposureSlider.ValueChanged -= ExposureSlider_ValueChanged;
                (cam.settings.autoFocus.Content as AutoFocus).ExposureSliderLensTab.ValueChanged -= new RoutedPropertyChangedEventHandler<double>((cam.settings.autoFocus.Content as AutoFocus).ExposureSlider_ValueChanged);
                ExposureSlider.IsEnabled = false;
                ExposureSet.IsEnabled = false;
                AutoExpButton.IsEnabled = false;
                RoiExpButton.IsEnabled = false;
                ContinuousExposure.IsEnabled = false;
                ContinuousGain.IsEnabled = false;
                AutoGainButton.IsEnabled = false;
                BalanceAuto.IsEnabled = false;
                float[] parms1 = new float[cam.GetCameraFeature(Feature.SHUTTER).numberOfParameters];
                int count = cam.GetCameraFeature(Feature.SHUTTER).numberOfParameters;
                FeatureFlags flags1 = 0;
                Api.GetFeature(cam.hCamera, Feature.SHUTTER, ref flags1, ref count, parms1);
                if (count >= 3)
                {
                    parms1[1] = cam.minExposureLimit;
                    parms1[2] = cam.maxExposureLimit;
                }
                Api.SetFeature(cam.hCamera, Feature.SHUTTER, FeatureFlags.PRESENCE | FeatureFlags.AUTO | FeatureFlags.SETTABLE_WHILE_STREAMING, count, parms1);
                SetMinExposure.IsEnabled = false;
                SetMaxExposure.IsEnabled = false;
                ResetLimitsExposure.IsEnabled = false;
                updateContinuousExposure = new Thread(UpdateUiForContinuousExposure);
                updateContinuousExposure.Name = "UpdateUiForContinuousExposure";
                if (!updateContinuousExposure.IsAlive)
                {
                    continuousExposureActive = true;
                    updateContinuousExposure.IsBackground = true;
                    updateContinuousExposure.Start();
                }
            }
            else
            {
                // Manual mode is restored from the shutter parameters read before the toggle.
                cam.SetFlags(Feature.SHUTTER, pAuto, FeatureFlags.PRESENCE | FeatureFlags.MANUAL | FeatureFlags.SETTABLE_WHILE_STREAMING);
                SetMinExposure.IsEnabled = true;
                SetMaxExposure.IsEnabled = true;
                ResetLimitsExposure.IsEnabled = true;
                ExposureSlider.IsEnabled = true;
                ExposureSet.IsEnabled = true;
                RoiExpButton.IsEnabled = true;
                BalanceAuto.IsEnabled = true;
                // The non-ROI controls come back only if continuous ROI gain is off, because each
                // ROI auto mode disables them.
                if (ContinuousGainRoi.IsChecked == false)
                {
                    AutoGainButton.IsEnabled = true;
                    ContinuousGain.IsEnabled = true;
                    ContinuousExposure.IsEnabled = true;
                    AutoExpButton.IsEnabled = true;
                }
                if (updateContinuousExposure != null)
                    if (updateContinuousExposure.IsAlive)
                        continuousExposureActive = false;
                ExposureSlider.ValueChanged += new RoutedPropertyChangedEventHandler<double>(ExposureSlider_ValueChanged);
            }
        }

        /// <summary>
        /// Writes AUTO_ROI with its current parameters, adding OFF when the box is unchecked; only
        /// the enable state changes.
        /// </summary>
        private void EnableAutoRoi_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[5];
            cam.GetFeatureFromCamera(Feature.AUTO_ROI, ref flags, ref parms);
            if (EnableAutoRoi.IsChecked == true)
            {
                cam.SetFlags(Feature.AUTO_ROI, parms, FeatureFlags.PRESENCE | FeatureFlags.MANUAL);
            }
            else
            {
                cam.SetFlags(Feature.AUTO_ROI, parms, FeatureFlags.PRESENCE | FeatureFlags.MANUAL | FeatureFlags.OFF);
            }

        }

        /// <summary>
        /// Gain counterpart of ContinuousExposure_Click. The AUTO write reuses the gain parameters
        /// just read, with no limit adjustment, and the off branch leaves the gain limit controls
        /// alone.
        /// </summary>
        private void ContinuousGain_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[5];
            cam.GetFeatureFromCamera(Feature.AUTO_ROI, ref flags, ref parms);
            cam.SetFlags(Feature.AUTO_ROI, parms, FeatureFlags.PRESENCE | FeatureFlags.MANUAL | FeatureFlags.OFF);
            FeatureFlags fAuto = 0;
            float[] pAuto = new float[5];
            cam.GetFeatureFromCamera(Feature.GAIN, ref fAuto, ref pAuto);
            if (ContinuousGain.IsChecked == true)
            {
                GainSlider.ValueChanged -= GainSlider_ValueChanged;
                (cam.settings.autoFocus.Content as AutoFocus).GainSliderLensTab.ValueChanged -= new RoutedPropertyChangedEventHandler<double>((cam.settings.autoFocus.Content as AutoFocus).GainSlider_ValueChanged);
                GainSlider.IsEnabled = false;
                GainSet.IsEnabled = false;
                AutoGainButton.IsEnabled = false;
                RoiGainButton.IsEnabled = false;
                ContinuousGainRoi.IsEnabled = false;
                ContinuousExposureRoi.IsEnabled = false;
                RoiExpButton.IsEnabled = false;
                BalanceRoi.IsEnabled = false;
                MeasurementWhiteBalanceButton.IsEnabled = false;
                // The same parameter array serves both branches, so the current gain value is kept
                // across the switch between AUTO and MANUAL.
                cam.SetFlags(Feature.GAIN, pAuto, FeatureFlags.PRESENCE | FeatureFlags.AUTO | FeatureFlags.SETTABLE_WHILE_STREAMING);
                updateContinuousGain = new Thread(UpdateUiForContinuousGain);
                updateContinuousGain.Name = "UpdateUiForContinuousGain";
                if (!updateContinuousGain.IsAlive)
                {
                    continuousGainActive = true;
                    updateContinuousGain.IsBackground = true;
                    updateContinuousGain.Start();
                }
            }
            else
            {
                cam.SetFlags(Feature.GAIN, pAuto, FeatureFlags.PRESENCE | FeatureFlags.MANUAL | FeatureFlags.SETTABLE_WHILE_STREAMING);
                GainSlider.IsEnabled = true;
                GainSet.IsEnabled = true;
                AutoGainButton.IsEnabled = true;
                // The ROI controls come back only when continuous exposure is also off, matching
                // the rule in ContinuousExposure_Click.
                if (ContinuousExposure.IsChecked == false)
                {
                    RoiGainButton.IsEnabled = true;
                    ContinuousGainRoi.IsEnabled = true;
                    ContinuousExposureRoi.IsEnabled = true;
                    RoiExpButton.IsEnabled = true;
                    BalanceRoi.IsEnabled = true;
                    MeasurementWhiteBalanceButton.IsEnabled = true;
                }
                if (updateContinuousGain != null)
                    if (updateContinuousGain.IsAlive)
                        continuousGainActive = false;
                GainSlider.ValueChanged += new RoutedPropertyChangedEventHandler<double>(GainSlider_ValueChanged);
            }
        }




    }
}
