/*
 * Builds the measurement panel that cam.preview reads and drives. Nine toggle buttons pick the
 * drawing tool, and the preview asks which one is active through the ...Active properties. The
 * list box shows the preview's own measurementList, and selecting, deleting or restyling an entry
 * redraws the preview. Calibration starts from a one-pixel-per-unit default and is replaced by a
 * line the user sizes, and typed values are passed to the preview on Enter. Display styles and
 * label and line sizes are stored on the App object. Most handlers use cam.preview directly, so
 * they assume the preview has been created.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;

namespace GarviRia.Views
{
    /// <summary>
    /// The measurement tab: the drawing tools, the list of measurements, the calibration and how
    /// the results are shown.
    /// </summary>
    public class Metrology : UserControl
    {
        /// <summary>
        /// What a circle, polygon or rectangle measurement shows.
        /// </summary>
        public enum MeasurementStyle { radius, diameter, perimeter, area }

        private readonly CameraContainer cam;
        /// <summary>
        /// Holds only the nine drawing tools, keyed by measurement type. The auto angle, auto
        /// circle and calibrate buttons are kept out of it, so tool exclusivity, DeactivateTools
        /// and AnyToolsActive do not affect them.
        /// </summary>
        private readonly Dictionary<MeasurementType, ToggleButton> tools = new Dictionary<MeasurementType, ToggleButton>();
        private readonly ToggleButton circleTool = new ToggleButton { Content = "Circle (radius)" };
        private readonly ToggleButton calibrateButton = new ToggleButton { Content = "Calibrate" };
        private readonly TextBox unitsTextbox = new TextBox { Text = "mm" };
        private readonly CheckBox scaleBarCheckBox = new CheckBox { Content = "Scale bar" };
        private readonly TextBox scaleBarSizeTextbox = new TextBox { Text = "1" };
        /// <summary>
        /// The default calibration: one pixel per unit, a 100-pixel line of "100" units.
        /// StartCalibration compares against this exact instance to decide whether a new
        /// calibration line is needed.
        /// </summary>
        private readonly Calibration pixelCalibration = new Calibration { Name = Preview.Pixels, Units = " pixels", PixelsPerUnit = 1, UnitsInLine = "100", StartPosition = new Point(0, 0), EndPosition = new Point(100, 0) };

        public StackPanel MetrologyStuff = new StackPanel();
        public ListBox ActiveMeasurementsListbox = new ListBox { DisplayMemberPath = "ListDisplay", MinHeight = 80 };
        public ToggleButton SelectAnglesButton = new ToggleButton { Content = "Auto Angle" };
        public ToggleButton SelectCircleButton = new ToggleButton { Content = "Auto Circle" };
        public TextBox PixelsPerUnitTextbox = new TextBox();
        public TextBox UnitsInLineTextbox = new TextBox();
        /// <summary>
        /// Label font size runs from 6 to 48 and line thickness from 1 to 10.
        /// </summary>
        public Slider LabelSizeSlider = new Slider { Minimum = 6, Maximum = 48, Value = 12 };
        public Slider LineSizeSlider = new Slider { Minimum = 1, Maximum = 10, Value = 2 };

        public Metrology(CameraContainer cam)
        {
            this.cam = cam;
            WrapPanel toolPanel = new WrapPanel();
            foreach (var tool in new[] {
                new { Type = MeasurementType.Point, Name = "Point" }, new { Type = MeasurementType.Line, Name = "Line" },
                new { Type = MeasurementType.CircleDiameter, Name = "Circle (diameter)" }, new { Type = MeasurementType.CircleThreePoint, Name = "Circle (3 points)" },
                new { Type = MeasurementType.Rectangle, Name = "Rectangle" }, new { Type = MeasurementType.Polygon, Name = "Polygon" },
                new { Type = MeasurementType.Polyline, Name = "Polyline" }, new { Type = MeasurementType.Angle, Name = "Angle" } })
            {
                // Eight tools come from this list; the radius circle is added separately because
                // it is also kept in its own field.
                tools[tool.Type] = new ToggleButton { Content = tool.Name };
            }
            tools[MeasurementType.CircleRadius] = circleTool;
            foreach (ToggleButton button in tools.Values)
            {
                // Only Checked is handled, so unchecking a tool triggers nothing here.
                button.Checked += Tool_Checked;
                toolPanel.Children.Add(button);
            }
            // The automatic angle and circles are generated when their button is turned off, that
            // is, once the selection made while it was on is complete.
            SelectAnglesButton.Unchecked += (s, e) => cam.preview.GenerateAutoAngle();
            SelectCircleButton.Unchecked += (s, e) => cam.preview.GenerateAutoCircles();
            toolPanel.Children.Add(SelectAnglesButton);
            toolPanel.Children.Add(SelectCircleButton);

            Button delete = new Button { Content = "Delete" };
            delete.Click += (s, e) => DeleteHighlighted();
            ActiveMeasurementsListbox.SelectionChanged += (s, e) =>
            {
                // A null selection, such as after a delete, leaves the highlighting as it is.
                // Otherwise every highlight is cleared first, so only the chosen measurement stays
                // highlighted.
                if (ActiveMeasurementsListbox.SelectedItem is Measurement m)
                {
                    cam.preview.UnHighlightAllMeasurements();
                    cam.preview.HighlightMeasurement(m);
                }
            };

            calibrateButton.Checked += (s, e) => StartCalibration();
            // Leaving calibration mode redraws the measurements with whatever calibration is now
            // active.
            calibrateButton.Unchecked += (s, e) => cam.preview.RedrawMeasurements();
            PixelsPerUnitTextbox.KeyDown += PixelsPerUnitTextbox_KeyDown;
            UnitsInLineTextbox.KeyDown += UnitsInLineTextbox_KeyDown;

            // The circle offers all four styles, while the polygon and rectangle offer only
            // perimeter and area. StyleBox makes the initial selection before these
            // SelectionChanged handlers are attached, so building the boxes writes nothing back to
            // the App or the preferences file.
            ComboBox circleStyle = StyleBox(new[] { MeasurementStyle.radius, MeasurementStyle.diameter, MeasurementStyle.perimeter, MeasurementStyle.area }, ((App)Application.Current).CircleMeasurementStyle);
            circleStyle.SelectionChanged += (s, e) => { ((App)Application.Current).CircleMeasurementStyle = (MeasurementStyle)circleStyle.SelectedItem; StyleChanged(); };
            ComboBox polygonStyle = StyleBox(new[] { MeasurementStyle.perimeter, MeasurementStyle.area }, ((App)Application.Current).PolygonMeasurementStyle);
            polygonStyle.SelectionChanged += (s, e) => { ((App)Application.Current).PolygonMeasurementStyle = (MeasurementStyle)polygonStyle.SelectedItem; StyleChanged(); };
            ComboBox rectangleStyle = StyleBox(new[] { MeasurementStyle.perimeter, MeasurementStyle.area }, ((App)Application.Current).RectangleMeasurementStyle);
            rectangleStyle.SelectionChanged += (s, e) => { ((App)Application.Current).RectangleMeasurementStyle = (MeasurementStyle)rectangleStyle.SelectedItem; StyleChanged(); };

            // Sizes are stored as text on the App. The preview may not exist yet, so redrawing is
            // skipped when it is null.
            LabelSizeSlider.ValueChanged += (s, e) => { ((App)Application.Current).TextSize = LabelSizeSlider.Value.ToString(); cam.preview?.RedrawMeasurements(); };
            LineSizeSlider.ValueChanged += (s, e) => { ((App)Application.Current).LineSize = LineSizeSlider.Value.ToString(); cam.preview?.RedrawMeasurements(); };
            scaleBarCheckBox.Click += (s, e) => cam.preview.showScaleBar = scaleBarCheckBox.IsChecked == true;

            MetrologyStuff.Children.Add(toolPanel);
            MetrologyStuff.Children.Add(new Label { Content = "Measurements" });
            MetrologyStuff.Children.Add(ActiveMeasurementsListbox);
            MetrologyStuff.Children.Add(delete);
            MetrologyStuff.Children.Add(new Label { Content = "Calibration" });
            MetrologyStuff.Children.Add(calibrateButton);
            MetrologyStuff.Children.Add(new Label { Content = "Pixels per unit" });
            MetrologyStuff.Children.Add(PixelsPerUnitTextbox);
            MetrologyStuff.Children.Add(new Label { Content = "Units in line" });
            MetrologyStuff.Children.Add(UnitsInLineTextbox);
            MetrologyStuff.Children.Add(new Label { Content = "Units" });
            MetrologyStuff.Children.Add(unitsTextbox);
            MetrologyStuff.Children.Add(new Label { Content = "Circle shows" });
            MetrologyStuff.Children.Add(circleStyle);
            MetrologyStuff.Children.Add(new Label { Content = "Polygon shows" });
            MetrologyStuff.Children.Add(polygonStyle);
            MetrologyStuff.Children.Add(new Label { Content = "Rectangle shows" });
            MetrologyStuff.Children.Add(rectangleStyle);
            MetrologyStuff.Children.Add(new Label { Content = "Label size" });
            MetrologyStuff.Children.Add(LabelSizeSlider);
            MetrologyStuff.Children.Add(new Label { Content = "Line size" });
            MetrologyStuff.Children.Add(LineSizeSlider);
            MetrologyStuff.Children.Add(scaleBarCheckBox);
            MetrologyStuff.Children.Add(scaleBarSizeTextbox);
            // Wrapped in a scroll viewer because the panel stacks about thirty controls
            // vertically.
            Content = new ScrollViewer { Content = MetrologyStuff };
            Loaded += Metrology_Loaded;
        }

        /// <summary>
        /// Once the preview exists: the list shows its measurements, and measurements start in pixels.
        /// </summary>
        private void Metrology_Loaded(object sender, RoutedEventArgs e)
        {
            // Without a preview nothing is bound; this runs only on Loaded, so the list stays
            // empty until the tab is loaded again.
            if (cam.preview == null)
            {
                return;
            }
            // The list box shows the preview's own list, so additions and removals made there are
            // what it displays; text changes still need Items.Refresh.
            ActiveMeasurementsListbox.ItemsSource = cam.preview.measurementList;
            if (cam.preview.activeCalibration == null)
            {
                // Measurements read in pixels until a calibration is made.
                cam.preview.activeCalibration = pixelCalibration;
            }
            PixelsPerUnitTextbox.Text = cam.preview.activeCalibration.PixelsPerUnit.ToString();
            UnitsInLineTextbox.Text = cam.preview.activeCalibration.UnitsInLine;
        }

        private static ComboBox StyleBox(MeasurementStyle[] styles, MeasurementStyle current)
        {
            ComboBox box = new ComboBox { ItemsSource = styles };
            // A stored style that this box does not offer, such as radius for a polygon, falls
            // back to the first entry, perimeter.
            box.SelectedItem = styles.Contains(current) ? current : styles[0];
            return box;
        }

        private void StyleChanged()
        {
            ((App)Application.Current).UpdateXmlFilePreferences();
            cam.preview?.RedrawMeasurements();
            ActiveMeasurementsListbox.Items.Refresh();
        }

        #region Tools

        private void Tool_Checked(object sender, RoutedEventArgs e)
        {
            // One drawing tool at a time.
            foreach (ToggleButton other in tools.Values.Where(t => t != sender))
            {
                other.IsChecked = false;
            }
            // Drawing and calibrating exclude each other; unchecking calibrate also triggers its
            // redraw.
            calibrateButton.IsChecked = false;
        }

        private bool ToolActive(MeasurementType type)
        {
            // The lookup throws for a type that is not in tools; each property below uses one of
            // the nine keys.
            return tools[type].IsChecked == true;
        }

        public bool PointToolActive { get { return ToolActive(MeasurementType.Point); } }
        public bool LineToolActive { get { return ToolActive(MeasurementType.Line); } }
        public bool CircleToolActive { get { return ToolActive(MeasurementType.CircleRadius); } }
        public bool CircleDiameterToolActive { get { return ToolActive(MeasurementType.CircleDiameter); } }
        public bool CircleThreePointToolActive { get { return ToolActive(MeasurementType.CircleThreePoint); } }
        public bool RectangleToolActive { get { return ToolActive(MeasurementType.Rectangle); } }
        public bool PolygonToolActive { get { return ToolActive(MeasurementType.Polygon); } }
        public bool PolylineToolActive { get { return ToolActive(MeasurementType.Polyline); } }
        public bool AngleToolActive { get { return ToolActive(MeasurementType.Angle); } }
        /// <summary>
        /// True only for the nine drawing tools; the auto buttons and calibration are reported
        /// separately.
        /// </summary>
        public bool AnyToolsActive { get { return tools.Values.Any(t => t.IsChecked == true); } }
        public bool AutoAngleToolInUse { get { return SelectAnglesButton.IsChecked == true; } }
        public bool AutoCircleToolInUse { get { return SelectCircleButton.IsChecked == true; } }
        public bool CalibrationEditModeActive { get { return calibrateButton.IsChecked == true; } }

        public void DeactivateTools()
        {
            // Leaves the auto buttons and calibrate as they are.
            foreach (ToggleButton tool in tools.Values)
            {
                tool.IsChecked = false;
            }
        }

        /// <summary>
        /// A handle is being dragged: no drawing tool stays active.
        /// </summary>
        public void DisableTools()
        {
            DeactivateTools();
        }

        /// <summary>
        /// Drops a measurement that is being drawn: only the finished ones are drawn again.
        /// </summary>
        public void CancelMeasurement()
        {
            cam.preview?.RedrawMeasurements();
        }

        #endregion

        #region Measurements

        public void ChangeSelectedMeasurement(Measurement measurement)
        {
            // Setting the selection raises SelectionChanged, which moves the preview's highlight
            // to this measurement.
            ActiveMeasurementsListbox.SelectedItem = measurement;
            ActiveMeasurementsListbox.Items.Refresh();
        }

        public void DeleteHighlighted()
        {
            if (ActiveMeasurementsListbox.SelectedItem is Measurement m)
            {
                // Removes the entry from the preview's list and redraws. With nothing selected,
                // nothing happens.
                cam.preview.measurementList.Remove(m);
                cam.preview.RedrawMeasurements();
            }
        }

        public double LabelFontSize()
        {
            return LabelSizeSlider.Value;
        }

        public double LineSize()
        {
            return LineSizeSlider.Value;
        }

        /// <summary>
        /// Length of the scale bar, in calibrated units.
        /// </summary>
        public double ScaleBarSize()
        {
            double size;
            // Text that does not parse in the current culture, zero or a negative value gives 1:
            // "abc" and "-2" both give 1, and "2.5" gives 2.5.
            return double.TryParse(scaleBarSizeTextbox.Text, out size) && size > 0 ? size : 1;
        }

        public MeasurementStyle CircleMeasurementStyle()
        {
            return ((App)Application.Current).CircleMeasurementStyle;
        }

        public MeasurementStyle PolygonMeasurementStyle()
        {
            return ((App)Application.Current).PolygonMeasurementStyle;
        }

        public MeasurementStyle RectangleMeasurementStyle()
        {
            return ((App)Application.Current).RectangleMeasurementStyle;
        }

        #endregion

        #region Calibration

        /// <summary>
        /// Puts a calibration line across the middle of the image; its ends are then dragged onto
        /// a known length, and the pixels per unit or the units in the line typed in.
        /// </summary>
        private void StartCalibration()
        {
            // Drawing tools are switched off first so that dragging the calibration ends is not
            // taken as drawing.
            DeactivateTools();
            Preview preview = cam.preview;
            // An existing user calibration is kept and reused, and only the default or a missing
            // one is replaced by a new line.
            if (preview.activeCalibration == null || preview.activeCalibration == pixelCalibration)
            {
                float[] roi = preview.CurrentRoiRect;
                // The ROI is read as x, y, width, height. With {0, 0, 1280, 1024} the line runs
                // from (320, 512) to (960, 512), is 640 pixels long, and starts as 640 pixels per
                // unit with the whole line counting as 1 unit.
                Point start = new Point(roi[0] + roi[2] / 4, roi[1] + roi[3] / 2);
                Point end = new Point(roi[0] + roi[2] * 3 / 4, roi[1] + roi[3] / 2);
                double length = Point.Subtract(end, start).Length;
                preview.activeCalibration = new Calibration
                {
                    Name = "Calibration",
                    Units = unitsTextbox.Text,
                    StartPosition = start,
                    EndPosition = end,
                    PixelsPerUnit = Math.Round(length, 3),
                    UnitsInLine = "1",
                };
            }
            foreach (Measurement m in preview.measurementList)
            {
                // Every existing measurement is moved to the active calibration so their values
                // are recalculated.
                m.ActiveCalibration = preview.activeCalibration;
            }
            PixelsPerUnitTextbox.Text = preview.activeCalibration.PixelsPerUnit.ToString();
            UnitsInLineTextbox.Text = preview.activeCalibration.UnitsInLine;
            preview.RedrawMeasurements();
        }

        private void PixelsPerUnitTextbox_KeyDown(object sender, KeyEventArgs e)
        {
            double ppu;
            // Acts only on Enter, with an active calibration and a positive number in the current
            // culture; anything else is ignored and the box keeps its text.
            if (e.Key == Key.Enter && cam.preview.activeCalibration != null && double.TryParse(PixelsPerUnitTextbox.Text, out ppu) && ppu > 0)
            {
                cam.preview.PixelsPerUnitUpdated(ppu);
                CalibrationChanged();
            }
        }

        private void UnitsInLineTextbox_KeyDown(object sender, KeyEventArgs e)
        {
            double units;
            // The number is parsed only to check it; the preview receives the original text.
            if (e.Key == Key.Enter && cam.preview.activeCalibration != null && double.TryParse(UnitsInLineTextbox.Text, out units) && units > 0)
            {
                cam.preview.UnitsInLineUpdated(UnitsInLineTextbox.Text);
                CalibrationChanged();
            }
        }

        private void CalibrationChanged()
        {
            // The units box takes effect only here or when a calibration line is created, not
            // while it is typed in.
            cam.preview.activeCalibration.Units = unitsTextbox.Text;
            ActiveMeasurementsListbox.Items.Refresh();
            cam.preview.RedrawMeasurements();
        }

        #endregion

        #region Significant figures

        /// <summary>
        /// The number written with the given count of significant figures, e.g. ("1234.5", 3) is
        /// "1230" and ("0.012345", 2) is "0.012". A count of 0 or less leaves the number at two
        /// decimal places.
        /// </summary>
        public static string RoundToSignifigantFigures(string value, int figures)
        {
            // Parsed in the current culture; text that is not a number throws instead of being
            // returned.
            double number = double.Parse(value, CultureInfo.CurrentCulture);
            if (double.IsNaN(number) || double.IsInfinity(number))
            {
                return value;
            }
            if (figures <= 0)
            {
                return Math.Round(number, 2).ToString(CultureInfo.CurrentCulture);
            }
            if (number == 0)
            {
                // Log10 of 0 is not finite, so zero is handled on its own: 3 figures give "0.00".
                return 0.ToString("F" + (figures - 1), CultureInfo.CurrentCulture);
            }
            // For 98.76 with 2 figures, the magnitude is 1 and the decimal count is 0, so it
            // rounds to "99".
            int magnitude = (int)Math.Floor(Math.Log10(Math.Abs(number)));
            int decimals = figures - 1 - magnitude;
            if (decimals >= 0)
            {
                // Math.Round accepts at most 15 decimal places, so both the rounding and the
                // format are capped there.
                return Math.Round(number, Math.Min(decimals, 15)).ToString("F" + Math.Min(decimals, 15), CultureInfo.CurrentCulture);
            }
            // Negative decimals round to a power of ten. 1250 with 2 figures gives a scale of 100
            // and 12.5, which Math.Round's round-half-to-even makes 12, giving "1200".
            double scale = Math.Pow(10, -decimals);
            return (Math.Round(number / scale) * scale).ToString("F0", CultureInfo.CurrentCulture);
        }

        /// <summary>
        /// How many significant figures the written number has: leading zeros never count, zeros
        /// after the decimal point always do, and trailing zeros of a whole number only when
        /// trailingZerosCount is set ("1.50" is 3, "0.05" is 1, "1500" is 2 or 4).
        /// </summary>
        public static int GetSignifigantFigures(string number, bool trailingZerosCount)
        {
            // The sign and any exponent part are dropped, so "-1.2e5" is counted as "1.2", which
            // is 2 figures.
            string text = number.Trim().TrimStart('-', '+');
            int exponent = text.IndexOfAny(new[] { 'e', 'E' });
            if (exponent >= 0)
            {
                text = text.Substring(0, exponent);
            }
            string separator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            bool hasPoint = text.Contains(separator);
            // For "0.0500", removing the separator gives "00500" and trimming leading zeros gives
            // "500", which is 3 figures because the text has a point.
            string digits = text.Replace(separator, string.Empty).TrimStart('0');
            if (!hasPoint && !trailingZerosCount)
            {
                digits = digits.TrimEnd('0');
            }
            // Only digits are counted, so a group separator such as the comma in "1,500" adds
            // nothing.
            return digits.Count(char.IsDigit);
        }

        #endregion

        public void UpdateToolTips()
        {
            ToolTipController.SetToolTip(MetrologyStuff, "Tools to measure on the image");
            ToolTipController.SetToolTip(LabelSizeSlider, "Size of the measurement labels");
            ToolTipController.SetToolTip(LineSizeSlider, "Thickness of the measurement lines");
            ToolTipController.SetToolTip(PixelsPerUnitTextbox, "Image pixels in one unit of length");
            ToolTipController.SetToolTip(UnitsInLineTextbox, "Length of the calibration line in units");
        }
    }
}
