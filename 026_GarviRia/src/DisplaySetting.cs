/*
 * Display modes: a standard view and a measurement view.
 */
namespace GarviRia
{
    public enum DisplaySetting
    {
        Standard,
        Measurement
    }
}
