/*
 * Runs the app's startup and shutdown. At startup it shows a splash that a 100 ms timer advances,
 * loads the preferences from XML over the field defaults, applies the theme, and creates and shows
 * the main view. If there is no camera, it restores the window state and closes the splash and
 * timer at once. On exit the preferences are written back, each field in full, except the
 * frame-rate limits, which are written only when they differ from their defaults. The preferences
 * are public fields, so other code reads and changes them between these two points.
 */
using System;
using System.IO;
using System.Windows;
using System.Windows.Threading;
using System.Xml.Linq;
using DevExpress.Xpf.Core;
using GarviRia.Views;
using TinyMessenger;

namespace GarviRia
{
    /// <summary>
    /// Interaction logic for App.xaml: shows the splash while the main view and the first camera
    /// load, keeps the user's preferences (stored in an XML file) and the message hub.
    /// </summary>
    public partial class App : Application
    {
        /// <summary>
        /// This field is assigned in Application_Startup and is null until then, which is why
        /// UpdateXmlFilePreferences checks it first.
        /// </summary>
        public ApplicationView appView;
        public Logging.LogFile logger;
        public TinyMessengerHub messageHub = new TinyMessengerHub();

        // Preferences, stored in the preferences XML file.
        public bool EnableToolTips = true;
        public bool Maximized;
        public bool DemonstrationMode;
        public DisplaySetting displaySetting = DisplaySetting.Standard;
        public ThemeSetting themeSetting = ThemeSetting.Dark;
        public string LookForGenOneControllers = string.Empty;
        public string AnnotationColour = string.Empty;
        public string DrawBrush = string.Empty;
        public string HighlightBrush = string.Empty;
        public string LabelBrush = string.Empty;
        public string LineSize = string.Empty;
        public string TextSize = string.Empty;
        public Metrology.MeasurementStyle CircleMeasurementStyle = Metrology.MeasurementStyle.radius;
        public Metrology.MeasurementStyle PolygonMeasurementStyle = Metrology.MeasurementStyle.perimeter;
        public Metrology.MeasurementStyle RectangleMeasurementStyle = Metrology.MeasurementStyle.perimeter;
        /// <summary>
        /// MaxValue and 0 act as the "not set" values: they are kept when the file has no
        /// frame-rate elements and are left out when saving.
        /// </summary>
        public double maxFrame = double.MaxValue;
        public double minFrame = 0;

        private SplashBox splash;
        private DispatcherTimer startupTimer;

        /// <summary>
        /// The preferences file: %AppData%\PixeLINK\UiSettings\preferences.xml.
        /// </summary>
        public static string PreferencesFileName
        {
            // The path is built on every read from the user's roaming ApplicationData folder.
            get
            {
                return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PixeLINK", "UiSettings", "preferences.xml");
            }
        }

        private void Application_Startup(object sender, StartupEventArgs e)
        {
            splash = new SplashBox();
            splash.Show();
            // The splash advances on a timer as well as on each log line, until the first camera
            // has started streaming.
            startupTimer = new DispatcherTimer { Interval = TimeSpan.FromMilliseconds(100) };
            // The tick calls IncrementSpash, which does nothing once the splash is closed, so a
            // tick after CloseSplash is harmless.
            startupTimer.Tick += (s, a) => IncrementSpash();
            startupTimer.Start();

            // Preferences are read before the theme is chosen and the main view is created, so
            // both use the stored values and not the defaults.
            ReadXmlFilePreferences();
            // Any theme setting other than Light, including one that was not read, selects the
            // dark theme name.
            ThemeManager.ApplicationThemeName = themeSetting == ThemeSetting.Light ? Theme.LightGray.Name : "PixelMetroDark";

            appView = new ApplicationView();
            logger = new Logging.LogFile();
            // The stored mode is pushed into the main view here, and UpdateXmlFilePreferences
            // reads it back from there on save.
            appView.main.DemonstrationMode = DemonstrationMode;
            MainWindow = appView;
            appView.Show();
            // With no camera there is no first stream start to close the splash.
            if (appView.main.cams.Count == 0)
            {
                // The window state is restored before the splash closes, and the timer is stopped
                // last.
                NormalizeApp();
                CloseSplash();
                StopTimer();
            }
        }

        private void Application_Exit(object sender, ExitEventArgs e)
        {
            UpdateXmlFilePreferences();
        }

        public void IncrementSpash()
        {
            if (splash != null)
            {
                splash.Increment();
            }
        }

        public void CloseSplash()
        {
            if (splash != null)
            {
                splash.Close();
                // Setting the field to null makes CloseSplash safe to call more than once. It also
                // keeps later timer ticks away from the closed window.
                splash = null;
            }
        }

        public void StopTimer()
        {
            if (startupTimer != null)
            {
                startupTimer.Stop();
                startupTimer = null;
            }
        }

        /// <summary>
        /// Brings the main window up in the state the user left it in.
        /// </summary>
        public void NormalizeApp()
        {
            // This needs appView, so it can only run after Application_Startup has created it.
            appView.SetWindowState(Maximized ? WindowState.Maximized : WindowState.Normal);
            appView.Activate();
        }

        private void ReadXmlFilePreferences()
        {
            if (!File.Exists(PreferencesFileName))
            {
                return;
            }
            try
            {
                XElement root = XDocument.Load(PreferencesFileName).Root;
                // Casting a missing element to bool? gives null, so the current value is kept. A
                // value that is not a valid boolean throws, and values assigned before the failing
                // element keep what was read.
                EnableToolTips = (bool?)root.Element("EnableToolTips") ?? EnableToolTips;
                Maximized = (bool?)root.Element("Maximized") ?? Maximized;
                DemonstrationMode = (bool?)root.Element("DemonstrationMode") ?? DemonstrationMode;
                // If the element is missing or not a known name, Enum.TryParse returns false and
                // sets the field to the enum's zero value, not to its initializer.
                Enum.TryParse((string)root.Element("DisplaySetting"), out displaySetting);
                Enum.TryParse((string)root.Element("ThemeSetting"), out themeSetting);
                // Unlike the bools, a missing string element resets the field to empty, not to its
                // previous value.
                LookForGenOneControllers = (string)root.Element("LookForGenOneControllers") ?? string.Empty;
                AnnotationColour = (string)root.Element("AnnotationColour") ?? string.Empty;
                DrawBrush = (string)root.Element("DrawBrush") ?? string.Empty;
                HighlightBrush = (string)root.Element("HighlightBrush") ?? string.Empty;
                LabelBrush = (string)root.Element("LabelBrush") ?? string.Empty;
                LineSize = (string)root.Element("LineSize") ?? string.Empty;
                TextSize = (string)root.Element("TextSize") ?? string.Empty;
                Enum.TryParse((string)root.Element("CircleMeasurementStyle"), out CircleMeasurementStyle);
                Enum.TryParse((string)root.Element("PolygonMeasurementStyle"), out PolygonMeasurementStyle);
                Enum.TryParse((string)root.Element("RectangleMeasurementStyle"), out RectangleMeasurementStyle);
                // The element names MaxFrameRate and MinFrameRate must match the names written
                // below.
                maxFrame = (double?)root.Element("MaxFrameRate") ?? maxFrame;
                minFrame = (double?)root.Element("MinFrameRate") ?? minFrame;
            }
            catch (Exception)
            {
                // An unreadable file leaves the defaults in place; the next save rewrites it.
            }
        }

        /// <summary>
        /// Writes the current preferences to the preferences file.
        /// </summary>
        public void UpdateXmlFilePreferences()
        {
            // appView or its main view can be null if the app exits before startup finishes. In
            // that case the last stored DemonstrationMode is saved.
            if (appView != null && appView.main != null)
            {
                DemonstrationMode = appView.main.DemonstrationMode;
            }
            // Enums are written as their names, which Enum.TryParse reads back. Bools are written
            // in the form the bool? cast accepts.
            XElement root = new XElement("Preferences",
                new XElement("EnableToolTips", EnableToolTips),
                new XElement("Maximized", Maximized),
                new XElement("DemonstrationMode", DemonstrationMode),
                new XElement("DisplaySetting", displaySetting),
                new XElement("ThemeSetting", themeSetting),
                new XElement("LookForGenOneControllers", LookForGenOneControllers),
                new XElement("AnnotationColour", AnnotationColour),
                new XElement("DrawBrush", DrawBrush),
                new XElement("HighlightBrush", HighlightBrush),
                new XElement("LabelBrush", LabelBrush),
                new XElement("LineSize", LineSize),
                new XElement("TextSize", TextSize),
                new XElement("CircleMeasurementStyle", CircleMeasurementStyle),
                new XElement("PolygonMeasurementStyle", PolygonMeasurementStyle),
                new XElement("RectangleMeasurementStyle", RectangleMeasurementStyle));
            // For example, a maxFrame still at MaxValue is left out, so the next read finds no
            // element and keeps MaxValue. A limit of 30 is written as MaxFrameRate 30.
            if (maxFrame != double.MaxValue)
            {
                root.Add(new XElement("MaxFrameRate", maxFrame));
            }
            if (minFrame != 0)
            {
                root.Add(new XElement("MinFrameRate", minFrame));
            }
            // CreateDirectory creates any missing PixeLINK and UiSettings folders and does nothing
            // if they exist. Save then replaces the whole file.
            Directory.CreateDirectory(Path.GetDirectoryName(PreferencesFileName));
            root.Save(PreferencesFileName);
        }
    }
}
