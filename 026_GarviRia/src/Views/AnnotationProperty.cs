/*
 * The annotation attributes that can be referred to one at a time, such as text, size, colour and
 * position.
 */
namespace GarviRia.Views
{
    #region Annotations enum property

    public enum AnnotationProperty
    {
        Text,
        Size,
        FontSize,
        Shape,
        Color,
        Zoom,
        ScreenPosition,
        MarkerPosition,
        ROI,
        Visibility
    }

    #endregion
}
