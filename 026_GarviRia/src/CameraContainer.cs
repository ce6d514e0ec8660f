using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Controls;
using GarviRia.Views;
using PixeLINK;

namespace GarviRia
{
    /// <summary>
    /// One camera (or one imported image, a virtual camera) with its preview, its settings panel
    /// and its histogram. Wraps the PixeLINK calls that the views share.
    /// </summary>
    public class CameraContainer : UserControl
    {
        public int hCamera;
        public string SerialNumber;
        public string CameraName;
        public MainWindow mainWindow;
        public VirtualCamera virtualCamera;
        public Preview preview;
        public ControlsContainer settings;
        public HistogramView hist;
        public CrosshairSpecs crosshairSpecs;
        public TransferBits transfer = new TransferBits();

        public bool camInitialized;
        public bool cameraInitialized;
        public bool bIsStream;
        public bool bHistOn;
        public bool bTriggerMode;
        public bool gammaSetting;
        public bool whiteBalanceRunning;
        public bool IsFlippedOrRotated;
        public int polarInterpretation;
        public float maxExposureLimit;
        public float minExposureLimit;
        public int maxRoiWidth;
        public int maxRoiHeight;
        public float roiLeftStepSize = 1;
        public float roiTopStepSize = 1;
        public float roiWidthStepSize = 1;
        public float roiHeightStepSize = 1;
        public List<int> LutXValues = new List<int>();
        public List<int> LutYValues = new List<int>();

        private readonly Dictionary<int, CameraFeature> features = new Dictionary<int, CameraFeature>();
        private readonly Stopwatch clock = Stopwatch.StartNew();
        private int bufferSize;

        /// <summary>
        /// A container for the camera with this serial number.
        /// </summary>
        public CameraContainer(MainWindow main, string serialNumber)
        {
            mainWindow = main;
            SerialNumber = serialNumber;
        }

        /// <summary>
        /// A container for an imported image; it has no camera behind it.
        /// </summary>
        public CameraContainer(MainWindow main, VirtualCamera virtualCam)
        {
            mainWindow = main;
            virtualCamera = virtualCam;
            SerialNumber = virtualCam.SerialNumber.ToString();
            CameraName = virtualCam.ImageName;
        }

        /// <summary>
        /// True for a real camera, false for an imported image.
        /// </summary>
        public bool IsCamera
        {
            get { return virtualCamera == null; }
        }

        /// <summary>
        /// The camera's link has been reduced below its full speed (GigE cameras only).
        /// </summary>
        public bool HasReduceLinkSpeed
        {
            get { return false; }
        }

        /// <summary>
        /// Opens the camera, reads its features and builds the preview, settings and histogram.
        /// </summary>
        public void Initialize()
        {
            if (IsCamera && !camInitialized)
            {
                if (!Api.IsSuccess(Api.Initialize(int.Parse(SerialNumber), ref hCamera)))
                {
                    return;
                }
                CameraInformation info = new CameraInformation();
                Api.GetCameraInformation(hCamera, ref info);
                CameraName = string.IsNullOrEmpty(info.CameraName) ? info.ModelName + " " + SerialNumber : info.CameraName;
                UpdateFeatures();
                CameraFeature roi = GetCameraFeature(Feature.Roi);
                if (roi.IsSupported)
                {
                    maxRoiWidth = (int)roi.parameters[(int)Constants.FEATURE_ROI_PARAM_WIDTH].MaximumValue;
                    maxRoiHeight = (int)roi.parameters[(int)Constants.FEATURE_ROI_PARAM_HEIGHT].MaximumValue;
                }
                CameraFeature exposure = GetCameraFeature(Feature.Exposure);
                if (exposure.IsSupported)
                {
                    minExposureLimit = exposure.parameters[0].MinimumValue;
                    maxExposureLimit = exposure.parameters[0].MaximumValue;
                }
                camInitialized = true;
            }
            else if (!IsCamera)
            {
                maxRoiWidth = virtualCamera.DisplayBitmap.Width;
                maxRoiHeight = virtualCamera.DisplayBitmap.Height;
                camInitialized = true;
            }
            if (preview == null)
            {
                settings = new ControlsContainer(this);
                hist = new HistogramView();
                preview = new Preview(this, settings);
                // The settings on the right, the histogram (hidden until asked for) below the preview.
                DockPanel dock = new DockPanel();
                DockPanel.SetDock(settings, Dock.Right);
                DockPanel.SetDock(hist, Dock.Bottom);
                hist.Visibility = System.Windows.Visibility.Collapsed;
                dock.Children.Add(settings);
                dock.Children.Add(hist);
                dock.Children.Add(preview);
                Content = dock;
            }
        }

        /// <summary>
        /// Stops the stream and closes the camera. With removeViews the preview is dropped too.
        /// </summary>
        public void Uninitialize(bool removeViews)
        {
            if (IsCamera && camInitialized)
            {
                StopStream(false);
                Api.Uninitialize(hCamera);
            }
            camInitialized = false;
            cameraInitialized = false;
            if (removeViews)
            {
                Content = null;
                preview = null;
                settings = null;
                hist = null;
            }
        }

        /// <summary>
        /// Opens the camera again after it was closed, and starts streaming.
        /// </summary>
        public void startCamera()
        {
            Initialize();
            StartStream();
        }

        public void StartStream()
        {
            if (IsCamera && Api.IsSuccess(Api.SetStreamState(hCamera, StreamState.Start)))
            {
                bIsStream = true;
            }
            preview?.StartFrameDisplay();
        }

        public void StopStream(bool keepState)
        {
            if (IsCamera)
            {
                Api.SetStreamState(hCamera, StreamState.Stop);
            }
            if (!keepState)
            {
                bIsStream = false;
            }
        }

        /// <summary>
        /// Reads the description of every feature the camera has.
        /// </summary>
        public void UpdateFeatures()
        {
            features.Clear();
            foreach (Feature f in Enum.GetValues(typeof(Feature)))
            {
                if (features.ContainsKey((int)f))
                {
                    continue;
                }
                CameraFeature cf = new CameraFeature();
                if (Api.IsSuccess(Api.GetCameraFeatures(hCamera, f, ref cf)))
                {
                    features[(int)f] = cf;
                }
            }
        }

        public CameraFeature GetFeature2(int feature)
        {
            CameraFeature cf;
            if (!features.TryGetValue(feature, out cf))
            {
                Api.GetCameraFeatures(hCamera, (Feature)feature, ref cf);
                features[feature] = cf;
            }
            return cf;
        }

        public CameraFeature GetCameraFeature(Feature feature)
        {
            return GetFeature2((int)feature);
        }

        public bool FeatureSupported(int feature)
        {
            return IsCamera && GetFeature2(feature).IsSupported;
        }

        public bool FeatureSupportsFlag(int feature, uint flag)
        {
            return FeatureSupported(feature) && ((uint)GetFeature2(feature).flags & flag) != 0;
        }

        public bool FeatureSupportsOnOff(Feature feature)
        {
            return FeatureSupportsFlag((int)feature, (uint)FeatureFlags.Off);
        }

        public bool FixedFrameRateSupported()
        {
            return FeatureSupportsFlag((int)Feature.FrameRate, (uint)FeatureFlags.Off);
        }

        public bool IsActionsSupported()
        {
            return FeatureSupported((int)Feature.Ptp);
        }

        /// <summary>
        /// True when the feature's current flags hold the flag.
        /// </summary>
        public bool IsFeatureFlagSet(Feature feature, FeatureFlags flag)
        {
            FeatureFlags flags = 0;
            float[] parms = new float[Math.Max(GetCameraFeature(feature).numberOfParameters, 1)];
            GetFeatureFromCamera(feature, ref flags, ref parms);
            return (flags & flag) == flag;
        }

        /// <summary>
        /// Reads the feature's current flags and values. For GPIO, parms[0] names the line to read.
        /// </summary>
        public ReturnCode GetFeatureFromCamera(Feature feature, ref FeatureFlags flags, ref float[] parms)
        {
            int count = parms.Length;
            return Api.GetFeature(hCamera, feature, ref flags, ref count, parms);
        }

        /// <summary>
        /// Writes the feature (in manual mode unless flags say otherwise). With stopStream the
        /// stream is stopped around the write and started again afterwards.
        /// </summary>
        public ReturnCode SetFeature(Feature feature, float[] parms, bool stopStream = false, FeatureFlags flags = FeatureFlags.Manual)
        {
            bool restart = stopStream && bIsStream;
            if (restart)
            {
                StopStream(true);
            }
            ReturnCode rc = Api.SetFeature(hCamera, feature, flags, parms.Length, parms);
            if (restart)
            {
                StartStream();
            }
            return rc;
        }

        /// <summary>
        /// Writes the feature with these flags and values, as the camera takes them while streaming.
        /// </summary>
        public ReturnCode SetFlags(Feature feature, float[] parms, FeatureFlags flags)
        {
            return SetFeature(feature, parms, false, flags);
        }

        /// <summary>
        /// Changes one parameter of a feature with several and writes them all back.
        /// </summary>
        public ReturnCode SetFeatureMultiParms(Feature feature, float value, int index, FeatureFlags flags)
        {
            FeatureFlags current = 0;
            float[] parms = new float[Math.Max(GetCameraFeature(feature).numberOfParameters, index + 1)];
            GetFeatureFromCamera(feature, ref current, ref parms);
            parms[index] = value;
            return SetFeature(feature, parms, false, flags);
        }

        /// <summary>
        /// Turns the GPIO line on (flags other than OFF) or off, keeping its parameters.
        /// </summary>
        public ReturnCode SetGpoFlags(FeatureFlags flags, int gpioIndex)
        {
            FeatureFlags current = 0;
            float[] parms = new float[Math.Max(GetCameraFeature(Feature.GPIO).numberOfParameters, Constants.FEATURE_GPIO_NUM_PARAMS)];
            parms[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = gpioIndex;
            GetFeatureFromCamera(Feature.GPIO, ref current, ref parms);
            parms[Constants.FEATURE_GPIO_PARAM_GPIO_INDEX] = gpioIndex;
            return SetFeature(Feature.GPIO, parms, false, flags);
        }

        public ReturnCode GetLookupTable(ref float[] parms, ref FeatureFlags flags)
        {
            return GetFeatureFromCamera(Feature.LookupTable, ref flags, ref parms);
        }

        public Models.PixelAddressing GetPixelAddressing()
        {
            FeatureFlags flags = 0;
            float[] parms = new float[4];
            GetFeatureFromCamera(Feature.PixelAddressing, ref flags, ref parms);
            return new Models.PixelAddressing { x = (int)parms[0], Mode = (int)parms[1], y = (int)parms[2] };
        }

        public ReturnCode SetPixelAddressing(Models.PixelAddressing pa, bool stopStream)
        {
            float[] parms = { pa.x, pa.Mode, pa.x, pa.y };
            parms[2] = pa.x;
            parms[3] = pa.y;
            return SetFeature(Feature.PixelAddressing, parms, stopStream, FeatureFlags.Manual);
        }

        /// <summary>
        /// Seconds since the container was made; the PTP actions are scheduled against it.
        /// </summary>
        public double GetTimestamp()
        {
            return clock.Elapsed.TotalSeconds;
        }

        /// <summary>
        /// Size of one frame of the current ROI in bytes, at one byte a pixel.
        /// </summary>
        public int ImageSizeInBytes()
        {
            FeatureFlags flags = 0;
            float[] roi = new float[4];
            GetFeatureFromCamera(Feature.Roi, ref flags, ref roi);
            return (int)(roi[(int)Constants.FEATURE_ROI_PARAM_WIDTH] * roi[(int)Constants.FEATURE_ROI_PARAM_HEIGHT]);
        }

        public int getBufferSize()
        {
            if (bufferSize == 0)
            {
                ResetBufferSize();
            }
            return bufferSize;
        }

        /// <summary>
        /// The frame buffer follows the ROI; called after the ROI or the pixel format changes.
        /// </summary>
        public void ResetBufferSize()
        {
            bufferSize = Math.Max(ImageSizeInBytes(), 1) * 3;
        }

        /// <summary>
        /// After the pixel format, flip or rotation changed: new buffer and redrawn views.
        /// </summary>
        public void UpdateFormat()
        {
            ResetBufferSize();
            if (preview != null)
            {
                crosshairSpecs?.UpdateCrosshairSpecs(this);
            }
        }

        /// <summary>
        /// Sets the frame rate and exposure sliders' ranges and values again from the camera, after
        /// the ROI, the pixel addressing or the format changed them.
        /// </summary>
        public void UpdateSliders()
        {
            Controls controls = settings == null ? null : settings.settingsControls.Content as Controls;
            if (controls == null)
            {
                return;
            }
            if (FeatureSupported((int)Feature.FrameRate))
            {
                settings.SetSlidersandInitialValue(Feature.FrameRate, controls.FrameRateSlider, controls.FrameRateTextbox, 1f, true);
            }
            if (FeatureSupported((int)Feature.Exposure))
            {
                settings.SetExposureSliderandInitialValue(Feature.Exposure, controls.ExposureSlider, controls.ExposureSet, 1000f, controls.ContinuousExposure, true);
            }
        }

        /// <summary>
        /// Leaves software trigger mode: the trigger is turned off.
        /// </summary>
        public void removeSoftTrigger()
        {
            if (bTriggerMode)
            {
                FeatureFlags flags = 0;
                float[] parms = new float[Math.Max(GetCameraFeature(Feature.Trigger).numberOfParameters, 1)];
                GetFeatureFromCamera(Feature.Trigger, ref flags, ref parms);
                SetFeature(Feature.Trigger, parms, true, FeatureFlags.Off);
                bTriggerMode = false;
            }
        }

        /// <summary>
        /// Shows this camera's preview alone, full screen.
        /// </summary>
        public void inFullScreen()
        {
            mainWindow.FullScreen(this);
        }
    }
}
