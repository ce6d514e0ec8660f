/*
 * Camera settings panel handlers that turn text entry, slider moves, checkbox clicks and combo box
 * selections into camera feature reads and writes through `cam`, `container` and the PixeLINK
 * `Api`. Most text handlers follow the same order: parse the text, fall back to the camera's
 * current value when parsing fails, let `container.RangeAdjust` fit the slider and textbox range,
 * write to the camera, then sync the slider to the value actually written. The pixel format and
 * addressing handlers reconcile frame rate before exposure and refresh the sliders. When
 * continuous exposure or gain was checked they turn it back on, disconnect the manual slider
 * handlers and start a background UI update thread. The class fields `flags` and `parms` are
 * shared scratch storage for several of these handlers.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using DevExpress.Xpf.Core;
using PixeLINK;
using System.Windows.Interop;
using System.Drawing.Imaging;
using System.Windows.Threading;
using System.Threading;
using DevExpress.Xpf.Docking;
using GarviRia.ViewModels;
using GarviRia;
using Settings = GarviRia.Constants;
using Logger = Logging.LogFile;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for Controls.xaml
    /// </summary>
    public partial class Controls : UserControl
    {        
        /// <summary>
        /// Re-reads shutter and frame rate from the camera into their sliders and textboxes. The
        /// shutter call passes a factor of 1000, the same factor used below when shutter limits in
        /// seconds are shown in milliseconds.
        /// </summary>
        public void UpdateSliders()
        {
            container.SetExposureSliderandInitialValue(Feature.FEATURE_SHUTTER, ExposureSlider, ExposureSet, 1000f, ContinuousExposure, true);
            container.SetSlidersandInitialValue(Feature.FEATURE_FRAME_RATE, FrameRateSlider, FrameRateTextbox, 1f, true);
        }

        /// <summary>
        /// The current shutter flags and value are captured before auto frame timing is changed,
        /// because changing frame timing can alter the shutter; they are written back further down.
        /// </summary>
        private void FixedFrameRateOnOff_Click(object sender, RoutedEventArgs e)
        {
            FeatureFlags originalShutterFlags = 0;
            float[] originalShutterParams = new float[1];
            cam.GetFeatureFromCamera(Feature.FEATURE_SHUTTER, ref originalShutterFlags, ref originalShutterParams);

            FeatureFlags originalAutoTrigFlags = 0;
            float[] originalAutoTrigParams = new float[1];
            cam.GetFeatureFromCamera(Feature.FEATURE_AUTO_FRAME_TIMING,  ref originalAutoTrigFlags, ref originalAutoTrigParams);

            // Checked writes 1.0 to auto frame timing and locks the frame rate and bandwidth
            // controls. Unchecked writes 0.0 and unlocks them. The UI thread pauses 200 ms after
            // each write before the controls change and values are read back.
            if (FixedFrameRateOnOff.IsChecked == true)
            {
                originalAutoTrigFlags = FeatureFlags.PRESENT | FeatureFlags.MANUAL;
                originalAutoTrigParams[0] = 1.0F;
                cam.SetFeature(Feature.FEATURE_AUTO_FRAME_TIMING, originalAutoTrigParams, false, FeatureFlags.MANUAL);
                System.Threading.Thread.Sleep(200);
                FrameRateOnOff.IsEnabled = false;
                FrameRateSlider.IsEnabled = false;
                FrameRateTextbox.IsEnabled = false;
                BandwidthStuff.IsEnabled = false;
            }
            else
            {
                originalAutoTrigFlags = FeatureFlags.PRESENT | FeatureFlags.MANUAL | FeatureFlags.OFF;
                originalAutoTrigParams[0] = 0.0f;
                cam.SetFeature(Feature.FEATURE_AUTO_FRAME_TIMING, originalAutoTrigParams, false, FeatureFlags.MANUAL);
                System.Threading.Thread.Sleep(200);
                FrameRateOnOff.IsEnabled = true;
                FrameRateSlider.IsEnabled = true;
                FrameRateTextbox.IsEnabled = true;
                // The frame rate on/off checkbox mirrors the camera's OFF flag for frame rate.
                // When that flag is set, the slider and textbox stay disabled even though fixed
                // timing is now off.
                FrameRateOnOff.IsChecked = cam.IsFeatureFlagSet(Feature.FEATURE_FRAME_RATE, FeatureFlags.OFF);
                if (FrameRateOnOff.IsChecked == false)
                {
                    FrameRateSlider.IsEnabled = true;
                    FrameRateTextbox.IsEnabled = true;
                }
                else
                {
                    FrameRateSlider.IsEnabled = false;
                    FrameRateTextbox.IsEnabled = false;
                }
                BandwidthStuff.IsEnabled = true;
            }
            // Frame timing changes the frame rate and ROI limits, so the sliders and ROI min/max
            // are refreshed before the shutter is restored.
            UpdateSliders();

            cam.preview.UpdateMinMaxROI();
                        
            originalAutoTrigFlags = 0;
            originalAutoTrigParams = new float[1];
            cam.GetFeatureFromCamera(Feature.FEATURE_FRAME_RATE, ref originalAutoTrigFlags, ref originalAutoTrigParams);
            // Restores the shutter flags and value captured at the start of this method.
            cam.SetFlags(Feature.FEATURE_SHUTTER, originalShutterParams, originalShutterFlags);
            cam.preview.UpdateMinMaxROI();
            
            // Rebuilds the ROI size list as "FirstxSecond" strings; for example First 1280 and
            // Second 1024 gives "1280x1024". The same collection object is assigned to both
            // RoiSizesSource and StringSizes.
            CameraFeature currFeature2 = cam.GetCameraFeature(Feature.FEATURE_ROI);
            cam.preview.ROIsizes = cam.preview.getRoiSizes(currFeature2);
            System.Collections.ObjectModel.ObservableCollection<string> roiResults = new System.Collections.ObjectModel.ObservableCollection<string>();
            foreach (var size in cam.preview.ROIsizes)
            {
                roiResults.Add(string.Format("{0}" + "x" + "{1}", size.First, size.Second));
            }

            cam.preview.RoiSizesSource = roiResults;
            cam.preview.StringSizes = roiResults;
            
            // Refreshes the exposure limits. The camera value is multiplied by 1000 for the slider
            // and labels and rounded to three decimals, so a minimum of 0.0000123 becomes 0.0123
            // and shows as "0.012".
            CameraFeature currFeature3 = cam.GetCameraFeature(Feature.FEATURE_SHUTTER);
            cam.minExposureLimit = currFeature3.parameters[0].MinimumValue;
            cam.maxExposureLimit = currFeature3.parameters[0].MaximumValue;
            ExposureSlider.Minimum = container.MillisecondsToSliderScale(currFeature3.parameters[0].MinimumValue * 1000);
            ExposureSlider.Maximum = container.MillisecondsToSliderScale(currFeature3.parameters[0].MaximumValue * 1000);
            minExposure.Text = Math.Round((currFeature3.parameters[0].MinimumValue * 1000), 3).ToString();
            maxExposure.Text = Math.Round((currFeature3.parameters[0].MaximumValue * 1000), 3).ToString();

            // Reads the raw shutter feature with its full parameter count, then writes the new min
            // and max limits into the second and third parameters and sends it back. This needs at
            // least three shutter parameters; with fewer, the index writes throw.
            int numParms = currFeature3.numberOfParameters;
            float[] tempParms = new float[currFeature3.numberOfParameters];
            FeatureFlags tempFlags = 0;
            Api.GetFeature(cam.hCamera, Feature.FEATURE_SHUTTER, ref tempFlags, ref numParms, tempParms);
            tempParms[1] = cam.minExposureLimit;
            tempParms[2] = cam.maxExposureLimit;
            Api.SetFeature(cam.hCamera, Feature.FEATURE_SHUTTER, tempFlags, currFeature3.numberOfParameters, tempParms);

            FeatureFlags flags_3 = 0;
            float[] parms_3 = new float[4];
            cam.GetFeatureFromCamera(Feature.FEATURE_ROI, ref flags_3, ref parms_3);

            // Builds the selected ROI size from the third and fourth ROI parameters. When the
            // preview is rotated 90 or 270 degrees the two are swapped, so 640 and 480 give
            // "640x480" normally and "480x640" rotated.
            string size_3 = string.Format("{0}", parms_3[2]);
            size_3 += "x" + string.Format("{0}", parms_3[3]);

            //Check and see if the image is rotated
            if (cam.preview.Rotation == 90 || cam.preview.Rotation == 270)
            {
                size_3 = string.Format("{0}", parms_3[3]);
                size_3 += "x" + string.Format("{0}", parms_3[2]);
            }
            cam.preview.selectedSize = size_3;
        }

        /// <summary>
        /// Applies the frame rate typed in FrameRateTextbox. The stream state is recorded before
        /// StopIfNeeded runs, so the stream restarts if either the old state or the stop call says
        /// it was live.
        /// </summary>
        private void FrameRateFunc()
        {
            //Check for a Live Feed and Stop it if nessesary
            bool oldStreamState = cam.bIsStream;
            bool isLive = container.StopIfNeeded();

            //Set framerate
            ReturnCode ret;
            float[] parms = new float[1] {0};
            try
            {
                // When the text does not parse, the camera's current frame rate is read into
                // parms, so the current rate is sent back unchanged.
                parms[0] = float.Parse(FrameRateTextbox.Text);
            }
            catch 
            {
                ret = cam.GetFeatureFromCamera(Feature.FEATURE_FRAME_RATE, ref flags, ref parms);
            }

            // Keeps the OFF state of the frame rate feature: the value is written with OFF if that
            // flag is set and with MANUAL otherwise.
            if (cam.IsFeatureFlagSet(Feature.FEATURE_FRAME_RATE, FeatureFlags.OFF))
            {
                ret = cam.SetFeature(Feature.FEATURE_FRAME_RATE, parms, false, FeatureFlags.OFF);
            }
            else
            {
                ret = cam.SetFeature(Feature.FEATURE_FRAME_RATE, parms, false, FeatureFlags.MANUAL);
            }

            // This one specific return code is handled as an out-of-range value; every other
            // failure goes to the branch below.
            if((int)ret == -2147483645)
            {
                //Framerate too high
                if (parms[0] > ((App)Application.Current).maxFrame)
                {
                    // Clamps to the app's maxFrame, shows it in the slider and textbox, and calls
                    // this method again. The recursive call parses the textbox, which now holds
                    // the clamped value rounded to four decimals.
                    parms[0] = (float)((App)Application.Current).maxFrame;
                    FrameRateSlider.Value = (double)parms[0];
                    FrameRateTextbox.Text = Math.Round((double)parms[0], 4).ToString();
                    FrameRateFunc();
                }
                //Framerate too low
                else if (parms[0] < ((App)Application.Current).minFrame)
                {
                    // The low case clamps to the app's minFrame and writes it directly with MANUAL
                    // instead of recursing.
                    parms[0] = (float)((App)Application.Current).minFrame;
                    FrameRateSlider.Value = (double)parms[0];
                    FrameRateTextbox.Text = Math.Round((double)parms[0], 4).ToString();
                    cam.SetFeature(Feature.FEATURE_FRAME_RATE, parms, false, FeatureFlags.MANUAL);
                }
            }
            else if(!Api.IsSuccess(ret))
            {
                // On any other failure the stream is restarted if it had been running, and the
                // method returns without touching the textbox or indicators.
                if (isLive || oldStreamState)
                {
                    cam.StartStream();
                }
                return;
            }

            // On success the textbox shows the sent value rounded to four decimals; for example
            // 29.97003 shows as "29.97". The limit message and actual frame rate indicators are
            // then updated.
            FrameRateTextbox.Text = Math.Round((double)parms[0], 4).ToString();
            container.SetFrameRateIndicators(LimitMessage, actualframerate);

            if (isLive || oldStreamState)
            {
                cam.StartStream();
            }

            UpdateSliders();
        }

        /**
         * Triggered when the color sliders are moved
         * Pick the Right param type and set that
         **/
        private void ColorSlider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            // The slider's Name selects which white shading parameter to set, so the names must
            // match the XAML. A slider with any other name is ignored.
            switch ((sender as Slider).Name)
            {
                case "ColorRedSlider":
                    SetColor((float)e.NewValue, Settings.FEATURE_WHITE_SHADING_PARAM_RED);
                    break;
                case "ColorGreenSlider":
                    SetColor((float)e.NewValue, Settings.FEATURE_WHITE_SHADING_PARAM_GREEN);
                    break;
                case "ColorBlueSlider":
                    SetColor((float)e.NewValue, Settings.FEATURE_WHITE_SHADING_PARAM_BLUE);
                    break;
            }
        }

        //Triggered on keyup in the color Textbox
        private void ColorText_KeyDown(object sender, KeyEventArgs e)
        {
            //Check for enter or tab
            if (e.Key == Key.Return || e.Key == Key.Tab)
            {
                //Convert the textbox value to then float value
                float temp = 0.0f;
                // Unparseable text becomes 0, not the camera's current value.
                try
                {
                    temp = float.Parse((sender as TextBox).Text);
                }
                catch
                {
                    temp = 0.0f;
                }

                //Setup event generic event handlers
                Slider slider = null;
                // The textbox name selects the color parameter index, its textbox and its slider.
                // SetColor is called with the raw typed value before RangeAdjust runs.
                TextBox textbox = null;
                int whichColor = 0;

                //Choose Textbox and slider combo based on name
                switch ((sender as TextBox).Name)
                {
                    case "ColorRedTextbox":
                        whichColor = Settings.FEATURE_WHITE_SHADING_PARAM_RED;
                        textbox = ColorRedTextbox;
                        SetColor(temp, whichColor);
                        slider = ColorRedSlider;
                        break;
                    case "ColorGreenTextbox":
                        whichColor = Settings.FEATURE_WHITE_SHADING_PARAM_GREEN;
                        textbox = ColorGreenTextbox;
                        SetColor(temp, whichColor);
                        slider = ColorGreenSlider;
                        break;
                    case "ColorBlueTextbox":
                        slider = ColorBlueSlider;
                        textbox = ColorBlueTextbox;
                        whichColor = Settings.FEATURE_WHITE_SHADING_PARAM_BLUE;
                        SetColor(temp, whichColor);
                        break;
                }

                // RangeAdjust can rewrite the textbox, so the value is parsed again from the
                // textbox afterwards. That value is then written to the chosen white shading
                // parameter and copied to the slider.
                container.RangeAdjust(temp, Feature.FEATURE_WHITE_SHADING, slider, textbox, "F2", "F0", 1f);

                try
                {
                    temp = float.Parse(textbox.Text);
                }
                catch
                {
                    temp = 0.0f;
                }

                //Confirm Value
                cam.SetFeatureMultiParms(Feature.FEATURE_WHITE_SHADING, temp, whichColor, FeatureFlags.MANUAL);

                slider.Value = (double)temp;
            }
        }

        //Temperature on/off 
        private void TempOnOff_Click(object sender, RoutedEventArgs e)
        {
            // Both controls are flipped together. The slider's new enabled state decides whether
            // color temperature is written as MANUAL or OFF, using a zero-filled four-value array.
            // The color display is then refreshed.
            ColorTempSlider.IsEnabled = !ColorTempSlider.IsEnabled;
            ColorTempTextbox.IsEnabled = !ColorTempTextbox.IsEnabled;

            float[] parms = new float[4];
            if (ColorTempSlider.IsEnabled)
            {
                cam.SetFlags(Feature.FEATURE_COLOR_TEMP, parms, FeatureFlags.MANUAL);
            }
            else
            {
                cam.SetFlags(Feature.FEATURE_COLOR_TEMP, parms, FeatureFlags.OFF);
            }
            UpdateColorInformation();
        }

        /// <summary>
        /// Applies a typed color temperature on Enter or Tab. Text that does not parse falls back
        /// to the camera's current color temperature.
        /// </summary>
        private void ColorTempValue_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return || e.Key == Key.Tab)
            {
                float temp = 0.0f;
                try
                {
                    temp = float.Parse(ColorTempTextbox.Text);
                }
                catch
                {
                    FeatureFlags flags = new FeatureFlags();
                    float[] parms = new float[1] {0};
                    cam.GetFeatureFromCamera(Feature.FEATURE_COLOR_TEMP, ref flags, ref parms);
                    temp = parms[0];
                }

                container.RangeAdjust(temp, Feature.FEATURE_COLOR_TEMP, ColorTempSlider, ColorTempTextbox, "F0", "F2", 1f);
                // A wait cursor is shown while the value is written; the value the camera reports
                // back goes to both the slider and the textbox.
                Mouse.OverrideCursor = Cursors.Wait;
                float result = container.SetCameraValueFunc(temp, Feature.FEATURE_COLOR_TEMP);
                Mouse.OverrideCursor = null;
                // The slider's ValueChanged handler is detached while the slider is set and
                // attached again afterwards. Without this, setting the slider would write the same
                // temperature to the camera a second time.
                ColorTempSlider.ValueChanged -= slColorTemp_ValueChanged;
                ColorTempSlider.Value = result;
                ColorTempTextbox.Text = result.ToString();
                ColorTempSlider.ValueChanged += slColorTemp_ValueChanged;
            }
        }

        /// <summary>
        /// Every slider move writes the new color temperature to the camera. The returned value is
        /// not shown here.
        /// </summary>
        private void slColorTemp_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            float val = (float)e.NewValue;
            container.SetCameraValueFunc(val, Feature.FEATURE_COLOR_TEMP);
        }

        /// <summary>
        /// Does nothing for unsupported features. Otherwise it sets the slider range from the first
        /// parameter's min and max, reads the current value into the shared `flags` and `parms`
        /// fields, and shows the first value in the textbox.
        /// </summary>
        private void setFeature(Feature feature, Slider slider, TextBox box)
        {
            CameraFeature temp = cam.GetCameraFeature(feature);
            if (!temp.IsSupported)
            {
                return;
            }
            slider.Minimum = (double)temp.parameters[0].MinimumValue;
            slider.Maximum = (double)temp.parameters[0].MaximumValue;
            cam.GetFeatureFromCamera(feature, ref flags, ref parms);
            box.Text = parms[0].ToString();
        }

        /// <summary>
        /// Shared Enter/Tab handler for several textboxes. The textbox Name picks the matching
        /// slider and feature handler; a name not listed is ignored. The LED entry has no camera
        /// feature of its own.
        /// </summary>
        private void keyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return || e.Key == Key.Tab)
            {
                TextBox box = sender as TextBox;

                //Setup generic objects for use by output function
                Slider slider = null;
                Feature feature;

                switch (box.Name)
                {
                    case "GammaTextbox":
                        slider = GammaSlider;
                        feature = Feature.FEATURE_GAMMA;
                        handleGammaKeyDown(feature, box, slider);
                        break;
                    case "GainSet":
                        slider = GainSlider;
                        feature = Feature.FEATURE_GAIN;
                        handleGainKeyDown(feature, box, slider);
                        break;
                    case "SaturationTextbox":
                        slider = SaturationSlider;
                        feature = Feature.FEATURE_SATURATION;
                        handleSaturationKeyDown(feature, box, slider);
                        break;
                    case "BrightnessValue":
                        slider = slBrightness;
                        feature = Feature.FEATURE_BRIGHTNESS;
                        handleBrightnessKeyDown(feature, box, slider);
                        break;
                    case "ledTextBox":
                        slider = ledSlider;
                        handleLedKeyDown(box, slider);
                        break;
                }
            }
        }
        
        /// <summary>
        /// Makes the link speed warning visible; nothing here hides it again.
        /// </summary>
        public void ShowLinkWarning()
        {
            LinkSpeedWarning.Visibility = System.Windows.Visibility.Visible;
        }

        /**
         * 
         * Handles the brightness textbox keyboard events
         * 
         */
        private void handleBrightnessKeyDown(Feature feature,TextBox textbox, Slider slider)
        {
            //Parse Vallue
            float value = 0.0f;
            // Text that does not parse falls back to the camera's current value for this feature.
            try
            {
                value = float.Parse(textbox.Text);
            }
            catch
            {
                FeatureFlags flags = new FeatureFlags();
                float[] parms = new float[1] {0};
                cam.GetFeatureFromCamera(feature, ref flags, ref parms);
                value = parms[0];
            }

            //Adjust Ranges
            container.RangeAdjust(value, feature, slider, textbox, "F0", "F2", 1f);

            //Assign to Camera
            float result = container.SetCameraValueFunc(value, feature);

            //Set Slider
            slider.Value = result;
        }

        /**
         * Handles the led slider textbox keystroke
         * */
        private void handleLedKeyDown(TextBox textbox, Slider slider)
        {
            double value = 0.0;
            try
            {
                // Text that does not parse becomes 0. This only moves the LED slider; nothing in
                // this method writes to the camera.
                value = float.Parse(textbox.Text);
            }
            catch
            {
                value = 0;   
            }
            slider.Value = value;
        }


        /**
         * 
         * Handles the Gamma textbox keyboard events
         * 
         * */
        private void handleGammaKeyDown(Feature feature,TextBox textbox,Slider slider)
        {
            //Parse Vallue
            float value = 0.0f;
            // Text that does not parse falls back to the camera's current gamma. Both format
            // arguments to RangeAdjust are "F3", so three decimals are kept.
            try
            {
                value = float.Parse(textbox.Text);
            }
            catch
            {
                FeatureFlags flags = new FeatureFlags();
                float[] parms = new float[1] {0};
                cam.GetFeatureFromCamera(feature, ref flags, ref parms);
                value = parms[0];
            }

            //Adjust Ranges
            container.RangeAdjust(value, feature, slider, textbox, "F3", "F3", 1f);

            //Re-Get value from sdtUi because it might have changed in RangeAdjust
            try
            {
                // The second parse can fall back to the camera's current value as well, in case
                // RangeAdjust left text that does not parse.
                value = float.Parse(textbox.Text);
            }
            catch
            {
                FeatureFlags flags = new FeatureFlags();
                float[] parms = new float[1] {0};
                cam.GetFeatureFromCamera(feature, ref flags, ref parms);
                value = parms[0];
            }

            //Assign to Camera
            float result = container.SetCameraValueFunc(value, feature);

            //Set Slider
            slider.Value = result;
        }

        /**
         * Handles the Saturation textbox keystroke
         * */
        private void handleSaturationKeyDown(Feature feature,TextBox textbox,Slider slider)
        {
            //Parse Vallue
            float value = 0.0f;
            // Text that does not parse falls back to the camera's current saturation.
            try
            {
                value = float.Parse(textbox.Text);
            }
            catch
            {
                FeatureFlags flags = new FeatureFlags();
                float[] parms = new float[1] {0};
                cam.GetFeatureFromCamera(feature, ref flags, ref parms);
                value = parms[0];
            }

            //See if we've go too high
            if (value > (float)((Slider)slider).Maximum)
            {
                //Adjust to maximum
                float result = (float)((Slider)slider).Maximum;
                // A value above the slider maximum is replaced by that maximum, written, and
                // shown; for example a maximum of 200 and an entry of 250 sends 200. Values at or
                // below the maximum, including ones below the minimum, go through RangeAdjust
                // instead.
                container.SetCameraValueFunc(result, feature);
                slider.Value = result;
                textbox.Text = result.ToString();
            }
            else //Everythign should be just find
            {
                //Adjust Ranges
                container.RangeAdjust(value, feature, slider, textbox, "F0", "F2", 1f);

                //Assign to Camera
                float result = container.SetCameraValueFunc(value, feature);

                //Set Slider
                slider.Value = result;

                //Set Textbox
                textbox.Text = result.ToString();
            }
        }

       
        /**
         * Handles the Gain textbox key down events
         * */
        private void handleGainKeyDown(Feature feature, TextBox textbox, Slider slider)
        {
            //Get value from textbox and parse it
            float value = 0.0f;
            // Text that does not parse falls back to the camera's current gain.
            try
            {
                value = float.Parse(textbox.Text);
            }
            catch
            {
                FeatureFlags flags = new FeatureFlags();
                float[] parms = new float[1] {0};
                cam.GetFeatureFromCamera(feature, ref flags, ref parms);
                value = parms[0];
            }

            //Range check value
            if (value > slider.Maximum)
            {
                // Clamps to the slider range before writing. With a range of 0 to 24, an entry of
                // 30 becomes 24 and -3 becomes 0. The class field `parms` carries the value and
                // must already hold at least one element.
                value = (float)slider.Maximum;
            }
            if (value < slider.Minimum)
            {
                value = (float)slider.Minimum;
            }

            //Save parameter
            parms[0] = value;

            //Send to camera
            cam.SetFeature(feature, parms, false, FeatureFlags.MANUAL);

            //Get value back from camera
            cam.GetFeatureFromCamera(feature, ref flags, ref parms);

            //Set Gain textbox
            textbox.Text = parms[0].ToString();

            //Set gain slider
            slider.Value = (double)parms[0];
        }

        /// <summary>
        /// Returns false when there is no camera, or when reading FourQuadrantMode throws;
        /// otherwise it returns the current mode.
        /// </summary>
        public bool DisplayFourQuadrant()
        {
            if (!cam.IsCamera)
                return false;

            try
            {
                return this.FourQuadrantMode;
            }
            catch
            {
                return false;
            }
        }
        
        /**
         * Triggered when the format combo box changes selection 
         **/
        private void Formats_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The continuous exposure and gain checkbox states are recorded before the new format
            // is applied, so the steps further down can turn those modes back on.
            bool updateExposure = false;
            if (ContinuousExposure.IsChecked == true)
            {
                updateExposure = true;
            }

            bool updateGain = false;
            if (ContinuousGain.IsChecked == true)
            {
                updateGain = true;
            }

            //Make sure there's something that was selected
            if (e.AddedItems == null || e.AddedItems.Count == 0)
            {
                return;
            }
            
            //Get the format value from the combobox
            int pixelAddress = IntToString.GetKeyFromValue((string)e.AddedItems[0]);
            float[] parms = new float[1];
            parms[0] = pixelAddress;

            Logger logger = ((App)Application.Current).logger;
            logger.MyLogFile("Formats_SelectionChanged  ", string.Format(" serial num {0} format {1}",cam.SerialNumber,pixelAddress.ToString()));

            //Send it to the camera
            cam.SetFeature(Feature.FEATURE_PIXEL_FORMAT, parms, true, FeatureFlags.MANUAL);

            // Handle converting exposure and framerate byte/sec, etc to mix/max            
            float[] oldParams = parms;
            // oldParams refers to the same array as parms, not a copy, so the checks further down
            // see the format key just sent. Frame rate is reconciled before exposure.
            ReconcileFrameRate(false);
            ReconcileExposure(false);

            if (!bLoading)
            {
                // The buffer size is reset only outside loading.
                cam.ResetBufferSize();
            }

            cam.UpdateSliders();

            if (updateExposure == true)
            {
                bool isContiEnabeledAndAuto = false;

                // When the OFF bit of the continuous exposure feature is clear, the ROI continuous
                // checkbox is checked instead of the plain one.
                FeatureFlags tempFlags = 0;
                float[] tempParms = new float[5];
                cam.GetFeatureFromCamera(Feature.FEATURE_EXPOSURE_CONT, ref tempFlags, ref tempParms);

                if(((int)tempFlags & (int)FeatureFlags.OFF) == 0)
                {
                    isContiEnabeledAndAuto = true;
                }

                if (!isContiEnabeledAndAuto)
                {
                    ContinuousExposure.IsChecked = true;
                }
                else
                {
                    ContinuousExposureRoi.IsChecked = true;
                }

                // The manual exposure slider handlers on this panel and on the autofocus lens tab
                // are detached. This keeps the background UI updates from writing the slider
                // values back to the camera.
                ExposureSlider.ValueChanged -= new RoutedPropertyChangedEventHandler<double>(ExposureSlider_ValueChanged);
                (cam.settings.autoFocus.Content as AutoFocus).ExposureSliderLensTab.ValueChanged -= new RoutedPropertyChangedEventHandler<double>((cam.settings.autoFocus.Content as AutoFocus).ExposureSlider_ValueChanged);

                ExposureSlider.IsEnabled = false;
                ExposureSet.IsEnabled = false;
                AutoExpButton.IsEnabled = false;

                // Puts the shutter into AUTO, settable while streaming. A background thread
                // running UpdateUiForContinuousExposure is then started, with
                // continuousExposureActive set to true before it starts.
                cam.SetFlags(Feature.FEATURE_SHUTTER, parms, FeatureFlags.PRESENT | FeatureFlags.AUTO | FeatureFlags.SETTABLE_WHILE_STREAMING);
                
                updateContinuousExposure = new System.Threading.Thread(UpdateUiForContinuousExposure);
                updateContinuousExposure.Name = "UpdateUiForContinuousExposure";

                if (!updateContinuousExposure.IsAlive)
                {
                    continuousExposureActive = true;
                    updateContinuousExposure.IsBackground = true;

                    updateContinuousExposure.Start();
                }
            }

            if (updateGain == true)
            {
                // Gain gets the same treatment as exposure: its handlers are detached and its
                // controls disabled, gain is set to AUTO, and the UpdateUiForContinuousGain thread
                // is started with continuousGainActive set to true.
                ContinuousGain.IsChecked = true;

                GainSlider.ValueChanged -= new RoutedPropertyChangedEventHandler<double>(GainSlider_ValueChanged);
                (cam.settings.autoFocus.Content as AutoFocus).GainSliderLensTab.ValueChanged -= new RoutedPropertyChangedEventHandler<double>((cam.settings.autoFocus.Content as AutoFocus).GainSlider_ValueChanged);

                GainSlider.IsEnabled = false;
                GainSet.IsEnabled = false;
                AutoGainButton.IsEnabled = false;

                cam.SetFlags(Feature.FEATURE_GAIN, parms, FeatureFlags.PRESENT | FeatureFlags.AUTO | FeatureFlags.SETTABLE_WHILE_STREAMING);

                updateContinuousGain = new System.Threading.Thread(UpdateUiForContinuousGain);
                updateContinuousGain.Name = "UpdateUiForContinuousGain";

                if (!updateContinuousGain.IsAlive)
                {
                    continuousGainActive = true;
                    updateContinuousGain.IsBackground = true;

                    updateContinuousGain.Start();
                }
            }

            // Renames the histogram labels by format key. Key 33 shows Hue/Sat/Value and clears
            // the first two rows' intensity. Key 30 shows S0/S1/S2 and clears the same cells. Keys
            // 31 and 32 blank the labels and the first two rows' color cells. Every other key
            // shows Red/Green/Blue. Row cells are touched only when rows exist.
            if (oldParams[0] == 33)
            {
                cam.hist.RedLabel.FieldName = "Hue (R)";
                cam.hist.GreenLabel.FieldName = "Sat (G)";
                cam.hist.BlueLabel.FieldName = "Value (B)";

                if (cam.hist.rows != null)
                {
                    cam.hist.rows[0].Intensity = string.Empty;
                    cam.hist.rows[1].Intensity = string.Empty;
                }
            }
            else if (oldParams[0] == 30)
            {
                cam.hist.RedLabel.FieldName = "S0 (R)";
                cam.hist.GreenLabel.FieldName = "S1 (G)";
                cam.hist.BlueLabel.FieldName = "S2 (B)";

                if (cam.hist.rows != null)
                {
                    cam.hist.rows[0].Intensity = string.Empty;
                    cam.hist.rows[1].Intensity = string.Empty;
                }
            }
            else if (oldParams[0] == 31 || oldParams[0] == 32)
            {
                cam.hist.RedLabel.FieldName = string.Empty;
                cam.hist.GreenLabel.FieldName = string.Empty;
                cam.hist.BlueLabel.FieldName = string.Empty;

                if (cam.hist.rows != null)
                {
                    cam.hist.rows[0].Red = string.Empty;
                    cam.hist.rows[1].Red = string.Empty;
                    cam.hist.rows[0].Green = string.Empty;
                    cam.hist.rows[1].Green = string.Empty;
                    cam.hist.rows[0].Blue = string.Empty;
                    cam.hist.rows[1].Blue = string.Empty;
                }
            }
            else
            {
                cam.hist.RedLabel.FieldName = "Red";
                cam.hist.GreenLabel.FieldName = "Green";
                cam.hist.BlueLabel.FieldName = "Blue";
            }

            // The four-quadrant checkbox is enabled and visible only when the selected format's
            // string matches the constant string for 32. The four-quadrant mode is updated after
            // the checkbox state is set.
            if (Formats.SelectedValue.ToString() == IntToString.ApiConstAsString(32))
            {
                EnableFourQuadrantCheckbox.IsEnabled = true;
                EnableFourQuadrantCheckbox.Visibility = System.Windows.Visibility.Visible;
            }
            else
            {
                EnableFourQuadrantCheckbox.IsEnabled = false;
                EnableFourQuadrantCheckbox.Visibility = System.Windows.Visibility.Collapsed;
            }

            UpdateFourQuadrantMode();

            // Refreshes the shutter limits and exposure slider range after the format change, in
            // the same way as in FixedFrameRateOnOff_Click.
            CameraFeature temp = cam.GetCameraFeature(Feature.FEATURE_SHUTTER);
            cam.minExposureLimit = temp.parameters[0].MinimumValue;
            cam.maxExposureLimit = temp.parameters[0].MaximumValue;
            ExposureSlider.Minimum = container.MillisecondsToSliderScale(temp.parameters[0].MinimumValue * 1000);
            ExposureSlider.Maximum = container.MillisecondsToSliderScale(temp.parameters[0].MaximumValue * 1000);
            minExposure.Text = Math.Round((temp.parameters[0].MinimumValue * 1000), 3).ToString();
            maxExposure.Text = Math.Round((temp.parameters[0].MaximumValue * 1000), 3).ToString();
        }

        /**
         * Triggered when the addressing mode combobox changes selection
         **/
        private void AddressMode_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Follows the same pattern as Formats_SelectionChanged, but for pixel addressing. The
            // continuous exposure and gain states are recorded first, before the empty-selection
            // check.
            bool updateExposure = false;
            if (ContinuousExposure.IsChecked == true)
            {
                updateExposure = true;
            }

            bool updateGain = false;
            if (ContinuousGain.IsChecked == true)
            {
                updateGain = true;
            }

            if (e.AddedItems.Count == 0)
            {
                return;
            }

            // The display string is mapped back to an addressing mode key, which is written at
            // parameter index 1; this index argument is the same one that carries the color
            // channel in ColorText_KeyDown.
            int pixelAddressMode = IntToString.GetKeyFromPAValue((string)e.AddedItems[0]);
            cam.SetFeatureMultiParms(Feature.FEATURE_PIXEL_ADDRESSING, pixelAddressMode, 1, FeatureFlags.MANUAL);

            // Handle converting exposure and framerate byte/sec, etc to mix/max
            ReconcileFrameRate(false);
            // Unlike the format handler, this does not reset the buffer size or change the
            // histogram labels.
            ReconcileExposure(false);

            cam.UpdateSliders();

            if (updateExposure == true)
            {
                bool isContiEnabeledAndAuto = false;

                FeatureFlags tempFlags = 0;
                float[] tempParms = new float[5];
                // The OFF bit of continuous exposure again chooses between the ROI continuous
                // checkbox and the plain one.
                cam.GetFeatureFromCamera(Feature.FEATURE_EXPOSURE_CONT, ref tempFlags, ref tempParms);

                if (((int)tempFlags & (int)FeatureFlags.OFF) == 0)
                {
                    isContiEnabeledAndAuto = true;
                }

                if (!isContiEnabeledAndAuto)
                {
                    ContinuousExposure.IsChecked = true;
                }
                else
                {
                    ContinuousExposureRoi.IsChecked = true;
                }

                // The exposure slider handlers on both tabs are detached before the shutter is set
                // to AUTO and the exposure update thread is started.
                ExposureSlider.ValueChanged -= new RoutedPropertyChangedEventHandler<double>(ExposureSlider_ValueChanged);
                (cam.settings.autoFocus.Content as AutoFocus).ExposureSliderLensTab.ValueChanged -= new RoutedPropertyChangedEventHandler<double>((cam.settings.autoFocus.Content as AutoFocus).ExposureSlider_ValueChanged);

                ExposureSlider.IsEnabled = false;
                ExposureSet.IsEnabled = false;
                AutoExpButton.IsEnabled = false;

                // The shutter flags are written with the class field `parms`, since this method
                // has no local parameter array.
                cam.SetFlags(Feature.FEATURE_SHUTTER, parms, FeatureFlags.PRESENT | FeatureFlags.AUTO | FeatureFlags.SETTABLE_WHILE_STREAMING);
                
                updateContinuousExposure = new System.Threading.Thread(UpdateUiForContinuousExposure);
                updateContinuousExposure.Name = "UpdateUiForContinuousExposure";

                if (!updateContinuousExposure.IsAlive)
                {
                    continuousExposureActive = true;
                    updateContinuousExposure.IsBackground = true;

                    updateContinuousExposure.Start();
                }
            }

            if (updateGain == true)
            {
                ContinuousGain.IsChecked = true;

                // The gain handlers on both tabs are detached before gain is set to AUTO and the
                // gain update thread is started.
                GainSlider.ValueChanged -= new RoutedPropertyChangedEventHandler<double>(GainSlider_ValueChanged);
                (cam.settings.autoFocus.Content as AutoFocus).GainSliderLensTab.ValueChanged -= new RoutedPropertyChangedEventHandler<double>((cam.settings.autoFocus.Content as AutoFocus).GainSlider_ValueChanged);

                GainSlider.IsEnabled = false;
                GainSet.IsEnabled = false;
                AutoGainButton.IsEnabled = false;

                cam.SetFlags(Feature.FEATURE_GAIN, parms, FeatureFlags.PRESENT | FeatureFlags.AUTO | FeatureFlags.SETTABLE_WHILE_STREAMING);

                updateContinuousGain = new System.Threading.Thread(UpdateUiForContinuousGain);
                updateContinuousGain.Name = "UpdateUiForContinuousGain";

                if (!updateContinuousGain.IsAlive)
                {
                    continuousGainActive = true;
                    updateContinuousGain.IsBackground = true;

                    updateContinuousGain.Start();
                }
            }
            // Crosshair specs are recalculated last, after the new addressing mode has been
            // applied.
            cam.crosshairSpecs.UpdateCrosshairSpecs(cam);
        }
    }
}
