/*
 * Holds an observable list of ImageEntity objects for binding; the constructor creates it and
 * addEntitys appends items one at a time so each addition raises its own collection change.
 */
using GarviRia.Models;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace GarviRia.ViewModels
{
    //==============================================================================================
    public class MainViewModel : ObservableObject
    {

        //----------------------------------------------------------------------------------------------
        //Field
        private ObservableCollection<ImageEntity> _listImageObj;

        //----------------------------------------------------------------------------------------------
        public ObservableCollection<ImageEntity> listImageObj
        {
            get { return _listImageObj; }
            // Replacing the collection raises no property change, so views stay bound to the old
            // one.
            set { _listImageObj = value; }
        }

        //----------------------------------------------------------------------------------------------
        public MainViewModel()
        {
            //Cons
            _listImageObj = new ObservableCollection<ImageEntity>();
        }

        //----------------------------------------------------------------------------------------------
        public void addEntitys(List<ImageEntity> entities)
        {
            // A null list throws here; an empty one adds nothing.
            foreach (ImageEntity e2 in entities)
            {
                listImageObj.Add(e2);
            }
        }

        //----------------------------------------------------------------------------------------------
        public ObservableCollection<ImageEntity> ListImageObj
        {
            // Returns the same collection as listImageObj, under a second name, without a setter.
            get
            {
                return listImageObj;
            }
        }
    }
}
