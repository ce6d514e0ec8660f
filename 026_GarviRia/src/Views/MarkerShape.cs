/*
 * Marker shapes for annotations. Most come as an outline and a filled pair; Star has no filled
 * form.
 */
namespace GarviRia.Views
{
    #region Annotations shape property

    public enum MarkerShape
    {
        Circle,
        CircleFilled,
        Triangle,
        TriangleFilled,
        Square,
        SquareFilled,
        Diamond,
        DiamondFilled,
        Star
    }
    #endregion
}
