using System;
using System.Collections.Generic;
using System.Linq;

namespace GarviRia
{
    // Provides all the constants as a user readable string.
    public static class IntToString
    {
        /// <summary>
        /// Keys are listed grouped by family, not in numeric order, so a lookup never depends on
        /// position. Each key maps to one name, and no two keys share a name, which the reverse
        /// lookup relies on.
        /// </summary>
        static Dictionary<int, string> PixelFormatToString = new Dictionary<int, string>()
        {
            {0, "MONO8"},
            {1, "MONO16"},
            {2, "YUV422"},
            {3, "BAYER8"},
            {7, "BAYER8_RGGB"}, // Backwards compatibility
            {8, "BAYER8_GBRG"}, // Backwards compatibility
            {9, "BAYER8_BGGR"}, // Backwards compatibility
            {4, "BAYER16"},
            {10, "BAYER16_RGGB"}, // Backwards compatibility
            {11, "BAYER16_GBRG"}, // Backwards compatibility
            {12, "BAYER16_BGGR"}, // Backwards compatibility
            {5, "RGB24"},
            {6, "RGB48"},
            {13, "MONO12_PACKED"},
            {14, "BAYER12_PACKED"},
            {15, "BAYER12_RGGB_PACKED"},
            {16, "BAYER12_GBRG_PACKED"},
            {17, "BAYER12_BGGR_PACKED"},
            {20, "MONO12_PACKED_MSFIRST"},
            {21, "BAYER12_PACKED_MSFIRST"},
            {22, "BAYER12_RGGB_PACKED_MSFIRST"},
            {23, "BAYER12_GBRG_PACKED_MSFIRST"},
            {24, "BAYER12_BGGR_PACKED_MSFIRST"},
            {18, "RGB 24"}, // For Backwards Compatibility
            {19, "RGB 24 DIB"}, // For Backwards Compatibility
            {25, "MONO10_PACKED_MSFIRST"}, // For Backwards Compatibility
            {26, "BAYER10_PACKED_MSFIRST"}, // For Backwards Compatibility
            {27, "BAYER10_RGGB_PACKED_MSFIRST"}, // For Backwards Compatibility
            {28, "BAYER10_GBRG_PACKED_MSFIRST"}, // For Backwards Compatibility
            {29, "BAYER10_BGGR_PACKED_MSFIRST"}, // For Backwards Compatibility
            {30, "STOKES4_12" }, // Division of focal plane (polarized)
            {31, "POLAR4_12" }, // Division of focal plane (polarized)
            {32, "POLAR_RAW4_12" }, // Division of focal plane (polarized)
            {33, "HSV4_12" }, // Division of focal plane (polarized)
            {34, "BGR 24"}, // For preview windows.  Do not set via MATLAB or similar languages, since BGR is opposite from common defaults RGB
            {35, "RGBA"},
            {36, "BGRA"},
            {37, "ARBG"},
            {38, "ABGR"},
        };
        /// <summary>
        /// Keyed by Constants values, so the constants must stay distinct or the initializer throws
        /// when the type loads.
        /// </summary>
        public static Dictionary<int, string> PixelAddressingToString = new Dictionary<int, string>
        {
            {Constants.PIXEL_ADDRESSING_MODE_DECIMATE, "Decimate"},
            {Constants.PIXEL_ADDRESSING_MODE_BIN, "Bin"},
            {Constants.PIXEL_ADDRESSING_MODE_AVERAGE, "Average"},
            {Constants.PIXEL_ADDRESSING_MODE_RESAMPLE, "Resample"},
        };

        /// <summary>
        /// Returns a string corresponding to the passed in Api constants (int).
        /// </summary>
        public static string ApiConstAsString(int value)
        {
            // Both branches index the dictionary the same way, so an unknown value throws
            // KeyNotFoundException either way.
            if(PixelFormatToString.ContainsKey(value))
            {
                return PixelFormatToString[value];
            }
            return PixelFormatToString[value];
        }

        /// <summary>
        /// Returns a string corresponding to the passed in Api constants (int).
        /// </summary>
        public static string PixelAddressingInttoString(int value)
        {
            // Throws KeyNotFoundException for a value that is not one of the four addressing
            // modes.
            return PixelAddressingToString[value];
        }

        /// <summary>
        /// Reverse lookup by exact, case-sensitive name. An unknown name gives 0, the same key as
        /// "MONO8", so the caller cannot tell a miss from MONO8. SingleOrDefault would throw if two
        /// keys ever shared a name.
        /// </summary>
        public static int GetKeyFromValue(string value)
        {
            return PixelFormatToString.Where(item => item.Value.Equals(value)).Select(item => item.Key).SingleOrDefault();
        }

        /// <summary>
        /// Same reverse lookup for addressing modes. An unknown name returns default(int), which
        /// may clash with a real mode constant.
        /// </summary>
        public static int GetKeyFromPAValue(string value)
        {
            return PixelAddressingToString.Where(item => item.Value.Equals(value)).Select(item => item.Key).SingleOrDefault();
        }
    }
}
