using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using PixeLINK;

namespace GarviRia
{
    /// <summary>
    /// A small dialog shown while the camera runs a one-push operation (auto exposure, white
    /// balance, focus). It closes when the feature's one-push flag has cleared, and then shows the
    /// result on the slider (and text box, if one is given).
    /// </summary>
    public class WaitOperation : Window
    {
        private readonly Feature feature;
        private readonly CameraContainer cam;
        private readonly Slider slider;
        private readonly TextBox textbox;
        private readonly DispatcherTimer poll = new DispatcherTimer { Interval = TimeSpan.FromMilliseconds(100) };
        private readonly DateTime started = DateTime.Now;

        public WaitOperation(Feature feature, CameraContainer cam, Slider slider, TextBox textbox)
        {
            this.feature = feature;
            this.cam = cam;
            this.slider = slider;
            this.textbox = textbox;
            Width = 220;
            Height = 90;
            WindowStartupLocation = WindowStartupLocation.Manual;
            ResizeMode = ResizeMode.NoResize;
            Content = new TextBlock { Text = "Please wait ...", Margin = new Thickness(10) };
            poll.Tick += Poll_Tick;
            Loaded += (s, e) => poll.Start();
            Closed += (s, e) => poll.Stop();
        }

        private void Poll_Tick(object sender, EventArgs e)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[Math.Max(cam.GetCameraFeature(feature).numberOfParameters, 1)];
            cam.GetFeatureFromCamera(feature, ref flags, ref parms);
            // The camera clears the one-push flag when it is done; after 30 s the dialog gives up.
            if ((flags & FeatureFlags.OnePush) != 0 && DateTime.Now - started < TimeSpan.FromSeconds(30))
            {
                return;
            }
            poll.Stop();
            if (slider != null)
            {
                slider.Value = feature == Feature.Exposure ? parms[0] : parms[0];
            }
            if (textbox != null)
            {
                textbox.Text = parms[0].ToString();
            }
            Close();
        }
    }
}
