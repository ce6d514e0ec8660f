using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Threading;
using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using PixeLINK;
using GarviRia.Views;

namespace GarviRia
{
    /// <summary>
    /// This window allows for GiGe cameras to be configured.
    /// </summary>
    public partial class IpConfig : Window
    {
        /// <summary>
        /// Snapshot from the last UpdateCameraList call. The selection handlers and Apply read it,
        /// so it must be refreshed before the dropdown changes.
        /// </summary>
        CameraIdInformation[] cameraIdInformationArray;
        /// <summary>
        /// Filled in the constructor and replayed in Window_Closed. Cameras stopped here are
        /// restarted only through these lists.
        /// </summary>
        List<CameraContainer> camsToInitialize = new List<CameraContainer>();
        List<CameraContainer> camsToStartStream = new List<CameraContainer>();
        /// <summary>
        /// Only cameras whose histogram was on, so closing restores the previous state instead of
        /// turning every histogram on.
        /// </summary>
        List<CameraContainer> camsToStartHistogram = new List<CameraContainer>();

        /// <summary>
        /// Identifies all cameras and their respective IP configurations
        /// </summary>
        private void UpdateCameraList()
        {
            int numCameras = 0;

            // Two-phase call: first with null to get the count, then again with a buffer of that
            // size.
            Api.GetNumberCameras2(null, ref numCameras);
            if (numCameras != 0)
            {
                cameraIdInformationArray = new CameraIdInformation[numCameras];
                // The count is passed by ref, and this call may lower it if a camera drops off
                // between the two calls.
                Api.GetNumberCameras2(cameraIdInformationArray, ref numCameras);

                int numCamerasWithNonEmptyIp = 0;
                List<string> macList = new List<string>();
                foreach (var cameraIdInformation in cameraIdInformationArray.Where(c => c.NicIPAddress.String != "0.0.0.0"))
                {
                    macList.Add(cameraIdInformation.MacAddress.String);
                    numCamerasWithNonEmptyIp++;
                }

                NumberOfCamerasTextBox.Content = "" + numCamerasWithNonEmptyIp;

                string previousMac = MACdropdown.SelectedValue as string;
                MACdropdown.ItemsSource = macList;
                if (macList.Count > 0)
                {
                    // Setting the index raises SelectionChanged, which fills in the fields for
                    // the previously selected camera, or the first camera if it is gone.
                    MACdropdown.SelectedIndex = Math.Max(0, macList.IndexOf(previousMac));
                    IPconfigBox.IsEnabled = true;
                }
                else
                {
                    IPconfigBox.IsEnabled = false;
                }
            }
            else
            {
                IPconfigBox.IsEnabled = false;
            }
        }

        //Handles repopulation of camera information when printed data may have changed.
        private void Repopulate()
        {
            UpdateCameraList();
            // The dropdown may have no selection after the list rebuild, in which case nothing
            // is filled in.
            if (MACdropdown.SelectedValue != null && cameraIdInformationArray.Any(c => c.MacAddress.String == MACdropdown.SelectedValue.ToString()))
            {
                var cam = cameraIdInformationArray.FirstOrDefault(c => c.MacAddress.String == MACdropdown.SelectedValue.ToString());
                SerialTextbox.Content = cam.SerialNumber.ToString();

                // Assumes the address text is dotted quad form. Fewer than four parts throws
                // IndexOutOfRangeException.
                var strings = cam.IPAddress.String.Split('.');
                IpAddressTextbox0.Text = strings[0];
                IpAddressTextbox1.Text = strings[1];
                IpAddressTextbox2.Text = strings[2];
                IpAddressTextbox3.Text = strings[3];

                strings = cam.IPMask.String.Split('.');
                IpSubnetMaskTextbox0.Text = strings[0];
                IpSubnetMaskTextbox1.Text = strings[1];
                IpSubnetMaskTextbox2.Text = strings[2];
                IpSubnetMaskTextbox3.Text = strings[3];


                strings = cam.IPGateway.String.Split('.');
                DefaultGatewayTextbox0.Text = strings[0];
                DefaultGatewayTextbox1.Text = strings[1];
                DefaultGatewayTextbox2.Text = strings[2];
                DefaultGatewayTextbox3.Text = strings[3];


                PersistentCheckBox.IsChecked = cam.CameraIPAssignmentType == IPAssignmentType.Persistent;

                List<NetworkInterface> networkInterfaces = new List<NetworkInterface>();
                try
                {
                    // If enumeration fails, the NIC fields keep their previous contents.
                    networkInterfaces = NetworkInterface.GetAllNetworkInterfaces().ToList();
                }
                catch { }

                foreach (NetworkInterface networkInterface in networkInterfaces)
                {
                    // If the NIC type is not wireless or ethernet, it is something else which we don't care about.
                    if (networkInterface.NetworkInterfaceType == NetworkInterfaceType.Wireless80211 ||
                        networkInterface.NetworkInterfaceType == NetworkInterfaceType.Ethernet)
                    {
                        // Loop through each IP address that is available for this NIC
                        foreach (UnicastIPAddressInformation ip in networkInterface.GetIPProperties().UnicastAddresses)
                        {
                            if (ip.Address.AddressFamily == AddressFamily.InterNetwork)
                            {
                                // Matches the NIC to the camera by comparing IPv4 address text. If
                                // several adapters match, the last one wins.
                                if (ip.Address.ToString() == cam.NicIPAddress.String)
                                {
                                    // PhysicalAddress.ToString gives 12 hex digits with no
                                    // separators. Inserting from the highest offset down keeps the
                                    // earlier offsets valid, e.g. "001122334455" becomes
                                    // "00-11-22-33-44-55". A shorter address would make Insert
                                    // throw.
                                    string mac = networkInterface.GetPhysicalAddress().ToString();
                                    mac = mac.Insert(10, "-");
                                    mac = mac.Insert(8, "-");
                                    mac = mac.Insert(6, "-");
                                    mac = mac.Insert(4, "-");
                                    mac = mac.Insert(2, "-");

                                    NetworkInterfaceCardMacTextbox.Content = mac;
                                    NetworkInterfaceCardNameTextbox.Content = networkInterface.Description;
                                    NetworkInterfaceCardIpAddressTextbox.Content = ip.Address.ToString();
                                    NetworkInterfaceCardIpSubnetMaskTextbox.Content = cam.NicIPMask.ToString();
                                    NetworkInterfaceCardDefaultGatewayTextbox.Content = "";
                                }
                            }
                        }
                    }
                }
            }
        }

        //
        // Standard constructor
        //
        //
        public IpConfig(MainWindow main)
        {
            // Every camera is stopped and uninitialized before the SDK is queried, and the dialog
            // restores them on close. This order has to run before UpdateCameraList.
            foreach (CameraContainer cam in main.cams)
            {
                camsToStartStream.Add(cam);
                cam.preview.StopClick();
                // The histogram is turned off before Uninitialize, and only recorded when it was
                // on.
                if (cam.bHistOn)
                {
                    cam.preview.HistClick(false, false);
                    camsToStartHistogram.Add(cam);
                }
                camsToInitialize.Add(cam);
                cam.Uninitialize(false);
            }
            // Controls exist only after InitializeComponent, so UpdateCameraList must come after
            // it.
            InitializeComponent();
            UpdateCameraList();
        }

        /// <summary>
        /// Based on the dropdown list selection changes the Serial Textbox, the camera IP Address, subnet, gateway, and the NIC IP address, subnet, gateway, mac.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void MACdropdown_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if ((sender as ComboBox).SelectedValue != null && cameraIdInformationArray.Any(c => c.MacAddress.String == (sender as ComboBox).SelectedValue.ToString()))
            {
                CameraIdInformation cam = cameraIdInformationArray.FirstOrDefault(c => c.MacAddress.String == (sender as ComboBox).SelectedValue.ToString());
                SerialTextbox.Content = cam.SerialNumber.ToString();

                var strings = cam.IPAddress.String.Split('.');
                IpAddressTextbox0.Text = strings[0];
                IpAddressTextbox1.Text = strings[1];
                IpAddressTextbox2.Text = strings[2];
                IpAddressTextbox3.Text = strings[3];

                strings = cam.IPMask.String.Split('.');
                IpSubnetMaskTextbox0.Text = strings[0];
                IpSubnetMaskTextbox1.Text = strings[1];
                IpSubnetMaskTextbox2.Text = strings[2];
                IpSubnetMaskTextbox3.Text = strings[3];


                strings = cam.IPGateway.String.Split('.');
                DefaultGatewayTextbox0.Text = strings[0];
                DefaultGatewayTextbox1.Text = strings[1];
                DefaultGatewayTextbox2.Text = strings[2];
                DefaultGatewayTextbox3.Text = strings[3];


                PersistentCheckBox.IsChecked = cam.CameraIPAssignmentType == IPAssignmentType.Persistent;

                List<NetworkInterface> networkInterfaces = new List<NetworkInterface>();
                try
                {
                    networkInterfaces = NetworkInterface.GetAllNetworkInterfaces().ToList();
                }
                catch { }

                foreach (NetworkInterface networkInterface in networkInterfaces)
                {
                    // If the NIC type is not wireless or ethernet, it is something else which we don't care about.
                    if (networkInterface.NetworkInterfaceType == NetworkInterfaceType.Wireless80211 ||
                        networkInterface.NetworkInterfaceType == NetworkInterfaceType.Ethernet)
                    {
                        // Loop through each IP address that is available for this NIC
                        foreach (UnicastIPAddressInformation ip in networkInterface.GetIPProperties().UnicastAddresses)
                        {
                            if (ip.Address.AddressFamily == AddressFamily.InterNetwork)
                            {
                                if (ip.Address.ToString() == cam.NicIPAddress.String)
                                {
                                    string mac = networkInterface.GetPhysicalAddress().ToString();
                                    mac = mac.Insert(10, "-");
                                    mac = mac.Insert(8, "-");
                                    mac = mac.Insert(6, "-");
                                    mac = mac.Insert(4, "-");
                                    mac = mac.Insert(2, "-");

                                    NetworkInterfaceCardMacTextbox.Content = mac;
                                    NetworkInterfaceCardNameTextbox.Content = networkInterface.Description;
                                    NetworkInterfaceCardIpAddressTextbox.Content = ip.Address.ToString();
                                    NetworkInterfaceCardIpSubnetMaskTextbox.Content = cam.NicIPMask.ToString();
                                    NetworkInterfaceCardDefaultGatewayTextbox.Content = "";
                                }
                            }
                        }
                    }
                }
                // The button is disabled after loading, because the fields now match the camera.
                UpdateButton.IsEnabled = false;
                UpdateButton.Opacity = .5;
            }
        }

        /// <summary>
        /// Sets the Camera IP Configuration to the values in the textbox.  Gets them from the textbox with index postfixs like "IpAddressTextbox0" or "IpSubnetMaskTextbox2".
        /// Populate textbox and repopulate again if there is an error so they see what is recorded as the valid value.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Button_Click(object sender, RoutedEventArgs e)
        {
            UpdateButton.IsEnabled = false;
            UpdateButton.Opacity = .5;

            byte valueA, valueB, valueC, valueD;
            // If the selection matches no camera, FirstOrDefault gives the default struct or null,
            // depending on the CameraIdInformation type.
            MacAddress macAddress = cameraIdInformationArray.Where(ci => ci.MacAddress.String == MACdropdown.SelectedValue.ToString()).FirstOrDefault().MacAddress;
            // byte.TryParse rejects values over 255 and empty boxes, so each octet is limited to
            // 0..255.
            if (!byte.TryParse(IpAddressTextbox0.Text, out valueA) || !byte.TryParse(IpAddressTextbox1.Text, out valueB) || !byte.TryParse(IpAddressTextbox2.Text, out valueC) || !byte.TryParse(IpAddressTextbox3.Text, out valueD))
            {
                DialogBox err = new DialogBox("Invalid IP Address", DialogBoxButton.OK, DialogBoxImage.Error);
                err.ShowDialog();
                // Each failure path reloads the camera's stored values, discarding the user's
                // edits.
                Repopulate();
                return;
            }

            IPAddress ipAddress = new IPAddress(valueA, valueB, valueC, valueD);

            if (!byte.TryParse(IpSubnetMaskTextbox0.Text, out valueA) || !byte.TryParse(IpSubnetMaskTextbox1.Text, out valueB) || !byte.TryParse(IpSubnetMaskTextbox2.Text, out valueC) || !byte.TryParse(IpSubnetMaskTextbox3.Text, out valueD))
            {
                DialogBox err = new DialogBox("Invalid IP Subnet Mask", DialogBoxButton.OK, DialogBoxImage.Error);
                err.ShowDialog();
                Repopulate();
                return;
            }

            IPAddress subnetMask = new IPAddress(valueA, valueB, valueC, valueD);

            if (!byte.TryParse(DefaultGatewayTextbox0.Text, out valueA) || !byte.TryParse(DefaultGatewayTextbox1.Text, out valueB) || !byte.TryParse(DefaultGatewayTextbox2.Text, out valueC) || !byte.TryParse(DefaultGatewayTextbox3.Text, out valueD))
            {
                DialogBox err = new DialogBox("Invalid Default Gateway", DialogBoxButton.OK, DialogBoxImage.Error);
                err.ShowDialog();
                Repopulate();
                return;
            }

            IPAddress gateway = new IPAddress(valueA, valueB, valueC, valueD);
            int isPersistent = 0;

            // The SDK takes persistence as an int flag, 1 or 0.
            if (PersistentCheckBox.IsChecked == true) isPersistent = 1;
            ReturnCode result = Api.SetCameraIPAddress(ref macAddress, ref ipAddress, ref subnetMask, ref gateway, isPersistent);
            if (Api.IsSuccess(result))
            {
                DialogBox log = new DialogBox("IP Configuration successfully set", DialogBoxButton.OK, DialogBoxImage.Asterisk);
                log.ShowDialog();
                Repopulate();
                return;
            }
            else
            {
                /* DIALOG BOX WITH MESSAGE */
                DialogBox err = new DialogBox("Set Camera IP Address failed: " + result.ToString(), DialogBoxButton.OK, DialogBoxImage.Error);
                err.ShowDialog();
                Repopulate();
                return;
            }
        }

        /// <summary>
        /// Ensures that the user can only type in digits, at most 3 per textbox (IP Addresses only go from 0-255, so we can't have more than 3 digits).
        /// Similarly there are only four octets, so there can only be 4 textboxes.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Textbox_PreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            // Checks the length before the new text is inserted, so a box holds at most 3 digits.
            // Selected text is not counted, since typing replaces it. Pasted text does not go
            // through this handler.
            if (e.Text == null || !e.Text.All(char.IsDigit) || (sender as TextBox).Text.Length - (sender as TextBox).SelectionLength >= 3) e.Handled = true;
            else
            {
                UpdateButton.IsEnabled = true;
                UpdateButton.Opacity = 1;
            }
        }

        /// <summary>
        /// Prevents Spaces and then calls the content based event, so that the event is uninterrupted (can still use space normally in e.g. textbox).
        /// This ensures that no error is thown just because they typed a space.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void IpAddressTextbox0_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Space does not raise PreviewTextInput, so it is blocked here, at the first octet
            // only.
            if (e.Key == Key.Space) e.Handled = true;
            base.OnPreviewKeyDown(e);
        }

        /// <summary>
        /// Will restart preview of the cameras and restart their events.
        /// </summary>
        private void Window_Closed(object sender, EventArgs e)
        {
            foreach (CameraContainer cam in camsToInitialize)
            {
                cam.Initialize();

                // Initialize has run to its end here: a camera it could not open (e.g. one moved to
                // another address) stays closed, as the main window leaves it out, and is not restarted.
                if (!cam.camInitialized)
                {
                    camsToStartStream.Remove(cam);
                    camsToStartHistogram.Remove(cam);
                }
            }
            // Streams restart only after all cameras are initialized, and only on those that opened.
            foreach (CameraContainer cam in camsToStartStream)
            {
                cam.preview.PlayClick();
            }
            foreach (CameraContainer cam in camsToStartHistogram)
            {
                cam.preview.HistClick(true, false);
            }
        }

        /// <summary>
        /// Enables the apply changes button after a change to make clear it is a different value compared to the org camera value.
        /// </summary>
        private void IpItem_LostFocus(object sender, RoutedEventArgs e)
        {
            // Enabled on any focus loss, even when nothing changed.
            UpdateButton.IsEnabled = true;
            UpdateButton.Opacity = 1;
        }

        private void PersistentCheckBox_Click(object sender, RoutedEventArgs e)
        {
            UpdateButton.IsEnabled = true;
            UpdateButton.Opacity = 1;
        }
    }
}
