/*
 * Lists the connected PixeLINK cameras by serial number and lets the user rename one. The
 * constructor copies each serial from the main window's camera list into the combo box and shows
 * the first camera's model, vendor and current name. A change of selection reloads those fields.
 * Button_Click_1 writes the edited name to the selected camera, and every lookup matches the combo
 * box's selected serial against main.cams.
 */
using DevExpress.Xpf.Core;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for SetCameraName.xaml
    /// </summary>
    public partial class SetCameraName : Window
    {
        /// <summary>
        /// Holds the serials in the same order as main.cams and serves as the combo box's item
        /// source.
        /// </summary>
        private List<String> cameraSerials = new List<String>();
        private MainWindow main;

        public SetCameraName(MainWindow mainWindow)
        {
            InitializeComponent();
            main = mainWindow;
            foreach (CameraContainer camera in main.cams)
            {
                cameraSerials.Add(camera.SerialNumber);
            }

            // With no cameras the close is put off until the Loaded event. The early return leaves
            // the combo box without items.
            if (cameraSerials.Count == 0)
            {
                DialogBox dlg = new DialogBox("No Cameras Found", DialogBoxButton.OK, DialogBoxImage.Error);
                dlg.ShowDialog();
                this.Loaded += (s, args) => this.Close();
                return;
            }

            this.CameraComboBox.ItemsSource = cameraSerials;
            this.CameraComboBox.SelectedIndex = 0;
            // Cameras are matched by serial, so if two share one, each is queried and the last
            // camera's fields stay on screen.
            var camerainstance = main.cams.Where(c => c.SerialNumber == (string)this.CameraComboBox.SelectedValue);
            foreach (CameraContainer camera in camerainstance)
            {
                PixeLINK.CameraInformation info = new PixeLINK.CameraInformation();
                
                // Calculate size of the CameraInformation structure
                int structSize = Marshal.SizeOf(info);

                // Call GetCameraInformation() API to retrieve information specific to the camera
                PixeLINK.ReturnCode rc = PixeLINK.Api.GetCameraInformation(camera.hCamera, ref info, structSize);


                this.model.Content = info.ModelName;
                this.vendor.Content = info.VendorName;
                this.cameraName.Text = info.CameraName;
            }
        }

        /// <summary>
        /// Closes the window without sending anything to the camera.
        /// </summary>
        private void Button_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void Button_Click_1(object sender, RoutedEventArgs e)
        {
            var camerainstance = main.cams.Where(c => c.SerialNumber == (string)this.CameraComboBox.SelectedValue);
            foreach (CameraContainer camera in camerainstance)
            {
                // Sends the text box contents as the new name and reports success or the return
                // code's name, once for each camera matching the selected serial.
                PixeLINK.ReturnCode rc = PixeLINK.Api.SetCameraName(camera.hCamera, this.cameraName.Text);
                if (PixeLINK.Api.IsSuccess(rc))
                {
                    DialogBox dlg = new DialogBox("Camera name successfully changed", DialogBoxButton.OK, DialogBoxImage.Asterisk);
                    dlg.ShowDialog();

                }
                else
                {
                    DialogBox dlg = new DialogBox(rc.ToString(), DialogBoxButton.OK, DialogBoxImage.Error);
                    dlg.ShowDialog();
                    
                }
            }

        }

        /// <summary>
        /// Re-reads the newly selected camera's information, replacing any unsaved edit in the name
        /// box with that camera's stored name.
        /// </summary>
        private void CameraComboBox_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            var camerainstance = main.cams.Where(c => c.SerialNumber == (string)this.CameraComboBox.SelectedValue);
            foreach (CameraContainer camera in camerainstance)
            {
                PixeLINK.CameraInformation info = new PixeLINK.CameraInformation();

                // Calculate size of the CameraInformation structure
                int structSize = Marshal.SizeOf(info);

                // Call GetCameraInformation() API to retrieve information specific to the camera
                PixeLINK.ReturnCode rc = PixeLINK.Api.GetCameraInformation(camera.hCamera, ref info, structSize);


                this.model.Content = info.ModelName;
                this.vendor.Content = info.VendorName;
                this.cameraName.Text = info.CameraName;
            }
        }
    }
}
