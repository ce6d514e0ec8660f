using Navitar;
using PixeLINK;

namespace GarviRia
{
    /// <summary>
    /// Contains the type and value of the led contrr type and value for UI usability.
    /// </summary>
    public class LedController
    {
        /// <summary>
        /// Used only when Generation is 1. It must be assigned before any call, or the call throws
        /// NullReferenceException.
        /// </summary>
        public Controller genOne;
        /// <summary>
        /// Set from outside. SetBrightness and GetBrightness never read it.
        /// </summary>
        public ControllerInformation genTwo;

        /// <summary>
        /// Sets the LED controller type.
        /// </summary>
        /// <param name="generation"></param>
        public LedController(int generation)
        {
            Generation = generation;
            if (Generation == 1) DisplayName = "gen1";
            else if (Generation == 2) DisplayName = "gen2";
            else DisplayName = "No Controller Selected";
        }

        public int Generation { get; set; }
        public string DisplayName { get; set; }

        /// <summary>
        /// Sets the LED controller value depending on their type.
        /// </summary>
        /// <param name="brightness"></param>
        /// <param name="cam"></param>
        public void SetBrightness(float brightness, CameraContainer cam = null)
        {
            if (Generation == 1)
            {
                // The gen 1 controller uses register 64 and stores brightness times 10, truncated,
                // e.g. 12.37 becomes 123.
                genOne.Write(64, (int)(brightness * 10));
            }
            else if (Generation == 2)
            {
                float[] brightnessArray = { brightness };
                // Gen 2 goes through the camera's Lighting feature, so cam must not be null.
                Api.SetFeature(cam.hCamera, Feature.Lighting, FeatureFlags.Manual, 1, brightnessArray);
            }
        }

        /// <summary>
        /// Gets LED controller value depending on what type it is.
        /// </summary>
        /// <param name="cam"></param>
        public float GetBrightness(CameraContainer cam = null)
        {
            if (Generation == 1)
            {
                // Reverses the times-10 scaling, e.g. 123 becomes 12.3, so one decimal place
                // survives a round trip.
                return (float)genOne.Read(64) / 10;
            }
            else if (Generation == 2)
            {
                FeatureFlags flag = new FeatureFlags();
                float[] values = new float[1];
                cam.GetFeatureFromCamera(Feature.Lighting, ref flag, ref values);

                return values[0];
            }
            // Any generation other than 1 or 2 reads as 0 and ignores writes.
            return 0;
        }
    }
}
