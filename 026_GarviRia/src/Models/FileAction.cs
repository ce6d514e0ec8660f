/*
 * A named group of user settings. The constructor creates an empty observable collection, so
 * UserSettings is non-null unless it is later set to null.
 */
using System.Collections.ObjectModel;

namespace GarviRia.Models
{
    public class FileAction
    {
        private ObservableCollection<userSetting> _userSettings;
        public ObservableCollection<userSetting> UserSettings { get { return _userSettings; } set { _userSettings = value; } }

        public FileAction()
        {
            _userSettings = new ObservableCollection<userSetting>();
        }

        public string Name { get; set; }
    }
}
