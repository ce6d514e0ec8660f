using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using PixeLINK;

namespace GarviRia.Views
{
    /// <summary>
    /// The camera controls' helpers that the other parts of the class call.
    /// </summary>
    public partial class Controls
    {
        /// <summary>
        /// Four quadrant display: set by its check box, where the pixel format allows it.
        /// </summary>
        public bool FourQuadrantMode { get; private set; }

        public void UpdateFourQuadrantMode()
        {
            FourQuadrantMode = EnableFourQuadrantCheckbox.IsEnabled && EnableFourQuadrantCheckbox.IsChecked == true;
            if (cam.preview != null)
            {
                cam.preview.UpdateNumberOfCanvases();
            }
        }

        private void EnableFourQuadrantCheckbox_Click(object sender, RoutedEventArgs e)
        {
            UpdateFourQuadrantMode();
        }

        /// <summary>
        /// A rotation button was chosen: the preview turns the image by that angle, and the
        /// overlays follow as they do for a flip.
        /// </summary>
        private void Rotate_Checked(object sender, RoutedEventArgs e)
        {
            if (cam.preview == null)
            {
                return;
            }
            int rotation = sender == Rotate90 ? 90 : sender == Rotate180 ? 180 : sender == Rotate270 ? 270 : 0;
            cam.preview.Rotation = rotation;
            cam.preview.still.LayoutTransform = new System.Windows.Media.RotateTransform(rotation);
            cam.UpdateFormat();
            cam.IsFlippedOrRotated = CheckIfFlippedOrRotated();
            cam.preview.UpdateMeasurementCanvasBinding();
            cam.preview.RedrawMeasurements();
            cam.preview.UpdateAnnotationPositions();
            cam.preview.UpdateStringSizeList();
            (container.Effects.Content as Effects).UpdateBitmap();
            SaveCaptureControlSettings();
        }

        /// <summary>
        /// True when the image is flipped or turned, in the camera or in the display.
        /// </summary>
        private bool CheckIfFlippedOrRotated()
        {
            return FlipHorizontal.IsChecked == true || FlipVertical.IsChecked == true || RotateNone.IsChecked != true;
        }

        /// <summary>
        /// The exposure limits start at the camera's full exposure range.
        /// </summary>
        private void SetInitialExposureLimits()
        {
            CameraFeature exposure = cam.GetCameraFeature(Feature.Exposure);
            if (!exposure.IsSupported)
            {
                return;
            }
            cam.minExposureLimit = exposure.parameters[0].MinimumValue;
            cam.maxExposureLimit = exposure.parameters[0].MaximumValue;
            minExposure.Text = Math.Round(cam.minExposureLimit * 1000.0f, 3).ToString();
            maxExposure.Text = Math.Round(cam.maxExposureLimit * 1000.0f, 3).ToString();
        }

        /// <summary>
        /// Shows the colour controls that the camera has: white balance, colour temperature and
        /// saturation exist on colour cameras only.
        /// </summary>
        private void UpdateColorInformation()
        {
            bool whiteShading = cam.FeatureSupported((int)Feature.WhiteShading);
            ColorStuff.Visibility = whiteShading ? Visibility.Visible : Visibility.Collapsed;
            if (whiteShading)
            {
                container.PopulateWhiteShading(ColorRedSlider, ColorGreenSlider, ColorBlueSlider, ColorRedTextbox, ColorGreenTextbox, ColorBlueTextbox);
            }
            TempStuff.Visibility = cam.FeatureSupported((int)Feature.ColorTemp) ? Visibility.Visible : Visibility.Collapsed;
            Satstuff.Visibility = cam.FeatureSupported((int)Feature.Saturation) ? Visibility.Visible : Visibility.Collapsed;
        }

        /// <summary>
        /// While continuous auto exposure runs, the slider and box follow the camera's exposure.
        /// </summary>
        private void UpdateUiForContinuousExposure()
        {
            while (continuousExposureActive)
            {
                Thread.Sleep(500);
                Application.Current.Dispatcher.Invoke(new System.Action(() =>
                {
                    FeatureFlags exposureFlags = 0;
                    float[] exposureParms = new float[1];
                    cam.GetFeatureFromCamera(Feature.Exposure, ref exposureFlags, ref exposureParms);
                    ExposureSlider.ValueChanged -= ExposureSlider_ValueChanged;
                    ExposureSlider.Value = container.MillisecondsToSliderScale(exposureParms[0] * 1000.0f);
                    ExposureSet.Text = string.Format("{0:0.###}", exposureParms[0] * 1000.0f);
                    ExposureSlider.ValueChanged += ExposureSlider_ValueChanged;
                }));
            }
        }

        /// <summary>
        /// While continuous auto gain runs, the slider and box follow the camera's gain.
        /// </summary>
        private void UpdateUiForContinuousGain()
        {
            while (continuousGainActive)
            {
                Thread.Sleep(500);
                Application.Current.Dispatcher.Invoke(new System.Action(() =>
                {
                    FeatureFlags gainFlags = 0;
                    float[] gainParms = new float[1];
                    cam.GetFeatureFromCamera(Feature.Gain, ref gainFlags, ref gainParms);
                    GainSlider.Value = gainParms[0];
                    GainSet.Text = Math.Round(gainParms[0], 2).ToString();
                }));
            }
        }

        /// <summary>
        /// The LED controllers this camera can use: the camera's own lighting output (gen 2), and
        /// a Navitar USB controller (gen 1) when the preferences ask to look for one.
        /// </summary>
        private void LoadLedControllers()
        {
            List<LedController> ledControllers = new List<LedController>();
            if (cam.FeatureSupported((int)Feature.Lighting))
            {
                ledControllers.Add(new LedController(2));
            }
            string lookForGenOne = ((App)Application.Current).LookForGenOneControllers;
            if (lookForGenOne != string.Empty && bool.Parse(lookForGenOne))
            {
                ledControllers.Add(new LedController(1) { genOne = new Navitar.Controller() });
            }
            ledControllerSelector.ItemsSource = ledControllers;
            AdditionalSettingsStuff.Visibility = ledControllers.Count > 0 ? Visibility.Visible : Visibility.Collapsed;
        }

        /// <summary>
        /// Shows the brightness of the chosen LED controller; with none chosen the LED controls
        /// are disabled.
        /// </summary>
        internal void SelectLedController(LedController ledController)
        {
            bool selected = ledController != null;
            ledSlider.IsEnabled = selected;
            ledTextBox.IsEnabled = selected;
            LedControllerSpecs.IsEnabled = selected && ledController.Generation == 2;
            if (!selected)
            {
                return;
            }
            float brightness = ledController.GetBrightness(cam);
            ledSlider.Minimum = 0;
            ledSlider.Maximum = 100;
            ledSlider.Value = brightness;
            ledTextBox.Text = brightness.ToString();
        }

        public void UpdateToolTips()
        {
            ToolTipController.SetToolTip(ExposureSlider, "Exposure time of the camera");
            ToolTipController.SetToolTip(ExposureSet, "Exposure time in milliseconds");
            ToolTipController.SetToolTip(GainSlider, "Gain of the camera");
            ToolTipController.SetToolTip(FrameRateSlider, "Frame rate of the camera");
            ToolTipController.SetToolTip(GammaSlider, "Gamma correction");
            ToolTipController.SetToolTip(SaturationSlider, "Colour saturation");
            ToolTipController.SetToolTip(ColorTempSlider, "Colour temperature");
            ToolTipController.SetToolTip(slBrightness, "Brightness");
            ToolTipController.SetToolTip(ledSlider, "Brightness of the LED light");
            ToolTipController.SetToolTip(ledControllerSelector, "The LED controller to use");
        }
    }
}
