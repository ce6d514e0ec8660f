/*
 * Lets users adjust camera transport and orientation from the Controls panel: the bandwidth limit,
 * flips, PTP mode, packet size and LED lighting, with flip and rotation choices saved to an XML
 * file. Each handler follows the same pattern: read the feature's current flags and parameters
 * from the camera, change one value or flag, and write the whole set back. Features that cannot
 * change while frames flow are bracketed by stopping and restarting the stream, and only when it
 * was running. After a write, the control usually shows the value read back from the camera rather
 * than the one requested. Bandwidth changes also refresh the frame-rate slider and indicators,
 * because the limit caps the achievable frame rate.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PixeLINK;
using Microsoft.Win32;
using System.IO;
using System.Xml.Linq;
using System.Xml;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for Controls.xaml
    /// </summary>

    public partial class Controls : UserControl
    {   
        // Handle the bandwidth limit checkbox
        private void BandwidthLimitOnOff_Click(object sender, RoutedEventArgs e)
        {
            // Records whether a stream was running, so it is restarted afterwards only in that
            // case and an idle camera stays idle.
            bool flag = false;
            // If streaming, stop the stream
            if (cam.bIsStream)
            {
                flag = true;
                // The stream is stopped before the bandwidth feature is written.
                cam.StopStream(false);
            }

            // Variables for storing a feature
            Int32 nParams = 1;
            // The current flags and limit value are read first, so the stored limit in fParams is
            // sent back unchanged and only the on/off flag changes.
            float[] fParams = new float[nParams];
            FeatureFlags flags = 0;

            // Get/set the bandwidth limit on the camera
#pragma warning disable 612            
            Api.GetFeature(cam.hCamera, Feature.BANDWIDTH_LIMIT, ref flags, ref nParams, fParams);
#pragma warning restore 612

            // Check the new state
            if ((sender as CheckBox).IsChecked == true)
            {
                // Manual mode turns the limit on, and only then can the slider and text box be
                // edited.
                BandwidthSliderAndTextbox.IsEnabled = true;
                flags = FeatureFlags.MANUAL;
#pragma warning disable 612
                Api.SetFeature(cam.hCamera, Feature.BANDWIDTH_LIMIT, flags, nParams, fParams);
#pragma warning restore 612
            }
            else
            {
                // OFF disables the limit but keeps the stored value, so turning it back on
                // restores the previous limit.
                BandwidthSliderAndTextbox.IsEnabled = false;
                flags = FeatureFlags.OFF;
#pragma warning disable 612
                Api.SetFeature(cam.hCamera, Feature.BANDWIDTH_LIMIT, flags, nParams, fParams);
#pragma warning restore 612
            }

            // Resume the stream if it was running before
            if (flag)
                cam.StartStream();

            // Adjust the frame rate to fit the new max frame rate
            Int32 myNoOfParams = 1;
            // The frame rate is read after the stream has restarted, because changing the limit
            // can lower the camera's maximum frame rate.
            float[] myRetrievedParameter = new float[nParams];
            FeatureFlags currentFrameRateFlags = 0;
            
#pragma warning disable 612
            Api.GetFeature(cam.hCamera, Feature.FRAME_RATE, ref currentFrameRateFlags, ref myNoOfParams, myRetrievedParameter);
#pragma warning restore 612
            
            // The slider shows the frame rate the camera now reports, which may be lower than
            // before the change.
            FrameRateSlider.Value = myRetrievedParameter[0];
            // Refreshes the frame-rate indicators, passing the limit message and the actual frame
            // rate.
            container.SetFrameRateIndicators(LimitMessage, actualframerate);
        }

        // Set the bandwidth limit on the camera and update the UI
        private void UpdateSlBandwidth(float f)
        {
            // Holds the requested limit, which is clamped to the slider's range before it is sent.
            float[] p = new float[] { f };

            // Retrieve the current bandwidth setting
            float[] max = new float[] { f };
            // Feature reads use one parameter, and the same count is passed to the later set.
            Int32 myNoOfParams = 1;
            FeatureFlags currentBandwidthFlags = 0;

#pragma warning disable 612
            // Reading the current state supplies currentBandwidthFlags, and the set below reuses
            // it, so the limit's mode is kept and only its value changes.
            Api.GetFeature(cam.hCamera, Feature.BANDWIDTH_LIMIT, ref currentBandwidthFlags, ref myNoOfParams, max);
#pragma warning restore 612

            // Handle stream stopping
            bool flag = false;
            // The limit is written with the stream stopped. StopStream(false) is paired with
            // StartStream below, and both run only if a stream was active.
            if (cam.bIsStream == true)
            {
                flag = true;
                cam.StopStream(false);
            }

            // Adjust to conform to the min and max
            if (p[0] > slBandwidth.Maximum)
                p[0] = (float)slBandwidth.Maximum;
            else if (f < slBandwidth.Minimum)
                p[0] = (float)slBandwidth.Minimum;

            // Set the new bandwidth
#pragma warning disable 612
            Api.SetFeature(cam.hCamera, Feature.BANDWIDTH_LIMIT, currentBandwidthFlags, myNoOfParams, p);
#pragma warning restore 612

            // Resume the stream if it was running before
            if (flag)
                cam.StartStream();

            // Adjust the bandwidth controls to hold the new value
#pragma warning disable 612
            Api.GetFeature(cam.hCamera, Feature.BANDWIDTH_LIMIT, ref currentBandwidthFlags, ref myNoOfParams, p);
#pragma warning restore 612

            // The slider gets the value read back after the set, not the requested one. For
            // example, with Maximum 500 and f = 800, p[0] is clamped to 500 before the write, and
            // the slider then shows whatever the camera stored.
            slBandwidth.Value = p[0];

            // Adjust the frame rate to fit the new max frame rate
            Int32 currentFrameRateNoOfParams = 1;
            // A one-element buffer for the frame rate. Only index 0 is used.
            float[] myRetrievedParameter = new float[myNoOfParams];
            FeatureFlags currentFrameRateFlags = 0;

#pragma warning disable 612
            // The frame rate is re-read because the new bandwidth limit may have changed the rate
            // the camera can sustain.
            Api.GetFeature(cam.hCamera, Feature.FRAME_RATE, ref currentFrameRateFlags, ref currentFrameRateNoOfParams, myRetrievedParameter);
#pragma warning restore 612

            FrameRateSlider.Value = myRetrievedParameter[0];
            // Updates the frame-rate indicators to match the slider value set just above.
            container.SetFrameRateIndicators(LimitMessage, actualframerate);
        }

        // Handle for bandwidth slider PreviewMouseUp event
        private void slBandwidth_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
            // The camera is written when the mouse button is released, not on every value change
            // during a drag.
            UpdateSlBandwidth((float)(sender as Slider).Value);
        }

        // Handler for the bandwidth text box
        private void BandwidthValue_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Enter moves focus to the slider. That raises the text box's LostFocus, and
            // BandwidthValue_LostFocus then applies the typed value.
            if (e.Key == Key.Return)
                slBandwidth.Focus();
        }

        // Saving the orientation setting
        public void SaveCaptureControlSettings()
        {
            // Any exception, including IsChecked.Value on a check box with no value, is swallowed,
            // and nothing is written in that case.
            try
            {
                XDocument xdoc = new XDocument();
                // bool.ToString yields "True" or "False", which bool.Parse in
                // LoadCaptureControlSettings accepts when reading the file back.
                XElement xe = new XElement("GarviRiaSettings",
                    new XAttribute("FlipHorizontal", FlipHorizontal.IsChecked.Value.ToString()),
                    new XAttribute("FlipVertical", FlipVertical.IsChecked.Value.ToString()),
                    new XAttribute("RotateNone", RotateNone.IsChecked.Value.ToString()),
                    new XAttribute("Rotate90", Rotate90.IsChecked.Value.ToString()),
                    new XAttribute("Rotate180", Rotate180.IsChecked.Value.ToString()),
                    new XAttribute("Rotate270", Rotate270.IsChecked.Value.ToString()));
                xdoc.Add(xe);
                // Replaces any existing settings file with the current six check-box states.
                xdoc.Save(xmlFileName);
            }
            catch
            { // failure to save is ignored, no error dialog required
            }
        }


        // Loading the orientation setting
        private void LoadCaptureControlSettings()
        {
            // With no saved file, the check boxes keep their XAML defaults.
            if (!File.Exists(xmlFileName))
                return;

            try
            {
                XmlDocument doc = new XmlDocument();
                // With no resolver, loading the file does not fetch external DTDs or entities.
                doc.XmlResolver = null;
                doc.Load(xmlFileName);
                XmlElement root = doc.DocumentElement;
                // Only the four rotation boxes are restored here. A missing attribute makes the
                // indexer return null, so .Value throws; the catch then runs, and any boxes
                // already set keep their new values.
                RotateNone.IsChecked = bool.Parse(root.Attributes["RotateNone"].Value);
                Rotate90.IsChecked = bool.Parse(root.Attributes["Rotate90"].Value);
                Rotate180.IsChecked = bool.Parse(root.Attributes["Rotate180"].Value);
                Rotate270.IsChecked = bool.Parse(root.Attributes["Rotate270"].Value);
            }
            catch
            { // failure to load is ignored, no error dialog required
                // Load errors are only written to the console, and the UI is left as it was.
                Console.WriteLine("error in LoadCaptureImageSettings");
            }
        }

        private void RotateNone_Click(object sender, RoutedEventArgs e)
        {
            // Choosing no rotation just persists the current orientation choices.
            SaveCaptureControlSettings();
        }

        /// <summary>
        /// Branches on FlipHorizontal.IsChecked rather than on the event, so the same body is
        /// correct whether it runs on check or uncheck.
        /// </summary>
        private void FlipHorizontal_Checked(object sender, RoutedEventArgs e) 
        {
            Feature feature = Feature.FLIP;

            FeatureFlags flags = 0;
            // FLIP takes two parameters: index 0 is the horizontal flip and index 1 the vertical
            // flip, with 1 meaning on and 0 meaning off.
            Int32 numberOfParametersSupplied = 2;
            Single[] parameters = new Single[numberOfParametersSupplied];

            // Reads both flip values first, so writing index 0 leaves the vertical flip as the
            // camera had it.
            Api.GetFeature(cam.hCamera, feature, ref flags, ref numberOfParametersSupplied, parameters);

            if (FlipHorizontal.IsChecked == true)
            {
                parameters[0] = 1;
                // The preview keeps its own flip state so overlays can be positioned for the
                // flipped image.
                cam.preview.FlippedHorizontal = true;
            }
            else
            {
                parameters[0] = 0;
                cam.preview.FlippedHorizontal = false;
            }

            // Asks the camera wrapper for FLIP's capabilities, to decide whether the stream must
            // pause during the write.
            CameraFeature camFeature = cam.GetFeature2((int)Feature.FLIP);

            // The stream is paused through SetStreamState only when FLIP cannot be changed while
            // streaming and a stream is running.
            if ((!camFeature.IsSettableWhileStreaming) && (cam.bIsStream))
            {
                Api.SetStreamState(cam.hCamera, StreamState.STOP);
            }

            Api.SetFeature(cam.hCamera, feature, flags, numberOfParametersSupplied, parameters);

            if ((!camFeature.IsSettableWhileStreaming) && (cam.bIsStream))
            {
                Api.SetStreamState(cam.hCamera, StreamState.START);
            }
            
            // After the camera flips, the format, the flipped-or-rotated state and every preview
            // overlay are refreshed, so measurements, annotations, the ROI box and the crosshair
            // follow the new orientation.
            cam.UpdateFormat();
            cam.IsFlippedOrRotated = CheckIfFlippedOrRotated();
            cam.preview.RedrawMeasurements();
            cam.preview.UpdateAnnotationPositions();
            // The ROI box is removed and then redrawn, rather than moved, so it is rebuilt for the
            // new orientation.
            cam.preview.RemoveRoiBox();
            cam.preview.RedrawRoiBox(true);
            cam.preview.RoiRadioClicked();
            cam.crosshairSpecs.UpdateCrosshairSpecs(cam);

            // The Effects panel's bitmap is regenerated so it reflects the flipped image.
            Effects efx = (cam.preview.controlsContainer.Effects.Content as Effects);
            efx.UpdateBitmap();
            cam.preview.RedrawMeasurements();
            // Saves the new flip state to the XML settings file.
            SaveCaptureControlSettings();
        }

         /// <summary>
         /// Runs the same steps as FlipHorizontal_Checked. IsChecked is re-read here, so on uncheck
         /// it writes 0 to index 0 and clears the preview's horizontal flag.
         /// </summary>
         private void FlipHorizontal_Unchecked(object sender, RoutedEventArgs e) 
        {
            Feature feature = Feature.FLIP;
            FeatureFlags flags = 0;
            Int32 numberOfParametersSupplied = 2;
            Single[] parameters = new Single[numberOfParametersSupplied];

            Api.GetFeature(cam.hCamera, feature, ref flags, ref numberOfParametersSupplied, parameters);

            if (FlipHorizontal.IsChecked == true)
            {
                parameters[0] = 1;
                cam.preview.FlippedHorizontal = true;
            }
            else
            {
                parameters[0] = 0;
                cam.preview.FlippedHorizontal = false;
            }

            CameraFeature camFeature = cam.GetFeature2((int)Feature.FLIP);

            if ((!camFeature.IsSettableWhileStreaming) && (cam.bIsStream))
            {
                Api.SetStreamState(cam.hCamera, StreamState.STOP);
            }

            Api.SetFeature(cam.hCamera, feature, flags, numberOfParametersSupplied, parameters);

            if ((!camFeature.IsSettableWhileStreaming) && (cam.bIsStream))
            {
                Api.SetStreamState(cam.hCamera, StreamState.START);
            }
            
            cam.UpdateFormat();
            cam.IsFlippedOrRotated = CheckIfFlippedOrRotated();
            cam.preview.RedrawMeasurements();
            cam.preview.UpdateAnnotationPositions();
            cam.preview.RemoveRoiBox();
            cam.preview.RedrawRoiBox(true);
            cam.preview.RoiRadioClicked();
            cam.crosshairSpecs.UpdateCrosshairSpecs(cam);

            Effects efx = (cam.preview.controlsContainer.Effects.Content as Effects);
            efx.UpdateBitmap();
            cam.preview.RedrawMeasurements();
            SaveCaptureControlSettings();
        }

        /// <summary>
        /// Same sequence as the horizontal handlers, but it writes index 1 of the FLIP parameters
        /// and the preview's vertical flag, keeping index 0 as read.
        /// </summary>
        private void FlipVertical_Checked(object sender, RoutedEventArgs e) 
        {
            Feature feature = Feature.FLIP;
            FeatureFlags flags = 0;
            Int32 numberOfParametersSupplied = 2;
            Single[] parameters = new Single[numberOfParametersSupplied];

            Api.GetFeature(cam.hCamera, feature, ref flags, ref numberOfParametersSupplied, parameters);

            if (FlipVertical.IsChecked == true)
            {
                parameters[1] = 1;
                cam.preview.FlippedVertical = true;
            }
            else
            {
                parameters[1] = 0;
                cam.preview.FlippedVertical = false;
            }

            CameraFeature camFeature = cam.GetFeature2((int)Feature.FLIP);

            if ((!camFeature.IsSettableWhileStreaming) && (cam.bIsStream))
            {
                Api.SetStreamState(cam.hCamera, StreamState.STOP);
            }

            Api.SetFeature(cam.hCamera, feature, flags, numberOfParametersSupplied, parameters);

            if ((!camFeature.IsSettableWhileStreaming) && (cam.bIsStream))
            {
                Api.SetStreamState(cam.hCamera, StreamState.START);
            }

            // Here IsFlippedOrRotated is computed before UpdateFormat, the reverse of the order in
            // the horizontal handlers.
            cam.IsFlippedOrRotated = CheckIfFlippedOrRotated();
            cam.UpdateFormat();
            cam.preview.RedrawMeasurements();
            cam.preview.UpdateAnnotationPositions();
            cam.preview.RemoveRoiBox();
            cam.preview.RedrawRoiBox(true);
            cam.preview.RoiRadioClicked();
            cam.crosshairSpecs.UpdateCrosshairSpecs(cam);
            
            Effects efx = (cam.preview.controlsContainer.Effects.Content as Effects);
            efx.UpdateBitmap();
            cam.preview.RedrawMeasurements();
            SaveCaptureControlSettings();
        }

        /// <summary>
        /// Mirrors FlipVertical_Checked. Because it re-reads IsChecked, an uncheck writes 0 to
        /// index 1.
        /// </summary>
        private void FlipVertical_Unchecked(object sender, RoutedEventArgs e)
        {
            Feature feature = Feature.FLIP;
            FeatureFlags flags = 0;
            Int32 numberOfParametersSupplied = 2;
            Single[] parameters = new Single[numberOfParametersSupplied];

            Api.GetFeature(cam.hCamera, feature, ref flags, ref numberOfParametersSupplied, parameters);

            if (FlipVertical.IsChecked == true)
            {
                parameters[1] = 1;
                cam.preview.FlippedVertical = true;
            }
            else
            {
                parameters[1] = 0;
                cam.preview.FlippedVertical = false;
            }

            CameraFeature camFeature = cam.GetFeature2((int)Feature.FLIP);

            if ((!camFeature.IsSettableWhileStreaming) && (cam.bIsStream))
            {
                Api.SetStreamState(cam.hCamera, StreamState.STOP);
            }

            Api.SetFeature(cam.hCamera, feature, flags, numberOfParametersSupplied, parameters);

            if ((!camFeature.IsSettableWhileStreaming) && (cam.bIsStream))
            {
                Api.SetStreamState(cam.hCamera, StreamState.START);
            }

            cam.IsFlippedOrRotated = CheckIfFlippedOrRotated();
            cam.UpdateFormat();
            cam.preview.RedrawMeasurements();
            cam.preview.UpdateAnnotationPositions();
            cam.preview.RemoveRoiBox();
            cam.preview.RedrawRoiBox(true);
            cam.preview.RoiRadioClicked();
            cam.crosshairSpecs.UpdateCrosshairSpecs(cam);
            
            Effects efx = (cam.preview.controlsContainer.Effects.Content as Effects);
            efx.UpdateBitmap();

            cam.preview.RedrawMeasurements();
            SaveCaptureControlSettings();
        }

        // Handler for the bandwidth text box
        private void BandwidthValue_LostFocus(object sender, RoutedEventArgs e)
        {
            try
            {
                // If the text does not parse, the catch reapplies the slider's current value, so
                // the camera and the slider stay in step.
                float f = float.Parse((sender as TextBox).Text);
                UpdateSlBandwidth(f);
            }
            catch
            {
                UpdateSlBandwidth((float)slBandwidth.Value);
            }
        }

        // PTP on
        private void ptpOn_Click(object sender, RoutedEventArgs e) 
        {
            // PTP is read and written with four parameters. Only index 0 is changed, and the other
            // three go back as the camera reported them.
            Feature feature = Feature.PTP;
            FeatureFlags flag = 0;
            Int32 noParameters = 4;
            float[] parameters = new float[noParameters];
            Api.GetFeature(cam.hCamera, feature, ref flag, ref noParameters, parameters);

            // The mode value is 2 when slaveOnly is checked and 1 otherwise, so switching PTP on
            // respects the slave-only box.
            if (slaveOnly.IsChecked == true)
                parameters[0] = 2;
            else
                parameters[0] = 1;

            Api.SetFeature(cam.hCamera, feature, flag, noParameters, parameters);
        }

        //PTP slave only	
        private void slaveOnly_Click(object sender, RoutedEventArgs e) 
        {
            Feature feature = Feature.PTP;
            FeatureFlags flag = 0;
            Int32 noParameters = 4;
            float[] p = new float[noParameters];

            Api.GetFeature(cam.hCamera, feature, ref flag, ref noParameters, p);

            // Changing the slave-only box rewrites index 0 to 2 when checked or 1 when cleared,
            // with the other PTP parameters kept as read.
            if ((sender as CheckBox).IsChecked == true)
            {
                p[0] = 2;
                Api.SetFeature(cam.hCamera, feature, flag, noParameters, p);
            }
            else
            {
                p[0] = 1;
                Api.SetFeature(cam.hCamera, feature, flag, noParameters, p); 
            }
            
        }

        //packet
        //--------------------------------------------
        private void TextBox_KeyDown(object sender, KeyEventArgs e) 
        {	
            // The packet size is committed only on Return. Other keys just edit the text.
            if(e.Key == Key.Return)
            {
                Feature feature = Feature.MAX_PACKET_SIZE;
                FeatureFlags flags = 0;
                int numParams = 1;
                float[] parameters = new float[1];
                Api.GetFeature(cam.hCamera, feature, ref flags, ref numParams, parameters);

                // Any user-entered packet size forces manual mode, replacing a previous automatic
                // or one-push setting.
                flags = FeatureFlags.MANUAL;

                float delayInMs = 0.0f;
                // Text that does not parse leaves the camera untouched, and the box is then reset
                // to the camera's current value below.
                if (float.TryParse((sender as TextBox).Text, out delayInMs))
                {

                    parameters[0] = delayInMs;
                    // The stream is stopped around the packet-size write when cam.bIsStream
                    // reports it running.
                    if (cam.bIsStream == true)
                    {

                        Api.SetStreamState(cam.hCamera, StreamState.STOP);
                    }
                    Api.SetFeature(cam.hCamera, Feature.MAX_PACKET_SIZE, flags, numParams, parameters);
                    if (cam.bIsStream == true)
                    {

                        Api.SetStreamState(cam.hCamera, StreamState.START);
                    }
                }

                // Shows what the camera actually holds. For example, typing "abc" makes no change
                // and the box reverts to the current size.
                Api.GetFeature(cam.hCamera, Feature.MAX_PACKET_SIZE, ref flags, ref numParams, parameters);

                (sender as TextBox).Text = parameters[0].ToString();
            }
        }

        /// <summary>
        /// Applies the same commit as TextBox_KeyDown when the packet-size box loses focus.
        /// </summary>
        private void packetTextBox_LostFocus(object sender, RoutedEventArgs e) 
        {
            Feature feature = Feature.MAX_PACKET_SIZE;
            FeatureFlags flags = 0;
            int nParam = 1;
            float[] parameters = new float[nParam];
            float delayInMs = 0.0f;
            Api.GetFeature(cam.hCamera, feature, ref flags, ref nParam, parameters);

            flags = FeatureFlags.MANUAL;

            if (float.TryParse((sender as TextBox).Text, out delayInMs))
            {
                parameters[0] = delayInMs;
                if (cam.bIsStream == true)
                {

                    Api.SetStreamState(cam.hCamera, StreamState.STOP);
                }
                Api.SetFeature(cam.hCamera, Feature.MAX_PACKET_SIZE, flags, nParam, parameters);
                if (cam.bIsStream == true)
                {

                    Api.SetStreamState(cam.hCamera, StreamState.START);
                }
            }

            Api.GetFeature(cam.hCamera, feature, ref flags, ref nParam, parameters);

            (sender as TextBox).Text = parameters[0].ToString();
        }

        /// <summary>
        /// ONEPUSH asks the camera to pick the packet size itself. The value sent along is the one
        /// just read back.
        /// </summary>
        private void packetAuto_Click(object sender, RoutedEventArgs e) 
        {
            Feature feature = Feature.MAX_PACKET_SIZE;
            FeatureFlags flags = 0;
            int nParam = 1;
            float[] parameters = new float[nParam];
            Api.GetFeature(cam.hCamera, feature, ref flags, ref nParam, parameters);
            flags = FeatureFlags.ONEPUSH;
            if (cam.bIsStream == true)
            {
                Api.SetStreamState(cam.hCamera, StreamState.STOP);
            }
            Api.SetFeature(cam.hCamera, Feature.MAX_PACKET_SIZE, flags, nParam, parameters);
            if (cam.bIsStream == true)
            {
                Api.SetStreamState(cam.hCamera, StreamState.START);
            }
            // Reads back the size the camera chose and shows it in the packet text box.
            Api.GetFeature(cam.hCamera, feature, ref flags, ref nParam, parameters);
            packetTextBox.Text = parameters[0].ToString();
        }

        // Handle the focus leaving the ledController TextBox
        private void ledTextBox_LostFocus(object sender, RoutedEventArgs e) 
        {
            // Leaving the LED box applies its value through handleLedKeyDown, the same path that
            // takes the text box and slider.
            handleLedKeyDown(ledTextBox, ledSlider);
        }

        // Handle changing the ledController Controller being used
        private void ledControllerSelector_SelectionChanged(object sender, SelectionChangedEventArgs e) 
        {
            // The as-cast yields null when the selected item is not a LedController, and
            // SelectLedController receives that null.
            SelectLedController(ledControllerSelector.SelectedItem as LedController);

        }

        private void Button_Click(object sender, RoutedEventArgs e) 
        {
            UpdateLedStats();
        }

        /// <summary>
        /// Reads the LIGHTING feature's four values. Indices 1 to 3 are shown in the current,
        /// voltage and temperature boxes, and index 0 is not displayed.
        /// </summary>
        public void UpdateLedStats() 
        {
            FeatureFlags flags = 0;
            float[] prms = new float[4];

            cam.GetFeatureFromCamera(Feature.LIGHTING, ref flags, ref prms);
            LedCurrent.Text = prms[1].ToString();
            LedVoltage.Text = prms[2].ToString();
            LedTemptature.Text = prms[3].ToString();
        }

        //led on/off 
        //--------------------------------------------
        private void LedOnOffCheckbox_Checked(object sender, RoutedEventArgs e) 
        {
            FeatureFlags flags = 0;
            float[] prms = new float[4];

            // The current lighting parameters are read so they are resent unchanged when only the
            // flag switches to manual.
            cam.GetFeatureFromCamera(Feature.LIGHTING, ref flags, ref prms);
            cam.SetFlags(Feature.LIGHTING, prms, FeatureFlags.MANUAL);
            ledSlider.IsEnabled = true;
            ledTextBox.IsEnabled = true;
            // The LED controls can be edited only while lighting is in manual mode.
            LedControllerSpecs.IsEnabled = true;
        }

        private void LedOnOffCheckbox_Unchecked(object sender, RoutedEventArgs e) 
        {
            FeatureFlags flags = 0;
            float[] prms = new float[4];

            // Lighting is switched off with its parameters kept as read, so turning it back on
            // reuses them.
            cam.GetFeatureFromCamera(Feature.LIGHTING, ref flags, ref prms);
            cam.SetFlags(Feature.LIGHTING, prms, FeatureFlags.OFF);
            ledSlider.IsEnabled = false;
            ledTextBox.IsEnabled = false;
            // The LED controls are disabled while lighting is off.
            LedControllerSpecs.IsEnabled = false;
        }
    }
}
