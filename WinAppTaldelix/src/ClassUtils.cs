/*
 * Helpers for matrices and vectors that use 1-based indexing: element-wise absolute value and
 * square root, joining columns, cutting a submatrix, and finding minimum and maximum values. Each
 * method takes explicit row and column counts rather than reading the array lengths, and reads
 * only indices from 1 up to those counts. Results get one extra row and column so that index 1 is
 * the first entry, and row 0 and column 0 stay zero apart from matcut's status flag. The methods
 * share no state and can be called in any order.
 */
using System;

namespace WinAppTaldelix
{
    public class ClassUtils
    {
        public ClassUtils()
        {
        }

        /// <summary>
        /// Builds a new matrix and leaves M unchanged. Entries of M beyond m rows or n columns are
        /// ignored.
        /// </summary>
        public double[,] matabs(double[,] M, int m, int n)
        {
            var matres = new double[m + 1, n + 1];
            for (int i = 1; i <= m; i++)
            {
                for (int j = 1; j <= n; j++)
                {
                    matres[i, j] = System.Math.Abs(M[i, j]);
                }
            }
            return matres;
        }

        /// <summary>
        /// Math.Sqrt gives NaN for negative entries, so these pass through as NaN.
        /// </summary>
        public double[,] matsqrt(double[,] M, int m, int n)
        {
            var matres = new double[m + 1, n + 1];
            for (int i = 1; i <= m; i++)
            {
                for (int j = 1; j <= n; j++)
                {
                    matres[i, j] = System.Math.Sqrt(M[i, j]);
                }
            }
            return matres;
        }

        /// <summary>
        /// Builds an m-by-2 matrix with v1 in column 1 and v2 in column 2.
        /// </summary>
        public double[,] vekcombine(double[] v1, double[] v2, int m)
        {
            var matres = new double[m + 1, 3];
            for (int i = 1; i <= m; i++)
            {
                matres[i, 1] = v1[i];
                matres[i, 2] = v2[i];
            }
            return matres;
        }

        public double[,] matcombine(double[,] M1, double[,] M2, int m, int n1, int n2)
        {
            // M2's columns follow M1's. For example, with n1=2 and n2=3, M2's column 1 lands in
            // column 3, and the result has indices 0..5.
            var matres = new double[m + 1, n1 + n2 + 1];
            for (int i = 1; i <= m; i++)
            {
                for (int j = 1; j <= n1; j++)
                {
                    matres[i, j] = M1[i, j];
                }
                for (int j = 1; j <= n2; j++)
                {
                    matres[i, n1 + j] = M2[i, j];
                }
            }
            return matres;
        }

        /// <summary>
        /// Copies rows m_start..m_end and columns n_start..n_end of M1 to rows and columns starting
        /// at 1. For example, rows 2..4 become result rows 1..3.
        /// </summary>
        public double[,] matcut(double[,] M1, int m_start, int n_start, int m_end, int n_end)
        {
            var matres = new double[m_end - m_start + 1 + 1, n_end - n_start + 1 + 1];
            // Cell [0,0] is a status flag. It stays -1 if the range is empty and becomes 1 only
            // after the copy finishes.
            matres[0, 0] = -1;
            if (m_start > m_end)
            {
                return matres;
            }
            if (n_start > n_end)
            {
                return matres;
            }
            for (int i = 1; i <= m_end - m_start + 1; i++)
            {
                for (int j = 1; j <= n_end - n_start + 1; j++)
                {
                    matres[i, j] = M1[m_start + i - 1, n_start + j - 1];
                }
            }
            matres[0, 0] = 1;
            return matres;
        }

        public double matmin(double[,] M, int m, int n)
        {
            double min = 0;
            bool IsSetMin = false;
            for (int i = 1; i <= m; i++)
            {
                for (int j = 1; j <= n; j++)
                {
                    // IsSetMin makes the first entry the seed, so the starting 0 cannot win when
                    // all entries are positive. If m or n is 0, the method returns 0.
                    if ((M[i, j] < min) | (IsSetMin == false))
                    {
                        min = M[i, j];
                        IsSetMin = true;
                    }
                }
            }
            return min;
        }

        public double matmax(double[,] M, int m, int n)
        {
            double max = 0;
            bool IsSetMax = false;
            for (int i = 1; i <= m; i++)
            {
                for (int j = 1; j <= n; j++)
                {
                    // Uses the same seeding as matmin. The result is 0 when there are no entries.
                    if ((M[i, j] > max) | (IsSetMax == false))
                    {
                        max = M[i, j];
                        IsSetMax = true;
                    }
                }
            }
            return max;
        }

        /// <summary>
        /// Same as matmin for a vector, scanning v[1]..v[m].
        /// </summary>
        public double vekmin(double[] v, int m)
        {
            double min = 0;
            bool IsSetMin = false;
            for (int i = 1; i <= m; i++)
            {
                if ((v[i] < min) | (IsSetMin == false))
                {
                    min = v[i];
                    IsSetMin = true;
                }
            }
            return min;
        }

        /// <summary>
        /// Same as matmax for a vector, scanning v[1]..v[m].
        /// </summary>
        public double vekmax(double[] v, int m)
        {
            double max = 0;
            bool IsSetMax = false;
            for (int i = 1; i <= m; i++)
            {
                if ((v[i] > max) | (IsSetMax == false))
                {
                    max = v[i];
                    IsSetMax = true;
                }
            }
            return max;
        }
    }
}
