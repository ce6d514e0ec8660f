using GarviRia.Views;
using Xunit;
using Point = System.Windows.Point;

namespace GarviRia.Tests
{
    public class MeasurementTests
    {
        [Fact]
        public void ARectangle_KeepsItsCornersInDrawingOrder()
        {
            var m = new Measurement(new Point(10, 20), new Point(50, 80), "R", MeasurementType.Rectangle);
            Assert.Equal(new[] { new Point(10, 20), new Point(50, 20), new Point(50, 80), new Point(10, 80) }, m.Points);
            // One slot per measurement canvas for every Uid list.
            Assert.Equal(4, m.GrabUid.Count);
            Assert.Equal(4, m.HandleUids.Count);
        }

        [Fact]
        public void OtherTypes_HaveNoCornerList()
        {
            var line = new Measurement(new Point(0, 0), new Point(3, 4), "L", MeasurementType.Line);
            Assert.Null(line.Points);
            Assert.Equal(new Point(3, 4), line.EndPosition);
        }
    }
}
