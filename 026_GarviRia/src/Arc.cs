using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Shapes;

namespace GarviRia
{
    /// <summary>
    /// A circular arc around Center with Radius, drawn counter-clockwise on screen from
    /// StartAngle to EndAngle. The angles are in radians in screen coordinates (y down), so the
    /// point at angle a is Center + Radius * (cos a, sin a). With SmallAngle an arc of more than
    /// half a turn is drawn the short way round instead.
    /// </summary>
    public class Arc : Shape
    {
        public Point Center { get; set; }
        public double StartAngle { get; set; }
        public double EndAngle { get; set; }
        public double Radius { get; set; }
        public bool SmallAngle { get; set; }

        protected override Geometry DefiningGeometry
        {
            get
            {
                Point start = new Point(Center.X + Radius * Math.Cos(StartAngle), Center.Y + Radius * Math.Sin(StartAngle));
                Point end = new Point(Center.X + Radius * Math.Cos(EndAngle), Center.Y + Radius * Math.Sin(EndAngle));
                // Counter-clockwise on screen lowers the screen angle.
                double span = (StartAngle - EndAngle) % (2 * Math.PI);
                if (span < 0)
                {
                    span += 2 * Math.PI;
                }
                bool large = span > Math.PI;
                SweepDirection direction = SweepDirection.Counterclockwise;
                if (SmallAngle && large)
                {
                    large = false;
                    direction = SweepDirection.Clockwise;
                }
                var geometry = new StreamGeometry();
                using (var context = geometry.Open())
                {
                    context.BeginFigure(start, false, false);
                    context.ArcTo(end, new Size(Radius, Radius), 0, large, direction, true, false);
                }
                geometry.Freeze();
                return geometry;
            }
        }
    }
}
