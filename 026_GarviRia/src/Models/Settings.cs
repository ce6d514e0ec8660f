/*
 * Serializable, flat set of camera values keyed by serial number. Gamma, frame rate and colour
 * temperature each pair a float with a separate On flag. Pixel format and addressing are kept as
 * strings.
 */
using System;

namespace GarviRia.Models
{
    [Serializable]
    public class Settings
    {
        public string SerialNum { get; set; }

        public float Exposure { get; set; }

        public float Gain { get; set; }

        public float Saturation { get; set; }

        public float WBRed { get; set; }

        public float WBGreen { get; set; }

        public float WBBlue { get; set; }

        public bool GammaOn { get; set; }

        public float Gamma { get; set; }

        public bool FrameRateOn { get; set; }

        public float FrameRate { get; set; }

        public bool ColorTempOn { get; set; }

        public float ColorTemp { get; set; }

        public string PixelFormat { get; set; }

        public string AddressMode { get; set; }

        public string AddressValue { get; set; }
    }
}
