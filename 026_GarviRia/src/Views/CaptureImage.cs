/*
 * Saves the image currently shown in the camera's preview to a file in the chosen folder and
 * format, adding a timestamp to the name, and reports either the written path or a message in a
 * text block below the button.
 */
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Imaging;

namespace GarviRia.Views
{
    /// <summary>
    /// The capture tab: saves the preview's current image as a file in the chosen folder.
    /// </summary>
    public class CaptureImage : UserControl
    {
        private readonly CameraContainer cam;
        /// <summary>
        /// Starts at the user's Pictures folder. Any text typed here is used as the folder path as
        /// it stands.
        /// </summary>
        private readonly TextBox folder = new TextBox { Text = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) };
        private readonly TextBox fileName = new TextBox { Text = "image" };
        /// <summary>
        /// The first entry, png, is selected at start.
        /// </summary>
        private readonly ComboBox format = new ComboBox { ItemsSource = new[] { "png", "bmp", "jpg", "tiff" }, SelectedIndex = 0 };
        private readonly Button capture = new Button { Content = "Capture" };
        private readonly TextBlock result = new TextBlock();

        public CaptureImage(CameraContainer cam)
        {
            this.cam = cam;
            capture.Click += (s, e) => CaptureNow();
            StackPanel panel = new StackPanel();
            panel.Children.Add(new Label { Content = "Folder" });
            panel.Children.Add(folder);
            panel.Children.Add(new Label { Content = "File name" });
            panel.Children.Add(fileName);
            panel.Children.Add(format);
            panel.Children.Add(capture);
            panel.Children.Add(result);
            Content = panel;
        }

        /// <summary>
        /// Writes the preview's image to folder\name_yyyyMMdd_HHmmss.format.
        /// </summary>
        public void CaptureNow()
        {
            // A missing preview, or a still image whose source is not a BitmapSource, gives the
            // message instead of a file.
            BitmapSource image = cam.preview == null ? null : cam.preview.still.Source as BitmapSource;
            if (image == null)
            {
                result.Text = "No image to capture";
                return;
            }
            BitmapEncoder encoder;
            // Any other value, "png" or none, falls to the PNG encoder.
            switch ((string)format.SelectedItem)
            {
                case "bmp": encoder = new BmpBitmapEncoder(); break;
                case "jpg": encoder = new JpegBitmapEncoder(); break;
                case "tiff": encoder = new TiffBitmapEncoder(); break;
                default: encoder = new PngBitmapEncoder(); break;
            }
            encoder.Frames.Add(BitmapFrame.Create(image));
            // Creates any missing folders in the path and does nothing if the folder already
            // exists.
            Directory.CreateDirectory(folder.Text);
            // The name "image" with jpg gives image_<timestamp>.jpg. The timestamp is to the
            // second, so two captures with the same name in the same second give the same path,
            // and File.Create overwrites the earlier file.
            string path = Path.Combine(folder.Text, fileName.Text + "_" + DateTime.Now.ToString("yyyyMMdd_HHmmss") + "." + format.SelectedItem);
            // The using block closes the file even if Save throws. Errors from the folder, the
            // path or the write are not caught in this method.
            using (FileStream stream = File.Create(path))
            {
                encoder.Save(stream);
            }
            // The full path is shown only after the save completes.
            result.Text = path;
        }

        public void UpdateToolTips()
        {
            ToolTipController.SetToolTip(capture, "Save the current image");
            ToolTipController.SetToolTip(folder, "Folder the images are saved in");
        }
    }
}
