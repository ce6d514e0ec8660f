/*
 * Measures how far a point lies from a line through two WPF points or, when isSegment is set, from
 * the segment between them. The helpers work on two-element coordinate arrays.
 * LineToPointDistance2D builds those arrays and divides the cross product by the segment length to
 * get the perpendicular distance. For a segment it replaces that value with the distance to an
 * endpoint when the point lies past either end. A small AutoCircle class holds circle data and has
 * a field-by-field copy method.
 */
using System;
using System.Windows;

namespace GarviRia.Views
{   
    class AutoCircle
    {
        public AutoCircle() { }

        /// <summary>
        /// Copies all seven fields from c, so this instance then matches it value for value; c must
        /// not be null.
        /// </summary>
        public void setEqualTo(AutoCircle c)
        {
            this.x = c.x;
            this.y = c.y;
            this.radius = c.radius;
            this.circular = c.circular;
            this.deviation = c.deviation;
            this.number = c.number;
            this.magnification = c.magnification;
        }

        public bool circular;
        public int x;
        public int y;
        public int number;
        public double radius;
        public double deviation;
        public double magnification;

    }

    public static class PerpendicularDistance
    {
      /// <summary>
      /// Returns (B−A)·(C−B); a positive result means C lies beyond B in the direction from A to B.
      /// </summary>
      private static double DotProduct(double[] pointA, double[] pointB, double[] pointC)
      {
         double[] AB = new double[2];
         double[] BC = new double[2];
         AB[0] = pointB[0] - pointA[0];
         AB[1] = pointB[1] - pointA[1];
         BC[0] = pointC[0] - pointB[0];
         BC[1] = pointC[1] - pointB[1];
         double dot = AB[0] * BC[0] + AB[1] * BC[1];

         return dot;
      }

      /// <summary>
      /// Returns the z part of (B−A)×(C−A), twice the signed area of triangle ABC; its sign tells
      /// which side of line AB holds C, and Math.Abs later drops it.
      /// </summary>
      private static double CrossProduct(double[] pointA, double[] pointB, double[] pointC)
      {
         double[] AB = new double[2];
         double[] AC = new double[2];
         AB[0] = pointB[0] - pointA[0];
         AB[1] = pointB[1] - pointA[1];
         AC[0] = pointC[0] - pointA[0];
         AC[1] = pointC[1] - pointA[1];
         double cross = AB[0] * AC[1] - AB[1] * AC[0];

         return cross;
      }

      private static double Distance(double[] pointA, double[] pointB)
      {
         double d1 = pointA[0] - pointB[0];
         double d2 = pointA[1] - pointB[1];

         return Math.Sqrt(d1 * d1 + d2 * d2);
      }

      public static double LineToPointDistance2D(Point lineStartPoint, Point lineEndPoint,
       Point pointOfInterest, bool isSegment)
      {

         double[] A = {lineStartPoint.X, lineStartPoint.Y};
         double[] B = {lineEndPoint.X, lineEndPoint.Y};
         double[] C = {pointOfInterest.X, pointOfInterest.Y};

         // For A=(0,0), B=(4,0), C=(6,3) the cross product is 4·3−0·6=12 and |AB| is 4, so the
         // line distance is 3.
         double distance = CrossProduct(A, B, C)/Distance(A, B);

         if(isSegment)
         {
            // In that example dot1 is 4·2+0·3=8>0, so C is past B and the segment result is
            // |BC|=√13≈3.61 rather than 3.
            double dot1 = DotProduct(A, B, C);
            if (dot1 > 0)
               return Distance(B, C);

            // With A and B swapped, the same test asks whether C lies before A; when neither test
            // is positive, C projects onto the segment and the perpendicular value is kept.
            double dot2 = DotProduct(B, A, C);
            if (dot2 > 0)
               return Distance(A, C);
         }

         return Math.Abs(distance);
      }
   }
}
