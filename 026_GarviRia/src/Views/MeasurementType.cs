/*
 * Measurement kinds. Temporary is -1, so the real kinds run from Point at 0 to Calibration at 9.
 */
namespace GarviRia.Views
{
	#region Measurement type enum

	public enum MeasurementType
	{
		Temporary = -1,
		Point,
		Line,
		CircleRadius,
		Rectangle,
		Polyline,
		Polygon,
		Angle,
		CircleDiameter,
		CircleThreePoint,
		Calibration
	}

	#endregion
}
