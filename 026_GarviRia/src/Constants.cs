/*
 * Holds shared values for the rest of the program: single-bit feature flags that combine with
 * bitwise OR, parameter index positions and counts for several camera features, mode and polarity
 * codes, display strings, and a table of trigger mode descriptors. Every member is a static field
 * rather than a const, so the initializers run in declaration order when the class is first used.
 * Fields that read other fields therefore depend on that order.
 */
using System;

namespace GarviRia
{
    static public class Constants
    {
        /// <summary>
        /// Each flag takes its own bit, from bit 0 up to bit 10, so several can be combined with |
        /// and tested with &amp;; for example PRESENCE | AUTO is 1 | 4 = 5.
        /// </summary>
        static public uint FEATURE_FLAG_PRESENCE = (1 << 0);
        static public uint FEATURE_FLAG_MANUAL = (1 << 1);
        static public uint FEATURE_FLAG_AUTO = (1 << 2);
        static public uint FEATURE_FLAG_ONEPUSH = (1 << 3);
        static public uint FEATURE_FLAG_OFF = (1 << 4);
        static public uint FEATURE_FLAG_DESC_SUPPORTED = (1 << 5);
        static public uint FEATURE_FLAG_READ_ONLY = (1 << 6);
        static public uint FEATURE_FLAG_SETTABLE_WHILE_STREAMING = (1 << 7);
        static public uint FEATURE_FLAG_PERSISTABLE = (1 << 8);
        static public uint FEATURE_FLAG_EMULATION = (1 << 9);
        static public uint FEATURE_FLAG_VOLATILE = (1 << 10);

        /// <summary>
        /// The ROI indices 0 to 3 name positions within a four-entry parameter list, and
        /// FEATURE_ROI_NUM_PARAMS gives that length, so adding a parameter means changing both.
        /// </summary>
        static public uint FEATURE_ROI_PARAM_LEFT = 0;
        static public uint FEATURE_ROI_PARAM_TOP = 1;
        static public uint FEATURE_ROI_PARAM_WIDTH = 2;
        static public uint FEATURE_ROI_PARAM_HEIGHT = 3;
        static public uint FEATURE_ROI_NUM_PARAMS = 4;

        /// <summary>
        /// Same pattern as the ROI indices: two positions, 0 and 1, and a count of 2.
        /// </summary>
        static public uint FEATURE_FLIP_PARAM_HORIZONTAL = 0;
        static public uint FEATURE_FLIP_PARAM_VERTICAL = 1;
        static public uint FEATURE_FLIP_NUM_PARAMS = 2;

        static public int PIXEL_ADDRESSING_MODE_DECIMATE = 0;
        static public int PIXEL_ADDRESSING_MODE_AVERAGE = 1;
        static public int PIXEL_ADDRESSING_MODE_BIN = 2;
        static public int PIXEL_ADDRESSING_MODE_RESAMPLE = 3;

        static public int PIXEL_ADDRESSING_VALUE_NONE = 1;
        static public int PIXEL_ADDRESSING_VALUE_BY_2 = 2;

        /// <summary>
        /// Four pixel addressing parameter positions, 0 to 3, whose length
        /// FEATURE_PIXEL_ADDRESSING_NUM_PARAMS records.
        /// </summary>
        static public int FEATURE_PIXEL_ADDRESSING_PARAM_VALUE = 0;
        static public int FEATURE_PIXEL_ADDRESSING_PARAM_MODE = 1;
        static public int FEATURE_PIXEL_ADDRESSING_PARAM_X_VALUE = 2;
        static public int FEATURE_PIXEL_ADDRESSING_PARAM_Y_VALUE = 3;
        static public int FEATURE_PIXEL_ADDRESSING_NUM_PARAMS = 4;

        /* WHITE_SHADING */
        static public int FEATURE_WHITE_SHADING_PARAM_RED = 0;
        static public int FEATURE_WHITE_SHADING_PARAM_GREEN = 1;
        static public int FEATURE_WHITE_SHADING_PARAM_BLUE = 2;

        /* TRIGGER */
        static public int FEATURE_TRIGGER_PARAM_MODE = 0;
        static public int FEATURE_TRIGGER_PARAM_TYPE = 1;
        static public int FEATURE_TRIGGER_PARAM_POLARITY = 2;
        static public int FEATURE_TRIGGER_PARAM_DELAY = 3;
        static public int FEATURE_TRIGGER_PARAM_PARAMETER = 4;
        static public int POLARITY_ACTIVE_LOW = 0;
        static public int POLARITY_ACTIVE_HIGH = 1;

        /// <summary>
        /// These aliases copy POLARITY_ACTIVE_LOW and POLARITY_ACTIVE_HIGH during initialization,
        /// so they must stay below those two fields; placed above them, both would read the default
        /// value 0.
        /// </summary>
        static public int POLARITY_NEGATIVE = POLARITY_ACTIVE_LOW;
        static public int POLARITY_POSITIVE = POLARITY_ACTIVE_HIGH;

        static public int TRIGGER_MODE_0 = 0;
        static public int TRIGGER_MODE_1 = 1;
        static public int TRIGGER_MODE_2 = 2;
        static public int TRIGGER_MODE_3 = 3;
        static public int TRIGGER_MODE_4 = 4;
        static public int TRIGGER_MODE_5 = 5;

        /// <summary>
        /// Mode numbering jumps from 5 to 14, so the mode codes cannot serve as contiguous array
        /// indices.
        /// </summary>
        static public int TRIGGER_MODE_14 = 14;

        /// <summary>
        /// These copy values of the PixeLINK.Feature enum, so the feature identifiers and the
        /// parameter indices below can be taken from one class.
        /// </summary>
        static public global::PixeLINK.Feature FEATURE_TRIGGER = global::PixeLINK.Feature.TRIGGER;
        static public global::PixeLINK.Feature FEATURE_GPIO = global::PixeLINK.Feature.GPIO;

        /* GPIO */
        static public int FEATURE_GPIO_PARAM_GPIO_INDEX = 0;
        static public int FEATURE_GPIO_PARAM_MODE = 1;
        static public int FEATURE_GPIO_PARAM_POLARITY = 2;
        static public int FEATURE_GPIO_PARAM_PARAM_1 = 3;
        static public int FEATURE_GPIO_PARAM_PARAM_2 = 4;
        static public int FEATURE_GPIO_PARAM_PARAM_3 = 5;
        static public int FEATURE_GPIO_NUM_PARAMS = 6;

        static public int GPIO_MODE_STROBE = 0;
        static public int GPIO_MODE_NORMAL = 1;
        static public int GPIO_MODE_PULSE = 2;
        static public int GPIO_MODE_BUSY = 3;
        static public int GPIO_MODE_FLASH = 4;
        static public int GPIO_MODE_INPUT = 5;

        /* GPIO_MODE_STROBE */
        static public int FEATURE_GPIO_MODE_STROBE_PARAM_DELAY = 3;
        static public int FEATURE_GPIO_MODE_STROBE_PARAM_DURATION = 4;

        /* GPIO_MODE_PULSE */
        static public int FEATURE_GPIO_MODE_PULSE_PARAM_NUMBER = 3;
        static public int FEATURE_GPIO_MODE_PULSE_PARAM_DURATION = 4;
        static public int FEATURE_GPIO_MODE_PULSE_PARAM_INTERVAL = 5;

        /// <summary>
        /// Slot 0 holds the knee count and slots 1 to 4 hold the individual knees.
        /// </summary>
        static public int FEATURE_EXTENDED_SHUTTER_PARAM_NUM_KNEES = 0;
        static public int FEATURE_EXTENDED_SHUTTER_PARAM_KNEE_1 = 1;
        static public int FEATURE_EXTENDED_SHUTTER_PARAM_KNEE_2 = 2;
        static public int FEATURE_EXTENDED_SHUTTER_PARAM_KNEE_3 = 3;
        static public int FEATURE_EXTENDED_SHUTTER_PARAM_KNEE_4 = 4;
        static public int MAX_NUMBER_SUPPORTED_VALUES = 20;

        static public string autoFocus = "Auto Focus";
        static public string triggers = "Triggers/GPIO";
        static public string PixeLINK = "PixeLINK";

        /// <summary>
        /// The descriptors read the TRIGGER_MODE fields, which are initialized earlier in textual
        /// order; moving this table above them would store 0 for every mode. The seven entries are
        /// listed in ascending mode order.
        /// </summary>
        static public TriggerModeDescriptor[] triggerModeDescriptors = new TriggerModeDescriptor[] {
            new TriggerModeDescriptor(TRIGGER_MODE_0, "Trigger Mode 0", "Start integration at external trigger's leading edge. ", false, "n/a", "",
                new bool[]{ true, true, true }),
            new TriggerModeDescriptor(TRIGGER_MODE_1, "Trigger Mode 1", "Start integration at external trigger's leading edge. ", false, "n/a", "",
                new bool[]{ true, true, true }),
            new TriggerModeDescriptor(TRIGGER_MODE_2, "Trigger Mode 2", "Start integration at external trigger's leading edge. ", true, "number", "",
                new bool[]{ true, true, true }),
            new TriggerModeDescriptor(TRIGGER_MODE_3, "Trigger Mode 3", "Start integration at external trigger's leading edge. ", true, "number", "(>=1)",
                new bool[]{ true, true, true }),
            new TriggerModeDescriptor(TRIGGER_MODE_4, "Trigger Mode 4", "Start integration at external trigger's leading edge. ", true, "number", "(>=1)",
                new bool[]{ true, true, true }),
            new TriggerModeDescriptor(TRIGGER_MODE_5, "Trigger Mode 5", "Start integration at external trigger's leading edge. ", true, "Duration", "seconds",
                new bool[]{ true, true, true }),
            new TriggerModeDescriptor(TRIGGER_MODE_14, "Trigger Mode 14", "The camera will capture N (parameter) frames after a trigger at the ", true, "number", ">=1",
                new bool[]{ true, true, true })
        };
        /// <summary>
        /// This count is written by hand and matches the seven descriptors above, which
        /// triggerModeDescriptors.Length also gives, so the two must change together.
        /// </summary>
        static public int nTriggerModes = 7;
        public static string[] triggerTypeNames = new string[] { "Free Running", "Software", "Hardware", "Action" };

        public static string[] actionCommands = new string[] { "Frame", "GPO1", "GPO2", "GPO3", "GPO4", "SensorSync" };
    }
}
