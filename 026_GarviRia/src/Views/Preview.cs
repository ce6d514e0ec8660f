/*
 * Hosts the live camera or virtual-camera preview together with four stacked, transparent
 * measurement canvases and four matching export canvases. The constructor builds and layers the
 * canvases, hands them to a CanvasController, wires the load, unload and size handlers, and starts
 * a short-lived thread that later selects the ROI radio button on the UI thread. When loaded, a
 * non-camera source gets a fixed zoom list, a WriteableBitmap copied from its display bitmap, and
 * hidden ROI and status controls. Size changes switch the toolbar glyph size and flag the visible
 * ROI to be placed again, while the ROI size labels come from the camera's ROI feature and can be
 * filtered in focus mode.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using System.Windows.Threading;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Docking;
using TinyMessenger;

namespace GarviRia.Views
{
    public partial class Preview : UserControl, INotifyPropertyChanged
    {
        private System.Windows.Forms.PictureBox pictureBox = new System.Windows.Forms.PictureBox();
        public List<float> focusFrameValues = new List<float>();
        public int verticalPA = 1;
        public int horizontalPA = 1;
        /// <summary>
        /// Fires 50 ms after being enabled and starts disabled; the constructor routes Elapsed to
        /// ResizingDone, which a System.Timers.Timer raises on a thread-pool thread rather than the
        /// UI thread.
        /// </summary>
        private System.Timers.Timer resizeTimer = new System.Timers.Timer(50d) { Enabled = false };
        private TinyMessengerHub messageHub = new TinyMessengerHub();
        public float[] Focusparms = new float[2];
        private float[] Restoreroi = new float[4];
        private FuncState RoiMode = FuncState.Roi;
        public float[] RoiSizes = new float[4];
        public float[] CurrentRoiRect = new float[4];
        private float[] maxRoiSizes = new float[4];
        private float[] SSRoi = new float[5];
        public float[] FocusValues = new float[2];
        /// <summary>
        /// "Fill" is first so it can be dropped for non-camera sources in Preview_Loaded; "100%"
        /// must stay in the list because Preview_Loaded selects it with First, which throws if it
        /// is missing.
        /// </summary>
        private List<string> ZoomSizes = new List<string>() { "Fill", "10%", "25%", "50%", "75%", "100%", "125%", "150%", "200%" };
        public List<Pair<int, int>> ROIsizes = new List<Pair<int, int>>();
        /// <summary>
        /// Width-by-height pairs in ascending area, from 32x32 up to 4096x2160.
        /// </summary>
        private List<Pair<int, int>> standardSizes = new List<Pair<int, int>>()
        {
            new Pair<int, int>(32, 32),
            new Pair<int, int>(64, 64),
            new Pair<int, int>(128, 128),
            new Pair<int, int>(256, 256),
            new Pair<int, int>(320, 240),
            new Pair<int, int>(640, 480),
            new Pair<int, int>(800, 600),
            new Pair<int, int>(1024, 768),
            new Pair<int, int>(1280, 1024),
            new Pair<int, int>(1600, 1200),
            new Pair<int, int>(1920, 1080),
            new Pair<int, int>(1920, 1200),
            new Pair<int, int>(2560, 1440),
            new Pair<int, int>(2592, 1944),
            new Pair<int, int>(4096, 2160)
        };
        private ObservableCollection<string> stringSizes = new ObservableCollection<string>();
        private bool _HistogramNeedtoStart = true;
        private float[] parms = new float[4];
        private float[] orgExposure = new float[5];
        private float[] newExposure = new float[5];
        private float[] orgGain = new float[1];
        private float[] newGain = new float[1];
        private float[] changedRoi = new float[4];
        public List<Canvas> exportCanvases = new List<Canvas>();
        public Canvas exportScaleBarCanvas = new Canvas();
        private float[] roiHolder = new float[4];
        private float ssRoiMaxWidth = 512f;
        private float ssRoiMaxHeight = 512f;
        private float[] oldRoi = new float[4];
        private float[] oldAutoRoi = new float[4];
        private string timeLapseSuffix = string.Empty;
        private bool changedByDropdown = true;
        public ObservableCollection<Measurement> measurementList = new ObservableCollection<Measurement>();
        /// <summary>
        /// BrushConverter parses the hex string into a SolidColorBrush; a six-digit value like
        /// "#FFFFFF" has no alpha part, so the brush is fully opaque.
        /// </summary>
        public System.Windows.Media.SolidColorBrush drawBrush = (System.Windows.Media.SolidColorBrush)new System.Windows.Media.BrushConverter().ConvertFrom("#FFFFFF");
        public System.Windows.Media.SolidColorBrush highlightBrush = (System.Windows.Media.SolidColorBrush)new System.Windows.Media.BrushConverter().ConvertFrom("#FFFFFF");
        public System.Windows.Media.SolidColorBrush textBrush = (System.Windows.Media.SolidColorBrush)new System.Windows.Media.BrushConverter().ConvertFrom("#FFFFFF");
        public System.Windows.Media.SolidColorBrush handleBrush = System.Windows.Media.Brushes.Transparent;
        public System.Windows.Media.SolidColorBrush grabBrush = System.Windows.Media.Brushes.Transparent;
        /// <summary>
        /// "#00ffff" is fully opaque cyan, drawn at the calibrationThickness width below.
        /// </summary>
        public System.Windows.Media.SolidColorBrush calibrationBrush = (System.Windows.Media.SolidColorBrush)new System.Windows.Media.BrushConverter().ConvertFrom("#00ffff");
        public int calibrationThickness = 2;
        public int pointInc = 1;
        public int lineInc = 1;
        public int circleInc = 1;
        public int rectangleInc = 1;
        public int polylineInc = 1;
        public int angleInc = 1;
        public int polygonInc = 1;
        public int autoAngleInc = 1;
        private List<UIElement> sources = new List<UIElement>();
        private IList<Point> pointDifferenceList = new List<Point>();
        public IList<LineSegment> selectedLineSegments = new List<LineSegment>();
        public IList<circleSegment> selectedcircleSegments = new List<circleSegment>();
        private List<Measurement> AutoAngles = new List<Measurement>();
        public IList<LineSegment> lineSegments = new List<LineSegment>();
        public IList<LineSegment> displayLineSegments = new List<LineSegment>();
        public IList<circleSegment> circleSegments = new List<circleSegment>();
        public CanvasRoiBox roiBox = new CanvasRoiBox();
        private List<System.Windows.Shapes.Rectangle> grabRectangles = new List<System.Windows.Shapes.Rectangle>();
        private List<System.Windows.Shapes.Line> topGrabLines = new List<System.Windows.Shapes.Line>();
        private List<System.Windows.Shapes.Line> rightGrabLines = new List<System.Windows.Shapes.Line>();
        private List<System.Windows.Shapes.Line> bottomGrabLines = new List<System.Windows.Shapes.Line>();
        private List<System.Windows.Shapes.Line> leftGrabLines = new List<System.Windows.Shapes.Line>();
        private List<System.Windows.Shapes.Rectangle> cornerRectangleZeros = new List<System.Windows.Shapes.Rectangle>();
        private List<System.Windows.Shapes.Rectangle> cornerRectangleOnes = new List<System.Windows.Shapes.Rectangle>();
        private List<System.Windows.Shapes.Rectangle> cornerRectangleTwos = new List<System.Windows.Shapes.Rectangle>();
        private List<System.Windows.Shapes.Rectangle> cornerRectangleThrees = new List<System.Windows.Shapes.Rectangle>();
        private int numberOfCanvases = 4;
        public bool RoiRadioButtonSelected = true;
        private int hdrMultiplier = 1;
        private readonly Cursor annotationCursor = Cursors.Cross;
        private List<Marker> markers = new List<Marker>();
        private List<Annotation> annotations = new List<Annotation>();
        private Canvas AnnotationExportCanvas = new Canvas();
        /// <summary>
        /// FromArgb takes alpha first, so (255, 255, 0, 0) is opaque red.
        /// </summary>
        public System.Windows.Media.Color NewAnnotationColor = System.Windows.Media.Color.FromArgb(255, 255, 0, 0);

        public Preview(CameraContainer cam, ControlsContainer controlsContainer)
        {
            InitializeComponent();
            // The timer stays disabled here; only the handler is attached, so ResizingDone runs
            // only after something enables the timer.
            resizeTimer.Elapsed += ResizingDone;
            MeasurementCanvases = new List<Canvas>();

            // Four export canvases are created, one for each of the four measurement canvases
            // built below.
            for (int i = 0; i < 4; i++)
                exportCanvases.Add(new Canvas());

            for (int i = 0; i < exportCanvases.Count; i++)
            {
                // The names run "exportCanvas0" to "exportCanvas3"; each is left- and top-aligned
                // so its coordinates start at the top-left corner of its parent.
                exportCanvases[i].Name = "exportCanvas" + i;
                exportCanvases[i].Background = System.Windows.Media.Brushes.Transparent;
                exportCanvases[i].Opacity = 1d;
                exportCanvases[i].HorizontalAlignment = HorizontalAlignment.Left;
                exportCanvases[i].VerticalAlignment = VerticalAlignment.Top;
            }

            Canvas measurementCanvas0 = CreateMeasurementCanvas("MeasurementCanvas0");
            Canvas measurementCanvas1 = CreateMeasurementCanvas("MeasurementCanvas1");
            Canvas measurementCanvas2 = CreateMeasurementCanvas("MeasurementCanvas2");
            Canvas measurementCanvas3 = CreateMeasurementCanvas("MeasurementCanvas3");

            MeasurementCanvases.Add(measurementCanvas0);
            MeasurementCanvases.Add(measurementCanvas1);
            MeasurementCanvases.Add(measurementCanvas2);
            MeasurementCanvases.Add(measurementCanvas3);

            // Topmost layer is added last
            PreviewCanvas.Children.Add(MeasurementCanvases[3]);
            PreviewCanvas.Children.Add(MeasurementCanvases[2]);
            PreviewCanvas.Children.Add(MeasurementCanvases[1]);
            PreviewCanvas.Children.Add(MeasurementCanvases[0]);

            // The controller receives the four measurement canvases in index order plus the export
            // list, so the same layer index means the same canvas on both sides.
            canvasController = new CanvasController(cam, measurementCanvas0, measurementCanvas1, measurementCanvas2, measurementCanvas3, exportCanvases);
            IsRoiBoxChecked = true;
            MagnificationText = string.Empty;
            // Binding against the control itself lets the XAML bind straight to properties such as
            // MagnificationText and the ROI settings.
            this.DataContext = this;
            this.cam = cam;
            activeCam = cam;
            bLoading = true;
            this.controlsContainer = controlsContainer;
            // The as casts give null when the container content is some other type, leaving
            // controls or focus null.
            controls = controlsContainer.settingsControls.Content as Controls;
            focus = controlsContainer.autoFocus.Content as AutoFocus;
            this.Loaded += Preview_Loaded;
            this.Unloaded += Preview_Unloaded;
            this.SizeChanged += Preview_SizeChanged;
            showScaleBar = false;
            UpdateToolTips();
            FocusRadioButton.Visibility = Visibility.Visible;
            AutoRadioButton.Visibility = Visibility.Visible;
            // The thread only sleeps and then dispatches back to the UI, so the constructor
            // returns without waiting for the radio button selection.
            new Thread(new ThreadStart(ClickROI)) { Name = "ClickROI" }.Start();
        }

        private Canvas CreateMeasurementCanvas(string name)
        {
            // A Transparent background, unlike a null one, makes the whole canvas area
            // hit-testable, so the mouse handlers below fire even where nothing has been drawn.
            Canvas canvas = new Canvas();
            canvas.Name = name;
            canvas.Background = System.Windows.Media.Brushes.Transparent;
            canvas.Opacity = 1d;
            canvas.HorizontalAlignment = HorizontalAlignment.Left;
            canvas.VerticalAlignment = VerticalAlignment.Top;
            canvas.SizeChanged += PreviewCanvas_SizeChanged;
            // Preview events tunnel from the root down, so the canvas sees each click and move
            // before any shape drawn on it.
            canvas.PreviewMouseLeftButtonDown += Image_MouseDown;
            canvas.PreviewMouseMove += PreviewCanvas_MouseMove;
            canvas.PreviewMouseLeftButtonUp += MeasurementCanvas_PreviewMouseLeftButtonUp;
            canvas.PreviewMouseRightButtonDown += Image_MouseDownRight;
            return canvas;
        }

        public void ClickROI()
        {
            // Runs on the background thread started by the constructor; the half-second pause
            // happens before any UI access.
            Thread.Sleep(500);
            // RoiRadioButton belongs to the UI thread, so the read is marshalled through the
            // dispatcher; SystemIdle makes it wait until higher-priority work such as layout has
            // run, and Invoke blocks this thread until it finishes.
            Application.Current.Dispatcher.Invoke(DispatcherPriority.SystemIdle, new Action(() =>
            {
                selectedRadioButton = RoiRadioButton.Content.ToString();
            }));
        }

        public void SetMagnificationText(string text)
        {
            // A null or empty text clears the label; any other text gets an "x" prefix, so "10"
            // shows as "x10".
            if (string.IsNullOrEmpty(text))
            {
                MagnificationText = string.Empty;
                return;
            }
            MagnificationText = "x" + text;
        }

        private void Preview_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            // 449.9 wide gives small glyphs and 450 gives large ones; every toolbar item listed
            // below gets the same size.
            GlyphSize glyphSize = this.ActualWidth < 450d ? GlyphSize.Small : GlyphSize.Large;
            BarItem[] toolbarItems = { Zoomin, ZoomOut, biEdit, SettingsOnOff, Play, Stop, HistOnOff, Capture, VideoCapture, Roi };
            foreach (BarItem item in toolbarItems)
                item.GlyphSize = glyphSize;

            // Only a visible ROI rectangle is flagged for re-placement after a resize; a hidden
            // one is left alone.
            if (roiRect != null && roiRect.IsVisible)
            {
                // For the isSS rectangle, only bSetSSRoi is set and the method returns early, so
                // roiHolder, bSetRoi and sizeChange keep their old values.
                if (roiRect.isSS)
                {
                    bSetSSRoi = true;
                    return;
                }
                // This copies the array reference, not the values, so roiHolder sees any later
                // writes to CurrentRoiRect elements.
                roiHolder = CurrentRoiRect;
                bSetRoi = true;
                sizeChange = true;
            }
        }

        private void DockLayoutManager_ShowingMenu(object sender, ShowingMenuEventArgs e)
        {
            _ = (sender as DockLayoutManager).ActiveDockItem;
        }

        public void UpdateStringSizeList()
        {
            // Builds the list from the features field, which UpdateMinMaxROI refreshes, so calling
            // that first gives current camera limits.
            ROIsizes = getRoiSizes(features);
            StringSizes.Clear();
            ObservableCollection<string> sizes = new ObservableCollection<string>();
            foreach (Pair<int, int> size in ROIsizes)
            {
                // Each label is written "WxH"; at 90 or 270 degrees the pair is swapped, so (640,
                // 480) becomes "480x640" to match the rotated image.
                if (Rotation == 90f || Rotation == 270f)
                    sizes.Add(size.Second + "x" + size.First);
                else
                    sizes.Add(size.First + "x" + size.Second);
            }
            RoiSizesSource = sizes;

            if (FocusRadioButtonSelected)
            {
                // ToList makes a snapshot, so removing entries from StringSizes does not break the
                // loop.
                foreach (string size in StringSizes.ToList())
                {
                    // Width is the text before the first 'x' and height the text after the last
                    // 'x'; with a current ROI 512 wide, "640x480" is removed because 640 > 512,
                    // while "256x256" stays.
                    if (int.Parse(size.Substring(0, size.IndexOf('x'))) > CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH]
                        || int.Parse(size.Substring(size.LastIndexOf('x') + 1)) > CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT])
                    {
                        StringSizes.Remove(size);
                    }
                }
            }
        }

        public void UpdateMinMaxROI()
        {
            // The feature is read again on each call, so the bounds follow the camera's current
            // limits.
            features = cam.GetCameraFeature(PixeLINK.Feature.Roi);
            MaxROIwidth = features.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MaximumValue;
            MaxROIheight = features.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MaximumValue;
            MinROIheight = features.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MinimumValue;
            MinROIwidth = features.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MinimumValue;
        }

        public void ChooseRoiSelectorStyle(bool isAllRoi, bool isFocusRoiOnly)
        {
            // isAllRoi takes precedence over isFocusRoiOnly; when both are false, both radio
            // button groups are hidden.
            if (isAllRoi)
            {
                RoiRadioButtonsAll.IsVisible = true;
                RoiRadioButtonsFocus.IsVisible = false;
                return;
            }
            if (isFocusRoiOnly)
            {
                RoiRadioButtonsAll.IsVisible = false;
                RoiRadioButtonsFocus.IsVisible = true;
                return;
            }
            RoiRadioButtonsFocus.IsVisible = false;
            RoiRadioButtonsAll.IsVisible = false;
        }

        private void Preview_Unloaded(object sender, RoutedEventArgs e)
        {
        }

        private void Preview_Loaded(object sender, RoutedEventArgs e)
        {
            LoadPreview(sender, e);
            // A source with IsCamera false is handled as a still image: no ROI controls, no "Fill"
            // zoom and no status bar.
            if (!cam.IsCamera)
            {
                if (cam.bHistOn)
                    HistClick(false, false);

                // The ROI spans the whole display bitmap from the origin, so measurements use
                // full-image coordinates.
                CurrentRoiRect = new float[] { 0f, 0f, cam.virtualCamera.DisplayBitmap.Width, cam.virtualCamera.DisplayBitmap.Height };
                RoiRadioButtonsAll.IsVisible = false;
                RoiRadioButtonsFocus.IsVisible = false;
                Roi.IsVisible = false;
                RoiSizeDropDown.IsVisible = false;
                // Removing "Fill" before assigning ItemsSource means the dropdown never offers it
                // for this source.
                ZoomSizes.Remove("Fill");
                ZoomSizeSettings.ItemsSource = ZoomSizes;
                selectedZoom = ZoomSizes.First(s => s == "100%");
                dim = CalculateNewDimensionsForImage(cam.virtualCamera.DisplayBitmap);
                // GetHbitmap creates a GDI bitmap handle that the garbage collector does not free;
                // the finally block releases it with DeleteObject even if the conversion throws.
                IntPtr hBitmap = cam.virtualCamera.DisplayBitmap.GetHbitmap();
                try
                {
                    // CreateBitmapSourceFromHBitmap copies the pixels, so the WriteableBitmap
                    // stays valid after the handle is deleted.
                    bitmap = new WriteableBitmap(System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
                        hBitmap,
                        IntPtr.Zero,
                        Int32Rect.Empty,
                        BitmapSizeOptions.FromEmptyOptions()));
                }
                finally
                {
                    DeleteObject(hBitmap);
                }

                // Nudge the main window so the layout is recalculated
                Application.Current.MainWindow.Height = Application.Current.MainWindow.Height + 1d;
                Application.Current.MainWindow.Height = Application.Current.MainWindow.Height - 1d;

                // Clearing the override gives control of the cursor back to the elements under the
                // mouse.
                Mouse.OverrideCursor = null;
                // Scrolling by half of the bitmap's size moves the view toward the image centre.
                scroller.ScrollToVerticalOffset(bitmap.Height / 2d);
                scroller.ScrollToHorizontalOffset(bitmap.Width / 2d);
                // Collapsing the status bar and setting its row height to zero frees that space
                // for the image.
                statusBar.Visibility = Visibility.Collapsed;
                StatusBarRow.Height = new GridLength(0d);
                this.Fullscreen.IsVisible = false;
            }
            // Runs for camera and non-camera sources alike, after any ROI and bitmap setup above.
            RedrawMeasurements();
            SetMagnificationText("");
        }

        [DllImport("gdi32.dll")]
        private static extern bool DeleteObject(IntPtr hObject);

        public BitmapImage Convertb(System.Drawing.Bitmap img)
        {
            using (MemoryStream stream = new MemoryStream())
            {
                // The bitmap is encoded as PNG into memory, and the stream is rewound to 0 so the
                // decoder reads from the first byte.
                img.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                stream.Position = 0L;
                BitmapImage image = new BitmapImage();
                image.BeginInit();
                image.StreamSource = stream;
                // OnLoad decodes the whole image during EndInit, so the BitmapImage stays usable
                // after the using block disposes the stream.
                image.CacheOption = BitmapCacheOption.OnLoad;
                image.EndInit();
                return image;
            }
        }
    }
}
