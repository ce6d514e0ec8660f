/*
 * Two selection states, blank or active, for annotations.
 */
namespace GarviRia.Views
{
    #region Annotations SelectionType Enum

    public enum SelectionType
    {
        BLANK,
        ACTIVE
    }
    #endregion
}
