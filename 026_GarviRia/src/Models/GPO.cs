/*
 * Bindable state for one general-purpose output, with its option lists and selections kept as
 * strings for the UI. Only CurrentMode, CurrentPolarity, Status and On call
 * RaisePropertyChangedEvent. Id, the option lists and the timing strings change silently, so a
 * bound view will not see new values assigned to them.
 */
using System.Collections.ObjectModel;

namespace GarviRia.Models
{
    public class GPO : ObservableObject
    {
        #region Private Members

        // UI
        ObservableCollection<string> modes;
        ObservableCollection<string> polarity;
        string delay, duration, interval, number;
        string id;
        string _currentItem, _currentPolarity;
        int status;

        /// <summary>
        /// This field is public, so writing it directly bypasses the notification that the On
        /// setter raises.
        /// </summary>
        public bool bOn;

        #endregion

        #region Public Members

        public string Id
        {
            get { return id; }
            set { id = value; }
        }

        /// <summary>
        /// Replacing the collection raises no notification; only changes made inside the existing
        /// collection are observable.
        /// </summary>
        public ObservableCollection<string> Modes
        {
            get { return modes; }
            set { modes = value; }
        }

        public ObservableCollection<string> Polarity
        {
            get { return polarity; }
            set { polarity = value; }
        }

        public string Delay
        {
            get { return delay; }
            set { delay = value; }
        }

        public string Duration
        {
            get { return duration; }
            set { duration = value; }
        }

        public string Interval
        {
            get { return interval; }
            set { interval = value; }
        }

        public string Number
        {
            get { return number; }
            set { number = value; }
        }

        /// <summary>
        /// Backed by _currentItem. An assignment equal to the current value returns early without
        /// notifying.
        /// </summary>
        public string CurrentMode
        {
            get { return _currentItem; }
            set
            {
                if (_currentItem == value)
                    return;

                _currentItem = value;
                RaisePropertyChangedEvent("CurrentMode");
            }
        }

        public string CurrentPolarity
        {
            get { return _currentPolarity; }
            // Skips equal values.
            set
            {
                if (_currentPolarity == value)
                    return;

                _currentPolarity = value;
                RaisePropertyChangedEvent("CurrentPolarity");
            }
        }

        /// <summary>
        /// Raises a notification on every assignment, even when the value is unchanged.
        /// </summary>
        public int Status
        {
            get { return status; }
            set
            {
                status = value;
                RaisePropertyChangedEvent("Status");
            }
        }

        /// <summary>
        /// Wraps the public bOn field and notifies on every assignment.
        /// </summary>
        public bool On
        {
            get { return bOn; }
            set
            {
                bOn = value;
                RaisePropertyChangedEvent("On");
            }
        }

        #endregion
    }
}
