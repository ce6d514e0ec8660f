/*
 * Event handlers for the camera settings panel: on load it asks the camera which features it
 * supports, then shows, hides or fills the bandwidth, flip, auto ROI and exposure controls, and it
 * reads a per-camera XML file of capture settings once. The gain, saturation and frame-rate
 * sliders share one pattern. Pressing the mouse starts a background thread that wakes at a fixed
 * interval and invokes the UI dispatcher to send the latest value stored in a field. ValueChanged
 * only records that value, and releasing the mouse stops the loop and sends the final value. While
 * code moves a slider itself, the ValueChanged handlers of related sliders are detached and then
 * reattached, so that change is not sent back to the camera. Several handlers read the camera into
 * the shared flags and parms fields.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Management;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using System.Windows.Threading;
using GarviRia.Views;
using PixeLINK;
using Action = System.Action;
using System.Windows.Media.Effects;

namespace GarviRia.Views
{
    /// <summary>
    /// User control holding the settings that control the camera.  There are a lot of functions that
    /// are camera dependent.  
    /// </summary>
    public partial class Controls : UserControl
    {       

        /// <summary>
        /// Collapses the additional and auto ROI sections and moves the chosen groups out of
        /// ImageSettings and OtherSettings into ControlOrder. Each group is removed before it is
        /// added because a WPF element can have only one logical parent. Adding it while it is
        /// still in its old panel would throw.
        /// </summary>
        public void ArrangeForStandardMode()
        {
            //Remove and reorder
            AdditionalSettingsStuff.Visibility = Visibility.Collapsed;
            AutoROIStuff.Visibility = Visibility.Collapsed;

            //Move certain elements to top
            ImageSettings.Children.Remove(Satstuff);
            ImageSettings.Children.Remove(GammaStuff);
            ImageSettings.Children.Remove(TempStuff);
            ImageSettings.Children.Remove(BrightnessStuff);
            OtherSettings.Children.Remove(FrameStuff);
            OtherSettings.Children.Remove(pixelInfo);
            OtherSettings.Children.Remove(FlipRotateStuff);
            OtherSettings.Children.Remove(BandwidthStuff);
            OtherSettings.Children.Remove(PTPStuff);
            OtherSettings.Children.Remove(PacketSizeStuff);

            // The order of these Add calls sets the new child order. FrameStuff from OtherSettings
            // is placed between the gamma and temperature groups from ImageSettings.
            ControlOrder.Children.Add(Satstuff);
            ControlOrder.Children.Add(GammaStuff);
            ControlOrder.Children.Add(FrameStuff);
            ControlOrder.Children.Add(TempStuff);
            ControlOrder.Children.Add(BrightnessStuff);
            ControlOrder.Children.Add(pixelInfo);
            ControlOrder.Children.Add(FlipRotateStuff);
            ControlOrder.Children.Add(BandwidthStuff);
            ControlOrder.Children.Add(PTPStuff);
            ControlOrder.Children.Add(PacketSizeStuff);

            UpdateColorInformation();
        }

        /// <summary>
        /// On load we update the control based on the settings and features of the camera.  Certain functions are 
        /// disabled if the camera doesn't support them.
        /// </summary>

        private void Settings_Loaded(object sender, RoutedEventArgs e)
        {
            if (cam.IsCamera)
            {
                System.Diagnostics.Stopwatch stopWatch = new System.Diagnostics.Stopwatch();
                stopWatch.Start();
                LoadSettings();
                // Once the settings are loaded, the panel scrolls back to the top so the first
                // group is visible.
                ScrollViewer.ScrollToTop();
                stopWatch.Stop();
            }

            if (cam.HasReduceLinkSpeed)
            {
                LinkSpeedWarning.Visibility = Visibility.Visible;
            }


            CameraFeature feature = new CameraFeature();
            // Auto ROI support is judged from the Exposure feature. When UsesAutoRoi is false, the
            // balance ROI and measured white balance buttons are hidden.
            Api.GetCameraFeatures(cam.hCamera, Feature.Exposure, ref feature);
            if (feature.UsesAutoRoi == false)
            {
                BalanceRoi.Visibility = Visibility.Collapsed;
                MeasurementWhiteBalanceButton.Visibility = Visibility.Collapsed;
                MeasurementWhiteBalanceCancel.Visibility = Visibility.Collapsed;
            }
            UpdateColorInformation();

            if (cam.settings.DisableExposure())
            {
                ExposureStuff.IsEnabled = false;
            }

            loadedOnce = true;

            // ReconcileExposure does nothing while bLoading is true, so the slider range is only
            // read from the camera once loading has finished.
            ReconcileExposure(true);
            cam.preview.UpdateNumberOfCanvases();

            UpdateToolTips();

            CameraFeature camFeature = new CameraFeature();
            // When the camera supports Bandwidth, the slider range comes from parameter 0's
            // minimum and maximum, and the current value is read with a one-parameter GetFeature.
            Api.GetCameraFeatures(cam.hCamera, Feature.Bandwidth, ref camFeature);
            if (!camFeature.IsSupported)
            {
                BandwidthStuff.Visibility = Visibility.Collapsed;
            }
            else
            {
                slBandwidth.Minimum = camFeature.parameters[0].MinimumValue;
                slBandwidth.Maximum = camFeature.parameters[0].MaximumValue;
                BandwidthMin.Content = slBandwidth.Minimum;
                BandwidthMax.Content = slBandwidth.Maximum;

                int numParams = 1;
                FeatureFlags bwFlags = 0;
                float[] bwVals = new float[numParams];
                Api.GetFeature(cam.hCamera, Feature.Bandwidth, ref bwFlags, ref numParams, bwVals);
                slBandwidth.Value = bwVals[0];
                // The Off flag being clear means a bandwidth limit is active, so the checkbox is
                // ticked and the slider is enabled. When Off is set, both are cleared and
                // disabled.
                if ((bwFlags & FeatureFlags.Off) != FeatureFlags.Off)
                {
                    BandwidthLimitOnOff.IsChecked = true;
                    BandwidthSliderAndTextbox.IsEnabled = true;
                }
                else
                {
                    BandwidthLimitOnOff.IsChecked = false;
                    BandwidthSliderAndTextbox.IsEnabled = false;
                }
            }

            //Update the Flip On Camera setting
            FeatureFlags flipFlags = 0;
            // Flip is read with two parameters: slot 0 is horizontal and slot 1 is vertical, and
            // 1.0 means that direction is on.
            int numFlipParams = 2;
            float[] flipValues = new float[numFlipParams];
            Api.GetFeature(cam.hCamera, Feature.Flip, ref flipFlags, ref numFlipParams, flipValues);
            // When the Emulation flag is clear, the header says the flip happens on the camera,
            // and the wider MinWidth leaves room for the longer text.
            if ((flipFlags & FeatureFlags.Emulation) != FeatureFlags.Emulation)
            {
                ImageFlip.Header = "Image Flip (On Camera)";
                ImageFlip.MinWidth = 150;
            }
            else
            {
                ImageFlip.Header = "Image Flip";
                ImageFlip.MinWidth = 130;
            }

            // These checks only tick the boxes. A box that is already ticked stays ticked when the
            // camera reports 0.
            if (flipValues[0] == 1.0)
            {
                FlipHorizontal.IsChecked = true;
            }

            if (flipValues[1] == 1.0)
            {
                FlipVertical.IsChecked = true;
            }

            // WPF can raise Loaded more than once, for example when the control re-enters the
            // visual tree, so xmlLoaded limits the XML read to the first time. The file lives in a
            // UiSettings folder under the user's application data and is named with the camera
            // serial number, so each camera keeps its own file. CreateDirectory does nothing if
            // the folder already exists.
            if (!xmlLoaded)
            {

                //Load XML settings for the capture control
                string appDataDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\PixeLINK\UiSettings";
                System.IO.Directory.CreateDirectory(appDataDir);
                xmlFileName = appDataDir + @"\captureControlSettings" + cam.SerialNumber.ToString() + ".xml";
                LoadCaptureControlSettings();
                xmlLoaded = true;
            }
        }

        public void AutoExposureClick()
        {
        }

        /// <summary>
        /// Whole-image auto exposure: the current AutoRoi parameters are read back and rewritten
        /// with the Off flag added, so the camera meters over the full image before AutoExpose
        /// runs.
        /// </summary>
        private void AutoExpose_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[5];
            cam.GetFeatureFromCamera(Feature.AutoRoi, ref flags, ref parms);
            cam.SetFlags(Feature.AutoRoi, parms, FeatureFlags.Presence | FeatureFlags.Manual | FeatureFlags.Off);
            AutoExpose();
        }

        /// <summary>
        /// ROI auto exposure: the same write as AutoExpose_Click but without Off, so the camera's
        /// auto ROI stays in use.
        /// </summary>
        private void RoiExpose_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[5];
            cam.GetFeatureFromCamera(Feature.AutoRoi, ref flags, ref parms);
            cam.SetFlags(Feature.AutoRoi, parms, FeatureFlags.Presence | FeatureFlags.Manual);
            AutoExpose();
        }

        /// <summary>
        /// If the camera is not streaming, the stream is started for the auto operation and stopped
        /// afterwards. bWasStreaming records that this method started the stream, not that the
        /// camera was streaming before. The ValueChanged handlers of this exposure slider and the
        /// lens tab exposure slider are detached while handleAutoExposure moves the sliders, so
        /// those moves are not sent back as manual exposure writes.
        /// </summary>
        private void AutoExpose()
        {
            bool bWasStreaming = false;
            if (!cam.bIsStream)
            {
                Api.SetStreamState(cam.hCamera, StreamState.Start);
                bWasStreaming = true;
            }
            (cam.settings.autoFocus.Content as AutoFocus).ExposureSliderLensTab.ValueChanged -= (cam.settings.autoFocus.Content as AutoFocus).ExposureSlider_ValueChanged;
            this.ExposureSlider.ValueChanged -= this.ExposureSlider_ValueChanged;
            container.handleAutoExposure(ExposureSlider, ExposureSet, FrameRateSlider, actualframerate);
            this.ExposureSlider.ValueChanged += this.ExposureSlider_ValueChanged;
            (cam.settings.autoFocus.Content as AutoFocus).ExposureSliderLensTab.ValueChanged += (cam.settings.autoFocus.Content as AutoFocus).ExposureSlider_ValueChanged;

            if (bWasStreaming)
            {
                Api.SetStreamState(cam.hCamera, StreamState.Stop);
            }
        }

        /// <summary>
        /// Whole-image auto gain: AutoRoi is rewritten with Off before AutoGain runs, the same way
        /// AutoExpose_Click does it for exposure.
        /// </summary>
        private void AutoGain_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[5];
            cam.GetFeatureFromCamera(Feature.AutoRoi, ref flags, ref parms);
            cam.SetFlags(Feature.AutoRoi, parms, FeatureFlags.Presence | FeatureFlags.Manual | FeatureFlags.Off);
            AutoGain();
        }

        /// <summary>
        /// ROI auto gain: AutoRoi is left on, with only Presence and Manual set, before AutoGain
        /// runs.
        /// </summary>
        private void RoiGain_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[5];
            cam.GetFeatureFromCamera(Feature.AutoRoi, ref flags, ref parms);
            cam.SetFlags(Feature.AutoRoi, parms, FeatureFlags.Presence | FeatureFlags.Manual);
            AutoGain();
        }

        /// <summary>
        /// Follows the same steps as AutoExpose: the stream is started only if it was stopped, and
        /// the gain ValueChanged handlers on both tabs are detached while handleAutoGain updates
        /// the sliders.
        /// </summary>
        private void AutoGain()
        {
            bool bWasStreaming = false;
            if (!cam.bIsStream)
            {
                Api.SetStreamState(cam.hCamera, StreamState.Start);
                bWasStreaming = true;
            }
            (cam.settings.autoFocus.Content as AutoFocus).GainSliderLensTab.ValueChanged -= (cam.settings.autoFocus.Content as AutoFocus).GainSlider_ValueChanged;
            this.GainSlider.ValueChanged -= GainSlider_ValueChanged;
            container.handleAutoGain(GainSlider, GainSet, FrameRateSlider, actualframerate);
            this.GainSlider.ValueChanged += GainSlider_ValueChanged;
            (cam.settings.autoFocus.Content as AutoFocus).GainSliderLensTab.ValueChanged += (cam.settings.autoFocus.Content as AutoFocus).GainSlider_ValueChanged;
            if (bWasStreaming)
            {
                Api.SetStreamState(cam.hCamera, StreamState.Stop);
            }
        }

        /// <summary>
        /// On Return or Tab, the text is taken as milliseconds. If it does not parse, the current
        /// exposure is read from the camera in seconds into the shared fields and shown again in
        /// milliseconds. For example, 0.01 s is shown as "10", and the "0.###" format keeps at most
        /// three decimals, so 12.34567 ms becomes "12.346".
        /// </summary>
        private void ExposureSet_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return || e.Key == Key.Tab)
            {
                float f = 1.0f;
                try
                {
                    f = float.Parse(ExposureSet.Text);
                }
                catch
                {
                    cam.GetFeatureFromCamera(Feature.Exposure, ref flags, ref parms);
                    ExposureSlider.Value = container.MillisecondsToSliderScale(parms[0] * 1000.0f);
                    ExposureSet.Text = String.Format("{0:0.###}", (parms[0] * 1000));
                    return;
                }

                CameraFeature cameraFeature = cam.GetCameraFeature(Feature.Exposure);

                // Values at or above the camera maximum are clamped. The maximum is in seconds, so
                // it is multiplied by 1000: a 2 s maximum becomes 2000 ms, and the slider is
                // pushed to its end.
                if (f >= (cameraFeature.parameters[0].MaximumValue * 1000.0f))
                {
                    f = ((float)cameraFeature.parameters[0].MaximumValue * 1000.0f);
                    ExposureSlider.Value = ExposureSlider.Maximum;
                    ExposureSet.Text = String.Format("{0:0.###}", f * 1f);
                }
                container.ExposureRangeAdjust(f, Feature.Exposure, ExposureSlider, ExposureSet, "F3", "F3", 1000.0f);
                container.SetExposureKeyDown(ExposureSet, ExposureSlider, FrameRateSlider, actualframerate, LimitMessage);
                // The text is parsed again after the two container calls because they may rewrite
                // it. The slider then follows whatever value was finally accepted.
                double d = container.MillisecondsToSliderScale(float.Parse(ExposureSet.Text));
                ExposureSlider.Value = d;
            }
        }

        /// <summary>
        /// Applies the same parse, restore and clamp steps as the Return key, but when the field
        /// loses focus. It returns early, without changing anything, if the camera reports no
        /// exposure parameters.
        /// </summary>
        private void ExposureSet_LostFocus(object sender, RoutedEventArgs e)
        {
            try
            {
                float.Parse(ExposureSet.Text);
            }
            catch
            {
                cam.GetFeatureFromCamera(Feature.Exposure, ref flags, ref parms);
                ExposureSlider.Value = container.MillisecondsToSliderScale(parms[0] * 1000.0f);
                ExposureSet.Text = String.Format("{0:0.###}", (parms[0] * 1000));
                return;
            }
            float f = float.Parse(ExposureSet.Text);
            CameraFeature cameraFeature = cam.GetCameraFeature(Feature.Exposure);
            if (cameraFeature.parameters == null)
            {
                return;
            }
            if (f >= (float)(cameraFeature.parameters[0].MaximumValue * 1000.0f))
            {
                f = ((float)cameraFeature.parameters[0].MaximumValue * 1000.0f);
                ExposureSlider.Value = ExposureSlider.Maximum;
                ExposureSet.Text = String.Format("{0:0.###}", f * 1f); ;
            }
            container.ExposureRangeAdjust(f, Feature.Exposure, ExposureSlider, ExposureSet, "F3", "F3", 1000.0f);
            container.SetExposureKeyDown(ExposureSet, ExposureSlider, FrameRateSlider, actualframerate, LimitMessage);
            double d = container.MillisecondsToSliderScale(float.Parse(ExposureSet.Text));
            ExposureSlider.Value = d;
        }

        /// <summary>
        /// Ignored while the camera's Auto flag is set on exposure, so continuous auto exposure is
        /// not overridden. The frame-rate handler is detached because SetExposure can move
        /// FrameRateSlider, and that move would otherwise rewrite FrameRateTextbox and
        /// frameRateNumber. This path passes false as the last argument, while the mouse-up and
        /// loop paths pass true.
        /// </summary>
        public void ExposureSlider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            if (cam.IsFeatureFlagSet(Feature.Exposure, FeatureFlags.Auto))
            {
                return;
            }
            double expValue = e.NewValue;
            FrameRateSlider.ValueChanged -= FrameRateSlider_ValueChanged;
            container.SetExposure(ExposureSet, ExposureSlider, FrameRateSlider, actualframerate, LimitMessage, false);
            ExposureSlider.Focusable = true;
            FrameRateSlider.ValueChanged += FrameRateSlider_ValueChanged;
        }

        private void UpdateExposureUI()
        {
            if (cam.IsFeatureFlagSet(Feature.Exposure, FeatureFlags.Auto))
            {
                return;
            }
            FrameRateSlider.ValueChanged -= FrameRateSlider_ValueChanged;
            container.SetExposure(ExposureSet, ExposureSlider, FrameRateSlider, actualframerate, LimitMessage, true);
            ExposureSlider.Focusable = true;
            FrameRateSlider.ValueChanged += FrameRateSlider_ValueChanged;
        }

        /// <summary>
        /// Runs on a background thread. Every 200 ms it makes a blocking dispatcher call to
        /// UpdateExposureUI on the UI thread. Any exception ends the loop by setting the kill flag.
        /// The flag is only checked between sleeps, so one more update can run after the mouse is
        /// released.
        /// </summary>
        private void UpdateExposureLoop()
        {
            while (!killExposureLoop)
            {
                Thread.Sleep(200);
                System.Windows.Application.Current.Dispatcher.Invoke(new Action(() =>
                {
                    try
                    {
                        UpdateExposureUI();
                    }
                    catch
                    {
                        killExposureLoop = true;
                    }
                }));
            }
        }

        private void ExposureSlider_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            ExposureMouseDown();
        }

        /// <summary>
        /// A new thread is made on each press. IsBackground keeps it from holding the process open
        /// if the mouse-up never arrives.
        /// </summary>
        private void ExposureMouseDown()
        {
            updateExposureThread = new Thread(new ThreadStart(this.UpdateExposureLoop));
            updateExposureThread.Name = "UpdateExposureLoop";
            killExposureLoop = false;
            updateExposureThread.IsBackground = true;
            updateExposureThread.Start();
        }

        private void ExposureSlider_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
            // The loop is stopped first, and then the final slider position is applied directly,
            // so the last value is sent even if the loop was between ticks.
            killExposureLoop = true;
            if (cam.IsFeatureFlagSet(Feature.Exposure, FeatureFlags.Auto))
            {
                return;
            }
            FrameRateSlider.ValueChanged -= FrameRateSlider_ValueChanged;
            container.SetExposure(ExposureSet, ExposureSlider, FrameRateSlider, actualframerate, LimitMessage, true);
            ExposureSlider.Focusable = true;
            FrameRateSlider.ValueChanged += FrameRateSlider_ValueChanged;
        }

        /// <summary>
        /// Every 500 ms, sends the gain recorded in gainNumber through the UI dispatcher until
        /// killGainUpdateThread is set.
        /// </summary>
        private void UpdateGainUiLoop()
        {
            while (!killGainUpdateThread)
            {
                Thread.Sleep(500);
                System.Windows.Application.Current.Dispatcher.Invoke(new Action(() =>
                {
                    UpdateGainUi();
                }));
            }
        }

        private void UpdateGainUi()
        {
            // A negative gainNumber means there is no value to send. Otherwise the gain is written
            // as a single Manual parameter.
            if (gainNumber >= 0.0f)
            {
                FeatureFlags flags = FeatureFlags.Manual;
                float[] parms = { gainNumber };
                Api.IsSuccess(Api.SetFeature(cam.hCamera, Feature.Gain, flags, 1, parms));
            }
        }

        private void GainSlider_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            GainMouseDown();
        }

        private void GainMouseDown()
        {
            UpdateGainUiThread = new Thread(new ThreadStart(this.UpdateGainUiLoop));
            UpdateGainUiThread.Name = "UpdateGainUiLoop";
            UpdateGainUiThread.IsBackground = true;
            killGainUpdateThread = false;
            // gainNumber is seeded from the current slider value before the thread starts, so the
            // first tick sends a real value even if the slider has not moved yet.
            gainNumber = (float)GainSlider.Value;
            UpdateGainUiThread.Start();
        }

        private void GainSlider_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
            // After the loop is stopped, the final value is sent once more so a change made after
            // the last tick is not lost.
            killGainUpdateThread = true;
            UpdateGainUi();
        }

        public void GainSlider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            // A disabled slider does not update gainNumber, so a programmatic change to a disabled
            // slider reaches the camera through no loop.
            if (GainSlider.IsEnabled)
            {
                float g = (float)e.NewValue;
                gainNumber = g;
            }
        }

        private void LedSlider_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
        }

        private void LedSlider_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
        }

        /// <summary>
        /// LED brightness is applied on every value change, with no polling thread. It goes to the
        /// selected controller, and then the main window's LED sliders are brought into line.
        /// </summary>
        public void LedSlider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            if (ledSlider.IsEnabled)
            {
                float led = (float)e.NewValue;
                ledNumber = led;
                if (ledControllerSelector.SelectedItem != null)
                {
                    (ledControllerSelector.SelectedItem as LedController).SetBrightness(ledNumber, cam);
                }
                if (cam.mainWindow != null)
                {
                    cam.mainWindow.UpdateLedSliders();
                }
            }
        }

        private void SatSlider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            float sat = (float)e.NewValue;
            satNumber = sat;
        }

        /// <summary>
        /// Sends the saturation in satNumber every 250 ms, the same way the gain loop does.
        /// </summary>
        private void UpdateSatUiLoop()
        {
            while (!killSatUpdateThread)
            {
                Thread.Sleep(250);
                System.Windows.Application.Current.Dispatcher.Invoke(new Action(() =>
                {
                    UpdateSatUi();
                }));
            }
        }

        private void UpdateSatUi()
        {
            if (satNumber >= 0.0f)
            {
                FeatureFlags flags = FeatureFlags.Manual;
                float[] parms = { satNumber };
                Api.IsSuccess(Api.SetFeature(cam.hCamera, Feature.Saturation, flags, 1, parms));
            }
        }

        private void SatSlider_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            SatMouseDown();
        }

        /// <summary>
        /// Seeds satNumber from SaturationSlider before the thread starts, so the first tick sends
        /// a real value.
        /// </summary>
        private void SatMouseDown()
        {
            UpdateSatUiThread = new Thread(new ThreadStart(this.UpdateSatUiLoop));
            UpdateSatUiThread.Name = "UpdateSatUiLoop";
            UpdateSatUiThread.IsBackground = true;
            killSatUpdateThread = false;
            satNumber = (float)SaturationSlider.Value;
            UpdateSatUiThread.Start();
        }

        private void SatSlider_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
            killSatUpdateThread = true;
            UpdateSatUi();
        }

        /// <summary>
        /// Flips the enabled state of the gamma slider and textbox, then sets gamma to Manual when
        /// they are now enabled, or to Off when they are not.
        /// </summary>
        private void GammaRateOnOff_Click(object sender, RoutedEventArgs e)
        {
            GammaSlider.IsEnabled = !GammaSlider.IsEnabled;
            GammaTextbox.IsEnabled = !GammaTextbox.IsEnabled;
            float[] gammaparms = { 0, 0, 0, 0 };
            if (GammaSlider.IsEnabled)
            {
                cam.SetFlags(Feature.Gamma, gammaparms, FeatureFlags.Manual);
            }
            else
            {
                cam.SetFlags(Feature.Gamma, gammaparms, FeatureFlags.Off);
            }
        }

        private void GammaSlider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            float f = (float)e.NewValue;
            gammaNumber = f;
        }

        /// <summary>
        /// Would send gammaNumber every second, but GammaMouseDown starts no thread, so in the
        /// handlers shown gamma is sent on mouse up.
        /// </summary>
        private void UpdateGammaUiLoop()
        {
            while (!killGammaUpdateThread)
            {
                Thread.Sleep(1000);
                System.Windows.Application.Current.Dispatcher.Invoke(new Action(() =>
                {
                    UpdateGammaUi();
                }));
            }
        }

        /// <summary>
        /// Reads the current gamma flags and reuses them for the write. If the camera is streaming,
        /// the stream is stopped around SetFeature and restarted after it, and cam.gammaSetting is
        /// true for that span. The return code is checked only after the restart, so the stream is
        /// restarted even when the write fails.
        /// </summary>
        private void UpdateGammaUi()
        {
            if (gammaNumber >= 0.0f)
            {
                FeatureFlags flags = 0;
                int numberOfParameters = 1;
                float[] parameterValues = new float[numberOfParameters];
                Api.GetFeature(cam.hCamera, Feature.Gamma, ref flags, ref numberOfParameters, parameterValues);


                float[] parms = { gammaNumber };
                cam.gammaSetting = true;
                if (cam.bIsStream)
                {
                    Api.SetStreamState(cam.hCamera, StreamState.Stop);
                }
                ReturnCode rc = Api.SetFeature(cam.hCamera, Feature.Gamma, flags, 1, parms);
                if (cam.bIsStream)
                {
                    Api.SetStreamState(cam.hCamera, StreamState.Start);
                }
                cam.gammaSetting = false;
                Api.IsSuccess(rc);
            }
        }

        private void GammaSlider_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            GammaMouseDown();
        }

        private void GammaMouseDown()
        {

        }

        private void GammaSlider_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
            UpdateGammaUi();
        }

        /// <summary>
        /// Calls FrameRateFunc through the UI dispatcher every 500 ms until
        /// killFrameRateUpdateThread is set.
        /// </summary>
        private void UpdateFrameRateUiLoop()
        {
            while (!killFrameRateUpdateThread)
            {
                Thread.Sleep(500);
                System.Windows.Application.Current.Dispatcher.Invoke(new Action(() =>
                {
                    FrameRateFunc();
                }));
            }
        }

        private void UpdateFrameRateUi()
        {
            // Uses the same negative-value rule as gain: -1 or below means nothing is sent.
            if (frameRateNumber >= 0.0f)
            {
                FeatureFlags flags = FeatureFlags.Manual;
                float[] parms = { frameRateNumber };
                Api.IsSuccess(Api.SetFeature(cam.hCamera, Feature.FrameRate, flags, 1, parms));
            }
        }

        private void FrameRateSlider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            // Rounding to four places keeps the textbox short. For example, 29.9700312 is shown as
            // "29.97". The raw value is kept in frameRateNumber.
            FrameRateTextbox.Text = Math.Round(e.NewValue, 4).ToString();
            float f = (float)e.NewValue;
            frameRateNumber = f;
        }

        private void FrameRateSlider_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
            killFrameRateUpdateThread = true;
            FrameRateFunc();
        }

        private void FrameRateSlider_MouseLeave(object sender, MouseEventArgs e)
        {
        }

        /// <summary>
        /// FrameRateFunc runs once before the thread starts. frameRateNumber is then set to -1,
        /// which is below the zero threshold used by UpdateFrameRateUi, until the slider actually
        /// moves.
        /// </summary>
        private void FrameRateSlider_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            FrameRateFunc();
            UpdateFrameRateUiThread = new Thread(new ThreadStart(this.UpdateFrameRateUiLoop));
            UpdateFrameRateUiThread.Name = "UpdateFrameRateUiLoop";
            UpdateFrameRateUiThread.IsBackground = true;
            killFrameRateUpdateThread = false;
            frameRateNumber = -1.0f;
            UpdateFrameRateUiThread.Start();
        }

        private void FrameRateSlider_GotMouseCapture(object sender, MouseEventArgs e)
        {
        }

        private void FrameRateSlider_LostMouseCapture(object sender, MouseEventArgs e)
        {
        }

        /// <summary>
        /// On Return or Tab, the typed frame rate is parsed. Bad text is replaced by the camera's
        /// current rate read into the shared fields. Otherwise FrameRateFunc runs, and then the
        /// slider takes the typed value, which fires ValueChanged and updates the text and
        /// frameRateNumber.
        /// </summary>
        private void FrameRateSet_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return || e.Key == Key.Tab)
            {
                double d = 0.0;
                try
                {
                    d = float.Parse(FrameRateTextbox.Text);
                }
                catch
                {
                    cam.GetFeatureFromCamera(Feature.FrameRate, ref flags, ref parms);
                    FrameRateTextbox.Text = Math.Round(parms[0], 4).ToString();
                    FrameRateSlider.Value = parms[0];
                    return;
                }

                FrameRateFunc();
                FrameRateSlider.Value = d;
            }
        }

        private void AutoFrame_Click(object sender, RoutedEventArgs e)
        {
            // When exposure has the OnePush flag, a modal wait window is shown until the one-push
            // operation ends. PointToScreen returns device pixels, and TransformFromDevice turns
            // them into the device-independent units that Window Top and Left use. The window is
            // then offset 55 to the right of and 50 below the exposure slider's corner.
            container.StopIfNeeded();
            if (cam.IsFeatureFlagSet(Feature.Exposure, FeatureFlags.OnePush))
            {
                System.Windows.Point pt1 = ColorStuff.PointToScreen(new System.Windows.Point(0.0, 0.0));
                System.Windows.Point pt2 = ExposureSlider.PointToScreen(new System.Windows.Point(0.0, 0.0));
                System.Windows.Media.Matrix transformFromDevice2 = PresentationSource.FromVisual(this).CompositionTarget.TransformFromDevice;
                var temp2 = transformFromDevice2.Transform(pt2);
                WaitOperation wO = new WaitOperation(Feature.Exposure, cam, FrameRateSlider, null);
                wO.Title = "Auto Exposure";
                wO.Top = temp2.Y + 50;
                wO.Left = temp2.X + 55;
                wO.ShowDialog();
            }
            cam.GetFeatureFromCamera(Feature.FrameRate, ref flags, ref parms);
            // The frame rate is read into the shared parms field, and element 0 is then used as
            // the frame rate.
            FrameRateSlider.Value = parms[0];
            FrameRateTextbox.Text = Math.Round(parms[0], 4).ToString();
        }

        /// <summary>
        /// Does nothing while bLoading is true. The ValueChanged handler is detached because
        /// changing Minimum or Maximum can make WPF coerce Value and raise ValueChanged, which
        /// would rewrite the textbox and frameRateNumber. Every early return reattaches the handler
        /// first.
        /// </summary>
        public void ReconcileFrameRate(bool bDidROIChange)
        {
            if (!bLoading)
            {
                FrameRateSlider.ValueChanged -= FrameRateSlider_ValueChanged;

                CameraFeature feature = new CameraFeature();
                if (!Api.IsSuccess(Api.GetCameraFeatures(cam.hCamera, Feature.FrameRate, ref feature)))
                {
                    FrameRateSlider.ValueChanged += FrameRateSlider_ValueChanged;
                    return;
                }
                FrameRateSlider.Minimum = (double)feature.parameters[0].MinimumValue;
                FrameRateSlider.Maximum = (double)feature.parameters[0].MaximumValue;

                // The value is copied from the camera only when the slider is disabled, meaning
                // the camera chooses the rate. An enabled slider keeps the user's value inside the
                // new range.
                if (!FrameRateSlider.IsEnabled)
                {
                    FeatureFlags flags = 0;
                    float[] parms = new float[1];
                    if (!Api.IsSuccess(cam.GetFeatureFromCamera(Feature.FrameRate, ref flags, ref parms)))
                    {
                        FrameRateSlider.ValueChanged += FrameRateSlider_ValueChanged;
                        return;
                    }
                    FrameRateSlider.Value = parms[0];
                }
                FrameRateSlider.ValueChanged += FrameRateSlider_ValueChanged;
                container.SetFrameRateIndicators(LimitMessage, actualframerate);
            }
        }

        /// <summary>
        /// Does nothing while bLoading is true, and ValueChanged is detached so range and value
        /// changes are not sent back as exposure writes. The slider always uses a normalized scale
        /// from 0.0001 to 1.0, which the container maps to milliseconds.
        /// </summary>
        public void ReconcileExposure(bool bDidROIChange)
        {

            if (!bLoading)
            {
                ExposureSlider.ValueChanged -= ExposureSlider_ValueChanged;

                FeatureFlags flags = 0;
                float[] parms = new float[5];
                cam.GetFeatureFromCamera(Feature.Exposure, ref flags, ref parms);
                CameraFeature feature = new CameraFeature();
                if (!Api.IsSuccess(Api.GetCameraFeatures(cam.hCamera, Feature.Exposure, ref feature)))
                {
                    ExposureSlider.ValueChanged += ExposureSlider_ValueChanged;
                    return;
                }

                ExposureSlider.Minimum = 0.0001;
                ExposureSlider.Maximum = 1.0;

                // Three parameters are read: slot 0 is the current exposure, and slots 1 and 2 are
                // where the min and max limits are written back below.
                int num = 3;
                float[] readParms = new float[3];
                FeatureFlags minMaxFlags = 0;
                Api.GetFeature(cam.hCamera, Feature.Exposure, ref minMaxFlags, ref num, readParms);
                CameraFeature feature2 = cam.GetCameraFeature(Feature.Exposure);
                // Both limits being zero is treated as "no limits stored yet". The camera's full
                // feature range in seconds is then stored in cam and written into slots 1 and 2,
                // while slot 0 keeps the exposure just read.
                if ((cam.minExposureLimit == 0) && (cam.maxExposureLimit == 0))
                {
                    minExposure.Text = Math.Round(container.SliderScaleToMilliseconds(ExposureSlider.Minimum), 3).ToString();
                    maxExposure.Text = Math.Round(container.SliderScaleToMilliseconds(ExposureSlider.Maximum), 3).ToString();
                    cam.minExposureLimit = feature2.parameters[0].MinimumValue;
                    cam.maxExposureLimit = feature2.parameters[0].MaximumValue;
                    readParms[1] = (float)cam.minExposureLimit;
                    readParms[2] = (float)cam.maxExposureLimit;
                    Api.SetFeature(cam.hCamera, Feature.Exposure, minMaxFlags, feature2.numberOfParameters, readParms);
                }
                else
                {
                    // With stored limits, the slider bounds come from the feature's range in
                    // milliseconds, and the labels show the stored limits in milliseconds rounded
                    // to three places, so a 0.5 s limit reads "500". The first Text assignments
                    // are overwritten, and any exception leaves whatever was set before it.
                    try
                    {
                        minExposure.Text = cam.minExposureLimit.ToString();
                        maxExposure.Text = cam.maxExposureLimit.ToString();
                        ExposureSlider.Minimum = container.MillisecondsToSliderScale(feature2.parameters[0].MinimumValue * 1000.0f);
                        ExposureSlider.Maximum = container.MillisecondsToSliderScale(feature2.parameters[0].MaximumValue * 1000.0f);
                        minExposure.Text = Math.Round((cam.minExposureLimit * 1000.0f), 3).ToString();
                        maxExposure.Text = Math.Round((cam.maxExposureLimit * 1000.0f), 3).ToString();
                    }
                    catch
                    {
                    }
                }

                // As with frame rate, the slider value is pulled from the camera only when the
                // slider is disabled. The exposure in seconds is converted to milliseconds and
                // then to the slider scale.
                if (!ExposureSlider.IsEnabled)
                {
                    FeatureFlags featureFlags = 0;
                    float[] floats = new float[1];
                    if (!Api.IsSuccess(cam.GetFeatureFromCamera(Feature.Exposure, ref featureFlags, ref floats)))
                    {
                        ExposureSlider.ValueChanged += ExposureSlider_ValueChanged;
                        return;
                    }
                    ExposureSlider.Value = container.MillisecondsToSliderScale(floats[0] * 1000.0f);
                }
                ExposureSlider.ValueChanged += ExposureSlider_ValueChanged;
            }
        }

        private void FrameRateOnOff_Click(object sender, RoutedEventArgs e)
        {
            frameRateClick();
        }

        /// <summary>
        /// Toggles the frame-rate controls. When they are now enabled, the typed rate is sent with
        /// Manual. If the text does not parse, the camera is read into the local parms and slot 0
        /// is then forced to 0 before the write. When they are now disabled, frame rate is set to
        /// Off and both frame-rate and exposure ranges are read again. In both cases the exposure
        /// slider and its initial value are then refreshed.
        /// </summary>
        private void frameRateClick()
        {
            FrameRateSlider.IsEnabled = (!FrameRateSlider.IsEnabled);
            FrameRateTextbox.IsEnabled = (!FrameRateTextbox.IsEnabled);
            float[] parms = { 0, 0, 0, 0 };
            if (FrameRateSlider.IsEnabled)
            {
                parms[0] = 0;
                try
                {
                    parms[0] = float.Parse(FrameRateTextbox.Text);
                }
                catch
                {
                    cam.GetFeatureFromCamera(Feature.FrameRate, ref flags, ref parms);
                    parms[0] = 0f;
                }
                cam.SetFeature(Feature.FrameRate, parms, false, FeatureFlags.Manual);
            }
            else
            {
                cam.SetFlags(Feature.FrameRate, parms, FeatureFlags.Off);
                ReconcileFrameRate(false);
                ReconcileExposure(false);
            }
            container.SetExposureSliderandInitialValue(Feature.Exposure, ExposureSlider, ExposureSet, 1000.0f, ContinuousExposure, true);
        }
    }
}
