/*
 * Camera feature identifiers with explicit values running consecutively from 0 to 42, one number
 * per feature and no gaps, so a feature's value also gives its position in the list.
 */
namespace GarviRia
{
    public enum Features
    {
        FEATURE_BRIGHTNESS = 0,

        FEATURE_PIXELINK_RESERVED_1 = 1,

        FEATURE_SHARPNESS = 2,

        FEATURE_COLOR_TEMP = 3,

        FEATURE_HUE = 4,

        FEATURE_SATURATION = 5,

        FEATURE_GAMMA = 6,

        FEATURE_SHUTTER = 7,

        FEATURE_GAIN = 8,

        FEATURE_IRIS = 9,

        FEATURE_FOCUS = 10,

        FEATURE_SENSOR_TEMPERATURE = 11,

        FEATURE_TRIGGER = 12,

        FEATURE_ZOOM = 13,

        FEATURE_PAN = 14,

        FEATURE_TILT = 15,

        FEATURE_OPT_FILTER = 16,

        FEATURE_GPIO = 17,

        FEATURE_FRAME_RATE = 18,

        FEATURE_ROI = 19,

        FEATURE_FLIP = 20,

        FEATURE_PIXEL_ADDRESSING = 21,

        FEATURE_PIXEL_FORMAT = 22,

        FEATURE_EXTENDED_SHUTTER = 23,

        FEATURE_AUTO_ROI = 24,

        FEATURE_LOOKUP_TABLE = 25,

        FEATURE_MEMORY_CHANNEL = 26,

        FEATURE_WHITE_SHADING = 27,

        FEATURE_ROTATE = 28,

        FEATURE_IMAGER_CLK_DIVISOR = 29,

        FEATURE_TRIGGER_WITH_CONTROLLED_LIGHT = 30,

        FEATURE_MAX_PIXEL_SIZE = 31,

        FEATURE_BODY_TEMPERATURE = 32,

        FEATURE_MAX_PACKET_SIZE = 33,

        FEATURE_BANDWIDTH_LIMIT = 34,

        FEATURE_ACTUAL_FRAME_RATE = 35,

        FEATURE_SHARPNESS_SCORE = 36,

        FEATURE_SPECIAL_CAMERA_MODE = 37,

        FEATURE_GAIN_HDR = 38,

        FEATURE_POLAR_WEIGHTINGS = 39,

        FEATURE_POLAR_HSV = 40,

        FEATURE_PTP = 41,

        FEATURE_LIGHTING = 42,

        /// <summary>
        /// Has no explicit value, so it takes the next one, 43, one past the last feature; it
        /// therefore equals the count of features listed above and can bound loops or size
        /// per-feature tables, provided every new feature is inserted before it.
        /// </summary>
        FEATURES_TOTAL,
    };
}
