/*
 * Builds the focus tab in code and wires each control directly to the camera or its preview. The
 * checkboxes only set speed-up flags on the preview, the button hands a one-push focus pass to the
 * preview, and the focus slider writes its position when the mouse is released. On Loaded the
 * control registers itself with the preview, sets the slider ranges and loads the focus
 * controllers. Each successful focus reading appends a sharpness score, and the list shows the
 * scores newest first.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using PixeLINK;

namespace GarviRia.Views
{
    /// <summary>
    /// The focus tab: manual and one-push focus, the options that speed the focus pass up, the
    /// focus region, the sharpness scores found, exposure and gain for the lens, and the focus
    /// controller paired with the camera.
    /// </summary>
    public class AutoFocus : UserControl
    {
        private readonly CameraContainer cam;
        private readonly ListBox focusStack = new ListBox { MinHeight = 60 };
        private readonly Button autoFocusButton = new Button { Content = "Auto Focus" };

        public Slider FocusSlider = new Slider();
        public Slider ExposureSliderLensTab = new Slider();
        public Slider GainSliderLensTab = new Slider();
        public CheckBox ChoiseROI = new CheckBox { Content = "Focus region" };
        public CheckBox ChoiseROI1 = new CheckBox { Content = "Drag focus region" };
        public TextBlock FocusTime = new TextBlock();
        public ComboBox ControllerComboBox = new ComboBox();
        /// <summary>
        /// Grows by one score for each successful sharpness read in ShowFocusSliderValue and is
        /// never cleared here.
        /// </summary>
        public List<float> focusFrames = new List<float>();

        public AutoFocus(CameraContainer cam)
        {
            this.cam = cam;
            CheckBox expGain = new CheckBox { Content = "Raise gain, shorten exposure" };
            CheckBox binning = new CheckBox { Content = "Bin" };
            CheckBox decimation = new CheckBox { Content = "Decimate" };
            // These three flags are only stored on the preview. Nothing is sent to the camera when
            // they are clicked.
            expGain.Click += (s, e) => cam.preview.ExpGainForFocus = expGain.IsChecked == true;
            binning.Click += (s, e) => cam.preview.BinningForFocus = binning.IsChecked == true;
            decimation.Click += (s, e) => cam.preview.DecimationForFocus = decimation.IsChecked == true;
            // The preview receives the button and the slider themselves, so the focus pass can act
            // on both.
            autoFocusButton.Click += (s, e) => cam.preview.DoFocusOne(autoFocusButton, FocusSlider);
            // The focus is written on mouse release, not on each value change, so dragging does
            // not send a stream of focus settings.
            FocusSlider.PreviewMouseUp += (s, e) => SetFocus();
            ChoiseROI.Checked += (s, e) => cam.preview.CreateFocusRoiBox();
            ChoiseROI.Unchecked += (s, e) => cam.preview.RemoveRoiBox();
            // isSS is set after CreateRoiAdoner, which is relied on to leave roiRect non-null.
            ChoiseROI1.Checked += (s, e) => { cam.preview.CreateRoiAdoner(); cam.preview.roiRect.isSS = true; };
            // Removal is skipped when no ROI rectangle exists.
            ChoiseROI1.Unchecked += (s, e) => { if (cam.preview.roiRect != null) cam.preview.RemoveAdoner(); };
            ExposureSliderLensTab.ValueChanged += ExposureSlider_ValueChanged;
            GainSliderLensTab.ValueChanged += GainSlider_ValueChanged;
            ControllerComboBox.SelectionChanged += ControllerComboBox_SelectionChanged;

            StackPanel panel = new StackPanel();
            panel.Children.Add(new Label { Content = "Focus" });
            panel.Children.Add(FocusSlider);
            panel.Children.Add(autoFocusButton);
            panel.Children.Add(FocusTime);
            panel.Children.Add(expGain);
            panel.Children.Add(binning);
            panel.Children.Add(decimation);
            panel.Children.Add(ChoiseROI);
            panel.Children.Add(ChoiseROI1);
            panel.Children.Add(new Label { Content = "Sharpness scores" });
            panel.Children.Add(focusStack);
            panel.Children.Add(new Label { Content = "Exposure (ms)" });
            panel.Children.Add(ExposureSliderLensTab);
            panel.Children.Add(new Label { Content = "Gain (dB)" });
            panel.Children.Add(GainSliderLensTab);
            panel.Children.Add(new Label { Content = "Controller" });
            panel.Children.Add(ControllerComboBox);
            Content = new ScrollViewer { Content = panel };
            // Camera ranges are read on Loaded rather than in the constructor, once the preview
            // may be attached.
            Loaded += AutoFocus_Loaded;
        }

        private void AutoFocus_Loaded(object sender, RoutedEventArgs e)
        {
            // With no preview or no real camera, the sliders keep their default ranges, the
            // controller list stays empty, and this control is not registered with the preview.
            if (cam.preview == null || !cam.IsCamera)
            {
                return;
            }
            // Registers this tab with the preview so the preview can reach its sliders and score
            // list.
            cam.preview.auto = this;
            CameraFeature focus = cam.GetCameraFeature(Feature.Focus);
            // An unsupported focus feature disables both the button and the slider and leaves the
            // slider range unchanged.
            autoFocusButton.IsEnabled = focus.IsSupported;
            FocusSlider.IsEnabled = focus.IsSupported;
            if (focus.IsSupported)
            {
                FocusSlider.Minimum = focus.parameters[0].MinimumValue;
                FocusSlider.Maximum = focus.parameters[0].MaximumValue;
            }
            CameraFeature exposure = cam.GetCameraFeature(Feature.Exposure);
            if (exposure.IsSupported)
            {
                // The slider works in the milliseconds shown on its label: the camera's range is
                // scaled by 1000, so a maximum of 0.5 becomes 500. ExposureSlider_ValueChanged
                // divides by 1000 again.
                ExposureSliderLensTab.Minimum = exposure.parameters[0].MinimumValue * 1000;
                ExposureSliderLensTab.Maximum = exposure.parameters[0].MaximumValue * 1000;
            }
            CameraFeature gain = cam.GetCameraFeature(Feature.Gain);
            if (gain.IsSupported)
            {
                GainSliderLensTab.Minimum = gain.parameters[0].MinimumValue;
                GainSliderLensTab.Maximum = gain.parameters[0].MaximumValue;
            }
            ShowFocusSliderValue();
            LoadControllers();
        }

        private void SetFocus()
        {
            // Only element 0 changes. The other focus parameters are sent back as the preview last
            // held them.
            cam.preview.Focusparms[0] = (float)FocusSlider.Value;
            cam.SetFeature(Feature.Focus, cam.preview.Focusparms, false, FeatureFlags.Manual);
            ShowFocusSliderValue();
        }

        /// <summary>
        /// Shows the focus position the camera holds and records the sharpness score there.
        /// </summary>
        public void ShowFocusSliderValue()
        {
            FeatureFlags flags = 0;
            // Has at least one element, so focus[0] below exists even if the camera reports zero
            // parameters.
            float[] focus = new float[Math.Max(cam.GetCameraFeature(Feature.Focus).numberOfParameters, 1)];
            if (Api.IsSuccess(cam.GetFeatureFromCamera(Feature.Focus, ref flags, ref focus)))
            {
                FocusSlider.Value = focus[0];
                // Copies only as many values as both arrays hold, so different lengths do not
                // throw.
                Array.Copy(focus, cam.preview.Focusparms, Math.Min(focus.Length, cam.preview.Focusparms.Length));
            }
            // Element 4 of the five returned values is the score recorded. A failed read adds
            // nothing.
            float[] score = new float[5];
            if (Api.IsSuccess(cam.GetFeatureFromCamera(Feature.SharpnessScore, ref flags, ref score)))
            {
                focusFrames.Add(score[4]);
                ShowFocusStack(focusFrames);
            }
        }

        /// <summary>
        /// Lists the sharpness scores found, the latest first.
        /// </summary>
        public void ShowFocusStack(List<float> frames)
        {
            // Shows a reversed copy and leaves the list itself unchanged: scores [3, 5, 7] are
            // shown as 7, 5, 3.
            focusStack.ItemsSource = frames.AsEnumerable().Reverse().ToList();
        }

        public void ExposureSlider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            // Divides back to the camera's scale: a slider value of 20 is sent as 0.02.
            cam.SetFeature(Feature.Exposure, new[] { (float)(e.NewValue / 1000.0) }, false, FeatureFlags.Manual);
        }

        public void GainSlider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            cam.SetFeature(Feature.Gain, new[] { (float)e.NewValue }, false, FeatureFlags.Manual);
        }

        /// <summary>
        /// Lists the controllers attached; the one paired with this camera is selected.
        /// </summary>
        public void LoadControllers()
        {
            // Room for ten controllers. count starts at that capacity, is passed by ref, and
            // afterwards only its first count entries are read.
            ControllerInformation[] controllerInformation = new ControllerInformation[10];
            int count = controllerInformation.Length;
            Api.GetNumberControllers(controllerInformation, System.Runtime.InteropServices.Marshal.SizeOf(typeof(ControllerInformation)), ref count);
            ObservableCollection<ControllerObject> controllers = new ObservableCollection<ControllerObject>(
                controllerInformation.Take(count).Where(c => c.ControllerSerialNumber != 0).Select(c => new ControllerObject(c)));
            // The handler is detached while the items and selection are set, so loading the list
            // does not call AssignController.
            ControllerComboBox.SelectionChanged -= ControllerComboBox_SelectionChanged;
            ControllerComboBox.ItemsSource = controllers;
            // Matches by comparing the camera serial as text. If no controller matches, nothing is
            // selected.
            ControllerComboBox.SelectedItem = controllers.FirstOrDefault(c => c.ControllerInfo.CameraSerialNumber.ToString() == cam.SerialNumber);
            ControllerComboBox.SelectionChanged += ControllerComboBox_SelectionChanged;
        }

        private void ControllerComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // A cleared selection, or an item of another type, assigns nothing.
            if (ControllerComboBox.SelectedItem is ControllerObject controller)
            {
                Api.AssignController(cam.hCamera, controller.ControllerInfo.ControllerSerialNumber);
            }
        }

        public void UpdateToolTips()
        {
            ToolTipController.SetToolTip(FocusSlider, "Focus position");
            ToolTipController.SetToolTip(autoFocusButton, "Let the camera find the best focus");
            ToolTipController.SetToolTip(ControllerComboBox, "The focus controller paired with this camera");
        }
    }
}
