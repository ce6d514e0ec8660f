/*
 * ROI box kinds. Temporary is -1, so Roi starts at 0.
 */
namespace GarviRia.Views
{
	#region Canvas ROI box type enum

	public enum CanvasRoiBoxType
	{
		Temporary = -1,
		Roi,
		FocusRoi,
		AutoRoi
	}

	#endregion
}
