/*
 * Builds an About window entirely in code: a fixed-width panel that grows in height to hold a
 * version line, one line per entry of main.cams showing its name and serial number, and an OK
 * button.
 */
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;

namespace GarviRia.Views
{
    /// <summary>
    /// The About box: the program's version and the cameras it has open.
    /// </summary>
    public class about : Window
    {
        public about(MainWindow main)
        {
            Title = "About";
            Width = 360;
            SizeToContent = SizeToContent.Height;
            ResizeMode = ResizeMode.NoResize;
            // The owner comes from the application's main window, not from the main argument,
            // which only supplies the camera list; CenterOwner below centres on that owner.
            Owner = Application.Current.MainWindow;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;
            StackPanel panel = new StackPanel { Margin = new Thickness(10) };
            panel.Children.Add(new TextBlock { Text = "Capture " + Assembly.GetExecutingAssembly().GetName().Version });
            foreach (CameraContainer cam in main.cams)
            {
                panel.Children.Add(new TextBlock { Text = cam.CameraName + " (" + cam.SerialNumber + ")" });
            }
            Button ok = new Button { Content = "OK", IsDefault = true, IsCancel = true, Width = 80, Margin = new Thickness(0, 10, 0, 0) };
            panel.Children.Add(ok);
            Content = panel;
        }
    }
}
