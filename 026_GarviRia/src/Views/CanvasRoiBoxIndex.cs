/*
 * Positions of the left, top, width and height values, numbered 0 to 3 in that order.
 */
namespace GarviRia.Views
{
	#region Canvas ROI box index enum

	public enum CanvasRoiBoxIndex
	{
		left,
		top,
		width,
		height
	}

	#endregion
}
