using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace GarviRia.Views
{
    /// <summary>
    /// The effects tab: a view of the current preview image, kept in step with the ROI, the
    /// format and the flips.
    /// </summary>
    public class Effects : UserControl
    {
        private readonly CameraContainer cam;
        private readonly Image image = new Image { Stretch = Stretch.Uniform, MinHeight = 120 };

        public Effects(CameraContainer cam)
        {
            this.cam = cam;
            Content = image;
            SetTemperatures();
        }

        /// <summary>
        /// Takes the preview's current image again.
        /// </summary>
        public void UpdateBitmap()
        {
            if (cam.preview != null)
            {
                image.Source = cam.preview.still.Source;
                image.LayoutTransform = cam.preview.still.LayoutTransform;
            }
        }

        /// <summary>
        /// The background follows the theme: dark for the dark theme, light otherwise.
        /// </summary>
        public void SetTemperatures()
        {
            Background = ((App)Application.Current).themeSetting == ThemeSetting.Dark ? Brushes.Black : Brushes.White;
        }

        public void UpdateToolTips()
        {
            ToolTip = ((App)Application.Current).EnableToolTips ? "The current preview image" : null;
        }
    }
}
