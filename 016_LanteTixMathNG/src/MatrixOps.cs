/*
 * Dense matrix helpers for square double[,] arrays: a Gauss-Jordan inverse, an SVD-based
 * pseudo-inverse that drops tiny singular values, and a formatter that writes a matrix as nested
 * brace lists. Both inversions overwrite the passed array in place. The size is passed separately
 * from the array.
 */
using System;
using System.Text;

namespace LanteTix.MathNG
{
    internal static class MatrixOps
    {
        /// <summary>
        /// Gauss-Jordan inversion in place: matrix ends as the inverse of its input. During the
        /// elimination rows are reordered only through index; the result is put in order at the end.
        /// </summary>
        public static void Inverse(ref double[,] matrix, int size)
        {
            // Array.Copy copies every element of a 2D array in row order, so matrix must be
            // exactly size×size.
            double[,] temp = new double[size, size];
            Array.Copy(matrix, temp, matrix.Length);

            for (var i = 0; i < size; i++)
            {
                for (var j = 0; j < size; j++)
                {
                    matrix[i, j] = i == j ? 1 : 0;
                }
            }

            var index = new int[size];
            for (var i = 0; i < size; i++)
            {
                index[i] = i;
            }

            for (var i = 0; i < size; i++)
            {
                // Pivoting happens only when the current pivot is exactly zero. It then swaps in,
                // through index, the row below with the largest absolute value in column i.
                if (temp[index[i], i] == 0 && i < size - 1)
                {
                    int pivotIndex = 0;
                    double pivotValue = double.NegativeInfinity;
                    for (var j = i + 1; j < size; j++)
                    {
                        double f = Math.Abs(temp[index[j], i]);
                        if (f > pivotValue)
                        {
                            pivotValue = f;
                            pivotIndex = j;
                        }
                    }

                    if (pivotIndex != 0)
                    {
                        int itmp = index[pivotIndex];
                        index[pivotIndex] = index[i];
                        index[i] = itmp;
                    }
                }

                // If the pivot is still zero, the column has no usable row and its elimination is
                // skipped.
                if (temp[index[i], i] != 0)
                {
                    double c = 1.0 / temp[index[i], i];
                    for (var j = 0; j < size; j++)
                    {
                        temp[index[i], j] *= c;
                        matrix[index[i], j] *= c;
                    }

                    // After scaling, f1 is 1 up to rounding, so f2 is just the negated entry to
                    // eliminate.
                    var f1 = temp[index[i], i];
                    for (var j = i + 1; j < size; j++)
                    {
                        var f2 = -temp[index[j], i] / f1;

                        for (var k = 0; k < size; ++k)
                        {
                            temp[index[j], k] += temp[index[i], k] * f2;
                            matrix[index[j], k] += matrix[index[i], k] * f2;
                        }
                    }
                }
            }

            // Backward pass: from the last column upward, it clears the entries above each pivot
            // so temp reaches the identity in permuted row order.
            for (int i = size - 1; i >= 0; --i)
            {
                for (int j = i - 1; j >= 0; --j)
                {
                    var q = -temp[index[j], i];

                    for (var k = 0; k < size; ++k)
                    {
                        temp[index[j], k] += q * temp[index[i], k];
                        matrix[index[j], k] += q * matrix[index[i], k];
                    }
                }
            }

            // matrix is copied to temp and read back through index, so row i of the result comes
            // from permuted row index[i].
            Array.Copy(matrix, temp, matrix.Length);
            for (var i = 0; i < size; i++)
            {
                for (var j = 0; j < size; j++)
                {
                    matrix[i, j] = temp[index[i], j];
                }
            }
        }

        public static void PseudoInverse(ref double[,] matrix, int size)
        {
            // The SVD is computed with all of u, w and vt requested.
            alglib.rmatrixsvd(matrix, size, size, 2, 2, 2, out var w, out var u, out var vt);

            for (var i = 0; i < size; i++)
            {
                // Singular values at or below 1e-14 are set to zero instead of inverted, so
                // near-singular directions add nothing.
                if (w[i] > 1e-14)
                {
                    w[i] = 1 / w[i];
                }
                else
                {
                    w[i] = 0;
                }
            }

            // Builds V·diag(w⁺)·Uᵀ, read from vt by transposed indexing.
            for (var i = 0; i < size; i++)
            {
                for (var j = 0; j < size; j++)
                {
                    var sum = 0.0;
                    for (var k = 0; k < size; k++)
                    {
                        sum += vt[k, i] * w[k] * u[j, k];
                    }
                    matrix[i, j] = sum;
                }
            }
        }

        public static string ToMathematica(double[,] matrix)
        {
            int r = matrix.GetUpperBound(0) + 1;
            int c = matrix.GetUpperBound(1) + 1;

            var sb = new StringBuilder();

            sb.Append('{');

            for (int i = 0; i < r; i++)
            {
                sb.Append('{');
                for (int j = 0; j < c; j++)
                {
                    // A number printed as 1.5E-05 becomes 1.5*^-05, the exponent form of
                    // Mathematica syntax.
                    sb.Append(matrix[i, j].ToString().Replace("E", "*^"));
                    if (j < c - 1)
                    {
                        sb.Append(',');
                    }
                }

                sb.Append('}');
                if (i < r - 1)
                {
                    sb.Append(',');
                }
            }

            sb.Append('}');

            return sb.ToString();
        }
    }
}
