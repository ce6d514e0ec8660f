/*
 * Holds the shared state of the camera controls panel and builds it from a camera and a controls
 * container. Both are stored before InitializeComponent and LoadLedControllers run. The pending
 * slider values and the thread flags are shared between the slider handlers and their background
 * loops.
 */
using System.Collections.ObjectModel;
using System.Threading;
using GarviRia.ViewModels;
using PixeLINK;

namespace GarviRia.Views
{
    /// <summary>
    /// The fields of the camera controls that the other parts of the class use.
    /// </summary>
    public partial class Controls
    {
        public CameraContainer cam;
        public ControlsContainer container;

        public Controls(CameraContainer cam, ControlsContainer container)
        {
            this.cam = cam;
            this.container = container;
            InitializeComponent();
            LoadLedControllers();
        }
        private SettingsVM setVM;
        private PixelFormattingVM vm;
        private ObservableCollection<Preview.HdrMode> hdrModes = new ObservableCollection<Preview.HdrMode>();

        private bool bLoading;
        public bool loadedOnce;
        private bool xmlLoaded;
        private string xmlFileName;
        private bool cameraInitializedOnce;
        private float[] initialExposureParms;
        private FeatureFlags flags;
        private float[] parms = new float[1];
        private bool showingRoiForWhiteBalance;

        // Values pushed to the camera by the slider loops.
        private float frameRateNumber = -1;
        /// <summary>
        /// -1 means nothing is pending, because the update methods write only values of zero or
        /// more.
        /// </summary>
        private float gainNumber = -1;
        private float gammaNumber = -1;
        private float satNumber = -1;
        private float ledNumber;

        // Background loops that follow the sliders and the continuous auto modes.
        private Thread updateExposureThread;
        private Thread UpdateFrameRateUiThread;
        private Thread UpdateGainUiThread;
        private Thread UpdateGammaUiThread;
        private Thread UpdateSatUiThread;
        private Thread updateContinuousExposure;
        private Thread updateContinuousGain;
        /// <summary>
        /// True means no loop is running. Mouse down clears the flag before starting a thread, and
        /// mouse up sets it so the loop ends after its current sleep.
        /// </summary>
        private bool killExposureLoop = true;
        private bool killFrameRateUpdateThread = true;
        private bool killGainUpdateThread = true;
        private bool killGammaUpdateThread = true;
        private bool killSatUpdateThread = true;
        private bool continuousExposureActive;
        private bool continuousGainActive;
    }
}
