using System.Collections.ObjectModel;

namespace GarviRia.Models
{
    /// <summary>
    /// Bindable state for one trigger, with its option lists and selections kept as strings. Every
    /// property except Id and Number raises a change notification when set. Only CurrentPolarity
    /// skips equal values; all the other notifying setters raise even when the value is unchanged.
    /// </summary>
    public class Trigger : ObservableObject
    {
        #region Private Members

        // UI
        ObservableCollection<string> modes;
        ObservableCollection<string> types;
        ObservableCollection<string> polarity;
        string delay, number;
        string id;

        string _currentType, _currentItem, _currentPolarity;

        #endregion

        #region Public Members

        public string Id
        {
            get { return id; }
            set { id = value; }
        }

        /// <summary>
        /// Replacing the whole list notifies, so a bound view rebinds to the new collection.
        /// </summary>
        public ObservableCollection<string> Modes
        {
            get { return modes; }
            set
            {
                modes = value;
                RaisePropertyChangedEvent("Modes");
            }
        }

        public ObservableCollection<string> Types
        {
            get { return types; }
            set
            {
                types = value;
                RaisePropertyChangedEvent("Types");
            }
        }

        public ObservableCollection<string> Polarity
        {
            get { return polarity; }
            set
            {
                polarity = value;
                RaisePropertyChangedEvent("Polarity");
            }
        }

        public string Delay
        {
            get { return delay; }
            set
            { 
                delay = value;
                RaisePropertyChangedEvent("Delay");
            }
        }

        /// <summary>
        /// Unlike Delay, this setter raises no notification.
        /// </summary>
        public string Number
        {
            get { return number; }
            set { number = value; }
        }


        public string CurrentType
        {
            get { return _currentType; }
            set
            {
                _currentType = value;
                RaisePropertyChangedEvent("CurrentType");
            }
        }

        /// <summary>
        /// Backed by _currentItem and notifies on every assignment.
        /// </summary>
        public string CurrentMode
        {
            get { return _currentItem; }
            set
            {
                _currentItem = value;
                RaisePropertyChangedEvent("CurrentMode");
            }
        }

        /// <summary>
        /// The only setter here that returns early on an equal value.
        /// </summary>
        public string CurrentPolarity
        {
            get { return _currentPolarity; }
            set
            {
                if (_currentPolarity == value)
                    return;

                _currentPolarity = value;
                RaisePropertyChangedEvent("CurrentPolarity");
            }
        }

        #endregion
    }
}
