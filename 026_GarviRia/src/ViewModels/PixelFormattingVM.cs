/*
 * Builds, from one camera's feature ranges, the lists of pixel formats, addressing modes and
 * addressing values, and reads the camera's current choice for each. The constructor fills
 * everything once. A feature the camera lacks leaves its lists empty and its current value null.
 * UpdatePA writes a newly picked addressing value to the camera and is the only place that raises
 * a change notification.
 */
using System;
using System.Collections.ObjectModel;
using PixeLINK;

namespace GarviRia.ViewModels
{
    /// <summary>
    /// The pixel format and pixel addressing choices of one camera.
    /// </summary>
    public class PixelFormattingVM : ObservableObject
    {
        private readonly CameraContainer cam;

        public PixelFormattingVM(CameraContainer cam)
        {
            this.cam = cam;
            Formats = new ObservableCollection<string>();
            AddressModes = new ObservableCollection<string>();
            AddressValues = new ObservableCollection<string>();
            // Passed by ref to the read below, which can overwrite it. Its value is not used
            // afterwards.
            FeatureFlags flags = 0;
            if (cam.FeatureSupported((int)Feature.PixelFormat))
            {
                CameraFeature format = cam.GetCameraFeature(Feature.PixelFormat);
                // Every integer from the minimum to the maximum becomes one entry, so a range of 0
                // to 3 gives four names.
                for (int f = (int)format.parameters[0].MinimumValue; f <= (int)format.parameters[0].MaximumValue; f++)
                {
                    Formats.Add(IntToString.ApiConstAsString(f));
                }
                float[] current = new float[1];
                cam.GetFeatureFromCamera(Feature.PixelFormat, ref flags, ref current);
                CurrentFormat = IntToString.ApiConstAsString((int)current[0]);
            }
            if (cam.FeatureSupported((int)Feature.PixelAddressing))
            {
                CameraFeature pa = cam.GetCameraFeature(Feature.PixelAddressing);
                // Values start at 1 even when the camera's minimum is lower, so a range of 0 to 4
                // lists "1" through "4".
                for (int v = Math.Max(1, (int)pa.parameters[0].MinimumValue); v <= (int)pa.parameters[0].MaximumValue; v++)
                {
                    AddressValues.Add(v.ToString());
                }
                // Parameter 1 holds the mode range. A mode number with no name in the lookup is
                // skipped, so this list can be shorter than the range.
                for (int m = (int)pa.parameters[1].MinimumValue; m <= (int)pa.parameters[1].MaximumValue; m++)
                {
                    if (IntToString.PixelAddressingToString.ContainsKey(m))
                    {
                        AddressModes.Add(IntToString.PixelAddressingInttoString(m));
                    }
                }
                Models.PixelAddressing current = cam.GetPixelAddressing();
                CurrentAddressValue = current.x.ToString();
                // An unknown current mode leaves no selection rather than showing a name that is
                // not in the list.
                CurrentAddressMode = IntToString.PixelAddressingToString.ContainsKey(current.Mode) ? IntToString.PixelAddressingInttoString(current.Mode) : null;
            }
        }

        public ObservableCollection<string> Formats { get; private set; }
        public string CurrentFormat { get; set; }
        public ObservableCollection<string> AddressModes { get; private set; }
        public string CurrentAddressMode { get; set; }
        public ObservableCollection<string> AddressValues { get; private set; }
        public string CurrentAddressValue { get; set; }

        /// <summary>
        /// Sets the pixel addressing value (both directions) to the entry at this index.
        /// </summary>
        public void UpdatePA(int index)
        {
            // An index of -1 (no selection) or one past the end changes nothing on the camera.
            if (index < 0 || index >= AddressValues.Count)
            {
                return;
            }
            Models.PixelAddressing pa = cam.GetPixelAddressing();
            pa.x = int.Parse(AddressValues[index]);
            // The same value is used on both axes, so the entry "2" sets x = 2 and y = 2.
            pa.y = pa.x;
            cam.SetPixelAddressing(pa, true);
            CurrentAddressValue = AddressValues[index];
            RaisePropertyChangedEvent("CurrentAddressValue");
        }
    }
}
