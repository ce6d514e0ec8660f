using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Docking;
using GarviRia.Views;
using PixeLINK;

namespace GarviRia
{
    /// <summary>
    /// The main view: the camera tray on the left and a panel for each camera or imported image,
    /// tiled as the layout buttons choose.
    /// </summary>
    public class MainWindow : UserControl
    {
        public ObservableCollection<CameraContainer> cams = new ObservableCollection<CameraContainer>();
        public List<LayoutPanel> panels = new List<LayoutPanel>();
        public List<VirtualCamera> VirtualCamerasToLoad = new List<VirtualCamera>();
        public List<ControllerInformation> ControllerInformationList = new List<ControllerInformation>();
        public ListBox tray = new ListBox { DisplayMemberPath = "CameraName", MinWidth = 120 };
        public bool DemonstrationMode;
        public bool loadedOnce;
        public bool bFullScreen;

        private readonly Grid panelGrid = new Grid();
        private string layout = "2";
        private Window fullScreenWindow;
        private LayoutPanel fullScreenPanel;

        public MainWindow()
        {
            tray.ItemsSource = cams;
            DockPanel.SetDock(tray, Dock.Left);
            DockPanel dock = new DockPanel();
            dock.Children.Add(tray);
            dock.Children.Add(panelGrid);
            Content = dock;
            LookforCameraStateChanges(null, null, null);
        }

        /// <summary>
        /// Opens every camera that is attached and not yet shown, and every image queued for
        /// import, each in a panel of its own.
        /// </summary>
        public void LookforCameraStateChanges(object sender, EventArgs e, object state)
        {
            int numCameras = 0;
            Api.GetNumberCameras(null, ref numCameras);
            int[] serials = new int[numCameras];
            Api.GetNumberCameras(serials, ref numCameras);
            foreach (int serial in serials)
            {
                if (!cams.Any(c => c.IsCamera && c.SerialNumber == serial.ToString()))
                {
                    AddCamera(new CameraContainer(this, serial.ToString()));
                }
            }
            foreach (VirtualCamera virtualCamera in VirtualCamerasToLoad)
            {
                if (!cams.Any(c => c.virtualCamera == virtualCamera))
                {
                    AddCamera(new CameraContainer(this, virtualCamera));
                }
            }
            ((App)Application.Current).appView?.Enableicons(cams.Count);
            ArrangePanels();
        }

        private void AddCamera(CameraContainer cam)
        {
            cam.Initialize();
            if (!cam.camInitialized)
            {
                return;
            }
            cam.crosshairSpecs = new CrosshairSpecs(cam);
            cams.Add(cam);
            panels.Add(new LayoutPanel { Caption = cam.CameraName, Content = cam });
        }

        /// <summary>
        /// The layout buttons: 2 and 3 side by side, 1+2 one large and two small, 4 in a square;
        /// Edit puts the panels under each other.
        /// </summary>
        public void Tile_ItemClick(object sender, ItemClickEventArgs e)
        {
            layout = (string)((BarItem)sender).Content;
            ArrangePanels();
        }

        private void ArrangePanels()
        {
            panelGrid.Children.Clear();
            panelGrid.RowDefinitions.Clear();
            panelGrid.ColumnDefinitions.Clear();
            int count = panels.Count;
            int columns = layout == "3" ? 3 : (layout == "Edit" || count == 1 ? 1 : 2);
            int rows = Math.Max(1, (int)Math.Ceiling(count / (double)columns));
            if (layout == "1+2")
            {
                rows = Math.Max(2, rows);
            }
            for (int c = 0; c < columns; c++)
            {
                panelGrid.ColumnDefinitions.Add(new ColumnDefinition());
            }
            for (int r = 0; r < rows; r++)
            {
                panelGrid.RowDefinitions.Add(new RowDefinition());
            }
            for (int i = 0; i < count; i++)
            {
                LayoutPanel panel = panels[i];
                if (panel == fullScreenPanel)
                {
                    continue;
                }
                if (layout == "1+2")
                {
                    // The first panel takes the whole left column; the others share the right one.
                    Grid.SetColumn(panel, i == 0 ? 0 : 1);
                    Grid.SetRow(panel, i == 0 ? 0 : i - 1);
                    Grid.SetRowSpan(panel, i == 0 ? rows : 1);
                }
                else
                {
                    Grid.SetColumn(panel, i % columns);
                    Grid.SetRow(panel, i / columns);
                    Grid.SetRowSpan(panel, 1);
                }
                panelGrid.Children.Add(panel);
            }
        }

        /// <summary>
        /// Shows one camera alone in a window over the whole screen.
        /// </summary>
        public void FullScreen(CameraContainer cam)
        {
            fullScreenPanel = panels.FirstOrDefault(p => p.Content == cam);
            if (fullScreenPanel == null)
            {
                return;
            }
            ArrangePanels();
            fullScreenPanel.Content = null;
            fullScreenWindow = new Window { Content = cam, WindowState = WindowState.Maximized, WindowStyle = WindowStyle.None, Title = cam.CameraName };
            fullScreenWindow.Closed += (s, a) => FullClosed();
            bFullScreen = true;
            fullScreenWindow.Show();
        }

        /// <summary>
        /// Puts the full screen camera back in its panel.
        /// </summary>
        public void FullClosed()
        {
            if (!bFullScreen)
            {
                return;
            }
            bFullScreen = false;
            Window window = fullScreenWindow;
            fullScreenWindow = null;
            object cam = window.Content;
            window.Content = null;
            fullScreenPanel.Content = cam;
            fullScreenPanel = null;
            window.Close();
            ArrangePanels();
        }

        /// <summary>
        /// After the brightness of an LED changed: every camera's LED slider shows its controller again.
        /// </summary>
        public void UpdateLedSliders()
        {
            foreach (CameraContainer cam in cams.Where(c => c.IsCamera))
            {
                Controls controls = cam.settings.settingsControls.Content as Controls;
                controls.SelectLedController(controls.ledControllerSelector.SelectedItem as LedController);
            }
        }

        /// <summary>
        /// After a controller was assigned: every camera's focus tab lists the controllers again.
        /// </summary>
        public void UpdateCameraFocusTab()
        {
            foreach (CameraContainer cam in cams.Where(c => c.IsCamera))
            {
                (cam.settings.autoFocus.Content as AutoFocus).LoadControllers();
            }
        }

        /// <summary>
        /// Stops and closes every camera. The list of cameras stays as it is.
        /// </summary>
        public void Dispose()
        {
            if (bFullScreen)
            {
                FullClosed();
            }
            foreach (CameraContainer cam in cams)
            {
                cam.Uninitialize(false);
            }
        }
    }
}
