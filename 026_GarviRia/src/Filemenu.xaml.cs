/*
 * Code-behind for a menu user control. It applies the PixelMetroDark theme, builds the
 * XAML-defined controls and binds them to a new FileMenuVM. Clicks on menu entries are dispatched
 * by the entry's displayed text, and "Exit Menu" hands control back to the main view through the
 * App instance.
 */
using DevExpress.Xpf.Core;
using PixeLINK;
using GarviRia.Views;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;

namespace GarviRia
{
    public partial class Filemenu : UserControl
    {
        public Window ViewContent;
        LoadSettings load;
        Preferences pref;

        public Filemenu(MainWindow main)
        {
            // The application-wide theme is set before InitializeComponent, so the controls
            // created there pick it up.
            ThemeManager.ApplicationThemeName = "PixelMetroDark";

            this.InitializeComponent();
            this.DataContext = new GarviRia.ViewModels.FileMenuVM();
        }


        private void TextBlock_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {

        }

        private void Tree_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // The sender must be a TextBlock, or the as-cast yields null and reading Text throws.
            // Entries are matched by exact, case-sensitive text.
            string text = (sender as TextBlock).Text;
            if (text == "Save Settings")
            {
            }
            else if (text == "Load Settings")
            {
            }

            else if (text == "Preferences")
            {
            }

            else if (text == "Exit Menu")
            {
                App app = (App)Application.Current;
                app.appView.ChangeToMain();
            }
        }
    }
}
