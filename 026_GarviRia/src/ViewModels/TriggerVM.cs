/*
 * Holds one Trigger model, seeded with defaults, and writes it to the camera as the trigger
 * feature's parameter array. UpdateTrigger turns each displayed string into a float in its slot.
 * TriggerModeChanged records the new type, sets the camera's trigger-mode flag only when the
 * second type name is chosen, and sends the trigger again only while Enabled is true.
 */
using System;
using System.Collections.ObjectModel;
using System.Globalization;
using GarviRia.Models;
using PixeLINK;

namespace GarviRia.ViewModels
{
    /// <summary>
    /// The trigger settings of one camera, as the trigger panel shows and edits them.
    /// </summary>
    public class TriggerVM : ObservableObject
    {
        private readonly CameraContainer cam;
        private Trigger currentTrigger;
        private bool enabled;

        public TriggerVM(CameraContainer cam)
        {
            this.cam = cam;
            // Every field starts at a value taken from the offered lists, so the panel shows a
            // full, valid selection before anything is read from the camera.
            CurrentTrigger = new Trigger
            {
                Id = "0",
                Modes = new ObservableCollection<string> { "0", "1", "2", "3", "4", "5", "14" },
                Types = new ObservableCollection<string>(Constants.triggerTypeNames),
                Polarity = new ObservableCollection<string> { "Negative", "Positive" },
                CurrentMode = "0",
                CurrentType = Constants.triggerTypeNames[0],
                CurrentPolarity = "Negative",
                Delay = "0",
                Number = "0",
            };
        }

        public Trigger CurrentTrigger
        {
            get { return currentTrigger; }
            set
            {
                currentTrigger = value;
                RaisePropertyChangedEvent("CurrentTrigger");
            }
        }

        public bool Enabled
        {
            get { return enabled; }
            set
            {
                enabled = value;
                RaisePropertyChangedEvent("Enabled");
            }
        }

        /// <summary>
        /// Writes the shown trigger (mode, type, polarity, delay, number) to the camera and turns
        /// the trigger on.
        /// </summary>
        public ReturnCode UpdateTrigger(object parameter)
        {
            // The array has at least five elements, even when the camera reports fewer parameters.
            float[] parms = new float[Math.Max(cam.GetCameraFeature(Feature.Trigger).numberOfParameters, 5)];
            parms[Constants.FEATURE_TRIGGER_PARAM_MODE] = ParseOrZero(CurrentTrigger.CurrentMode);
            // A type that is not in the name list gives an IndexOf of -1, which Max turns into 0,
            // the first type.
            parms[Constants.FEATURE_TRIGGER_PARAM_TYPE] = Math.Max(0, Array.IndexOf(Constants.triggerTypeNames, CurrentTrigger.CurrentType));
            // Any text other than exactly "Positive", null included, is sent as negative polarity.
            parms[Constants.FEATURE_TRIGGER_PARAM_POLARITY] = CurrentTrigger.CurrentPolarity == "Positive" ? Constants.POLARITY_POSITIVE : Constants.POLARITY_NEGATIVE;
            parms[Constants.FEATURE_TRIGGER_PARAM_DELAY] = ParseOrZero(CurrentTrigger.Delay);
            parms[Constants.FEATURE_TRIGGER_PARAM_PARAMETER] = ParseOrZero(CurrentTrigger.Number);
            // The third argument is true only when the camera does not report the trigger as
            // settable while streaming.
            return cam.SetFeature(Feature.Trigger, parms, !cam.FeatureSupportsFlag((int)Feature.Trigger, (uint)FeatureFlags.SettableWhileStreaming), FeatureFlags.Manual);
        }

        /// <summary>
        /// The trigger type was changed: software triggering puts the camera in trigger mode, and
        /// a trigger that is on is written again.
        /// </summary>
        public void TriggerModeChanged(string triggerType)
        {
            CurrentTrigger.CurrentType = triggerType;
            // Any other type clears the flag, so changing the type away from the second name also
            // leaves trigger mode.
            cam.bTriggerMode = triggerType == Constants.triggerTypeNames[1];
            if (Enabled)
            {
                UpdateTrigger(null);
            }
        }

        private static float ParseOrZero(string text)
        {
            float value;
            // Parsed with the current culture. Null, empty or unparsable text becomes 0, so a
            // typed "abc" delay is sent as 0.
            return float.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out value) ? value : 0f;
        }
    }
}
