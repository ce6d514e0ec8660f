using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PixeLINK;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for SaveSettings.xaml
    /// </summary>
    public partial class SaveSettings : Window
    {
        /// <summary>
        /// The memory channel holding the factory default settings, which is excluded from the list of channels offered for saving.
        /// </summary>
        int FACTORY_DEFAULTS_MEMORY_CHANNEL;

        MainWindow main;
        /// <summary>
        /// The default constructor for the SaveSettings class
        /// </summary>
        public SaveSettings(MainWindow main)
        {
            InitializeComponent();
            this.main = main;
            Loaded += SaveSettings_Loaded;
            // Checking this in the constructor runs SaveToMemory_Checked, which clears SavetoFile.
            // Memory is the default mode until SavetoFile is checked.
            SaveToMemory.IsChecked = true;
        }
        /// <summary>
        /// The event handler, which fires off when the load event is called. In this case, it generates a list of all currently connected cameras.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SaveSettings_Loaded(object sender, RoutedEventArgs e)
        {
            List<int> channels = new List<int>();
            List<string> cams = new List<string>();
            // With no cameras connected, every input and Apply are disabled and nothing is filled
            // in, so the later handlers never run against an empty camera list.
            if(main.cams.Count == 0)
            {
                groupBox1.IsEnabled = false;
                groupBox2.IsEnabled = false;
                Apply.IsEnabled = false;
                return;
            }
            else
            {
                groupBox1.IsEnabled = true;
                groupBox2.IsEnabled = true;
                Apply.IsEnabled = true;
            }
            foreach(CameraContainer cam in main.cams)
            {
                cams.Add(cam.SerialNumber);
            }
            CamComboBox.ItemsSource = cams;
            CamComboBox.SelectedIndex = 0;
            // The channel range is read from the first camera only and is not rebuilt when the
            // selection changes.
            CameraFeature cameraFeature = main.cams[0].GetCameraFeature(Feature.MEMORY_CHANNEL);

            // The offered channels run from the camera's minimum to maximum MEMORY_CHANNEL value,
            // inclusive. For example, a range of 0 to 3 gives 1, 2 and 3 when the factory channel
            // is 0.
            for (int i = (int)cameraFeature.parameters[0].MinimumValue; i <= (int)cameraFeature.parameters[0].MaximumValue; i++)
            {
                if (i != FACTORY_DEFAULTS_MEMORY_CHANNEL)
                    channels.Add(i);
            }
            Memory.ItemsSource = channels;
            Memory.SelectedIndex = 0;

            string[] split = System.Security.Principal.WindowsIdentity.GetCurrent().Name.Split('\\');
            string folderLoc = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            SettingsLoc.Text = folderLoc;
            // Clearing this box leaves memory saving as the active mode after loading.
            SavetoFile.IsChecked = false;
            SettingsName.Text = CamComboBox.SelectedValue.ToString();
        }

        /// <summary>
        /// Click event that lets the user pick the folder the settings file is saved to.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Browse_Click(object sender, RoutedEventArgs e)
        {
            Window win = Window.GetWindow(this);

            using (System.Windows.Forms.FolderBrowserDialog open = new System.Windows.Forms.FolderBrowserDialog())
            {
                open.Description = "Please select a folder.";

                if(open.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    SettingsLoc.Text = open.SelectedPath;
                }
            }
        }
        /// <summary>
        /// The click event firing in the save configuration page, used to save the current configuration file.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Apply_Click(object sender, RoutedEventArgs e)
        {
            // Every return path below resets the override cursor, so the wait cursor does not
            // remain after the dialog.
            Mouse.OverrideCursor = Cursors.Wait;
            string device = CamComboBox.SelectedValue.ToString();
            // Serial numbers are expected to be unique. SingleOrDefault throws if two cameras
            // share the selected one.
            CameraContainer cam = main.cams.Where(c => c.SerialNumber == device).SingleOrDefault();
            float[] paramValues = new float[6];
            int numParams = paramValues.Count();
            FeatureFlags flags = 0;
            ReturnCode rc = Api.GetFeature(cam.hCamera, Feature.GPIO, ref flags, ref numParams, paramValues);
            // If neither box is checked, nothing is saved and only the cursor is reset.
            if(SavetoFile.IsChecked == true)
            {
                string fileName = device;
                try
                {
                    fileName = SettingsName.Text;
                
                }
                catch
                {
                    MessageBox.Show("Invalid file name");
                    Mouse.OverrideCursor = null;
                    return;
                }
                // The path is built as folder, backslash, name and ".pcc". For example, "C:\Data"
                // and "123" give "C:\Data\123.pcc".
                string fileLoc = SettingsLoc.Text + "\\" + fileName + ".pcc";
                try
                {
                    // Any exception from the write is reported with the target path, and the
                    // dialog stays open so the user can correct it.
                    ConfigFile.Write(cam, fileLoc);
                }
                catch
                {
                    MessageBox.Show(string.Format("could not write to file {0}", fileLoc));
                    Mouse.OverrideCursor = null;
                    return;
                }
                MessageBox.Show(string.Format("Camera Settings Saved"), "Save Successful", MessageBoxButton.OK, MessageBoxImage.Asterisk);
                Close();
            }

            else if(SaveToMemory.IsChecked == true)
            {
                // The stream is stopped before the save and restarted after it whether or not the
                // save succeeded, so video resumes even on failure. The result is checked only
                // once streaming is back.
                cam.StopStream(false);
                // The user memory channel is taken from the Memory combo box selection.
                ReturnCode ret = Api.SaveSettings(cam.hCamera, (MemoryChannel)(int)Memory.SelectedValue);
                cam.StartStream();
                if (Api.IsSuccess(ret))
                {
                    MessageBox.Show(string.Format("Camera Settings Saved"), "Save Successful", MessageBoxButton.OK, MessageBoxImage.Asterisk);
                    Close();
                }
                else
                {
                    MessageBox.Show(string.Format("Save Unsuccessful"), "Save Failed", MessageBoxButton.OK, MessageBoxImage.Asterisk);
                }
            }
            Mouse.OverrideCursor = null;
        }

        /// <summary>
        /// The event handler to ensure that the save to memory checkbox is unchecked when save to file is checked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SavetoFile_Checked(object sender, RoutedEventArgs e)
        {
            // Checking this box clears the other one, so the two boxes act as a pair of exclusive
            // choices. Unchecking a box does not re-check the other.
            SaveToMemory.IsChecked = false;
        }

        /// <summary>
        /// The event handler to ensure that the save to file checkbox is unchecked when save to memory is checked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SaveToMemory_Checked(object sender, RoutedEventArgs e)
        {
            SavetoFile.IsChecked = false;
        }
        /// <summary>
        /// The event handler for changing the selected camera, used to ensure that the file name text displays the serial number of the selected camera
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CamComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The file name defaults to the selected camera's serial number, which replaces any
            // name the user has typed.
            SettingsName.Text = CamComboBox.SelectedValue.ToString();
        }

    }
}
