using System;
using System.Windows;
using System.Windows.Controls;
using GarviRia.Views;
using PixeLINK;

namespace GarviRia
{
    /// <summary>
    /// The settings panel of one camera: a tab for each group of settings, and the helpers that
    /// keep a slider, its text box and the camera feature in step.
    /// </summary>
    public class ControlsContainer : UserControl
    {
        public CameraContainer cam;
        public TabControl tabs = new TabControl();
        public TabItem settingsControls = new TabItem { Header = "Camera Settings" };
        public TabItem captureSettings = new TabItem { Header = "Capture Image" };
        public TabItem VideoSettings = new TabItem { Header = "Capture Video" };
        public TabItem trigg = new TabItem { Header = Constants.triggers };
        public TabItem PixelTriggers { get { return trigg; } }
        public TabItem LUT = new TabItem { Header = "LUT" };
        public TabItem autoFocus = new TabItem { Header = Constants.autoFocus };
        public TabItem metrology = new TabItem { Header = "Measurement" };
        public TabItem Effects = new TabItem { Header = "Effects" };

        public ControlsContainer(CameraContainer cam)
        {
            this.cam = cam;
            settingsControls.Content = new Controls(cam, this);
            captureSettings.Content = new CaptureImage(cam);
            VideoSettings.Content = new CaptureVideo(cam);
            trigg.Content = new TriggersandGPOS(cam, this);
            LUT.Content = new Views.LUT(cam);
            autoFocus.Content = new AutoFocus(cam);
            metrology.Content = new Metrology(cam);
            Effects.Content = new Views.Effects(cam);
            if (((App)Application.Current).displaySetting == DisplaySetting.Measurement)
            {
                ArrangeTabsForMeasurementMode();
            }
            else
            {
                ArrangeTabsForStandardMode();
            }
            Content = tabs;
        }

        /// <summary>
        /// Standard layout: the camera settings first, the measurement tools last.
        /// </summary>
        public void ArrangeTabsForStandardMode()
        {
            tabs.Items.Clear();
            foreach (TabItem t in new[] { settingsControls, captureSettings, VideoSettings, trigg, LUT, autoFocus, Effects, metrology })
            {
                tabs.Items.Add(t);
            }
            tabs.SelectedItem = settingsControls;
        }

        /// <summary>
        /// Measurement layout: the measurement tools first.
        /// </summary>
        public void ArrangeTabsForMeasurementMode()
        {
            tabs.Items.Clear();
            foreach (TabItem t in new[] { metrology, settingsControls, captureSettings, autoFocus, VideoSettings, trigg, LUT, Effects })
            {
                tabs.Items.Add(t);
            }
            tabs.SelectedItem = metrology;
        }

        /// <summary>
        /// The exposure cannot be set by hand while the camera's trigger gives the exposure
        /// (trigger mode 1, where the trigger pulse width is the exposure).
        /// </summary>
        public bool DisableExposure()
        {
            if (!cam.FeatureSupported((int)Feature.Trigger))
            {
                return false;
            }
            FeatureFlags flags = 0;
            float[] parms = new float[Math.Max(cam.GetCameraFeature(Feature.Trigger).numberOfParameters, 1)];
            cam.GetFeatureFromCamera(Feature.Trigger, ref flags, ref parms);
            return (flags & FeatureFlags.Off) == 0 && parms[Constants.FEATURE_TRIGGER_PARAM_MODE] == Constants.TRIGGER_MODE_1;
        }

        /// <summary>
        /// After the ROI changed: the video tab works out its frame size and bit rate again.
        /// </summary>
        public void UpdateVideoTab()
        {
            (VideoSettings.Content as CaptureVideo)?.UpdateBitrateSlider();
        }

        /// <summary>
        /// The exposure slider runs over seconds, so 0.0001 is 0.1 ms and 1.0 is one second.
        /// </summary>
        public double MillisecondsToSliderScale(float milliseconds)
        {
            return milliseconds / 1000.0;
        }

        public double SliderScaleToMilliseconds(double sliderValue)
        {
            return sliderValue * 1000.0;
        }

        /// <summary>
        /// Stops the stream when a setting cannot change while streaming. Returns whether the
        /// stream was live, so the caller can start it again.
        /// </summary>
        public bool StopIfNeeded()
        {
            bool isLive = cam.bIsStream;
            if (isLive)
            {
                cam.StopStream(true);
            }
            return isLive;
        }

        /// <summary>
        /// Sets the slider's range from the feature and the slider and text box to its current
        /// value (times the factor). With checkOnOff the controls are enabled only while the
        /// feature is not off.
        /// </summary>
        public void SetSlidersandInitialValue(Feature feature, Slider slider, TextBox textbox, float factor, bool checkOnOff)
        {
            if (!cam.FeatureSupported((int)feature))
            {
                return;
            }
            CameraFeature cf = cam.GetCameraFeature(feature);
            FeatureFlags flags = 0;
            float[] parms = new float[Math.Max(cf.numberOfParameters, 1)];
            cam.GetFeatureFromCamera(feature, ref flags, ref parms);
            slider.Minimum = cf.parameters[0].MinimumValue * factor;
            slider.Maximum = cf.parameters[0].MaximumValue * factor;
            slider.Value = parms[0] * factor;
            textbox.Text = Math.Round(parms[0] * factor, 2).ToString();
            if (checkOnOff)
            {
                bool on = (flags & FeatureFlags.Off) == 0;
                slider.IsEnabled = on;
                textbox.IsEnabled = on;
            }
        }

        public void SetGainSlidersandInitialValue(Feature feature, Slider slider, TextBox textbox, float factor, bool checkOnOff)
        {
            SetSlidersandInitialValue(feature, slider, textbox, factor, checkOnOff);
        }

        /// <summary>
        /// Sets the exposure slider (seconds) and its text box (milliseconds) from the camera;
        /// the continuous box shows whether auto exposure is running.
        /// </summary>
        public void SetExposureSliderandInitialValue(Feature feature, Slider slider, TextBox textbox, float factor, CheckBox continuous, bool checkAuto)
        {
            if (!cam.FeatureSupported((int)feature))
            {
                return;
            }
            CameraFeature cf = cam.GetCameraFeature(feature);
            FeatureFlags flags = 0;
            float[] parms = new float[Math.Max(cf.numberOfParameters, 1)];
            cam.GetFeatureFromCamera(feature, ref flags, ref parms);
            slider.Minimum = MillisecondsToSliderScale(cf.parameters[0].MinimumValue * factor);
            slider.Maximum = MillisecondsToSliderScale(cf.parameters[0].MaximumValue * factor);
            slider.Value = MillisecondsToSliderScale(parms[0] * factor);
            textbox.Text = string.Format("{0:0.###}", parms[0] * factor);
            if (checkAuto)
            {
                continuous.IsChecked = (flags & FeatureFlags.Auto) != 0;
            }
        }

        /// <summary>
        /// Widens the slider's range when the value lies outside it, within the feature's limits,
        /// and shows the value in the text box.
        /// </summary>
        public void RangeAdjust(float value, Feature feature, Slider slider, TextBox textbox, string sliderFormat, string textFormat, float factor)
        {
            CameraFeature cf = cam.GetCameraFeature(feature);
            if (cf.parameters != null && cf.parameters.Length > 0)
            {
                value = Math.Max(cf.parameters[0].MinimumValue * factor, Math.Min(cf.parameters[0].MaximumValue * factor, value));
            }
            if (value < slider.Minimum)
            {
                slider.Minimum = value;
            }
            if (value > slider.Maximum)
            {
                slider.Maximum = value;
            }
            textbox.Text = value.ToString(textFormat);
        }

        /// <summary>
        /// As RangeAdjust for the exposure, whose slider runs over seconds and text over milliseconds.
        /// </summary>
        public void ExposureRangeAdjust(float milliseconds, Feature feature, Slider slider, TextBox textbox, string sliderFormat, string textFormat, float factor)
        {
            double value = MillisecondsToSliderScale(milliseconds);
            if (value < slider.Minimum)
            {
                slider.Minimum = value;
            }
            if (value > slider.Maximum)
            {
                slider.Maximum = value;
            }
            textbox.Text = milliseconds.ToString(textFormat);
        }

        /// <summary>
        /// Writes the value as the feature's first parameter in manual mode and returns the value
        /// the camera holds afterwards.
        /// </summary>
        public float SetCameraValueFunc(float value, Feature feature)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[Math.Max(cam.GetCameraFeature(feature).numberOfParameters, 1)];
            cam.GetFeatureFromCamera(feature, ref flags, ref parms);
            parms[0] = value;
            cam.SetFeature(feature, parms, false, FeatureFlags.Manual);
            cam.GetFeatureFromCamera(feature, ref flags, ref parms);
            return parms[0];
        }

        /// <summary>
        /// Writes the exposure typed in milliseconds, then shows what the camera took and the
        /// frame rate that results.
        /// </summary>
        public void SetExposure(TextBox exposureText, Slider exposureSlider, Slider frameRateSlider, TextBlock actualFrameRate, TextBlock limitMessage, bool fromSlider)
        {
            float milliseconds;
            if (fromSlider)
            {
                milliseconds = (float)SliderScaleToMilliseconds(exposureSlider.Value);
            }
            else if (!float.TryParse(exposureText.Text, out milliseconds))
            {
                return;
            }
            float seconds = SetCameraValueFunc(milliseconds / 1000.0f, Feature.Exposure);
            exposureSlider.Value = MillisecondsToSliderScale(seconds * 1000.0f);
            exposureText.Text = string.Format("{0:0.###}", seconds * 1000.0f);
            SetFrameRateIndicators(limitMessage, actualFrameRate);
        }

        public void SetExposureKeyDown(TextBox exposureText, Slider exposureSlider, Slider frameRateSlider, TextBlock actualFrameRate, TextBlock limitMessage)
        {
            SetExposure(exposureText, exposureSlider, frameRateSlider, actualFrameRate, limitMessage, false);
        }

        /// <summary>
        /// Shows the frame rate the camera really runs at, and a warning when the exposure holds
        /// it below the frame rate that is set.
        /// </summary>
        public void SetFrameRateIndicators(TextBlock limitMessage, TextBlock actualFrameRate)
        {
            FeatureFlags flags = 0;
            float[] actual = new float[1];
            float[] set = new float[1];
            cam.GetFeatureFromCamera(Feature.ActualFrameRate, ref flags, ref actual);
            cam.GetFeatureFromCamera(Feature.FrameRate, ref flags, ref set);
            actualFrameRate.Text = Math.Round(actual[0], 2).ToString();
            bool limited = actual[0] > 0 && actual[0] < set[0];
            limitMessage.Text = limited ? "Frame rate limited by exposure" : string.Empty;
        }

        /// <summary>
        /// Runs the camera's one-push auto exposure and shows the result.
        /// </summary>
        public void handleAutoExposure(Slider exposureSlider, TextBox exposureText, Slider frameRateSlider, TextBlock actualFrameRate)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[Math.Max(cam.GetCameraFeature(Feature.Exposure).numberOfParameters, 1)];
            cam.GetFeatureFromCamera(Feature.Exposure, ref flags, ref parms);
            cam.SetFeature(Feature.Exposure, parms, false, FeatureFlags.OnePush);
            cam.GetFeatureFromCamera(Feature.Exposure, ref flags, ref parms);
            exposureSlider.Value = MillisecondsToSliderScale(parms[0] * 1000.0f);
            exposureText.Text = string.Format("{0:0.###}", parms[0] * 1000.0f);
            float[] rate = new float[1];
            cam.GetFeatureFromCamera(Feature.ActualFrameRate, ref flags, ref rate);
            actualFrameRate.Text = Math.Round(rate[0], 2).ToString();
        }

        /// <summary>
        /// Runs the camera's one-push auto gain and shows the result.
        /// </summary>
        public void handleAutoGain(Slider gainSlider, TextBox gainText, Slider frameRateSlider, TextBlock actualFrameRate)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[Math.Max(cam.GetCameraFeature(Feature.Gain).numberOfParameters, 1)];
            cam.GetFeatureFromCamera(Feature.Gain, ref flags, ref parms);
            cam.SetFeature(Feature.Gain, parms, false, FeatureFlags.OnePush);
            cam.GetFeatureFromCamera(Feature.Gain, ref flags, ref parms);
            gainSlider.Value = parms[0];
            gainText.Text = Math.Round(parms[0], 2).ToString();
        }

        /// <summary>
        /// Fills the red, green and blue sliders and boxes from the white shading feature.
        /// </summary>
        public void PopulateWhiteShading(Slider red, Slider green, Slider blue, TextBox redText, TextBox greenText, TextBox blueText)
        {
            if (!cam.FeatureSupported((int)Feature.WhiteShading))
            {
                return;
            }
            CameraFeature cf = cam.GetCameraFeature(Feature.WhiteShading);
            FeatureFlags flags = 0;
            float[] rgb = new float[Math.Max(cf.numberOfParameters, 3)];
            cam.GetFeatureFromCamera(Feature.WhiteShading, ref flags, ref rgb);
            Slider[] sliders = { red, green, blue };
            TextBox[] boxes = { redText, greenText, blueText };
            for (int i = 0; i < 3; i++)
            {
                sliders[i].Minimum = cf.parameters[i].MinimumValue;
                sliders[i].Maximum = cf.parameters[i].MaximumValue;
                sliders[i].Value = rgb[i];
                boxes[i].Text = rgb[i].ToString("F2");
            }
        }
    }
}
