/*
 * Dense matrix of doubles stored as a jagged array of rows, supporting multiplication, scaling,
 * determinant and inverse. Decompose factors a copy into combined LU form with partial pivoting
 * and returns the sign of its row swaps. Determinant multiplies that sign by the diagonal of the
 * factors, and Inverse solves one column at a time by forward and back substitution on the same
 * factors. Every operation returns a new matrix, except the indexers and Value, which read and
 * write the stored rows directly.
 */
using System;
using System.Linq;

namespace GarviRia.MathUtilities
{
    //  2D MATRIX
    public class Matrix
    {
        private readonly double[][] _value;

        private readonly int _rows;

        private readonly int _columns;

        /// <summary>
        /// Each row is allocated separately, and the new arrays start at zero, which MatrixProduct
        /// relies on when it accumulates.
        /// </summary>
        public Matrix(int rows, int columns)
        {
            _rows = rows;
            _columns = columns;
            _value = new double[rows][];
            for (int i = 0; i < rows; i++)
            {
                _value[i] = new double[columns];
            }
        }

        /// <summary>
        /// Returns the internal row arrays themselves, so writes through this property change the
        /// matrix.
        /// </summary>
        public double[][] Value { get { return _value; } }

        public int Rows { get { return _rows; } }

        public int Columns { get { return _columns; } }

        public double this[int row, int column]
        {
            get { return _value[row][column]; }
            set { _value[row][column] = value; }
        }

        /// <summary>
        /// The setter replaces the whole row reference without checking its length; Decompose uses
        /// this to swap rows cheaply.
        /// </summary>
        public double[] this[int row]
        {
            get { return _value[row]; }
            set { _value[row] = value; }
        }

        /// <summary>
        /// For a square matrix, the determinant is the swap sign times the product of U's diagonal.
        /// For example, [[1,2],[3,4]] swaps its rows (sign -1) and factors to a diagonal of 3 and
        /// 2/3, giving -1*3*(2/3) = -2.
        /// </summary>
        public double Determinant
        {
            get
            {
                Matrix LU;
                int[] permutations;
                double det = Decompose(out LU, out permutations);
                for (int i = 0; i < LU.Rows; i++)
                {
                    det *= LU[i, i];
                }
                return det;
            }
        }

        // Returns A*B
        public Matrix MatrixProduct(Matrix matrix)
        {
            var matrixA = this;
            var matrixB = matrix;
            if (matrixA.Columns != matrixB.Rows)
            {
                throw new Exception(String.Format("Matrix A columns ({0}) must match Matrix B rows ({1}).", matrixA.Columns, matrixB.Rows));
            }
            // The inner loop relies on the product starting at zero, because each entry is built
            // by += over k.
            var product = new Matrix(matrixA.Rows, matrixB.Columns);
            for (int i = 0; i < matrixA.Rows; i++)
            {
                for (int j = 0; j < matrixB.Columns; j++)
                {
                    for (int k = 0; k < matrixA.Columns; k++)
                    {
                        product[i, j] += matrixA[i, k] * matrixB[k, j];
                    }
                }
            }
            return product;
        }

        /// <summary>
        /// Scales a copy, so the original matrix is unchanged.
        /// </summary>
        public Matrix ScalarProduct(double scalar)
        {
            var scalarMatrix = Copy();
            for (int i = 0; i < Rows; i++)
            {
                for (int j = 0; j < Columns; j++)
                {
                    scalarMatrix[i, j] *= scalar;
                }
            }
            return scalarMatrix;
        }

        // LU-Decomposition https://en.wikipedia.org/wiki/LU_decomposition
        // Used in Determinant and Inverse calculations
        public int Decompose(out Matrix LUMat, out int[] permutations)
        {
            int sgn = 1;
            int n = Rows;
            LUMat = Copy();
            permutations = Enumerable.Range(0, n).ToArray();
            for (int col = 0; col < n - 1; col++)
            {
                // Partial pivoting: among the rows at or below the diagonal, the one with the
                // largest absolute value in this column becomes the pivot row, and ties keep the
                // current row.
                double pivot = Math.Abs(LUMat[col, col]);
                int row = col;
                for (int i = col + 1; i < n; i++)
                {
                    double current = Math.Abs(LUMat[i, col]);
                    if (current > pivot)
                    {
                        pivot = current;
                        row = i;
                    }
                }
                if (row != col)
                {
                    double[] tempArr = LUMat[row];
                    LUMat[row] = LUMat[col];
                    LUMat[col] = tempArr;
                    int temp = permutations[row];
                    permutations[row] = permutations[col];
                    permutations[col] = temp;
                    sgn *= -1;
                }
                double denom = LUMat[col, col];
                // A zero pivot means the matrix is singular. Elimination for this column is
                // skipped to avoid dividing by zero, and the zero left on the diagonal makes
                // Determinant return 0.
                if (denom == 0)
                {
                    continue;
                }
                for (int i = col + 1; i < n; i++)
                {
                    // The multiplier overwrites the entry it eliminates, which is where L is
                    // stored.
                    double num = LUMat[i, col] /= denom;
                    for (int j = col + 1; j < n; j++)
                    {
                        LUMat[i, j] -= num * LUMat[col, j];
                    }
                }
            }
            return sgn;
        }

        public Matrix Inverse()
        {
            if (Rows != Columns)
            {
                throw new Exception(String.Format("Matrix must be square (Rows: {0}, Columns: {1}) to get inverse.", Rows, Columns));
            }
            // Computing Determinant runs a full decomposition, and the decomposition is repeated
            // below for the solve. The exact comparison with 0 only catches an exactly zero pivot.
            if (Determinant == 0)
            {
                throw new Exception("Matrix does not have inverse if determinant is 0.");
            }
            var inverted = Copy();
            Matrix LU;
            int[] permutations;
            Decompose(out LU, out permutations);
            double[] Y = new double[Rows];
            for (int col = 0; col < Rows; col++)
            {
                // Builds column col of the identity matrix reordered by the same row swaps, so
                // that LU * x = P * e_col.
                for (int row = 0; row < Rows; row++)
                {
                    if (col == permutations[row])
                    {
                        Y[row] = 1;
                    }
                    else
                    {
                        Y[row] = 0;
                    }
                }
                // Forward substitution with L. Row 0 needs no change because L's diagonal is 1 and
                // there is nothing to its left.
                for (int i = 1; i < Rows; i++)
                {
                    double num = Y[i];
                    for (int j = 0; j < i; j++)
                    {
                        num -= LU[i, j] * Y[j];
                    }
                    Y[i] = num;
                }
                // Back substitution with U, starting from the last row, which has only its
                // diagonal term.
                Y[Rows - 1] /= LU[Rows - 1, Rows - 1];
                for (int i = Rows - 2; i >= 0; i--)
                {
                    double num = Y[i];
                    for (int j = i + 1; j < Rows; j++)
                    {
                        num -= LU[i, j] * Y[j];
                    }
                    Y[i] = num / LU[i, i];
                }
                // The solved vector becomes column col of the inverse.
                for (int i = 0; i < Rows; i++)
                {
                    inverted[i, col] = Y[i];
                }
            }
            return inverted;
        }

        public Matrix Copy()
        {
            var copy = new Matrix(Rows, Columns);
            for (int i = 0; i < Rows; i++)
            {
                for (int j = 0; j < Columns; j++)
                {
                    copy[i, j] = this[i, j];
                }
            }
            return copy;
        }

        public override string ToString()
        {
            string str = "";
            for (int i = 0; i < Rows; i++)
            {
                for (int j = 0; j < Columns; j++)
                {
                    // Each entry is written with three decimals followed by a space, and each row
                    // ends with a newline.
                    str += this[i, j].ToString("F3") + " ";
                }
                str += Environment.NewLine;
            }
            return str;
        }
    }
}
