/*
 * Bindable image entry. Assigning the byte array behind ImagePath raises a change notification,
 * while IsCamera, CameraName and CameraDisplayName are plain properties that raise none.
 */
namespace GarviRia.Models
{
    public class ImageEntity : ObservableObject
    {
        #region Private Members

        private byte[] imagePath;
        private string cameraName;
        private string cameraDisplayName;

        #endregion

        #region Public Members

        public bool IsCamera { get; set; }

        public byte[] ImagePath
        {
            get { return imagePath; }
            set 
            { 
                // The array reference is stored as given, so later edits to that array will not
                // trigger a notification.
                imagePath = value;
                RaisePropertyChangedEvent("ImagePath");
            }
        }

        public string CameraName
        {
            get { return cameraName; }
            set { cameraName = value; }
        }

        public string CameraDisplayName
        {
            get { return cameraDisplayName; }
            set { cameraDisplayName = value; }
        }

        #endregion
    }
}
