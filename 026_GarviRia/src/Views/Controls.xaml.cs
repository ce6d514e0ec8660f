/*
 * Reads the connected camera's current feature state and builds the settings panel around it.
 * LoadSettings asks cam and PixeLINK.Api for each feature in turn, hides the groups for features
 * the camera lacks, sets initial slider and textbox values through container, subscribes the
 * ValueChanged handlers, and starts background UI-update threads when exposure or gain is already
 * in continuous auto mode. bLoading stays true for most of that pass. HdrCombobox_DropDownClosed
 * writes a newly chosen HDR mode, pausing the stream around the write, then resizes the transfer
 * buffer and brings exposure, frame rate and the preview canvases back in line.
 * ArrangeForMeasurementMode moves control groups out of ControlOrder into the ImageSettings and
 * OtherSettings panels.
 */
using PixeLINK;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO.Ports;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Input;
using GarviRia.ViewModels;
using GarviRia.Models;
using System.Security.Permissions;
using Microsoft.Win32;
using System.Xml.Linq;
using System.Net.NetworkInformation;
using System.Windows.Threading;
using System.Management;
using System.Security.Cryptography;
using System.Windows.Documents;


namespace GarviRia.Views {
    /// <summary>
    /// Interaction logic for Controls.xaml
    /// </summary>
    public partial class Controls : UserControl {

        /// <summary>
        /// Reads every supported feature from the camera and configures its group of controls. Each
        /// ValueChanged handler is subscribed only after container has set that slider's initial
        /// value, so loading the value does not run the handler. The later exposure and gain passes
        /// rely on flags and controls set earlier in this method.
        /// </summary>
        public void LoadSettings(){

            // Set here and cleared only after the auto-mode threads are started and the cursor is
            // restored near the end.
            bLoading = true;
            float[] parms;
            FeatureFlags flags = new FeatureFlags();

            // The wait cursor stays in place for the whole load and is cleared by the null
            // assignment before bLoading is reset.
            Mouse.OverrideCursor = Cursors.Wait;
            FrameStuff.DataContext = setVM = new SettingsVM(cam);

            // Times the span from creating SettingsVM through cam.UpdateSliders, and the result is
            // written to the application log below.
            Stopwatch sw = Stopwatch.StartNew();
            bool disableauto = false;

            // Reads AUTO_ROI first because its state decides which auto checkboxes are ticked
            // later. A clear OFF bit means auto ROI is active.
            FeatureFlags flg = new FeatureFlags();
            float[] proi = new float[5];
            cam.GetFeatureFromCamera(Feature.AUTO_ROI, ref flg, ref proi);
            if ((flg & FeatureFlags.OFF) == 0)
            {
                EnableAutoRoi.IsChecked = true;
                // Remembered so that, when exposure or gain turns out to be in auto mode, the
                // ROI-based checkbox is ticked instead of the plain continuous one.
                disableauto = true;
            }

            // The pixel-format view model becomes the DataContext of pixelInfo, and the camera's
            // feature data is refreshed before the frame rate and exposure are reconciled. Both
            // reconcile calls pass false here, while the HDR handler passes true.
            pixelInfo.DataContext = vm = new PixelFormattingVM(cam);
            cam.UpdateFeatures();
            ReconcileFrameRate(false);
            ReconcileExposure(false);

            
            // Tested while bLoading is still true from the start of this method.
            if(!bLoading)
            cam.ResetBufferSize();


            cam.UpdateSliders();
            sw.Stop();

            ((App)Application.Current).logger.MyLogFile("create Pixelformattimg VM ", " millisecs " + sw.ElapsedMilliseconds);

            // exposureFlags keeps the first exposure read, and the continuous-exposure check
            // further down tests these flags rather than a later read.
            FeatureFlags exposureFlags = new FeatureFlags();
            float[] exposureParms = new float[4];
            if (cam.FeatureSupported((int)Feature.EXPOSURE)) {



                // Get the current exposure setting.
                cam.GetFeatureFromCamera(Feature.EXPOSURE, ref exposureFlags, ref exposureParms);

                // The stored initial exposure is applied only on the first load for this camera.
                // cameraInitializedOnce becomes true when the camera is started further down.
                if (initialExposureParms!=null && !cameraInitializedOnce)
                    cam.SetFlags(Feature.EXPOSURE, initialExposureParms , exposureFlags);

                container.SetExposureSliderandInitialValue(Feature.EXPOSURE, ExposureSlider, ExposureSet, 1000, ContinuousExposure, true);
                // Initial exposure limits are set only while loadedOnce is false.
                if (!loadedOnce) {
                    SetInitialExposureLimits();
                }
                // Subscribed after SetExposureSliderandInitialValue has placed the slider, so the
                // initial placement does not reach the handler.
                ExposureSlider.ValueChanged += new RoutedPropertyChangedEventHandler<double>(ExposureSlider_ValueChanged);
                // The one-push and continuous buttons are hidden when the camera does not report
                // the matching flag for exposure.
                if (!cam.FeatureSupportsFlag((int)Feature.EXPOSURE, Constants.FEATURE_FLAG_ONEPUSH)) {
                    AutoExpButton.Visibility = Visibility.Collapsed;
                }
                if (!cam.FeatureSupportsFlag((int)Feature.EXPOSURE, Constants.FEATURE_FLAG_AUTO)) {
                    ContinuousExposure.Visibility = Visibility.Collapsed;
                }
            } else {
                ExposureStuff.Visibility = Visibility.Collapsed;
            }

            // Reads the frame rate so its OFF bit can drive the on/off checkbox. The slider and
            // textbox start disabled and are enabled only when the camera supports the OFF flag
            // and that bit is clear.
            if (cam.FeatureSupported((int)Feature.FRAME_RATE)) {
                parms = new float[1];
                flags = new FeatureFlags();
                cam.GetFeatureFromCamera(Feature.FRAME_RATE, ref flags, ref parms);

                container.SetSlidersandInitialValue(Feature.FRAME_RATE, FrameRateSlider, FrameRateTextbox, 1, true);

                FrameRateSlider.ValueChanged += new RoutedPropertyChangedEventHandler<double>(FrameRateSlider_ValueChanged);
                FrameRateSlider.IsEnabled = false;
                FrameRateTextbox.IsEnabled = false;


                if (cam.FeatureSupportsFlag((int)Feature.FRAME_RATE, Constants.FEATURE_FLAG_OFF)) {
                    FrameRateOnOff.IsEnabled = true;

                    // The checkbox is ticked when the OFF bit is set. For example, flags
                    // containing OFF give a checked box and a disabled slider, while flags without
                    // OFF give an unchecked box and an enabled slider.
                    FrameRateOnOff.IsChecked = ((flags & FeatureFlags.OFF) != 0);

                    if (FrameRateOnOff.IsChecked == false) {

                        FrameRateSlider.IsEnabled = true;
                        FrameRateTextbox.IsEnabled = true;
                    }
                    else {
                        FrameRateSlider.IsEnabled = false;
                        FrameRateTextbox.IsEnabled = false;
                        
                    }
                }


                // Fills the limit message and actual frame rate indicators after the slider has
                // its value.
                container.SetFrameRateIndicators(LimitMessage, actualframerate);
            } else {
                FrameStuff.Visibility = Visibility.Collapsed;
            }

            float[] expParms = new float[1];
            FeatureFlags expFlags = new FeatureFlags();
            cam.GetFeatureFromCamera(Feature.EXPOSURE, ref expFlags, ref expParms);

            cam.FeatureSupported((int)Feature.SPECIAL_CAMERA_MODE);

            // Fixed frame rate mode is read from parameter 0 of SPECIAL_CAMERA_MODE. Exactly 0.0
            // means not fixed, and any other value ticks the box and locks the frame-rate on/off
            // checkbox.
            if (cam.FixedFrameRateSupported()) {
                    FixedFrameRateOnOff.Visibility = Visibility.Visible;
                    FixedFrameRateOnOff.IsEnabled = true;

                flags = new FeatureFlags();
                parms = new float[1];
                cam.GetFeatureFromCamera(Feature.SPECIAL_CAMERA_MODE, ref flags, ref parms);

                    if (parms[0] == 0.0f) {
                        FixedFrameRateOnOff.IsChecked = false;
                        FrameRateOnOff.IsEnabled = true;
                    }
                    else {
                        FixedFrameRateOnOff.IsChecked = true;
                        FrameRateOnOff.IsEnabled = false;

                    }
                    // Recomputes the frame-rate slider state from the checkbox. This replaces
                    // whatever the frame-rate block above decided whenever fixed frame rate is
                    // supported.
                    if (FrameRateOnOff.IsChecked == true) {


                        FrameRateSlider.IsEnabled = false;
                        FrameRateTextbox.IsEnabled = false;

                    }
                    else {

                        FrameRateSlider.IsEnabled = true;
                        FrameRateTextbox.IsEnabled = true;

                    }

                } else {
                    FixedFrameRateOnOff.Visibility = Visibility.Hidden;
                    FixedFrameRateOnOff.IsEnabled = false;

                }
                // With fixed frame rate on, the whole bandwidth group is disabled. The bandwidth
                // checks at the end of the method only touch the inner slider and textbox.
                if (FixedFrameRateOnOff.IsChecked == true) {
                    BandwidthStuff.IsEnabled = false;
                }

            // Gain is read and the same flags and value are written straight back with SetFeature,
            // before the checkbox mirrors the AUTO bit. The flags variable here is reused from the
            // earlier reads and is overwritten by this read.
            if (cam.FeatureSupported((int)Feature.GAIN)) {
                parms = new float[1];
                cam.GetFeatureFromCamera(Feature.GAIN, ref flags, ref parms);
                container.SetGainSlidersandInitialValue(Feature.GAIN, GainSlider, GainSet, 1, false);

                GainSlider.ValueChanged += new RoutedPropertyChangedEventHandler<double>(GainSlider_ValueChanged);
                PixeLINK.Api.SetFeature(cam.hCamera, Feature.GAIN, flags, 1, parms);
                if ((flags & FeatureFlags.AUTO) != 0) {
                    ContinuousGain.IsChecked = true;

                } else {
                    ContinuousGain.IsChecked = false;

                }


            } else {
                GainStuff.Visibility = Visibility.Collapsed;

            }
            if (cam.FeatureSupported((int)Feature.SATURATION)) {
                container.SetSlidersandInitialValue(Feature.SATURATION, SaturationSlider, SaturationTextbox, 1, false);
            } else {
                Satstuff.Visibility = Visibility.Collapsed;
            }

            // The array length comes from the lookup table's parameter count, because the whole
            // table is read in one call.
            parms = new float[cam.GetCameraFeature(PixeLINK.Feature.LOOKUP_TABLE).numberOfParameters];
            flags = new FeatureFlags();
            cam.GetLookupTable(ref parms, ref flags);

            // The lookup table counts as enabled when its OFF bit is clear, and that result picks
            // the gamma branch below.
            bool IsLutEnabled = 0 == (flags & FeatureFlags.OFF) ? true : false;
            // The first two branches differ in only one way. When the LUT is disabled, the
            // slider's enabled state is left unchanged if gamma has no OFF flag. When the LUT is
            // enabled, the slider is enabled before the OFF-flag check. In both branches a set OFF
            // bit unticks the box and disables the slider.
            if (cam.FeatureSupported((int)Feature.GAMMA) & !IsLutEnabled) {
                container.SetSlidersandInitialValue(Feature.GAMMA, GammaSlider, GammaTextbox, 1, false);
                GammaSlider.ValueChanged += new RoutedPropertyChangedEventHandler<double>(GammaSlider_ValueChanged);
                if (cam.FeatureSupportsFlag((int)Feature.GAMMA, Constants.FEATURE_FLAG_OFF)) {
                    GammaRateOnOff.IsEnabled = true;
                    GammaSlider.IsEnabled = true;
                    GammaTextbox.IsEnabled = true;
                    GammaRateOnOff.IsChecked = !cam.IsFeatureFlagSet(Feature.GAMMA, FeatureFlags.OFF);
                    if (GammaRateOnOff.IsChecked == false) {
                        GammaSlider.IsEnabled = false;
                        GammaTextbox.IsEnabled = false;
                    }
                }
            } else if (cam.FeatureSupported((int)Feature.GAMMA)) {
                container.SetSlidersandInitialValue(Feature.GAMMA, GammaSlider, GammaTextbox, 1, false);
                GammaSlider.ValueChanged += new RoutedPropertyChangedEventHandler<double>(GammaSlider_ValueChanged);
                GammaSlider.IsEnabled = true;
                GammaTextbox.IsEnabled = true;

                if (cam.FeatureSupportsFlag((int)Feature.GAMMA, Constants.FEATURE_FLAG_OFF)) {
                    GammaRateOnOff.IsEnabled = true;
                    GammaSlider.IsEnabled = true;
                    GammaTextbox.IsEnabled = true;
                    GammaRateOnOff.IsChecked = !cam.IsFeatureFlagSet(Feature.GAMMA, FeatureFlags.OFF);
                    if (GammaRateOnOff.IsChecked == false) {
                        GammaSlider.IsEnabled = false;
                        GammaTextbox.IsEnabled = false;
                    }
                }
            } else {
                container.SetSlidersandInitialValue(Feature.GAMMA, GammaSlider, GammaTextbox, 1, false);
                GammaSlider.IsEnabled = false;
                GammaTextbox.IsEnabled = false;
                GammaRateOnOff.IsChecked = false;
            }
            // White shading fills the red, green and blue slider pairs together. Auto balance
            // stays enabled only when the feature supports one-push.
            if (cam.FeatureSupported((int)Feature.WHITE_SHADING)) {

                container.PopulateWhiteShading(ColorRedSlider, ColorGreenSlider, ColorBlueSlider, ColorRedTextbox, ColorGreenTextbox, ColorBlueTextbox);

                if (!cam.FeatureSupportsFlag((int)Feature.WHITE_SHADING, Constants.FEATURE_FLAG_ONEPUSH)) {
                    BalanceAuto.IsEnabled = false;
                }
            } else {
                ColorStuff.Visibility = Visibility.Collapsed;
            }
            if (cam.FeatureSupported((int)Feature.BRIGHTNESS)) {
                BrightnessStuff.Visibility = Visibility.Visible;
                container.SetSlidersandInitialValue(Feature.BRIGHTNESS, slBrightness, BrightnessValue, 1, false);
                slBrightness.IsEnabled = true;
                BrightnessValue.IsEnabled = true;
            } else {
                BrightnessStuff.Visibility = Visibility.Collapsed;
            }
            // The colour temperature is read and kept in colorTempvalue before anything else
            // touches the slider, then the same flags and value are written back to the camera.
            if (cam.FeatureSupported((int)Feature.WHITE_BALANCE)) {
                FeatureFlags wbFlags = new FeatureFlags();
                float[] wbParms = new float[1];
                cam.GetCameraFeature(Feature.WHITE_BALANCE);
                cam.GetFeatureFromCamera(Feature.WHITE_BALANCE, ref wbFlags, ref wbParms);
                float colorTempvalue = wbParms[0];

                List<float> list = LoadSupportedColorTempValues();
                PixeLINK.Api.SetFeature(cam.hCamera, Feature.WHITE_BALANCE, wbFlags, 1, wbParms);
                container.SetSlidersandInitialValue(Feature.WHITE_BALANCE, ColorTempSlider, ColorTempTextbox, 1, false);
                ColorTempSlider.ValueChanged += new RoutedPropertyChangedEventHandler<double>(slColorTemp_ValueChanged);

                // When the camera lists supported temperatures, they become the slider's ticks and
                // snapping is turned on, so the slider can only rest on listed values. For
                // example, a list of 3200, 5000 and 6500 lets a drag stop only at those three.
                if (list.Count > 0) {
                    ColorTempSlider.IsSnapToTickEnabled = true;
                    var collection = new DoubleCollection();
                    for (int i = 0; i < list.Count; i++) {
                        double val = list[i];
                        collection.Add(val);
                    }
                    ColorTempSlider.Ticks = collection;
                }

                bool flagOff;
                TempOnOff.IsEnabled = true;
                flagOff = cam.FeatureSupportsFlag((int)Feature.WHITE_BALANCE, Constants.FEATURE_FLAG_OFF);
                // This first assignment is replaced two lines later by the value taken from the
                // OFF bit of a fresh read.
                TempOnOff.IsChecked = !flagOff;
                cam.GetFeatureFromCamera(Feature.WHITE_BALANCE, ref wbFlags, ref wbParms);
                // Restores the value read at the top of this block after the slider has been set
                // up. The handler is already subscribed at this point, so a different value runs
                // slColorTemp_ValueChanged.
                ColorTempSlider.Value = (double)colorTempvalue;
                // The on/off box, the slider and the textbox all follow the OFF bit: a set OFF bit
                // unticks the box and disables both inputs.
                TempOnOff.IsChecked = !((wbFlags & FeatureFlags.OFF) == (FeatureFlags.OFF));
                ColorTempSlider.IsEnabled = !((wbFlags & FeatureFlags.OFF) == (FeatureFlags.OFF));
                ColorTempTextbox.IsEnabled = !((wbFlags & FeatureFlags.OFF) == (FeatureFlags.OFF));
            } else {
                TempStuff.Visibility = Visibility.Collapsed;
            }

            // Second exposure pass, run after all sliders exist. It decides between continuous
            // auto and manual. The auto test uses exposureFlags from the first read above.
            if (cam.FeatureSupported((int)Feature.EXPOSURE)) {

                cam.GetFeatureFromCamera(Feature.EXPOSURE, ref flags, ref parms);
                if ((exposureFlags & FeatureFlags.AUTO) != 0) {
                    cam.SetFlags(Feature.EXPOSURE, parms, exposureFlags);
                    // In auto mode the handler is removed, so slider moves made by the update
                    // thread are not sent back to the camera as manual exposure values.
                    ExposureSlider.ValueChanged -= new RoutedPropertyChangedEventHandler<double>(ExposureSlider_ValueChanged);
                    continuousExposureActive = true;
                    // disableauto, set from AUTO_ROI at the top, decides whether the plain
                    // continuous box or the ROI box is ticked.
                    if (!disableauto) {
                        ContinuousExposure.IsChecked = true;
                        ContinuousExposureRoi.IsChecked = false;
                    }
                    else {
                        ContinuousExposure.IsChecked = false;
                        ContinuousExposureRoi.IsChecked = true;
                    }
                    
                    // A new background thread keeps the exposure display updated while auto is on.
                    // Being a background thread, it does not keep the process alive on exit.
                    updateContinuousExposure = new Thread(UpdateUiForContinuousExposure);
                    updateContinuousExposure.Name = "UpdateUiForContinuousExposure";
                    // While auto exposure runs, the limit buttons and the manual inputs are
                    // disabled.
                    SetMinExposure.IsEnabled = false;
                    SetMaxExposure.IsEnabled = false;
                    ResetLimitsExposure.IsEnabled = false;

                    if (!updateContinuousExposure.IsAlive) {
                        updateContinuousExposure.IsBackground = true;
                        updateContinuousExposure.Start();
                    }
                    ExposureSlider.IsEnabled = false;
                    ExposureSet.IsEnabled = false;
                    AutoExpButton.IsEnabled = false;

                } else     {
                    // In manual mode, continuousExposureActive is cleared and the slider, textbox
                    // and one-push button are enabled.
                    continuousExposureActive = false;
                    ExposureSlider.IsEnabled = true;
                    ExposureSet.IsEnabled = true;
                    AutoExpButton.IsEnabled = true;
                }

            }
            // Gain follows the same pattern as exposure, except that the auto test uses the flags
            // read here. The ROI box is enabled only in the ROI case, and the plain box only in
            // the other.
            if (cam.FeatureSupported((int)Feature.GAIN)) {

                cam.GetFeatureFromCamera(Feature.GAIN, ref flags, ref parms);
                if ((flags & FeatureFlags.AUTO) != 0) {
                    cam.SetFlags(Feature.GAIN, parms, flags);
                    GainSlider.ValueChanged -= new RoutedPropertyChangedEventHandler<double>(GainSlider_ValueChanged);
                    continuousGainActive = true;
                    if (!disableauto) {
                        ContinuousGain.IsChecked = true;
                        ContinuousGain.IsEnabled = true;
        

                        ContinuousGainRoi.IsEnabled = false;
                        ContinuousGainRoi.IsChecked = false;
                    }
                    else {
                        ContinuousGainRoi.IsEnabled = true;
                        ContinuousGainRoi.IsChecked = true;
                        ContinuousGain.IsChecked = false;
                        ContinuousGain.IsEnabled = false;
                    
                    }

                    // Started in the same way as the exposure thread, and the manual gain inputs
                    // stay disabled while auto gain is on.
                    updateContinuousGain = new Thread(UpdateUiForContinuousGain);
                    updateContinuousGain.Name = "UpdateUiForContinuousGain";

                    if (!updateContinuousGain.IsAlive) {
                        updateContinuousGain.IsBackground = true;
                        updateContinuousGain.Start();
                    }
                    GainSlider.IsEnabled = false;
                    GainSet.IsEnabled = false;
                    AutoGainButton.IsEnabled = false;

                }  else {
                    continuousGainActive = false;
                    GainSlider.IsEnabled = true;
                    GainSet.IsEnabled = true;
                    AutoGainButton.IsEnabled = true;
                }

            }
            Mouse.OverrideCursor = null;
            bLoading = false;
            // All four rotation radio buttons share the camera's serial number as their group.
            // That makes them one exclusive group per camera, separate from other panels in the
            // same window.
            RotateNone.GroupName = cam.SerialNumber;
            Rotate90.GroupName = cam.SerialNumber;
            Rotate180.GroupName = cam.SerialNumber;
            Rotate270.GroupName = cam.SerialNumber;

            // The camera is started only on the first load of this control. Later reloads just
            // refresh the controls.
            if (!cameraInitializedOnce) {
                cameraInitializedOnce = true;
                cam.startCamera();
            }

            // Exposure limits are handled only when the camera has a real, non-emulated auto ROI.
            // Parameters 1 and 2 of the three-value exposure read hold the lower and upper limit.
            if (cam.FeatureSupported((int)Feature.AUTO_ROI)) {
                CameraFeature roiParams = cam.GetCameraFeature(Feature.AUTO_ROI);
                CameraFeature expFeat = cam.GetCameraFeature(Feature.EXPOSURE);
                if (!roiParams.IsEmulated) {
                    int expParmCount = 3;
                    float[] expArray = new float[3];
                    FeatureFlags limitFlags = new FeatureFlags();
                    PixeLINK.Api.GetFeature(cam.hCamera, Feature.EXPOSURE, ref limitFlags, ref expParmCount, expArray);



                    // Both stored limits at zero means none has been set yet. The textboxes then
                    // show the slider range in milliseconds, and the limits are reset to the
                    // feature's full minimum and maximum and written back to the camera.
                    if(cam.minExposureLimit == 0 && cam.maxExposureLimit == 0) {
                        cam.minExposureLimit = expArray[1];
                        cam.maxExposureLimit= expArray[2];
                        minExposure.Text = Math.Round(container.SliderScaleToMilliseconds(ExposureSlider.Minimum),3).ToString();
                        maxExposure.Text = Math.Round(container.SliderScaleToMilliseconds(ExposureSlider.Maximum),3).ToString();


                        cam.minExposureLimit = expFeat.parameters[0].MinimumValue;
                        cam.maxExposureLimit = expFeat.parameters[0].MaximumValue;
                        expArray[1] = cam.minExposureLimit;
                        expArray[2] = cam.maxExposureLimit;
                        PixeLINK.Api.SetFeature(cam.hCamera, Feature.EXPOSURE, limitFlags, expFeat.numberOfParameters, expArray);
                    }
                    else {
                        // With stored limits, the values in seconds go through the textboxes, are
                        // multiplied by 1000 into milliseconds for the slider scale, and are then
                        // shown in milliseconds to three decimals. For example, 0.0005 s becomes a
                        // 0.5 ms slider minimum and a shown "0.5".
                        try {
                            minExposure.Text = cam.minExposureLimit.ToString();
                            maxExposure.Text = cam.maxExposureLimit.ToString();
                            ExposureSlider.Minimum = container.MillisecondsToSliderScale(float.Parse(minExposure.Text) * 1000);
                            ExposureSlider.Maximum = container.MillisecondsToSliderScale((float.Parse(maxExposure.Text) *1000));
                            minExposure.Text = Math.Round(cam.minExposureLimit * 1000.0f, 3).ToString();
                            maxExposure.Text = Math.Round(cam.maxExposureLimit * 1000.0f, 3).ToString();
                        }
                        catch {
                            minExposure.Text = cam.minExposureLimit.ToString();
                            maxExposure.Text = cam.maxExposureLimit.ToString();
                            ExposureSlider.Minimum = container.MillisecondsToSliderScale(expFeat.parameters[0].MinimumValue*1000);
                            ExposureSlider.Maximum = container.MillisecondsToSliderScale(expFeat.parameters[0].MaximumValue*1000);
                            minExposure.Text = Math.Round(cam.minExposureLimit * 1000.0f, 3).ToString();
                            maxExposure.Text = Math.Round(cam.maxExposureLimit * 1000.0f, 3).ToString();
                        }
                    }
                } else {
                    AutoROIStuff.Visibility = Visibility.Collapsed;
                }
            } else {
                AutoROIStuff.Visibility = Visibility.Collapsed;
                ContinuousExposureRoi.Visibility = Visibility.Collapsed;
                RoiExpButton.Visibility = Visibility.Collapsed;
                ContinuousGainRoi.Visibility = Visibility.Collapsed;
                RoiGainButton.Visibility = Visibility.Collapsed;
                ExposureLimitSt.Visibility = Visibility.Collapsed;
            }
            
            CameraFeature expOption = new CameraFeature();
            PixeLINK.Api.GetCameraFeatures(cam.hCamera, Feature.EXPOSURE, ref expOption);
            // Exposure-by-ROI controls appear only when the exposure feature reports auto-ROI use.
            if (!expOption.UsesAutoRoi) {
                ContinuousExposureRoi.Visibility = Visibility.Collapsed;
                RoiExpButton.Visibility = Visibility.Collapsed;
            }
            // With one parameter or fewer there are no limit values to show, so the limit panel is
            // hidden.
            if (expOption.numberOfParameters <= 1) {
                ExposureLimitSt.Visibility = Visibility.Collapsed;
            }

            // Continuous and one-push gain are hidden when gain has no AUTO flag.
            if (!cam.FeatureSupportsFlag((int)Feature.GAIN, Constants.FEATURE_FLAG_AUTO)) {
                ContinuousGain.Visibility = Visibility.Collapsed;
                AutoGainButton.Visibility = Visibility.Collapsed;
            }

            CameraFeature gainOption = new CameraFeature();
            PixeLINK.Api.GetCameraFeatures(cam.hCamera, Feature.GAIN, ref gainOption);
            if (!gainOption.UsesAutoRoi) {
                ContinuousGainRoi.Visibility = Visibility.Collapsed;
                RoiGainButton.Visibility = Visibility.Collapsed;
            }
            // Picks the preview's ROI selector style. The first argument is true for a
            // non-emulated auto ROI, and the second is true when sharpness scoring is available
            // instead. With neither, both are false.
            if (cam.FeatureSupported((int)Feature.AUTO_ROI)) {
                if (!cam.GetCameraFeature(Feature.AUTO_ROI).IsEmulated) {
                    cam.preview.ChooseRoiSelectorStyle(true, false);
                } else if (cam.FeatureSupported((int)Feature.SHARPNESS_SCORE)) {
                    cam.preview.ChooseRoiSelectorStyle(false, true);
                } else {
                    cam.preview.ChooseRoiSelectorStyle(false, false);
                }
            } else if (cam.FeatureSupported((int)Feature.SHARPNESS_SCORE)) {
                cam.preview.ChooseRoiSelectorStyle(false, true);
            } else {
                cam.preview.ChooseRoiSelectorStyle(false, false);
            }
            CameraFeature polar = new CameraFeature();
            PixeLINK.Api.GetCameraFeatures(cam.hCamera, Feature.POLAR_WEIGHTINGS, ref polar);
            // The four polar weightings are read as one array and map to the 0, 45, 90 and 135
            // degree sliders in order. The address mode and value groups are hidden for these
            // cameras.
            if (polar.IsSupported) {
                PolarStuff.IsEnabled = true;
                PolarStuff.Visibility = Visibility.Visible;
                int numParamet = 4;
                float[] dVal = new float[numParamet];
                FeatureFlags polFlags = new FeatureFlags();
                PixeLINK.Api.GetFeature(cam.hCamera, Feature.POLAR_WEIGHTINGS, ref polFlags, ref numParamet, dVal);
                slZero.Value = dVal[0];
                slFortyFive.Value = dVal[1];
                slNinety.Value = dVal[2];
                slOneThirtyFive.Value = dVal[3];
                AddressModeStuff.Visibility = Visibility.Collapsed;
                AddressValueStuff.Visibility = Visibility.Collapsed;
                FeatureFlags polFlagsLocal = new FeatureFlags();
                int numberOfParameters = 1;
                float[] parameter = new float[numberOfParameters];
                PixeLINK.Api.GetFeature(cam.hCamera, Feature.PIXEL_FORMAT, ref polFlagsLocal, ref numberOfParameters, parameter);
                // The order of these items matters, because the combobox index is used directly as
                // the HSV interpretation value.
                List<string> newItems = new List<string>();
                newItems.Add("COLOR");
                newItems.Add("ANGLE");
                newItems.Add("DEGREE");
                PolarInterpretationValue.ItemsSource = newItems;
                // The interpretation chooser is shown only when parameter 0 of the pixel format
                // equals 33.
                if (parameter[0] == 33f) {
                    PolarInterpretationStuff.Visibility = Visibility.Visible;
                } else {
                    PolarInterpretationStuff.Visibility = Visibility.Collapsed;
                }
                float[] newParams = new float[4];
                FeatureFlags polFlags2 = new FeatureFlags();
                int numParams = 4;

                PixeLINK.Api.GetFeature(cam.hCamera, Feature.POLAR_HSV_INTERPRETATION, ref polFlags2, ref numParams, newParams);

                // Parameter 0 of POLAR_HSV_INTERPRETATION selects the item by index and is also
                // cached on cam. For example, a value of 1 selects "ANGLE".
                PolarInterpretationValue.SelectedIndex = (int)newParams[0];
                cam.polarInterpretation = (int)newParams[0];

            } else {
                PolarStuff.IsEnabled = false;
                PolarStuff.Visibility = Visibility.Collapsed;
                PolarInterpretationStuff.Visibility = Visibility.Collapsed;
            }

            CameraFeature hdrFeature = new CameraFeature();
            PixeLINK.Api.GetCameraFeatures(cam.hCamera, Feature.GAIN_HDR, ref hdrFeature);
            // The HDR list is rebuilt on each load. Dual_View is offered only when the feature's
            // maximum parameter value is above 1.
            if (hdrFeature.IsSupported) {
                hdrModes.Clear();
                hdrModes.Add(Preview.HdrMode.Disabled);
                hdrModes.Add(Preview.HdrMode.Enabled);
                if (hdrFeature.parameters[0].MaximumValue > 1) {
                    hdrModes.Add(Preview.HdrMode.Dual_View);
                }

                HdrCombobox.ItemsSource = hdrModes;

                hdrStuff.IsEnabled = true;
                hdrStuff.Visibility = Visibility.Visible;

                int hdrCount = 4;
                float[] hdrArray = new float[hdrCount];
                FeatureFlags hdrFlags = new FeatureFlags();
                PixeLINK.Api.GetFeature(cam.hCamera, Feature.GAIN_HDR, ref hdrFlags, ref hdrCount, hdrArray);
                // The current mode is selected by comparing each enum value, as an int, with the
                // float parameter. If no mode matches, the selection is left as it was.
                foreach (Preview.HdrMode mode in hdrModes) {
                    if (hdrArray[0] == (int)mode) {
                        HdrCombobox.SelectedItem = mode;
                    }
                }

                // Enabled and Dual_View both lock the gain controls. Dual_View also disables
                // saturation and colour temperature and tells the preview to use a multiplier of
                // 2, while other modes use 1.
                if (hdrArray[0] == (float)Preview.HdrMode.Dual_View || hdrArray[0] == (float)Preview.HdrMode.Enabled) {
                    GainControlAuto.IsEnabled = false;
                    GainControlSlider.IsEnabled = false;
                } else {
                    GainControlAuto.IsEnabled = true;
                    GainControlSlider.IsEnabled = true;
                }
                if (hdrArray[0] == (float)Preview.HdrMode.Dual_View) {
                    Satstuff.IsEnabled = false;
                    TempStuff.IsEnabled = false;
                    cam.preview.HdrMultipler = 2;
                } else {
                    Satstuff.IsEnabled = true;
                    TempStuff.IsEnabled = true;
                    cam.preview.HdrMultipler = 1;

                }
                // Subscribed here, so the handler exists only for cameras with HDR support.
                HdrCombobox.DropDownClosed += new EventHandler(HdrCombobox_DropDownClosed);
                cam.preview.UpdateMeasurementCanvasBinding();
            } else {
                hdrStuff.IsEnabled = false;
                hdrStuff.Visibility = Visibility.Collapsed;
            }

            CameraFeature bandwidthFeature = new CameraFeature();
            PixeLINK.Api.GetCameraFeatures(cam.hCamera, Feature.BANDWIDTH_LIMIT, ref bandwidthFeature);
            // Bandwidth is read here only when supported, but it is read again below in every
            // case.
            if (!bandwidthFeature.IsSupported) {
                BandwidthStuff.Visibility = Visibility.Collapsed;
                LimitWarning.Visibility = Visibility.Collapsed;
            } else {
                FeatureFlags flgs = new FeatureFlags();
                int numParameters=1;
                float[] par = new float[numParameters];
                PixeLINK.Api.GetFeature(cam.hCamera, Feature.BANDWIDTH_LIMIT, ref flgs, ref numParameters, par);
                slBandwidth.Value = par[0];
            }

            flags = new FeatureFlags();
            int numParm = 1;
            float[] parm = new float[numParm];
            PixeLINK.Api.GetFeature(cam.hCamera, Feature.BANDWIDTH_LIMIT, ref flags, ref numParm, parm);
            slBandwidth.Value = parm[0];
            // A clear OFF bit means the limit is active, which ticks the box and enables the
            // slider and textbox.
            if ((flags & FeatureFlags.OFF) == 0) {
                BandwidthLimitOnOff.IsChecked = true;
                BandwidthSliderAndTextbox.IsEnabled = true;
            } else {
                BandwidthLimitOnOff.IsChecked = false;
                BandwidthSliderAndTextbox.IsEnabled = false;
            }
            // Calls this control's own UpdateSliders, which is separate from cam.UpdateSliders
            // called earlier.
            UpdateSliders();
        }
        /// <summary>
        /// Runs each time the HDR dropdown closes, whether or not the selection changed, and
        /// applies the selected mode to the camera.
        /// </summary>
        private void HdrCombobox_DropDownClosed(object sender, EventArgs e) {

            Preview.HdrMode drop = (GarviRia.Views.Preview.HdrMode)HdrCombobox.SelectedValue;



            // parms here is an array held by the class, not the local of LoadSettings. Only its
            // first element is sent, with a count of 1.
            parms[0] = (int)drop;
            // A running stream is stopped before GAIN_HDR is written and started again afterwards.
            // A stream that was not running stays stopped.
            bool wasStreaming = false;
            if (cam.bIsStream) {
                wasStreaming = true;
                cam.StopStream(false);
            }

            PixeLINK.Api.SetFeature(cam.hCamera, Feature.GAIN_HDR, FeatureFlags.MANUAL, 1, parms);
      

            if (wasStreaming) {
                cam.StartStream();
            }
            // Gain, saturation, temperature and the preview multiplier follow the same rules as at
            // load time, so both code paths leave the same state.
            if (parms[0] == (int)GarviRia.Views.Preview.HdrMode.Dual_View || parms[0] == (int)GarviRia.Views.Preview.HdrMode.Enabled) {
                GainControlAuto.IsEnabled = false;
                GainControlSlider.IsEnabled = false;
            } else {
                GainControlAuto.IsEnabled = true;
                GainControlSlider.IsEnabled = true;
            }
            if (parms[0] == (int)GarviRia.Views.Preview.HdrMode.Dual_View) {
                Satstuff.IsEnabled = false;
                TempStuff.IsEnabled = false;
                cam.preview.HdrMultipler = 2;
            } else {
                Satstuff.IsEnabled = true;
                TempStuff.IsEnabled = true;
                cam.preview.HdrMultipler = 1;

            }
            // The transfer buffer is reallocated to the size the camera reports after the mode
            // change. The exposure and frame rate are then reconciled with true.
            cam.transfer.bits = new byte[cam.getBufferSize()];
            ReconcileExposure(true);
            ReconcileFrameRate(true);
            cam.preview.UpdateMeasurementCanvasBinding();
            FeatureFlags flags = new FeatureFlags();
            int numParms = 3;
            float[] exposureParms = new float[3];
            // Exposure parameter 0 is in seconds, so multiplying by 1000 gives milliseconds for
            // the slider scale. For example, 0.01 s becomes 10 ms. The textbox shows the slider
            // value converted back to milliseconds, to three decimals.
            PixeLINK.Api.GetFeature(cam.hCamera, Feature.EXPOSURE, ref flags, ref numParms, exposureParms);
            ExposureSlider.Value = container.MillisecondsToSliderScale(exposureParms[0]*1000);
            ExposureSet.Text = Math.Round(container.SliderScaleToMilliseconds(ExposureSlider.Value), 3).ToString();

            // The preview recounts its canvases and is flagged to refresh the still image for the
            // new mode.
            cam.preview.UpdateNumberOfCanvases();
            cam.preview.updateStill = true;

        }
        /// <summary>
        /// Rearranges the groups for measurement mode. Each group is removed from ControlOrder
        /// before being added elsewhere, because a WPF element can have only one logical parent.
        /// The order of the Add calls sets the display order in each panel.
        /// </summary>
        public void ArrangeForMeasurementMode () {
            AdditionalSettingsStuff.Visibility = Visibility.Visible;
            AutoROIStuff.Visibility = Visibility.Collapsed;
            ControlOrder.Children.Remove(Satstuff);
            ControlOrder.Children.Remove(GammaStuff);
            ControlOrder.Children.Remove(FrameStuff);
            ControlOrder.Children.Remove(TempStuff);
            ControlOrder.Children.Remove(BrightnessStuff);
            ControlOrder.Children.Remove(pixelInfo);
            ControlOrder.Children.Remove(FlipRotateStuff);
            ControlOrder.Children.Remove(BandwidthStuff);
            ControlOrder.Children.Remove(PTPStuff);
            ControlOrder.Children.Remove(PacketSizeStuff);
            // Saturation, gamma, colour temperature and brightness go to ImageSettings. Frame
            // rate, pixel info, flip and rotate, bandwidth, PTP and packet size go to
            // OtherSettings.
            ImageSettings.Children.Add(Satstuff);
            ImageSettings.Children.Add(GammaStuff);
            ImageSettings.Children.Add(TempStuff);
            ImageSettings.Children.Add(BrightnessStuff);
            OtherSettings.Children.Add(FrameStuff);
            OtherSettings.Children.Add(pixelInfo);
            OtherSettings.Children.Add(FlipRotateStuff);
            OtherSettings.Children.Add(BandwidthStuff);
            OtherSettings.Children.Add(PTPStuff);
            OtherSettings.Children.Add(PacketSizeStuff);
            UpdateColorInformation();
        }
    }
}
