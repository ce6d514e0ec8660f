/*
 * Restores camera settings onto one of the main window's cameras from one of three sources: a .pcc
 * file, the factory defaults, or a user memory channel. When the window loads, it lists camera
 * serial numbers and preselects the camera whose name matches the first panel's caption. It also
 * lists the user memory channels from that camera's MEMORY_CHANNEL feature and proposes a settings
 * file path. Apply_Click loads from the chosen source, restarts streaming where it was running and
 * then refreshes the settings panel, trigger panel, ROI dropdown and flip checkboxes. The Checked
 * handlers keep the three source checkboxes mutually exclusive.
 */
using PixeLINK;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for LoadSettings.xaml
    /// </summary>
    public partial class LoadSettings : System.Windows.Window
    {
        /// <summary>
        /// Channel number left out of the user-memory list. It is a local int, separate from the
        /// MemoryChannel enum member used for the factory load.
        /// </summary>
        int FACTORY_DEFAULTS_MEMORY_CHANNEL = 0;
        MainWindow main;
        System.Threading.Thread resetMouseThread;

        public LoadSettings(MainWindow main)
        {
            InitializeComponent();
            this.main = main;
            this.Loaded += LoadSettings_Loaded;
            // Factory defaults starts as the selected source.
            UseFactory.IsChecked = true;
        }

        private void LoadSettings_Loaded(object sender, RoutedEventArgs e)
        {
            var serials = new List<string>();
            // With no cameras, every control that would act on one is disabled and both lists stay
            // empty. Returning here matters because later steps index main.cams[0].
            if (main.cams.Count == 0)
            {
                groupBox1.IsEnabled = false;
                groupBox2.IsEnabled = false;
                Apply.IsEnabled = false;
                UseFactory.IsEnabled = false;
                return;
            }
            else
            {
                groupBox1.IsEnabled = true;
                groupBox2.IsEnabled = true;
                Apply.IsEnabled = true;
                UseFactory.IsEnabled = true;
            }
            // Serials are added in main.cams order, so index 0 in the dropdown matches the default
            // camToLoad.
            foreach(CameraContainer cam in main.cams)
            {
                serials.Add(cam.SerialNumber);
            }
            CamComboBox.ItemsSource = serials;
            CamComboBox.SelectedIndex = 0;
            var camToLoad = main.cams[0];
            try
            {
                // This runs only with several cameras and at least one panel. If more than one
                // camera's CameraName equals the first panel's caption, the last one wins. Any
                // exception is swallowed and camToLoad stays the first camera.
                if (main.cams.Count > 1 && main.panels.Count > 0)
                {
                    foreach(CameraContainer cam in main.cams)
                    {
                        if (main.panels[0].ActualCaption == cam.CameraName)
                        {
                            camToLoad = cam;
                            CamComboBox.SelectedValue = cam.SerialNumber;
                        }
                    }

                }
            }
            catch (Exception ex)  { }
            // The first parameter's minimum and maximum bound the channel list. For example, a
            // minimum of 0 and a maximum of 2 gives the channels 1 and 2, because 0 is skipped.
            var numchans = camToLoad.GetCameraFeature(Feature.MEMORY_CHANNEL);
            var s = new List<int>();
            for (int i = (int)numchans.parameters[0].MinimumValue; i <= (int)numchans.parameters[0].MaximumValue; i++)
            {
                if (i != FACTORY_DEFAULTS_MEMORY_CHANNEL)
                {
                    s.Add(i);
                }
            }
            UserSettings.ItemsSource = s;
            UserSettings.SelectedIndex = 0;
            SettingsLoc.Text = FindDefaultFile(camToLoad.SerialNumber);
        }

        /// <summary>
        /// Searches only the top level of the roaming application data folder for .pcc files whose
        /// full path contains the serial. It returns the first match, or else builds
        /// "&lt;folder&gt;\&lt;serial&gt;.pcc", which need not exist. The match is case-sensitive.
        /// </summary>
        string FindDefaultFile(string serial)
        {
            var p = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            var f = Directory.GetFiles(p, "*.pcc");
            var f2 = f.Where(s => s.Contains(serial));
            if (f2.Any())
            {
                return f.Where(s => s.Contains(serial)).FirstOrDefault();
            }
            return p + "\\" + serial + ".pcc";
        }

        private void button3_Click(object sender, RoutedEventArgs e)
        {

        }

        private void button8_Click(object sender, RoutedEventArgs e)
        {

        }

        private void Apply_Click(object sender, RoutedEventArgs e)
        {
            Mouse.OverrideCursor = Cursors.Wait;
            // Assumes the dropdown has a selection. SingleOrDefault gives null when no camera has
            // that serial and throws when two cameras share it.
            var selectedSerial = CamComboBox.SelectedValue.ToString();
            var selectedCam = main.cams.Where(c => c.SerialNumber == selectedSerial).SingleOrDefault();
            var triggerfeature = selectedCam.GetCameraFeature(Feature.TRIGGER);
            CameraContainer cam = main.cams.Where(c => c.SerialNumber == selectedSerial).SingleOrDefault();
            bool bStream = false;
            // Records whether streaming or the histogram was active, so that the memory-based
            // loads can restart the stream afterwards.
            if (cam.bIsStream || cam.bHistOn)
            {
                bStream = true;
            }
            // File branch: ConfigFile.Read does the load and the stream is never stopped. On
            // success or failure alike it restores the cursor, syncs the flip checkboxes and
            // returns early.
            if (LoadfromFile.IsChecked == true) //Load from File
            {
                var fileloc = SettingsLoc.Text;
                if (ConfigFile.Read(cam, fileloc,false))
                {
                    var convertedGains = new float[6];
                    int valCount = 6;
                    FeatureFlags flags = 0;
                    var ret = PixeLINK.Api.GetFeature(cam.hCamera, Feature.GPIO, ref flags, ref valCount, convertedGains);
                    ((Controls)cam.settings.settingsControls.Content).loadedOnce = false;//Force Update of settings
                    ((Controls)cam.settings.settingsControls.Content).LoadSettings();
                    ((TriggersandGPOS)cam.settings.PixelTriggers.Content).LoadSettings();
                    cam.preview.SetROIDropdown();
                    MessageBox.Show(String.Format("Camera Settings Loaded"), "Load Successful", MessageBoxButton.OK, MessageBoxImage.Information);
                    this.Close();
                }
                else
                {
                    MessageBox.Show(String.Format("Load Unsuccessful - Unable to find file"), "Load Failed", MessageBoxButton.OK, MessageBoxImage.Information);
                }
                Mouse.OverrideCursor = null;
                UpdateFlip(cam);
                return;
            }
            // Streaming is stopped before any load from camera memory. This also happens when no
            // source box is checked, in which case the stream is simply restarted below.
            cam.StopStream(false);
            if (UseFactory.IsChecked == true) //Load from Factory Default
            {
                // Factory branch. The stream is restarted before the result is checked, so the
                // preview resumes even when the load fails.
                var ret = PixeLINK.Api.LoadSettings(cam.hCamera, MemoryChannel.FACTORY_DEFAULTS_MEMORY_CHANNEL);
                if (bStream)
                {
                    cam.StartStream();
                }
                if (PixeLINK.Api.IsSuccess(ret)) 
                {
                    ((Controls)cam.settings.settingsControls.Content).LoadSettings();
                    ((TriggersandGPOS)cam.settings.PixelTriggers.Content).LoadSettings();

                    cam.preview.SetROIDropdown();
                    UpdateFlip(cam);
                    MessageBox.Show(String.Format("Camera Settings Loaded"), "Load Successful", MessageBoxButton.OK, MessageBoxImage.Information);
                    this.Close();
                }
                else
                {
                    MessageBox.Show(String.Format("Load Unsuccessful"), "Load Failed", MessageBoxButton.OK, MessageBoxImage.Information);
                }
                // Trigger mode is cleared after a factory load whether or not it succeeded.
                cam.bTriggerMode = false;
                if (bStream)
                {
                    cam.preview.StartFrameGrabThread();
                }
            }
            // User memory branch. The selected channel is unboxed to int and then cast to
            // MemoryChannel, so a missing selection would throw here.
            if (LoadfromMemory.IsChecked == true) //Load from user memory
            {

                // This loads the user channel picked in the memory channel combo box.
                var ret = PixeLINK.Api.LoadSettings(cam.hCamera, (MemoryChannel)(int)UserSettings.SelectedValue);
                if (bStream)
                {
                    cam.StartStream();
                }
                // On success, the dependent panels are reloaded so that they show the values now
                // in the camera.
                if (PixeLINK.Api.IsSuccess(ret))
                {
                    var convertedGains = new float[7];
                    int valCount = 7;
                    FeatureFlags flags = 0;
                    ret = PixeLINK.Api.GetFeature(cam.hCamera, Feature.GPIO, ref flags, ref valCount, convertedGains);
                    ((Controls)cam.settings.settingsControls.Content).LoadSettings();
                    ((TriggersandGPOS)cam.settings.PixelTriggers.Content).LoadSettings();
                    cam.preview.SetROIDropdown();
                    UpdateFlip(cam);
                    MessageBox.Show(String.Format("Camera Settings Loaded"), "Load Successful", MessageBoxButton.OK, MessageBoxImage.Information);
                    this.Close();
                }
                else
                {
                    MessageBox.Show(String.Format("Load Unsuccessful"), "Load Failed", MessageBoxButton.OK, MessageBoxImage.Information);
                }
            }
            // Runs after both memory-based branches whenever streaming had been active.
            if (bStream)
            {
                cam.preview.StartFrameGrabThread();
            }
            // The cursor is reset even though a successful load has already closed this window.
            Mouse.OverrideCursor = null;
        }

        /// <summary>
        /// Only a confirmed choice in the dialog changes the path box; cancelling leaves the
        /// proposed path as it is.
        /// </summary>
        private void Browse_Click(object sender, RoutedEventArgs e)
        {
            Microsoft.Win32.OpenFileDialog dlg = new Microsoft.Win32.OpenFileDialog();
            dlg.Filter = "Pixellink documents (.pcc)|*.pcc";
            dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData); ;

            // Display OpenFileDialog by calling ShowDialog method 
            Nullable<bool> result = dlg.ShowDialog();
            if (result == true)
            {
                SettingsLoc.Text = dlg.FileName;
            }
        }

        /// <summary>
        /// Each Checked handler clears the other two boxes. Unchecking is not handled, so all three
        /// can end up cleared.
        /// </summary>
        private void LoadfromFile_Checked(object sender, RoutedEventArgs e)
        {
            UseFactory.IsChecked = false;
            LoadfromMemory.IsChecked = false;
        }

        private void LoadfromMemory_Checked(object sender, RoutedEventArgs e)
        {
            UseFactory.IsChecked = false;
            LoadfromFile.IsChecked = false;
        }

        private void UseFactory_Checked(object sender, RoutedEventArgs e)
        {
            LoadfromMemory.IsChecked = false;
            LoadfromFile.IsChecked = false;
        }

        /// <summary>
        /// Recomputes the proposed file whenever the camera changes. This includes the selection
        /// set while the window loads.
        /// </summary>
        private void CamComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            SettingsLoc.Text = FindDefaultFile((sender as System.Windows.Controls.ComboBox).SelectedValue.ToString());
        }
        /// <summary>
        /// Reads the FLIP feature's two values: index 0 drives FlipHorizontal and index 1 drives
        /// FlipVertical.
        /// </summary>
        void UpdateFlip(CameraContainer cam)
        {
            FeatureFlags flags = 0;
            int valCount = 2;
            var flipParams = new float[valCount];
            // The return code is not checked. The buffer starts at zero, so a failed read leaves
            // both checkboxes unchecked.
            PixeLINK.Api.GetFeature(cam.hCamera, Feature.FLIP, ref flags, ref valCount, flipParams);

            // Only the exact value 1 counts as flipped; any other value unchecks the box.
            if (flipParams[0] == 1)
            {
                ((Controls)cam.settings.settingsControls.Content).FlipHorizontal.IsChecked = true;

            }
            else
            {
                ((Controls)cam.settings.settingsControls.Content).FlipHorizontal.IsChecked = false;
            }
            if (flipParams[1] == 1)
            {
                ((Controls)cam.settings.settingsControls.Content).FlipVertical.IsChecked = true;
            }
            else
            {
                ((Controls)cam.settings.settingsControls.Content).FlipVertical.IsChecked = false;
            }

        }
    }
}
