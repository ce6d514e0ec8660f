/*
 * Tests the Matrix determinant, inverse, matrix product and scalar product on small matrices whose
 * results can be checked by hand. Each matrix is built from a two-dimensional array. The inverse
 * and scalar tests also confirm that the operand is left unchanged. The failure tests expect a
 * plain Exception, because xUnit's Assert.Throws matches the exact exception type.
 */
using System;
using GarviRia.MathUtilities;
using Xunit;

namespace GarviRia.Tests
{
    public class MatrixTests
    {
        /// <summary>
        /// Copies element by element through the indexer, taking rows from dimension 0 and columns
        /// from dimension 1.
        /// </summary>
        private static Matrix Make(double[,] values)
        {
            var m = new Matrix(values.GetLength(0), values.GetLength(1));
            for (int i = 0; i < m.Rows; i++)
                for (int j = 0; j < m.Columns; j++)
                    m[i, j] = values[i, j];
            return m;
        }

        [Fact]
        public void Determinant_CarriesTheSignOfTheRowSwaps()
        {
            // The first column's pivot is in the second row, so the decomposition swaps once.
            Assert.Equal(-1.0, Make(new double[,] { { 0, 1 }, { 1, 0 } }).Determinant, 12);
            // Expanding along the first row gives 6·(−2·7−5·8) − 1·(4·7−5·2) + 1·(4·8+2·2) = −324
            // − 18 + 36 = −306.
            Assert.Equal(-306.0, Make(new double[,] { { 6, 1, 1 }, { 4, -2, 5 }, { 2, 8, 7 } }).Determinant, 9);
        }

        [Fact]
        public void Inverse_TimesTheMatrix_IsTheIdentity_AndLeavesTheMatrixUnchanged()
        {
            // Starts with a zero in the top-left corner, like the swap case above; its determinant
            // is −5, so an inverse exists.
            var a = Make(new double[,] { { 0, 2, 1 }, { 1, 1, 0 }, { 3, 0, 1 } });
            var product = a.MatrixProduct(a.Inverse());
            for (int i = 0; i < 3; i++)
                for (int j = 0; j < 3; j++)
                    Assert.Equal(i == j ? 1.0 : 0.0, product[i, j], 12);
            Assert.Equal(0.0, a[0, 0]);
            Assert.Equal(2.0, a[0, 1]);
        }

        [Fact]
        public void Inverse_OfASingularOrNonSquareMatrix_Throws()
        {
            // The second row is twice the first, so the determinant is 0.
            Assert.Throws<Exception>(() => Make(new double[,] { { 1, 2 }, { 2, 4 } }).Inverse());
            Assert.Throws<Exception>(() => new Matrix(2, 3).Inverse());
        }

        [Fact]
        public void MatrixProduct_OfMismatchedSizes_Throws_ScalarProductScalesACopy()
        {
            // The left operand's 3 columns do not match the right operand's 2 rows.
            Assert.Throws<Exception>(() => new Matrix(2, 3).MatrixProduct(new Matrix(2, 3)));
            var a = Make(new double[,] { { 1, -2 } });
            var scaled = a.ScalarProduct(3);
            Assert.Equal(-6.0, scaled[0, 1]);
            Assert.Equal(-2.0, a[0, 1]);
        }
    }
}
