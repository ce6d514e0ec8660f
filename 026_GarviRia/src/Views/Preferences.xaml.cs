/*
 * Shows and edits the application preferences held on the App object: the theme, the display mode,
 * demonstration mode, tooltips and the GenOne controller flag. The constructor copies the stored
 * values into the controls. Most control handlers write every value back through UpdateXml.
 * UpdateXml saves them with UpdateXmlFilePreferences and then refreshes tooltips and temperatures
 * on each camera's settings pages. Theme clicks apply the DevExpress theme at once. A display-mode
 * click only marks changesMade, and the camera layouts are rearranged for the chosen mode when the
 * window closes.
 */
using DevExpress.Xpf.Core;
using GarviRia.Views;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace GarviRia.Views
{
    /// <summary>
    /// Interaction logic for Preferences.xaml
    /// </summary>
    public partial class Preferences : Window
    {
        /// <summary>
        /// The owning main window; its DemonstrationMode is read and written, and its cams
        /// collection is walked to refresh each camera.
        /// </summary>
        MainWindow main;
        /// <summary>
        /// Set only by the Standard and Measurement clicks; Window_Closed rearranges the camera
        /// layouts only when it is true.
        /// </summary>
        private bool changesMade;

        public Preferences(MainWindow main1)
        {
            InitializeComponent();
            this.main = main1;
            // The flag is stored as a string. Empty leaves the box unchecked; any other value goes
            // through bool.Parse, which throws unless the text is True or False.
            if (((App)Application.Current).LookForGenOneControllers != string.Empty)
                LookForGenOneControllersCheckBox.IsChecked = bool.Parse(((App)Application.Current).LookForGenOneControllers);
            else
                LookForGenOneControllersCheckBox.IsChecked = false;


            // Read before any control is set. If the Checked handlers are attached, setting
            // DemoCheckBox runs UpdateXml, which copies the still-unset ToolTipsCheckBox into
            // EnableToolTips.
            bool storedToolTips = ((App)Application.Current).EnableToolTips;
            this.DemoCheckBox.IsChecked = main.DemonstrationMode;
            // Setting IsChecked in code does not raise Click, so these assignments leave
            // changesMade false.
            if (((App)Application.Current).displaySetting == DisplaySetting.Measurement)
                Measurement.IsChecked = true;
            else
                Standard.IsChecked = true;

            if (((App)Application.Current).themeSetting == ThemeSetting.Light)
                Light.IsChecked = true;
            else
                Dark.IsChecked = true;

            ToolTipsCheckBox.IsChecked = storedToolTips;
             

        }



        

        /// <summary>
        /// The theme takes effect at once, unlike the display mode, which is applied only when the
        /// window closes.
        /// </summary>
        private void Dark_Click(object sender, RoutedEventArgs e)
        {
            ThemeManager.ApplicationThemeName = "PixelMetroDark";
            
            ((App)Application.Current).themeSetting = ThemeSetting.Dark;
            UpdateXml();
        }

        private void Light_Click(object sender, RoutedEventArgs e)
        {
            ThemeManager.ApplicationThemeName = DevExpress.Xpf.Core.Theme.LightGray.Name;
            
            ((App)Application.Current).themeSetting = ThemeSetting.Light;
            UpdateXml();
        }

        private void DemoCheckBox_Checked(object sender, RoutedEventArgs e)
        {
           main.DemonstrationMode = true;
           UpdateXml();
        }

        private void DemoCheckBox_Unchecked(object sender, RoutedEventArgs e)
        {
           main.DemonstrationMode = false;
           UpdateXml();
        }


        private void UpdateXml()
        {
            // Every handler goes through this method, so any single change rewrites all the stored
            // preferences, not only the one that changed.
            bool LookForGenOneControllers = LookForGenOneControllersCheckBox.IsChecked == true;
            bool demo = DemoCheckBox.IsChecked.Value;

            bool tt = ToolTipsCheckBox.IsChecked.Value;
            ((App)Application.Current).EnableToolTips = tt;





            ((App)Application.Current).LookForGenOneControllers = LookForGenOneControllers.ToString();
            ((App)Application.Current).UpdateXmlFilePreferences();







           // Only containers with IsCamera set are refreshed. Each page's Content is cast to its
           // page type. One try covers a whole camera, so a failure skips that camera's remaining
           // pages but the loop goes on to the next camera.
           foreach (CameraContainer c in main.cams.Where(c => c.IsCamera == true))
           {
             
               try
               {
                  ((Controls)c.settings.settingsControls.Content).UpdateToolTips();
                    ((CaptureImage)c.settings.captureSettings.Content).UpdateToolTips();
                    ((CaptureVideo)c.settings.VideoSettings.Content).UpdateToolTips();
                    ((TriggersandGPOS)c.settings.PixelTriggers.Content).UpdateToolTips();
                    ((LUT)c.settings.LUT.Content).UpdateToolTips();
                    ((AutoFocus)c.settings.autoFocus.Content).UpdateToolTips();
                    ((Metrology)c.settings.metrology.Content).UpdateToolTips();
                    ((Effects)c.settings.Effects.Content).UpdateToolTips();
                    ((Effects)c.settings.Effects.Content).SetTemperatures();
                    ((LUT)c.settings.LUT.Content).SetTemperatures();

                    c.hist.UpdateToolTips();
                    c.preview.UpdateToolTips();
                }
               catch
               {
                   System.Console.WriteLine("error updating tool tips");
               }

           }

        }

        private void Window_Closed(object sender, System.EventArgs e)
        {
           // displaySetting is assigned here, after the UpdateXml calls made by the radio clicks,
           // and only if one of those clicks happened.
           if (changesMade)
            {
                // The radio state is read at close, so the last choice wins however often the user
                // switched.
                if(Measurement.IsChecked == true)
                { 
                    ((App)Application.Current).displaySetting = DisplaySetting.Measurement;

                    foreach (CameraContainer c in main.cams.Where(c => c.IsCamera == true))
                    {

                        try
                        {
                            ((Controls)c.settings.settingsControls.Content).ArrangeForMeasurementMode();
                            c.settings.ArrangeTabsForMeasurementMode();
                        }
                        catch
                        {
                            System.Console.WriteLine("error updating ArrangeForMeasurementMode");
                        }

                    }
                }
                else
                {
                    ((App)Application.Current).displaySetting = DisplaySetting.Standard;
                    foreach (CameraContainer c in main.cams.Where(c => c.IsCamera == true))
                    {

                        try
                        {
                            ((Controls)c.settings.settingsControls.Content).ArrangeForStandardMode();
                            c.settings.ArrangeTabsForStandardMode();
                        }
                        catch
                        {
                            System.Console.WriteLine("error updating ArrangeForStandardMode");
                        }

                    }
                }
            }
        }

        private void Standard_Click(object sender, RoutedEventArgs e)
        {
            UpdateXml();
            changesMade = true;
        }

        private void Measurement_Click(object sender, RoutedEventArgs e)
        {
            UpdateXml();
            changesMade = true;
        }

        /// <summary>
        /// Saves once more and closes; any pending display-mode change is handled when the window's
        /// Closed event runs.
        /// </summary>
        private void Button_Click(object sender, RoutedEventArgs e)
        {
            UpdateXml();
            this.Close();
        }

        private void ToolTipsCheckBox_Checked(object sender, RoutedEventArgs e)
        {
            UpdateXml();
        }

        private void ToolTipsCheckBox_Unchecked(object sender, RoutedEventArgs e)
        {
            UpdateXml();
        }


    }
}
