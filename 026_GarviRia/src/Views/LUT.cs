/*
 * Draws and applies a camera lookup-table curve. ValueAt turns the point lists cam.LutXValues and
 * cam.LutYValues into an output from 0 to 1 for an input from 0 to 1. DrawCurve samples it 256
 * times onto the canvas. Apply samples it once for each entry of the camera's lookup-table
 * feature, scales the entries to that feature's maximum, sends them and redraws.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Shapes;
using PixeLINK;

namespace GarviRia.Views
{
    /// <summary>
    /// The lookup table tab: the curve through the camera's LUT points (cam.LutXValues,
    /// cam.LutYValues), sent to the camera's lookup table feature.
    /// </summary>
    public class LUT : UserControl
    {
        private readonly CameraContainer cam;
        /// <summary>
        /// 256 by 256, so each of the 256 curve points falls on one canvas unit in both directions.
        /// </summary>
        private readonly Canvas graph = new Canvas { Width = 256, Height = 256 };
        private readonly Polyline curve = new Polyline { StrokeThickness = 2 };
        private readonly CheckBox enable = new CheckBox { Content = "Lookup table on" };

        public LUT(CameraContainer cam)
        {
            this.cam = cam;
            graph.Children.Add(curve);
            Button apply = new Button { Content = "Apply" };
            apply.Click += (s, e) => Apply();
            StackPanel panel = new StackPanel();
            panel.Children.Add(enable);
            panel.Children.Add(graph);
            panel.Children.Add(apply);
            Content = panel;
            // The curve is first drawn on Loaded, so points set on cam before the tab appears are
            // shown; after that only Apply redraws it.
            Loaded += (s, e) => DrawCurve();
            SetTemperatures();
        }

        /// <summary>
        /// The table value at input x (0 to 1), linear between the LUT points; with no points the
        /// table is the identity.
        /// </summary>
        private double ValueAt(double x)
        {
            if (cam.LutXValues == null || cam.LutXValues.Count < 2 || cam.LutYValues == null || cam.LutYValues.Count != cam.LutXValues.Count)
            {
                return x;
            }
            // Inputs are scaled by the largest X and outputs are divided by the largest Y (at
            // least 1), so the curve spans 0 to 1 whatever range the points use.
            double maxX = cam.LutXValues.Max();
            double maxY = Math.Max(cam.LutYValues.Max(), 1);
            double px = x * maxX;
            // Takes the first segment whose upper X reaches px and interpolates in it: X {0, 128,
            // 255}, Y {0, 200, 255} and x 0.25 give px 63.75, t about 0.498, Y about 99.6, and
            // 99.6 / 255 ≈ 0.39.
            for (int i = 1; i < cam.LutXValues.Count; i++)
            {
                if (px <= cam.LutXValues[i])
                {
                    double x0 = cam.LutXValues[i - 1], x1 = cam.LutXValues[i];
                    // Two equal X values would divide by zero, so t is 0 there and the segment's
                    // first Y is used.
                    double t = x1 == x0 ? 0 : (px - x0) / (x1 - x0);
                    return (cam.LutYValues[i - 1] + t * (cam.LutYValues[i] - cam.LutYValues[i - 1])) / maxY;
                }
            }
            // Reached only when no segment matched; the last Y point is held.
            return cam.LutYValues.Last() / maxY;
        }

        private void DrawCurve()
        {
            // Canvas Y grows downward, so 255 minus the scaled value puts output 1 at the top and
            // 0 at the bottom.
            curve.Points = new PointCollection(Enumerable.Range(0, 256).Select(i => new Point(i, 255 - 255 * ValueAt(i / 255.0))));
        }

        /// <summary>
        /// Writes the table to the camera, or turns it off.
        /// </summary>
        private void Apply()
        {
            CameraFeature lut = cam.GetCameraFeature(Feature.LookupTable);
            if (!lut.IsSupported)
            {
                return;
            }
            // At least one entry, even if the feature reports no parameters.
            int n = Math.Max(lut.numberOfParameters, 1);
            // Every entry is scaled to the first parameter's maximum.
            float max = lut.parameters[0].MaximumValue;
            // Entries sample the curve evenly from 0 to 1. With n 1024 and maximum 4095, entry 0
            // is 4095 × ValueAt(0) and entry 1023 is 4095 × ValueAt(1). A single entry samples at
            // 1, so that n − 1 = 0 is never a divisor.
            float[] table = Enumerable.Range(0, n).Select(i => (float)(max * ValueAt(n == 1 ? 1 : i / (double)(n - 1)))).ToArray();
            // The table is sent even when the box is unchecked; in that case the Off flag is
            // passed instead of Manual.
            cam.SetFeature(Feature.LookupTable, table, true, enable.IsChecked == true ? FeatureFlags.Manual : FeatureFlags.Off);
            DrawCurve();
        }

        /// <summary>
        /// The curve's colour follows the theme.
        /// </summary>
        public void SetTemperatures()
        {
            curve.Stroke = ((App)Application.Current).themeSetting == ThemeSetting.Dark ? Brushes.White : Brushes.Black;
        }

        public void UpdateToolTips()
        {
            ToolTipController.SetToolTip(enable, "Use the lookup table on the camera");
        }
    }
}
