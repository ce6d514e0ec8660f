namespace GarviRia
{
    /// <summary>
    /// Pixel subsets for display.
    /// </summary>
    internal enum formats
    {
        ALL_PIXELS = 0,
        EVEN_COLUMN_PIXELS = 1,
        ODD_COLUMN_PIXELS = 2,

        //the following are specific to show color bayer resolution
        BAYER_GREEN1_PIXELS = 3,
        /// <summary>
        /// FIRST and LAST aliases share values with real members so a channel range can be looped
        /// inclusively, for example 3 to 6 for Bayer channels.
        /// </summary>
        BAYER_FIRST_CHANNEL = BAYER_GREEN1_PIXELS,

        BAYER_RED_PIXELS = 4,
        BAYER_BLUE_PIXELS = 5,
        BAYER_GREEN2_PIXELS = 6,
        BAYER_LAST_CHANNEL = BAYER_GREEN2_PIXELS,


        //the following are specific to RGB Datatype support
        RGB_RED_PIXELS = 7,
        RGB_FIRST_CHANNEL = RGB_RED_PIXELS,

        RGB_GREEN_PIXELS = 8,
        RGB_BLUE_PIXELS = 9,
        RGB_LAST_CHANNEL = RGB_BLUE_PIXELS,

        YUV_Y = 10,
        YUV_U = 11,
        YUV_V = 12,
        /// <summary>
        /// Count of the distinct kinds, 0 to 12.
        /// </summary>
        PIXEL_TYPES_TOTAL = 13
    }
}
