namespace GarviRia.ViewModels
{
    /// <summary>
    /// The data context of the frame rate settings: the camera they belong to.
    /// </summary>
    public class SettingsVM : ObservableObject
    {
        public SettingsVM(CameraContainer cam)
        {
            Camera = cam;
        }

        public CameraContainer Camera { get; private set; }
    }

    /// <summary>
    /// The data context of the file menu.
    /// </summary>
    public class FileMenuVM : ObservableObject
    {
    }
}
