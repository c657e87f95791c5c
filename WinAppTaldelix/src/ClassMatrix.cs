/*
 * Dense matrix arithmetic on double[,] arrays indexed from 1: row 0 and column 0 stay unused,
 * except that element [0,0] of an inverse result holds 1 on success and 0 on failure. The methods
 * share no state, and callers pass dimensions explicitly. Every array-returning method writes into
 * a newly allocated array sized one larger than the dimensions in each direction. Where a divisor
 * is zero, several methods divide by 1.0e-16 instead, which gives very large values rather than
 * infinities.
 */
namespace WinAppTaldelix 
{
    public class ClassMatrix
    {
        public ClassMatrix()
        {
        }
        /// <summary>
        /// Applies one scalar operation to each element in rows 1..m and columns 1..n. op must be
        /// exactly "add", "sub", "mul" or "div"; any other value leaves the whole result at 0. For
        /// "div" a zero scalar becomes 1.0e-16, so an element of 2 becomes 2e16.
        /// </summary>
        public double[,] skalarop(double[,] M1, int m, int n, double skalar, string op)
        {
            double[,] M3 = new double[m + 1, n + 1];
            int a = 1;
            while (!(a > m))
            {
                int b = 1;
                while (!(b > n))
                {
                    if (op == "add")
                        M3[a, b] = M1[a, b] + skalar;
                    else if (op == "sub")
                        M3[a, b] = M1[a, b] - skalar;
                    else if (op == "mul")
                        M3[a, b] = M1[a, b] * skalar;
                    else if (op == "div")
                    {
                        if (skalar != 0)
                            M3[a, b] = M1[a, b] / skalar;
                        else
                            M3[a, b] = M1[a, b] / 1.0e-16;
                    }
                    b++;
                }
                a++;
            }
            return M3;
        }
        /// <summary>
        /// Returns the n-by-m transpose of an m-by-n matrix: the result is sized [n+1, m+1] and
        /// element [i, j] is read from M1[j, i].
        /// </summary>
        public double[,] mattrp(double[,] M1, int m, int n)
        {
            double[,] MT = new double[n + 1, m + 1];
            int i = 1;
            while (!(i > n))
            {
                int j = 1;
                while (!(j > m))
                {
                    MT[i, j] = M1[j, i];
                    j++;
                }
                i++;
            }
            return MT;
        }
        /// <summary>
        /// Both inputs must have at least m+1 rows and n+1 columns, or indexing throws.
        /// </summary>
        public double[,] matadd(double[,] M1, double[,] M2, int m, int n)
        {
            double[,] M3 = new double[m + 1, n + 1];
            int i = 1;
            while (!(i > m))
            {
                int j = 1;
                while (!(j > n))
                {
                    M3[i, j] = M1[i, j] + M2[i, j];
                    j = j + 1;
                }
                i = i + 1;
            }
            return M3;
        }
        public double[,] matsub(double[,] M1, double[,] M2, int m, int n)
        {
            double[,] M3 = new double[m + 1, n + 1];
            int i = 1;
            while (!(i > m))
            {
                int j = 1;
                while (!(j > n))
                {
                    M3[i, j] = M1[i, j] - M2[i, j];
                    j = j + 1;
                }
                i = i + 1;
            }
            return M3;
        }
        /// <summary>
        /// Multiplies an m-by-n matrix by an n-by-p matrix, giving an m-by-p result; n is the
        /// shared inner dimension. For 2-by-2 inputs, M3[1,1] = M1[1,1]*M2[1,1] + M1[1,2]*M2[2,1].
        /// </summary>
        public double[,] matmul(double[,] M1, double[,] M2, int m, int n, int p)
        {
            double sum;
            double[,] M3 = new double[m + 1, p + 1];
            int i = 1;
            while (!(i > m))
            {
                int j = 1;
                while (!(j > p))
                {
                    sum = 0;
                    int k = 1;
                    while (!(k > n))
                    {
                        sum = sum + M1[i, k] * M2[k, j];
                        k = k + 1;
                    }
                    M3[i, j] = sum;
                    j = j + 1;
                }
                i = i + 1;
            }
            return M3;
        }
        /// <summary>
        /// Element-wise quotient, not matrix division. A zero in M2 is replaced by 1.0e-16, so 3
        /// divided by 0 gives 3e16.
        /// </summary>
        public double[,] matediv(double[,] M1, double[,] M2, int m, int n)
        {
            double[,] M3 = new double[m + 1, n + 1];
            int i = 1;
            while (!(i > m))
            {
                int j = 1;
                while (!(j > n))
                {
                    if (M2[i, j] != 0)
                    {
                        M3[i, j] = M1[i, j] / M2[i, j];
                    }
                    else
                    {
                        M3[i, j] = M1[i, j] / 1.0e-16;
                    }
                    j = j + 1;
                }
                i = i + 1;
            }
            return M3;
        }
        /// <summary>
        /// Element-wise product of two m-by-n matrices, unlike matmul.
        /// </summary>
        public double[,] matemul(double[,] M1, double[,] M2, int m, int n)
        {
            double[,] M3 = new double[m + 1, n + 1];
            int i = 1;
            while (!(i > m))
            {
                int j = 1;
                while (!(j > n))
                {
                    M3[i, j] = M1[i, j] * M2[i, j];
                    j = j + 1;
                }
                i = i + 1;
            }
            return M3;
        }
        /// <summary>
        /// Inverts an n-by-n matrix by Gauss-Jordan elimination on an augmented array. Columns 1..n
        /// hold M1 and columns n+1..2n hold the identity, so once the left half is reduced to the
        /// identity, the right half is the inverse. Element [0,0] is 0 when no nonzero pivot exists
        /// or when any exception is raised inside the try block.
        /// </summary>
        public double[,] matinv2(double[,] M1, int n)
        {
            double[,] A = new double[2 * n + 1, 2 * n + 1];
            double[,] M2 = new double[n + 1, n + 1];
            int l = 0;
            double tmp = 0, pivot = 0, q = 0;
            try
            {
                int i = 1;
                while (!(i > n))
                {
                    int j = 1;
                    while (!(j > n))
                    {
                        A[j, i] = M1[j, i];
                        j = j + 1;
                    }
                    i = i + 1;
                }
                i = 1;
                while (!(i > n))
                {
                    int j = 1;
                    while (!(j > n))
                    {
                        if (i == j)
                            A[j, i + n] = 1;
                        else
                            A[j, i + n] = 0;
                        j = j + 1;
                    }
                    i = i + 1;
                }
                for (i = 1; i <= n; i++)
                {
                    // When the pivot is zero, row i is swapped with the first later row that has a
                    // nonzero entry in this column. If none exists the matrix is singular and the
                    // method returns with the flag set to 0.
                    if (A[i, i] == 0)
                    {
                        l = 0;
                        for (int j = i; j <= n; j++)
                        {
                            if (A[j, i] != 0)
                            {
                                l = j;
                                break;
                            }
                        }
                        if (l == 0)
                        {
                            M2[0, 0] = 0;
                            return M2;
                        }
                        // Swapping can start at column i because earlier eliminations have already
                        // zeroed columns before i in both rows.
                        for (int j = i; j <= 2 * n; j++)
                        {
                            tmp = A[i, j];
                            A[i, j] = A[l, j];
                            A[l, j] = tmp;
                        }
                    }
                    pivot = A[i, i];
                    // Dividing row i by its pivot makes A[i,i] equal 1, so q below is just A[j,i].
                    for (int j = i; j <= 2 * n; j++)
                    {
                        A[i, j] = A[i, j] / pivot;
                    }
                    for (int j = 1; j <= n; j++)
                    {
                        if (j == i && j == 2 * n)
                            break;
                        // Skips the pivot row itself. When i equals n, this moves j to n+1, a row
                        // of A that is never written and stays zero, so the test below fails and
                        // nothing changes.
                        if (j == i && j < 2 * n)
                            j = j + 1;
                        if (A[j, i] != 0)
                        {
                            q = A[j, i] / A[i, i];
                            // Starting at column i is enough because row i is zero left of its
                            // pivot.
                            for (int k = i; k <= 2 * n; k++)
                                A[j, k] = A[j, k] - A[i, k] * q;
                        }
                    }
                }
                for (int j = 1; j <= n; j++)
                {
                    for (int k = 1; k <= n; k++)
                        M2[j, k] = A[j, n + k];
                }
                M2[0, 0] = 1;
                return M2;
            }
            catch
            {
                // Any exception, such as an index out of range when M1 is smaller than n, ends in
                // the failure flag.
                M2[0, 0] = 0;
                return M2;
            }
        }
        /// <summary>
        /// Inverts an n-by-n matrix with a fraction-free Gauss-Jordan variant: rows are scaled
        /// during elimination rather than normalised, and each row of the right half is divided by
        /// its diagonal only at the end. For [[2,1],[1,3]], the left half ends as diag(10, 5) with
        /// right-half rows [6,-2] and [-1,2], giving [[0.6,-0.2],[-0.2,0.4]]. Element [0,0] is 0
        /// when a zero pivot has no nonzero entry below it.
        /// </summary>
        public double[,] matinv(double[,] M1, int n)
        {
            double tmp;
            int l;
            double[,] M2 = new double[n + 1, n + 1];
            double[,] A = new double[n + 1, 2 * n + 1];
            for (int i = 1; i <= n; i++)
            {
                A[i, i] = 1;
            }
            for (int i = 1; i <= n; i++)
            {
                for (int j = 1; j <= n; j++)
                {
                    A[i, j] = M1[i, j];
                    M2[i, j] = 0;
                }
                A[i, n + i] = 1; 
            }
            for (int i = 1; i <= n; i++) 
			{
                if (A[i, i] == 0)
                {
                    l = 0;
                    // Every later row with a nonzero entry in column i is swapped into row i in
                    // turn, not just the first one, so the pivot comes from the last such row. l =
                    // -1 only records that a swap happened.
                    for (int j = i + 1; j <= n; j++)
                    {
                        if (A[j, i] != 0)
                        {
                            for (int k = 1; k <= 2 * n; k++)
                            {
                                tmp = A[i, k];
                                A[i, k] = A[j, k];
                                A[j, k] = tmp;
                            }
                            l = -1;
                        }
                    }
                    if (l == 0)
                    {
                        M2[0, 0] = 0;
                        return M2;
                    }
                }
                for (int j = 1; j <= n; j++)
                {
                    if (j != i)
                    {
                        // A[j,i] is saved first because the k loop overwrites it when k reaches i.
                        tmp = A[j, i];
                        for (int k = 1; k <= 2 * n; k++)
                        {
                            // Row j becomes A[i,i]*row j - A[j,i]*row i, which zeroes column i
                            // without dividing. Because rows are scaled rather than normalised,
                            // magnitudes can grow with each pivot.
                            A[j, k] = A[i, i] * A[j, k];
                            A[j, k] = A[j, k] - tmp * A[i, k];
                        }
                    }
                }
            }
            for (int i = 1; i <= n; i++)
            {
                for (int j = 1; j <= n; j++)
                {
                    // A zero diagonal falls back to dividing by 1.0e-16.
                    if (A[i, i] != 0)
                    {
                        M2[i, j] = A[i, j + n] / A[i, i];
                    }
                    else
                    {
                        M2[i, j] = A[i, j + n] / 1.0e-16;
                    }
                }
            }
            M2[0, 0] = 1;
            return M2;
        }
        /// <summary>
        /// Computes the determinant by forward elimination without row swaps, then multiplies the
        /// diagonal entries. M1 is modified in place. For [[2,1],[1,3]], q = -0.5 turns M1[2,2]
        /// into 2.5, giving 2*2.5 = 5. A zero pivot is replaced by 1.0e-16 when computing q; for n
        /// = 0 the result is 1.
        /// </summary>
        public double matdet(double[,] M1, int n)
        {
            double det = 1.0, q = 0;
            for (int i = 1; i <= n - 1; i++)
            {
                for (int j = i + 1; j <= n; j++)
                {
                    if (M1[i, i] != 0)
                        q = -M1[j, i] / M1[i, i];
                    else
                        q = -M1[j, i] / 1.0e-16;
                    // Only columns right of i are updated. Column i below the diagonal keeps stale
                    // values, but it is never read again.
                    for (int k = i + 1; k <= n; k++)
                    {
                        M1[j, k] = M1[j, k] + q * M1[i, k];
                    }
                }
            }
            for (int i = 1; i <= n; i++)
            {
                det = det * M1[i, i];
            }
            return det;
        }
        /// <summary>
        /// Copies the main diagonal into an n-by-1 column stored at [i,1] of an [n+1,2] array,
        /// keeping the 1-based layout.
        /// </summary>
        public double[,] matdiag(double[,] M1, int n)
        {
            double[,] MD = new double[n + 1, 2];
            for (int i = 1; i <= n; i++)
                MD[i, 1] = M1[i, i];
            return MD;
        }
    }
}
