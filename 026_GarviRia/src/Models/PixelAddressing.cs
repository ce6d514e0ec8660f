/*
 * Plain holder for pixel addressing: an integer mode, x and y values, an asymmetry flag and three
 * string selections. Nothing raises change notifications, and the string properties just wrap
 * private fields.
 */
namespace GarviRia.Models
{
    public class PixelAddressing
    {
        #region Public Members
        public int Mode { get; set; }
        public int x { get; set; }
        public int y { get; set; }
        public bool supportAsymmetry { get; set; }

        public string CurrentDec { get { return _currentdec; } set { _currentdec = value; } }

        public string CurrentItem { get { return _currentItem; } set { _currentItem = value; } }
        public string CurrentMode { get { return _currentMode; } set { _currentMode = value; } }

        #endregion

        #region PrivateMembers
        private string _currentdec;
        private string _currentItem;
        private string _currentMode;
        #endregion
    }
}
