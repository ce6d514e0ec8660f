/*
 * Builds the capture settings for a camera video: output name, container type, folder, frame count
 * or record time, decimation, playback frame rate and bit rate. The camera's actual frame rate (or
 * its configured frame rate when the actual reads zero) and its image size drive the derived
 * values: the bit-rate slider range, playback and record times, the estimated file size and a slow
 * or fast motion hint. Edits to fields trigger handlers that recompute these through UpdateLabels
 * and write every field to an XML file named by the camera's serial number. The constructor reads
 * that file once, before the Loaded handler refreshes the frame rate and the bit rate.
 */
using System;
using System.Windows.Controls;

using System.Windows.Markup;
using System.Management;
using System.Security.Principal; // gets windows user
using System.IO;
using System.Windows.Input;
using System.Text.RegularExpressions;
using System.Windows;
using System.Xml;
using System.Xml.Linq;
using PixeLINK;


namespace GarviRia.Views
{
	public partial class CaptureVideo : UserControl, IComponentConnector
	{
		/// <summary>
		/// Compression ratios divide the raw bits per second of the stream: 2000 sets the slider
		/// minimum, 10 sets its maximum and 100 sets the default target.
		/// </summary>
		private float COMPRESSION_LOW_QUALITY = 2000;
		private float COMPRESSION_HIGH_QUALITY = 10;
		private float COMPRESSION_TARGET = 100;

		/// <summary>
		/// Floor and ceiling are in bits per second and are applied before conversion to Mbps.
		/// </summary>
		private float BITRATE_FLOOR = 10000;
		private float BITRATE_CEILING = 50000000;


        /// <summary>
        /// Set to true once the constructor has loaded the settings file.
        /// </summary>
        private bool xmlLoaded = false;
        private int counter;

        /// <summary>
        /// Supplies the frame rate, the image size and the serial number used in the settings file
        /// name.
        /// </summary>
        private CameraContainer cam;
        public CaptureVideo(CameraContainer cam)
		{
			InitializeComponent();

            // Index 0 makes AVI the default until saved settings replace it.
            System.Collections.Generic.List<string> datasource = new System.Collections.Generic.List<string>();
            datasource.Add("AVI");
            datasource.Add("MP4");
            this.TypeComboBox.ItemsSource = datasource;
            this.TypeComboBox.SelectedIndex = 0;

            string UserName = System.Security.Principal.WindowsIdentity.GetCurrent().Name;
            string[] Domain = UserName.Split('\\');
            // The default output folder is the user's Videos folder, which loaded settings may
            // overwrite.
            this.capLocVideo.Text = Environment.GetFolderPath(Environment.SpecialFolder.MyVideos);

            this.cam = cam;

			// Loaded fires after the constructor, so its handler sees values already read from the
			// settings file.
			this.Loaded += new System.Windows.RoutedEventHandler(this.CaputeVideo_Loaded);

			// Set the transmit area to match the camera's current bit rate and frame rate
			UpdateBitrateSlider(true);


            // first time the Capture Video control is loaded to create the settings xml as a holder for saved info.  
            // When the camera is changed this will only change the value of the existing  control
            if (!xmlLoaded)
            {
                // CreateDirectory does nothing if the folder exists and ensures that later saves
                // have a target directory.
                string tempLocation = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\" + "PixeLINK" + "\\" + "UiSettings";
                System.IO.Directory.CreateDirectory(tempLocation);

                // One file per serial number keeps settings separate for each camera.
                this.xmlFileName = tempLocation + "\\" + "captureVideoSettings" + cam.SerialNumber.ToString() + ".xml";

                // xmlFileName must be assigned before this call, because the load reads from it.
                LoadCaptureVideoSettings();
                xmlLoaded = true;
            }

        }

        /** Update the min/max of possible bit rates, and set the value of the slider. */
        public void UpdateBitrateSlider(bool setToTarget = false)
		{
			// Example: a frame of 1,000,000 bytes at 30 fps is 240,000,000 bits/s, which gives a
			// minimum of 0.12 Mbps, a maximum of 24 Mbps and a target of 2.4 Mbps; an unparsable
			// frame-rate text leaves the slider untouched.
			try
			{
				// Bit rate should be (bits/sec) = (frames/sec) * (width*height bits/frame) / (compression ratio) 
				float fps = float.Parse(this.FramesPerSecond.Text);
				double frameSize = cam.ImageSizeInBytes();

				// Lowest bit rate
				double minBitRate = Math.Max((frameSize * fps * 8.0) / COMPRESSION_LOW_QUALITY, this.BITRATE_FLOOR);
				minBitRate = minBitRate / 1000.0 / 1000.0; // Convert to Mbps
				double maxBitRate = Math.Min((frameSize * fps * 8.0) / COMPRESSION_HIGH_QUALITY, this.BITRATE_CEILING);
				maxBitRate = maxBitRate / 1000.0 / 1000.0; // Convert to Mbps

				// The slider coerces its Value into this range, so a value set later is clamped to
				// these bounds.
				this.BitRateSlider.Minimum = Math.Round(minBitRate, 3);
                this.BitRateSlider.Maximum = Math.Round(maxBitRate, 3);

				this.MinLabel.Content = this.BitRateSlider.Minimum;
				this.MaxLabel.Content = this.BitRateSlider.Maximum;

				if (setToTarget)
				{
					// The target is clamped only to the floor and ceiling; the slider's range
					// coercion keeps it between the computed bounds.
					double targetBitRate = (frameSize * fps * 8.0) / COMPRESSION_TARGET;
					targetBitRate = Math.Min(Math.Max(targetBitRate, this.BITRATE_FLOOR), this.BITRATE_CEILING);
					targetBitRate = targetBitRate / 1000.0 / 1000.0; // Convert to Mbps
					this.BitRateSlider.Value = targetBitRate;
                }

                // Setting the slider value has already rewritten BitrateTextbox through
                // ValueChanged, so the file-size estimate read here uses the new rate.
                UpdateLabels();
			}
			catch
			{
				// do nothing
			}
		}

		/** Match the capture frame rate to the camera feature */
		public void UpdateFrameRateTextbox()
		{
			// When ACTUAL_FRAME_RATE reads zero, the configured FRAME_RATE is used, as in the
			// other camera reads in this class.
			if (this.MatchCaptureCheckbox.IsChecked == true)
			{
				FeatureFlags flags = 0;
				float[] values = new float[1];
				this.cam.GetFeatureFromCamera(Feature.ACTUAL_FRAME_RATE, ref flags, ref values);
				if (values[0] == 0)
				{
					this.cam.GetFeatureFromCamera(PixeLINK.Feature.FRAME_RATE, ref flags, ref values);
				}

				this.FramesPerSecond.Text = values[0].ToString();
			}
		}

		/** Update the playback info label of whether the video will appear fast or slow, based on the decimation factor and camera frame rate */
		public void UpdatePlaybackInfo()
		{
			try
			{
				FeatureFlags flags = 0;
				float[] values = new float[1];
				this.cam.GetFeatureFromCamera(Feature.ACTUAL_FRAME_RATE, ref flags, ref values);
				if (values[0] == 0)
				{
					this.cam.GetFeatureFromCamera(PixeLINK.Feature.FRAME_RATE, ref flags, ref values);
				}
				float camera_FPS = values[0];

				// Speed is the playback fps times the decimation, divided by the camera fps: 30 ×
				// 2 / 60 = 1.0 shows no hint, while 30 × 1 / 60 = 0.5 shows slow motion.
				float playbackSpeed = (float.Parse(this.FramesPerSecond.Text) * float.Parse(this.DecimationFactor.Text)) / camera_FPS;

				// A ±5% band around 1.0 counts as normal speed.
				if (playbackSpeed < 0.95)
				{
					this.PlaybackInfo.Content = "Video will appear as SLOW motion";
				}
				else if (playbackSpeed > 1.05)
				{
					this.PlaybackInfo.Content = "Video will appear as FAST motion";
				}
				else
				{
					this.PlaybackInfo.Content = "";
				}
			}
            catch
            {
				// A parse failure clears the hint instead of leaving a stale message.
				this.PlaybackInfo.Content = "";
			}

            // This runs outside the try, so the labels refresh even when the hint could not be
            // computed.
            UpdateLabels();


        }


        private void CaputeVideo_Loaded(object sender, System.Windows.RoutedEventArgs e)
		{
			// Check the current frame rate only if the textbox isn't enabled
			if (!this.FramesPerSecond.IsEnabled)
			{
				FeatureFlags flags = 0;
				float[] values = new float[1];
				this.cam.GetFeatureFromCamera(Feature.ACTUAL_FRAME_RATE, ref flags, ref values);
				if (values[0] == 0)
				{
					this.cam.GetFeatureFromCamera(PixeLINK.Feature.FRAME_RATE, ref flags, ref values);
				}

				this.FramesPerSecond.Text = values[0].ToString();
			}

			// Update the bit rate slider to match the current frame rate
			if (this.AutoBitRate.IsChecked == true || (!this.loadedOnce && !File.Exists(this.xmlFileName)))
			{
				UpdateBitrateSlider(true);
			}
			else
            {
				UpdateBitrateSlider(false);
			}

			// After the first load, a missing settings file no longer forces the target bit rate.
			this.loadedOnce = true;

            UpdateToolTips();
        }

		private void Browse_Click(object sender, RoutedEventArgs e)
		{
			Window window = Window.GetWindow(this);
			// The using block disposes the WinForms dialog; cancelling leaves the current folder
			// unchanged.
			using (System.Windows.Forms.FolderBrowserDialog folderDialog = new System.Windows.Forms.FolderBrowserDialog())
			{
				folderDialog.Description = "Please select a folder.";

				if (folderDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
				{
					this.capLocVideo.Text = folderDialog.SelectedPath;
				}
			}
		}


		/** Match the frame rate to the hardware value if this is changed */
		private void MatchCaptureCheckbox_Click(object sender, RoutedEventArgs e)
		{
			// When this is checked, we don't let users change the FPS
			this.FramesPerSecond.IsEnabled = this.MatchCaptureCheckbox.IsChecked != true;

			// The camera frame rate is copied in only when the box has just been locked.
			if (!this.FramesPerSecond.IsEnabled)
			{
				FeatureFlags flags = 0;
				float[] values = new float[1];
				this.cam.GetFeatureFromCamera(Feature.ACTUAL_FRAME_RATE, ref flags, ref values);
				if (values[0] == 0)
				{
					this.cam.GetFeatureFromCamera(PixeLINK.Feature.FRAME_RATE, ref flags, ref values);
				}

				this.FramesPerSecond.Text = values[0].ToString();
			}

			UpdatePlaybackInfo();
		}

		// when frames per second is changed, update the labels and save the settings
		private void FramesPerSecond_LostFocus(object sender, RoutedEventArgs e)
		{
            // The labels are recomputed with the new playback rate before all fields are written
            // to disk.
            UpdateLabels();
            SaveCaptureVideoSettings();
        }


		private void FramesPerSecond_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
		{
			// Return or Tab commits the value and refreshes the speed hint and labels.
			if (e.Key == System.Windows.Input.Key.Return || e.Key == System.Windows.Input.Key.Tab)
			{
				UpdatePlaybackInfo();
			}
			// Marking Space handled keeps spaces out of the numeric box.
			if (e.Key == Key.Space)
            {
                e.Handled = true;
            }
        }

		private void DecimationFactor_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
		{
			if (e.Key == System.Windows.Input.Key.Return || e.Key == System.Windows.Input.Key.Tab)
			{
				UpdatePlaybackInfo();
			}
            if (e.Key == Key.Space)
            {
                e.Handled = true;
            }
        }


		private void BitRateSlider_ValueChanged(object sender, RoutedPropertyChangedEventArgs<double> e)
		{
			// The textbox shows Mbps to three decimals, and playbackBitRate shows bits per second,
			// so 2.4 becomes 2400000.
			this.BitrateTextbox.Text = Math.Round(this.BitRateSlider.Value, 3).ToString();
            this.playbackBitRate.Text = (this.BitRateSlider.Value * 1000 *1000).ToString();
		}

		private void BitrateTextbox_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.Key == System.Windows.Input.Key.Return || e.Key == System.Windows.Input.Key.Tab)
			{
				try
				{
					// The slider clamps the typed Mbps into its range, and ValueChanged then
					// rewrites the textbox with the clamped value.
					this.BitRateSlider.Value = double.Parse(this.BitrateTextbox.Text);

                    UpdateLabels();
                }
                catch
                {
					// Unparsable text resets the slider to the computed target.
					UpdateBitrateSlider(true);
				}
			}
            if (e.Key == Key.Space)
            {
                e.Handled = true;
            }
        }

		private void AutoBitRate_Click(object sender, RoutedEventArgs e)
		{
			// In auto mode both bit-rate inputs are locked and follow the computed target.
			if (this.AutoBitRate.IsChecked == true)
			{
				this.BitrateTextbox.IsEnabled = false;
				this.BitRateSlider.IsEnabled = false;

				UpdateBitrateSlider(true);
			}
			else
			{
				this.BitrateTextbox.IsEnabled = true;
				this.BitRateSlider.IsEnabled = true;
			}
		}

        private void UpdateLabels()
        {
            FeatureFlags flags = 0;
            float[] values = new float[1];
            this.cam.GetFeatureFromCamera(Feature.ACTUAL_FRAME_RATE, ref flags, ref values);
            if (values[0] == 0)
            {
                this.cam.GetFeatureFromCamera(PixeLINK.Feature.FRAME_RATE, ref flags, ref values);
            }

            try
            {
                // Seconds playback
                float playbackTime = float.Parse(this.numFrames.Text) / 1.0f / float.Parse(this.FramesPerSecond.Text);
                this.PlaybackTimeDisplay.Content = (Math.Round(playbackTime, 1)).ToString() + " seconds";

                // Seconds recording
                float recordingTimeActual = float.Parse(this.numFrames.Text) * float.Parse(this.DecimationFactor.Text) / values[0];
                this.RecordTimeDisplay.Text = (Math.Round(recordingTimeActual, 1)).ToString();

                // Megabytes
                float fileSize = playbackTime * float.Parse(this.BitrateTextbox.Text) / 8;
                this.EstimatedFileSize.Content = (Math.Round(fileSize, 1)).ToString() + "MB";
            }
            catch
            {
                // do nothing
            }
        }
        private void numFrames_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
		{
			if (e.Key == System.Windows.Input.Key.Return || e.Key == System.Windows.Input.Key.Tab)
			{
                UpdateLabels();
            }
            if (e.Key == Key.Space)
            {
                e.Handled = true;
            }
        }

        private void numFrames_LostFocus(object sender, RoutedEventArgs e)
        {
            UpdateLabels();
            SaveCaptureVideoSettings();
        }

        private void BitRateSlider_MouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            UpdateLabels();
        }

        // allow only numbers to be entered into box
        private void NumberValidationTextBox(object sender, TextCompositionEventArgs e)
		{
			// Any composed text containing a non-digit is rejected, so decimal points and minus
			// signs cannot be typed into boxes that use this handler.
			Regex regex = new Regex("[^0-9]+");
			e.Handled = regex.IsMatch(e.Text);
		}

		// this handles keyboard input
		private void RecordTimeDisplay_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.Key == Key.Return)
			{
				enterRecordTime();
			}
		}


		private void RecordTimeDisplay_PreviewKeyDown_1(object sender, KeyEventArgs e)
		{
			if (e.Key == Key.Space)
			{
				e.Handled = true;
			}
		}

		private void numFrames_TextChanged(object sender, System.Windows.Controls.TextChangedEventArgs e)
		{
			try
			{
				// turn off recordtimedisplay callback so copying number of frames doesnt go thru same route.
				this.RecordTimeDisplay.TextChanged -= new TextChangedEventHandler(RecordTimeDisplay_TextChanged);

                UpdateLabels();

				this.RecordTimeDisplay.TextChanged += new TextChangedEventHandler(RecordTimeDisplay_TextChanged);

			}
			catch
			{
				//do nothing
			}
		}

		private void DecimationFactor_TextChanged(object sender, TextChangedEventArgs e)
		{
			try
			{
				UpdatePlaybackInfo();
			}
			catch
			{
				//do nothing
			}

		}

		private void DecimationFactor_LostFocus(object sender, RoutedEventArgs e)
		{
			// Empty or zero decimation becomes 1, keeping the divisor in enterRecordTime nonzero.
			if (this.DecimationFactor.Text == string.Empty || this.DecimationFactor.Text == "0")
			{
				this.DecimationFactor.Text = "1";
			}
			try
			{
				UpdatePlaybackInfo();
			}
			catch
			{
				//do nothing
			}
			// The corrected value is saved, not the empty or zero entry.
			SaveCaptureVideoSettings();
		}

		private void RecordTimeDisplay_TextChanged(object sender, System.Windows.Controls.TextChangedEventArgs e)
		{
		}

		// if the textbox loses focus, update the number of frames from the record time
		private void RecordTimeDisplay_LostFocus(object sender, RoutedEventArgs e)
		{
			// The frame count is recomputed from the typed seconds before saving, so both values
			// are written consistently.
			enterRecordTime();
			SaveCaptureVideoSettings();
		}

		private void enterRecordTime()
		{
			try
			{
				FeatureFlags flags = 0;
				float[] values = new float[1];
				this.cam.GetFeatureFromCamera(Feature.ACTUAL_FRAME_RATE, ref flags, ref values);
				if (values[0] == 0)
				{
					this.cam.GetFeatureFromCamera(PixeLINK.Feature.FRAME_RATE, ref flags, ref values);
				}

				// Frames are the seconds times the camera fps divided by the decimation, rounded,
				// so 10 s × 60 / 2 gives 300.
				float newNumFrames = float.Parse(this.RecordTimeDisplay.Text) * values[0] / float.Parse(this.DecimationFactor.Text);
				this.numFrames.Text = Math.Round(newNumFrames).ToString();

                // The record time is recomputed from the rounded frame count, so the displayed
                // seconds can shift slightly from what was typed.
                UpdateLabels();

            }
            catch
			{
				//do nothing
			}
		}


		/** Assign tooltips to UI components */
		public void UpdateToolTips()
		{
			ToolTipController.SetToolTip(this.DisplayCaptured, "After the video is captured it will be opened in your operating system's default video viewing application");
			ToolTipController.SetToolTip(this.IncrementFileName, "After the video is captured a number will be appended to its name to ensure it has a unique file name");
			ToolTipController.SetToolTip(this.numFrames, "Set the number of frames the video will capture");
			ToolTipController.SetToolTip(this.RecordTimeDisplay, "Set the number of seconds the video will capture for");
			ToolTipController.SetToolTip(this.DecimationFactor, "Reduces the captured videos frame rate by a factor of this ammount");
			ToolTipController.SetToolTip(this.FramesPerSecond, "Sets the playback frame rate of the captured video");
			ToolTipController.SetToolTip(this.MatchCaptureCheckbox, "Sets the playback frame rate of the captured video to match the cameras frame rate");
			ToolTipController.SetToolTip(this.BitRateGrid, "Sets the number of Megabits per second of the captured video");
		}

        public void SaveCaptureVideoSettings()
        {
            try
            {
                // Every call rewrites the whole file as attributes on a single root element.
                XDocument doc = new XDocument();

                // A null SelectedValue or null checkbox state throws here and is swallowed by the
                // catch, so nothing is written.
                XElement root = new XElement("GarviRiaSettings",
                    new XAttribute("VideoName", this.VideoName.Text),
                    new XAttribute("TypeComboBox", this.TypeComboBox.SelectedValue.ToString()),
                    new XAttribute("capLoc", this.capLocVideo.Text),
                    new XAttribute("DisplayCaptured", this.DisplayCaptured.IsChecked.Value.ToString()),
                    new XAttribute("IncrementFileName", this.IncrementFileName.IsChecked.Value.ToString()),
                    new XAttribute("numFrames", this.numFrames.Text),
                    new XAttribute("RecordTimeDisplay", this.RecordTimeDisplay.Text),
                    new XAttribute("DecimationFactor", this.DecimationFactor.Text),
                    new XAttribute("FramesPerSecond", this.FramesPerSecond.Text),
                    new XAttribute("MatchCaptureCheckbox", this.MatchCaptureCheckbox.IsChecked.Value.ToString()),
                    new XAttribute("AutoBitRate", this.AutoBitRate.IsChecked.Value.ToString()),
                    new XAttribute("BitRateSlider", this.BitRateSlider.Value.ToString()),
                    new XAttribute("BitrateTextbox", this.numFrames.Text)

                );

                doc.Add(root);

                // Save
                doc.Save(this.xmlFileName);
            }
            catch
            {
                // do nothing
            }

        }

        /* Load configuration data from settings file */
        private void LoadCaptureVideoSettings()
        {
            // load Capture Settings

            if(!File.Exists(this.xmlFileName))
            {
                // Without a file, the constructor defaults stay in place.
                return;
            }

            // Attributes are applied in order, so a missing attribute or a bad boolean stops the
            // load partway, leaving earlier fields set and later ones at their defaults.
            try
            {
                XmlDocument doc = new XmlDocument();

                // open the file.
                doc.Load(this.xmlFileName);
                XmlElement root = doc.DocumentElement;

                // set the values from the file
                this.VideoName.Text = root.Attributes["VideoName"].Value;

                // The saved string matches one of the "AVI" or "MP4" items directly.
                this.TypeComboBox.SelectedValue = root.Attributes["TypeComboBox"].Value;

                this.capLocVideo.Text = root.Attributes["capLoc"].Value;
                this.DisplayCaptured.IsChecked = Boolean.Parse(root.Attributes["DisplayCaptured"].Value);
                this.IncrementFileName.IsChecked = Boolean.Parse(root.Attributes["IncrementFileName"].Value);

                this.numFrames.Text = root.Attributes["numFrames"].Value;
                this.RecordTimeDisplay.Text = root.Attributes["RecordTimeDisplay"].Value;
                this.DecimationFactor.Text = root.Attributes["DecimationFactor"].Value;
                this.FramesPerSecond.Text = root.Attributes["FramesPerSecond"].Value;
                this.MatchCaptureCheckbox.IsChecked = Boolean.Parse(root.Attributes["MatchCaptureCheckbox"].Value);
                this.AutoBitRate.IsChecked = Boolean.Parse(root.Attributes["AutoBitRate"].Value);
                // The slider range was set in the constructor before this load, so the saved value
                // is clamped to that range.
                this.BitRateSlider.Value = Double.Parse(root.Attributes["BitRateSlider"].Value);
                this.numFrames.Text = root.Attributes["numFrames"].Value;

            }
            catch
            {
                Console.WriteLine("error in LoadCaptureImageSettings");
            }
        }


        private void Video_LostFocus(object sender, RoutedEventArgs e)
        {
            // Any focus loss on this handler's controls saves all settings.
            SaveCaptureVideoSettings();
        }


        /// <summary>
        /// This stays false until the first Loaded event and picks the first-time bit-rate branch
        /// there.
        /// </summary>
        private bool loadedOnce = false;
        /// <summary>
        /// The constructor assigns this path before the settings file is loaded or saved.
        /// </summary>
        private string xmlFileName;
    }
}
