// Stand-in for the PixeLINK camera .NET API (PixeLINK.Api over the native PxL library), written from
// 026_GarviRia's calls: one idle, healthy camera (serial 1) that keeps the features set on it and
// returns them; while it streams, each frame is a plain grey 8-bit frame of its ROI's size.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace PixeLINK
{
    // InvalidParameter has the number that 026's frame rate setting compares (-2147483645).
    public enum ReturnCode : uint
    {
        Success = 0,
        InvalidHandle = 1,
        NotSupported = 2,
        StreamStopped = 3,
        InvalidParameter = 0x80000003,
    }

    // Both naming styles that the callers use (Exposure and EXPOSURE and FEATURE_SHUTTER) are one value. The
    // ids are those of 026's Features; auto frame timing, which Features lacks, follows its last id.
    public enum Feature
    {
        Brightness = 0, BRIGHTNESS = 0, FEATURE_BRIGHTNESS = 0,
        Sharpness = 2,
        ColorTemp = 3, COLOR_TEMP = 3, FEATURE_COLOR_TEMP = 3,
        Saturation = 5, SATURATION = 5, FEATURE_SATURATION = 5,
        Gamma = 6, GAMMA = 6, FEATURE_GAMMA = 6,
        Exposure = 7, EXPOSURE = 7, Shutter = 7, SHUTTER = 7, FEATURE_SHUTTER = 7,
        Gain = 8, GAIN = 8, FEATURE_GAIN = 8,
        Focus = 10, FOCUS = 10,
        Trigger = 12, TRIGGER = 12,
        Gpio = 17, GPIO = 17,
        FrameRate = 18, FRAME_RATE = 18, FEATURE_FRAME_RATE = 18,
        Roi = 19, ROI = 19, FEATURE_ROI = 19,
        Flip = 20, FLIP = 20,
        PixelAddressing = 21, PIXEL_ADDRESSING = 21, FEATURE_PIXEL_ADDRESSING = 21,
        PixelFormat = 22, PIXEL_FORMAT = 22, FEATURE_PIXEL_FORMAT = 22,
        ExtendedShutter = 23, EXTENDED_SHUTTER = 23, FEATURE_EXPOSURE_CONT = 23,
        AutoRoi = 24, AUTO_ROI = 24,
        LookupTable = 25, LOOKUP_TABLE = 25,
        MemoryChannel = 26, MEMORY_CHANNEL = 26,
        WhiteShading = 27, WHITE_SHADING = 27, FEATURE_WHITE_SHADING = 27, WHITE_BALANCE = 27,
        Rotate = 28, ROTATE = 28,
        AutoFrameTiming = 43, FEATURE_AUTO_FRAME_TIMING = 43,
        MaxPacketSize = 33, MAX_PACKET_SIZE = 33,
        Bandwidth = 34, BandwidthLimit = 34, BANDWIDTH_LIMIT = 34,
        ActualFrameRate = 35, ACTUAL_FRAME_RATE = 35,
        SharpnessScore = 36, SHARPNESS_SCORE = 36,
        SpecialCameraMode = 37, SPECIAL_CAMERA_MODE = 37,
        GainHdr = 38, GAIN_HDR = 38,
        PolarWeightings = 39, POLAR_WEIGHTINGS = 39,
        PolarHsvInterpretation = 40, POLAR_HSV_INTERPRETATION = 40,
        Ptp = 41, PTP = 41,
        Lighting = 42, LIGHTING = 42,
    }

    [Flags]
    public enum FeatureFlags : uint
    {
        Presence = 1 << 0, PRESENCE = 1 << 0, PRESENT = 1 << 0,
        Manual = 1 << 1, MANUAL = 1 << 1,
        Auto = 1 << 2, AUTO = 1 << 2,
        OnePush = 1 << 3, ONEPUSH = 1 << 3,
        Off = 1 << 4, OFF = 1 << 4,
        DescSupported = 1 << 5,
        ReadOnly = 1 << 6,
        SettableWhileStreaming = 1 << 7, SETTABLE_WHILE_STREAMING = 1 << 7,
        Persistable = 1 << 8,
        Emulation = 1 << 9, EMULATION = 1 << 9,
        Volatile = 1 << 10,
        UsesAutoRoi = 1 << 11,
    }

    public enum StreamState { Start = 0, START = 0, Pause = 1, Stop = 2, STOP = 2 }

    public enum MemoryChannel { FactoryDefaults = 0, FACTORY_DEFAULTS_MEMORY_CHANNEL = 0, User1 = 1, USER_1 = 1, USER_MEMORY_CHANNEL_1 = 1 }

    public enum Action { FRAME_TRIGGER = 0, GPO1 = 1, GPO2 = 2, GPO3 = 3, GPO4 = 4, SENSOR_SYNC = 5 }

    public enum PixelAddressingMode { Decimate = 0, Average = 1, Bin = 2, Resample = 3, SummingBayer = 4 }

    public enum IPAssignmentType { Unknown = 0, Dhcp = 1, Persistent = 2, LinkLocal = 3 }

    public struct FeatureParameter
    {
        public float MinimumValue;
        public float MaximumValue;
    }

    public struct CameraFeature
    {
        public Feature featureId;
        public FeatureFlags flags;
        public int numberOfParameters;
        public FeatureParameter[] parameters;
        public bool IsSupported { get { return (flags & FeatureFlags.Presence) != 0; } }
        public bool IsSettableWhileStreaming { get { return (flags & FeatureFlags.SettableWhileStreaming) != 0; } }
        public bool IsEmulated { get { return (flags & FeatureFlags.Emulation) != 0; } }
        public bool UsesAutoRoi { get { return (flags & FeatureFlags.UsesAutoRoi) != 0; } }
    }

    /// <summary>Describes one frame: its ROI size and pixel format.</summary>
    public struct FrameDescriptor
    {
        public float RoiWidth;
        public float RoiHeight;
        public float PixelFormat;
        public uint FrameNumber;
    }

    public struct IPAddress
    {
        public byte A, B, C, D;
        public IPAddress(byte a, byte b, byte c, byte d) { A = a; B = b; C = c; D = d; }
        public IPAddress(int a, int b, int c, int d) : this((byte)a, (byte)b, (byte)c, (byte)d) { }
        public string String { get { return A + "." + B + "." + C + "." + D; } }
        public override string ToString() { return String; }
    }

    public struct MacAddress
    {
        public byte[] Bytes;
        public string String { get { return Bytes == null ? "" : BitConverter.ToString(Bytes).Replace('-', ':'); } }
        public override string ToString() { return String; }
    }

    public struct CameraIdInformation
    {
        public int SerialNumber;
        public MacAddress MacAddress;
        public IPAddress IPAddress;
        public IPAddress IPMask;
        public IPAddress IPGateway;
        public IPAddress NicIPAddress;
        public IPAddress NicIPMask;
        public IPAssignmentType CameraIPAssignmentType;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct CameraInformation
    {
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 33)] public string VendorName;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 33)] public string ModelName;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 33)] public string CameraName;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 33)] public string SerialNumber;
    }

    [Serializable]
    public struct ControllerInformation
    {
        public int ControllerSerialNumber;
        public int CameraSerialNumber;
    }

    public static class Api
    {
        class Camera
        {
            public int Serial;
            public CameraInformation Info;
            public CameraIdInformation Id;
            public bool Streaming;
            public uint FrameNumber;
            public readonly Dictionary<Feature, FeatureFlags> Flags = new Dictionary<Feature, FeatureFlags>();
            public readonly Dictionary<Feature, float[]> Values = new Dictionary<Feature, float[]>();
            public Dictionary<Feature, float[]> User1;
        }

        // The features the stand-in camera has: number of parameters, minimum, maximum, start value.
        static readonly Dictionary<Feature, float[][]> Supported = new Dictionary<Feature, float[][]>
        {
            { Feature.Brightness, new[] { new float[] { 0, 100, 0 } } },
            { Feature.ColorTemp, new[] { new float[] { 3200, 6500, 5000 } } },
            { Feature.Saturation, new[] { new float[] { 0, 200, 100 } } },
            { Feature.Gamma, new[] { new float[] { 0.1f, 4, 1 } } },
            { Feature.Exposure, new[] { new float[] { 0.0001f, 2, 0.01f } } },
            { Feature.Gain, new[] { new float[] { 0, 24, 0 } } },
            { Feature.Focus, new[] { new float[] { 0, 1000, 500 }, new float[] { 0, 1000, 0 } } },
            { Feature.Trigger, new[] { new float[] { 0, 1, 0 }, new float[] { 0, 14, 0 }, new float[] { 0, 1, 0 }, new float[] { 0, 10, 0 }, new float[] { 0, 1000, 0 } } },
            { Feature.Gpio, new[] { new float[] { 1, 4, 1 }, new float[] { 0, 5, 0 }, new float[] { 0, 1, 0 }, new float[] { 0, 10, 0 }, new float[] { 0, 10, 0 }, new float[] { 0, 10, 0 } } },
            { Feature.FrameRate, new[] { new float[] { 1, 60, 30 } } },
            { Feature.Roi, new[] { new float[] { 0, 2576, 0 }, new float[] { 0, 1936, 0 }, new float[] { 64, 2592, 2592 }, new float[] { 64, 1944, 1944 } } },
            { Feature.Flip, new[] { new float[] { 0, 1, 0 }, new float[] { 0, 1, 0 } } },
            { Feature.PixelAddressing, new[] { new float[] { 1, 4, 1 }, new float[] { 0, 4, 0 }, new float[] { 1, 4, 1 }, new float[] { 1, 4, 1 } } },
            { Feature.PixelFormat, new[] { new float[] { 0, 20, 0 } } },
            { Feature.AutoRoi, new[] { new float[] { 0, 2576, 0 }, new float[] { 0, 1936, 0 }, new float[] { 64, 2592, 2592 }, new float[] { 64, 1944, 1944 } } },
            { Feature.LookupTable, new[] { new float[] { 0, 1023, 0 } } },
            { Feature.WhiteShading, new[] { new float[] { 0, 8, 1 }, new float[] { 0, 8, 1 }, new float[] { 0, 8, 1 } } },
            { Feature.MaxPacketSize, new[] { new float[] { 576, 9000, 1500 } } },
            { Feature.Bandwidth, new[] { new float[] { 10, 1000, 1000 } } },
            { Feature.ActualFrameRate, new[] { new float[] { 1, 60, 30 } } },
            { Feature.SharpnessScore, new[] { new float[] { 0, 2576, 0 }, new float[] { 0, 1936, 0 }, new float[] { 64, 2592, 2592 }, new float[] { 64, 1944, 1944 }, new float[] { 0, 1e9f, 0 } } },
            { Feature.GainHdr, new[] { new float[] { 0, 2, 0 } } },
            { Feature.Ptp, new[] { new float[] { 0, 3, 0 }, new float[] { 0, 10, 0 }, new float[] { 0, 1, 0 }, new float[] { 0, 1e9f, 0 } } },
            { Feature.Lighting, new[] { new float[] { 0, 100, 0 } } },
        };

        static readonly Dictionary<int, Camera> Cameras = new Dictionary<int, Camera>();
        static readonly List<ControllerInformation> Controllers = new List<ControllerInformation>();
        static readonly List<KeyValuePair<Action, double>> ScheduledActions = new List<KeyValuePair<Action, double>>();
        static int nextHandle = 1;

        static Camera NewCamera(int serial)
        {
            var c = new Camera { Serial = serial };
            c.Info = new CameraInformation { VendorName = "PixeLINK", ModelName = "Stand-in", CameraName = "", SerialNumber = serial.ToString() };
            c.Id = new CameraIdInformation { SerialNumber = serial, MacAddress = new MacAddress { Bytes = new byte[] { 0, 4, 0x5d, 0, 0, (byte)serial } } };
            LoadFactory(c);
            return c;
        }

        static void LoadFactory(Camera c)
        {
            foreach (var kv in Supported)
            {
                c.Flags[kv.Key] = FeatureFlags.Presence | FeatureFlags.Manual;
                var v = new float[kv.Value.Length];
                for (int i = 0; i < v.Length; i++) v[i] = kv.Value[i][2];
                c.Values[kv.Key] = v;
            }
        }

        static Camera Find(int hCamera)
        {
            Camera c;
            return Cameras.TryGetValue(hCamera, out c) ? c : null;
        }

        /// <summary>Opens the stand-in camera with this serial number (0: the first) and gives its handle.</summary>
        public static ReturnCode Initialize(int serialNumber, ref int hCamera)
        {
            // Any serial number opens a camera here, even one that is not attached, and each call
            // builds a fresh camera with factory values, so two handles never share settings; the
            // real API fails for a serial number that is not attached.
            var c = NewCamera(serialNumber == 0 ? 1 : serialNumber);
            hCamera = nextHandle++;
            Cameras[hCamera] = c;
            return ReturnCode.Success;
        }

        public static ReturnCode Uninitialize(int hCamera)
        {
            return Cameras.Remove(hCamera) ? ReturnCode.Success : ReturnCode.InvalidHandle;
        }

        public static bool IsSuccess(ReturnCode rc)
        {
            return rc == ReturnCode.Success;
        }

        public static ReturnCode SetStreamState(int hCamera, StreamState state)
        {
            var c = Find(hCamera);
            if (c == null) return ReturnCode.InvalidHandle;
            c.Streaming = state == StreamState.Start;
            return ReturnCode.Success;
        }

        /// <summary>
        /// The next frame of the stream, at the camera's frame rate: plain grey, one byte a pixel, of the
        /// size the ROI feature holds.
        /// </summary>
        public static ReturnCode GetNextFrame(int hCamera, int bufferSize, byte[] frameBuffer, ref FrameDescriptor frameDesc)
        {
            var c = Find(hCamera);
            if (c == null) return ReturnCode.InvalidHandle;
            if (!c.Streaming) return ReturnCode.StreamStopped;
            float[] roi = c.Values[Feature.Roi];
            int size = (int)roi[2] * (int)roi[3];
            if (frameBuffer == null || Math.Min(bufferSize, frameBuffer.Length) < size) return ReturnCode.InvalidParameter;
            // Sleeps one frame period at the stored frame rate, for example 30 fps gives 1000 / 30
            // = 33 ms, and then fills the buffer with grey 128 at one byte a pixel whatever the
            // pixel format; the real API returns the image the sensor captured.
            System.Threading.Thread.Sleep((int)(1000 / c.Values[Feature.FrameRate][0]));
            for (int i = 0; i < size; i++) frameBuffer[i] = 128;
            frameDesc.RoiWidth = roi[2];
            frameDesc.RoiHeight = roi[3];
            frameDesc.PixelFormat = c.Values[Feature.PixelFormat][0];
            frameDesc.FrameNumber = ++c.FrameNumber;
            return ReturnCode.Success;
        }

        public static ReturnCode GetCameraFeatures(int hCamera, Feature feature, ref CameraFeature cameraFeature)
        {
            var c = Find(hCamera);
            if (c == null) return ReturnCode.InvalidHandle;
            cameraFeature = new CameraFeature { featureId = feature, parameters = new FeatureParameter[0] };
            float[][] limits;
            if (!Supported.TryGetValue(feature, out limits)) return ReturnCode.Success;
            // Every supported feature reports the same fixed flags here, whatever the feature's
            // parameters are; the real API reports each feature's own capabilities, such as auto
            // or one-push support.
            cameraFeature.flags = FeatureFlags.Presence | FeatureFlags.Manual | FeatureFlags.Off | FeatureFlags.SettableWhileStreaming;
            cameraFeature.numberOfParameters = limits.Length;
            cameraFeature.parameters = new FeatureParameter[limits.Length];
            for (int i = 0; i < limits.Length; i++)
                cameraFeature.parameters[i] = new FeatureParameter { MinimumValue = limits[i][0], MaximumValue = limits[i][1] };
            return ReturnCode.Success;
        }

        public static ReturnCode GetFeature(int hCamera, Feature feature, ref FeatureFlags flags, ref int numberOfParameters, float[] parameters)
        {
            var c = Find(hCamera);
            if (c == null) return ReturnCode.InvalidHandle;
            float[] v;
            if (!c.Values.TryGetValue(feature, out v)) return ReturnCode.NotSupported;
            flags = c.Flags[feature];
            if (parameters != null)
                Array.Copy(v, parameters, Math.Min(Math.Min(v.Length, parameters.Length), Math.Max(numberOfParameters, 0)));
            numberOfParameters = v.Length;
            return ReturnCode.Success;
        }

        public static ReturnCode GetFeature(int hCamera, int feature, ref FeatureFlags flags, ref int numberOfParameters, float[] parameters)
        {
            return GetFeature(hCamera, (Feature)feature, ref flags, ref numberOfParameters, parameters);
        }

        public static ReturnCode SetFeature(int hCamera, Feature feature, FeatureFlags flags, int numberOfParameters, float[] parameters)
        {
            var c = Find(hCamera);
            if (c == null) return ReturnCode.InvalidHandle;
            float[][] limits;
            if (!Supported.TryGetValue(feature, out limits)) return ReturnCode.NotSupported;
            var v = c.Values[feature];
            for (int i = 0; i < Math.Min(numberOfParameters, v.Length) && parameters != null && i < parameters.Length; i++)
            {
                if (parameters[i] < limits[i][0] || parameters[i] > limits[i][1]) return ReturnCode.InvalidParameter;
                v[i] = parameters[i];
            }
            // The flags are stored as given, so a OnePush request stays set and is never cleared;
            // on a real camera the flag clears once the one-push operation completes.
            c.Flags[feature] = flags | FeatureFlags.Presence;
            return ReturnCode.Success;
        }

        public static ReturnCode SetFeature(int hCamera, int feature, FeatureFlags flags, int numberOfParameters, float[] parameters)
        {
            return SetFeature(hCamera, (Feature)feature, flags, numberOfParameters, parameters);
        }

        public static ReturnCode GetCameraInformation(int hCamera, ref CameraInformation information, int size)
        {
            var c = Find(hCamera);
            if (c == null) return ReturnCode.InvalidHandle;
            information = c.Info;
            return ReturnCode.Success;
        }

        public static ReturnCode GetCameraInformation(int hCamera, ref CameraInformation information)
        {
            return GetCameraInformation(hCamera, ref information, Marshal.SizeOf(typeof(CameraInformation)));
        }

        public static ReturnCode SetCameraName(int hCamera, string name)
        {
            var c = Find(hCamera);
            if (c == null) return ReturnCode.InvalidHandle;
            c.Info.CameraName = name;
            return ReturnCode.Success;
        }

        public static ReturnCode SaveSettings(int hCamera, MemoryChannel channel)
        {
            var c = Find(hCamera);
            if (c == null) return ReturnCode.InvalidHandle;
            if (channel == MemoryChannel.FactoryDefaults) return ReturnCode.InvalidParameter;
            // The copy is held in memory only, in a single slot whatever the channel number, and
            // is lost when the program exits; the real API saves the settings to a memory channel
            // on the camera.
            c.User1 = new Dictionary<Feature, float[]>();
            foreach (var kv in c.Values) c.User1[kv.Key] = (float[])kv.Value.Clone();
            return ReturnCode.Success;
        }

        public static ReturnCode LoadSettings(int hCamera, MemoryChannel channel)
        {
            var c = Find(hCamera);
            if (c == null) return ReturnCode.InvalidHandle;
            if (channel == MemoryChannel.FactoryDefaults || c.User1 == null) { LoadFactory(c); return ReturnCode.Success; }
            foreach (var kv in c.User1) c.Values[kv.Key] = (float[])kv.Value.Clone();
            return ReturnCode.Success;
        }

        /// <summary>The serial numbers of the cameras attached: the one stand-in camera, serial 1.</summary>
        public static ReturnCode GetNumberCameras(int[] serialNumbers, ref int numberOfCameras)
        {
            if (serialNumbers != null && serialNumbers.Length > 0)
            {
                serialNumbers[0] = 1;
            }
            // Reports one camera whatever is attached, and writes serial 1 only when the array has
            // room for it; the real API counts the cameras that are actually connected.
            numberOfCameras = 1;
            return ReturnCode.Success;
        }

        /// <summary>GigE cameras: the stand-in camera is a USB one, so there are none.</summary>
        public static ReturnCode GetNumberCameras2(CameraIdInformation[] information, ref int numberOfCameras)
        {
            numberOfCameras = 0;
            return ReturnCode.Success;
        }

        public static ReturnCode SetCameraIPAddress(ref MacAddress mac, ref IPAddress ip, ref IPAddress mask, ref IPAddress gateway, int persistent)
        {
            foreach (var c in Cameras.Values)
            {
                if (c.Id.MacAddress.String != mac.String) continue;
                c.Id.IPAddress = ip; c.Id.IPMask = mask; c.Id.IPGateway = gateway;
                c.Id.CameraIPAssignmentType = persistent != 0 ? IPAssignmentType.Persistent : IPAssignmentType.Unknown;
                return ReturnCode.Success;
            }
            return ReturnCode.InvalidParameter;
        }

        /// <summary>Controllers attached: none until one is assigned.</summary>
        public static ReturnCode GetNumberControllers(ControllerInformation[] information, int size, ref int numberOfControllers)
        {
            if (information != null)
                for (int i = 0; i < Math.Min(information.Length, Controllers.Count); i++) information[i] = Controllers[i];
            numberOfControllers = Controllers.Count;
            return ReturnCode.Success;
        }

        public static ReturnCode AssignController(int hCamera, int controllerSerialNumber)
        {
            var c = Find(hCamera);
            if (c == null) return ReturnCode.InvalidHandle;
            Controllers.RemoveAll(x => x.ControllerSerialNumber == controllerSerialNumber);
            Controllers.Add(new ControllerInformation { ControllerSerialNumber = controllerSerialNumber, CameraSerialNumber = c.Serial });
            return ReturnCode.Success;
        }

        public static ReturnCode SetActions(Action action, double timestamp)
        {
            // The action is only added to a list and nothing ever carries it out; the real API has
            // the camera perform the action at the given timestamp.
            ScheduledActions.Add(new KeyValuePair<Action, double>(action, timestamp));
            return ReturnCode.Success;
        }
    }
}
