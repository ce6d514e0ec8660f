/*
 * Hosts one MainWindow inside a window with a DevExpress menu and toolbar, and routes menu clicks
 * to it: tiling, camera tray and layout toolbar visibility, settings dialogs, help, and importing
 * bitmaps as virtual cameras. The main field is created once in the constructor and shared by
 * every handler, and each settings or about dialog receives it as its constructor argument.
 * Window-level mouse events are forwarded to every camera preview in main.cams, so
 * region-of-interest dragging keeps working when the pointer leaves a preview. The Closing handler
 * disposes main, and Window_Closed uninitializes each camera.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Bars;
using Microsoft.Win32;
using GarviRia.Views;
namespace GarviRia
{
    /// <summary>
    /// Interaction logic for ApplicationView.xaml
    /// </summary>
    public partial class ApplicationView : Window
    {
        /// <summary>
        /// The MainWindow placed in controlContent. ChangeToMain puts this same instance back, and
        /// every dialog opened from this window works on it.
        /// </summary>
        public MainWindow main;

        public GarviRia.Views.about about1 = null;

        /// <summary>
        /// Constructor
        /// Initializes the components
        /// </summary>
        public ApplicationView()
        {
            // Must run first because the lines below use controlContent, RemoveTrayButton and
            // LayoutButton, which the XAML creates.
            this.InitializeComponent();

            main = new MainWindow();
            this.controlContent.Content = main;

            this.Loaded += new RoutedEventHandler(ApplicationView_Loaded);

            this.Closing += new System.ComponentModel.CancelEventHandler(this.ApplicationView_Closing);

            // Captions carry their toggle state as text: a check-mark prefix means on and four
            // leading spaces mean off. The tray starts with a check and the layout toolbar caption
            // starts without one.
            this.RemoveTrayButton.Content = '\u2713'.ToString() + " Camera Tray";

            this.LayoutButton.Content = "    Layout";
        }

        private void ApplicationView_Loaded(object sender, RoutedEventArgs e)
        {
        }



        private void ApplicationView_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Releases the hosted MainWindow when closing begins. This handler never cancels the
            // close.
            main.Dispose();

        }

        public WindowState GetWindowState()
        {
            return this.WindowState;
        }

        public void SetWindowState(WindowState windowState)
        {
            this.WindowState = windowState;
        }

        /// <summary>
        /// Forwards tile clicks to whatever controlContent holds, which the as cast requires to be
        /// a MainWindow.
        /// </summary>
        private void Tile_ItemClick(object sender, ItemClickEventArgs e)
        {
            (this.controlContent.Content as MainWindow).Tile_ItemClick(sender, e);
        }

        /// <summary>
        /// Sets the layout buttons from the attached camera count. Dispatcher.Invoke runs the body
        /// on the UI thread and blocks the caller until it finishes, so this is callable from other
        /// threads. Each button has an enable test and a matching disable test, so every call sets
        /// all four: bi2 and bi3 need at least 2 cameras, bi12 at least 3, and bi4 at least 4. For
        /// 3 cameras, bi2, bi3 and bi12 end up enabled and bi4 disabled. For 0 or 1 cameras, all
        /// four are disabled.
        /// </summary>
        public void Enableicons(int nAttachedCams)
        {
            System.Windows.Application.Current.Dispatcher.Invoke(() =>
            
            {
                if (nAttachedCams>1)
                {
                    bi2.IsEnabled=  true;
                    bi3.IsEnabled = true;
                }
                if(nAttachedCams>2)
                {
                    bi12.IsEnabled = true;
                }
                if (nAttachedCams>3)
                {
                    bi4.IsEnabled = true;
                }
                if (nAttachedCams < 4)
                {
                    bi4.IsEnabled = false;
                }
                if (nAttachedCams < 3)
                {
                    bi12.IsEnabled = false;
                }
                if (nAttachedCams < 2)
                {
                    bi2.IsEnabled=  false;
                    bi3.IsEnabled = false;
                }

            });
        }
        private void Settings_ItemClick(object sender, ItemClickEventArgs e)
        {
            // Only opens the popup. Clicking again while it is open leaves it open.
            if (!this.settingsPopup.IsOpen)
                this.settingsPopup.IsOpen = true;
        }

        /// <summary>
        /// Toggles the layout toolbar and keeps LayoutButton's check mark in step. Collapsed rather
        /// than Hidden, so the toolbar gives up its layout space.
        /// </summary>
        private void BarButtonItem_ItemClick(object sender, ItemClickEventArgs e)
        {
            if (LayoutToolBar.Visibility == Visibility.Visible)
            {
                LayoutToolBar.Visibility = Visibility.Collapsed;
                LayoutButton.Content = "    Layout";
            }
            else
            {
                LayoutToolBar.Visibility = Visibility.Visible;
                LayoutButton.Content = '\u2713'.ToString() + " Layout";
            }
        }

        public void ChangeToMain()
        {
            controlContent.Content = main;
        }

        /// <summary>
        /// Stops each stream in main.cams, passing true. The cameras themselves stay in the list.
        /// </summary>
        public void CloseCams()
        {
            foreach (var camContainer in main.cams)
            {
                camContainer.StopStream(true);
            }
        }

        /// <summary>
        /// Builds a new modal about dialog on every click and keeps the latest one in about1.
        /// ShowDialog blocks until the dialog closes.
        /// </summary>
        private void About_ItemClick(object sender, ItemClickEventArgs e)
        {
            about1 = new Views.about(this.main);
            about1.ShowDialog();
        }

        /// <summary>
        /// Looks for the help file beside the executable first. If starting that throws, it tries a
        /// path relative to the working directory. A message box appears only when both attempts
        /// throw.
        /// </summary>
        private void Help_ItemClick(object sender, ItemClickEventArgs e)
        {
            String dir;
            dir = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
            try
            {
                System.Diagnostics.Process.Start(dir + "\\help\\GarviRia_Help.chm");
            }
            catch (Exception ss)
            {
                try
                {
                    System.Diagnostics.Process.Start("help\\GarviRia_Help.chm");
                }
                catch (Exception ss2)
                {
                    System.Windows.MessageBox.Show(string.Format("cannot find help file ..help\\GarviRia_Help.chm", ""));
                }
            }
        }

        /// <summary>
        /// Toggles the tray and relabels the clicked sender so its caption matches the new state.
        /// HideCameraTray and ShowCameraTray set the same two states but always relabel
        /// RemoveTrayButton.
        /// </summary>
        private void RemoveTray_Click(object sender, ItemClickEventArgs e)
        {
            BarButtonItem item = sender as BarButtonItem;

            if (main.tray.Visibility == Visibility.Collapsed)
            {
                main.tray.Visibility = Visibility.Visible;
                item.Content = '\u2713'.ToString() + " Camera Tray";
            }
            else
            {
                main.tray.Visibility = Visibility.Collapsed;
                item.Content = "    Camera Tray";
            }

        }

        public void HideCameraTray()
        {
            this.main.tray.Visibility = Visibility.Collapsed;
            this.RemoveTrayButton.Content = "    Camera Tray";
        }

        public void ShowCameraTray()
        {
            this.main.tray.Visibility = Visibility.Visible;
            this.RemoveTrayButton.Content = '\u2713'.ToString() + " Camera Tray";
        }

        /// <summary>
        /// Keeps a "Layout" item in WindowControls only while more than one camera exists. It finds
        /// any item named Layout, and the last match wins. It removes that item when exactly one
        /// camera exists, and adds a new one when none is present and there are two or more
        /// cameras. With zero cameras nothing changes.
        /// </summary>
        private void WindowControls_ItemClick(object sender, ItemClickEventArgs e)
        {
            BarButtonItem item = null;
            foreach (var itemToCheck in WindowControls.Items)
            {
                BarButtonItem cast = itemToCheck as BarButtonItem;
                if (cast.BarItemName == "Layout")
                {
                    item = cast;
                }
            }

            if (item != null && main.cams.Count == 1)
            {
                WindowControls.Items.Remove(item);
            }
            else if (item == null && main.cams.Count > 1)
            {
                var newLayoutButton = new BarButtonItem() { BarItemName = "Layout" };
                WindowControls.Items.Add(newLayoutButton);

            }
        }

        /// <summary>
        /// Dispatches submenu clicks by comparing the sender's Name with each named menu item. Each
        /// match opens a modal dialog bound to main, except ImportImage, which imports a bitmap and
        /// then calls LookforCameraStateChanges with null arguments. A sender whose name matches
        /// none of them does nothing.
        /// </summary>
        private void SettingsSubItem_ItemClick(object sender, ItemClickEventArgs e)
        {
            if (((BarButtonItem)sender).Name == this.SaveSettings.Name)
            {
                var saveSettings = new GarviRia.Views.SaveSettings(this.main);
                saveSettings.ShowDialog();
            }
            else if (((BarButtonItem)sender).Name == this.LoadSettings.Name)
            {
                var loadSettings = new GarviRia.Views.LoadSettings(this.main);
                loadSettings.ShowDialog();
            }
            else if (((BarButtonItem)sender).Name == this.Preferences.Name)
            {
                var recordSettings = new GarviRia.Views.Preferences(this.main);
                recordSettings.ShowDialog();
            }
            else if (((BarButtonItem)sender).Name == this.IpConfig.Name)
            {
                var IpConfig = new GarviRia.IpConfig(this.main);
                IpConfig.ShowDialog();
            }
            else if (((BarButtonItem)sender).Name == this.SetCameraName.Name)
            {
                var initCameras = new GarviRia.Views.SetCameraName(this.main);
                initCameras.ShowDialog();
            }
            else if (((BarButtonItem)sender).Name == this.ImportImage.Name)
            {
                LoadImage();
                main.LookforCameraStateChanges(null, null, null);
            }
        }

        /// <summary>
        /// Id for the next imported virtual camera. It starts at 100 and rises by one per import,
        /// so the first import gets 100 and the second 101. It is never reset while this window
        /// exists.
        /// </summary>
        int virtualCameraInc = 100;
        private void LoadImage()
        {
            OpenFileDialog dlg = new OpenFileDialog();

            // Set filter for file extension and default file extension 
            dlg.Filter = "Bitmap Images (.bmp)|*.bmp";
            dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures);

            // Display OpenFileDialog by calling ShowDialog method 
            Nullable<bool> result = dlg.ShowDialog();


            // Get the selected file name
            if (result == true)
            {
                // SafeFileName has no folder and becomes the display name. The full path,
                // dlg.FileName, is passed to the camera separately.
                string sFileName = dlg.SafeFileName;
                int inc = 1;
                // Makes the name unique among queued virtual cameras by appending a counter to the
                // already-extended name. If "a.bmp" is taken it becomes "a.bmp-1", and if that is
                // also taken it becomes "a.bmp-1-2".
                while (main.VirtualCamerasToLoad.Any(c => c.ImageName == sFileName))
                {
                    sFileName = sFileName + "-" + inc++;
                }
                main.VirtualCamerasToLoad.Add(new VirtualCamera(virtualCameraInc++, dlg.FileName, sFileName));
                // Shows the tray so the newly queued image is visible.
                ShowCameraTray();
            }
            dlg.Reset();
        }

        /// <summary>
        /// Uninitializes every camera in main.cams with true once the window has closed.
        /// </summary>
        private void Window_Closed(object sender, EventArgs e)
        {
            foreach (CameraContainer cam in main.cams)
            {
                cam.Uninitialize(true);
            }
        }

        /// <summary>
        /// The cursor is cleared only if it is one of the five sizing cursors used during ROI
        /// dragging; any other override cursor is kept. Then each preview is told the button was
        /// released and receives one more move event, so a drag that ends outside its preview still
        /// completes.
        /// </summary>
        private void Window_PreviewMouseLeftButtonUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            //global mouse handlers to keep roi box working properly
            if (System.Windows.Input.Mouse.OverrideCursor == System.Windows.Input.Cursors.SizeAll)
                System.Windows.Input.Mouse.OverrideCursor = null;
            if (System.Windows.Input.Mouse.OverrideCursor == System.Windows.Input.Cursors.SizeWE)
                System.Windows.Input.Mouse.OverrideCursor = null;
            if (System.Windows.Input.Mouse.OverrideCursor == System.Windows.Input.Cursors.SizeNS)
                System.Windows.Input.Mouse.OverrideCursor = null;
            if (System.Windows.Input.Mouse.OverrideCursor == System.Windows.Input.Cursors.SizeNESW)
                System.Windows.Input.Mouse.OverrideCursor = null;
            if (System.Windows.Input.Mouse.OverrideCursor == System.Windows.Input.Cursors.SizeNWSE)
                System.Windows.Input.Mouse.OverrideCursor = null;

            foreach (CameraContainer cam in main.cams)
            {
                cam.preview.MouseUnclicked();
                cam.preview.RoiMouseMove(sender, e);
            }
        }

        /// <summary>
        /// Sends every window-level move to all previews, so an ROI drag keeps tracking while the
        /// pointer is over other controls.
        /// </summary>
        private void Window_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            foreach (CameraContainer cam in main.cams)
            {
                cam.preview.RoiMouseMove(sender, e);
            }
        }

        /// <summary>
        /// Does the same cleanup as mouse-up when the pointer leaves the window, so a drag does not
        /// stay active after the button is released outside.
        /// </summary>
        private void Window_MouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            //global mouse handlers to keep roi box working properly
            if (System.Windows.Input.Mouse.OverrideCursor == System.Windows.Input.Cursors.SizeAll)
                System.Windows.Input.Mouse.OverrideCursor = null;
            if (System.Windows.Input.Mouse.OverrideCursor == System.Windows.Input.Cursors.SizeWE)
                System.Windows.Input.Mouse.OverrideCursor = null;
            if (System.Windows.Input.Mouse.OverrideCursor == System.Windows.Input.Cursors.SizeNS)
                System.Windows.Input.Mouse.OverrideCursor = null;
            if (System.Windows.Input.Mouse.OverrideCursor == System.Windows.Input.Cursors.SizeNESW)
                System.Windows.Input.Mouse.OverrideCursor = null;
            if (System.Windows.Input.Mouse.OverrideCursor == System.Windows.Input.Cursors.SizeNWSE)
                System.Windows.Input.Mouse.OverrideCursor = null;

            foreach (CameraContainer cam in main.cams)
            {
                cam.preview.MouseUnclicked();
                cam.preview.RoiMouseMove(sender, e);
            }
        }

        private void Window_SizeChanged(object sender, SizeChangedEventArgs e)
        {

        }

        /// <summary>
        /// Records the maximized state in App and saves preferences on every state change.
        /// Minimizing leaves the flag unchanged but still triggers a save.
        /// </summary>
        private void Window_StateChanged(object sender, EventArgs e)
        {
            if (this.WindowState == WindowState.Maximized)
            {
                ((App)Application.Current).Maximized = true;
            }
            else if (this.WindowState == WindowState.Normal)
            {
                ((App)Application.Current).Maximized = false;
            }
            ((App)Application.Current).UpdateXmlFilePreferences();
        }
       
        private void SetCameraName_ItemClick(object sender, ItemClickEventArgs e)
        {
        }
    }


}
