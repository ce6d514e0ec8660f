/*
 * The two UI themes: dark and light.
 */
namespace GarviRia
{
    public enum ThemeSetting
    {
        Dark,
        Light
    }
}
