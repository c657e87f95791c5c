using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Text;

namespace WinAppTaldelix
{
    /// <summary>
    /// Least-squares network adjustment by indirect observations (Gauss-Markov model, iterated) for
    /// height nets (DD = 1), plan nets (DD = 2) and spatial nets (DD = 3). The caller sets the file
    /// names and parameters, calls in_verm and reads Status, Fehler, Iter, CoordsCnt, CoordsAdj and
    /// CoordsNum. All matrices are 1-based as in ClassMatrix (row and column 0 unused).
    /// Coordinates follow the .kin field order: c1 = field 2 (northing, map y), c2 = field 3
    /// (easting, map x), c3 = field 4 (height). Angles are in gon, direction angles clockwise from
    /// north.
    /// </summary>
    public class Vermaus
    {
        public string Kin, Bin, Oin, Kaus, Baus, Oaus, report, graphik;
        public int DD, Miter, Iter, CoordsCnt;
        public double E0, KK, FM, FW, S00, Sdx, FR, Delta_x;
        public bool Rege, Stop;
        public string Status = "", Fehler = "";
        public double[,] CoordsAdj = new double[1, 2];
        public string[] CoordsNum = new string[1];

        const double Rho = 200.0 / Math.PI;   // gon per radian
        // Earth radius for the curvature term of zenith distances (plain standard value).
        const double Radius = 6380000.0;
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        class Punkt
        {
            public string Nr;
            public int Status;
            public double[] X0 = new double[4];   // .kin values, index 1 = N, 2 = E, 3 = H
            public double[] X = new double[4];    // current (adjusted) values
            public double[] Sig = { -1, -1, -1, -1 };   // sigma of la/ha, -1 = none
            public int[] Idx = new int[4];        // number of the unknown, 0 = not estimated
            public double[] S = new double[4];    // standard deviations
        }

        class Ori
        {
            public Punkt St;
            public int Idx;
            public double O, S;
        }

        class Beob
        {
            public string Code, Text;
            public int Zeile, Comp;
            public Punkt P1, P2, P3;   // station or "von", "nach" (hw: "von"), hw: "nach"
            public Ori Or;
            public double L, SigIn, P, F, V, W;
            public bool Winkel, Used, Fest, Rew;
        }

        readonly ClassMatrix mat = new ClassMatrix();
        readonly ClassUtils utl = new ClassUtils();
        int lang;
        List<Punkt> pts;
        Dictionary<string, Punkt> byNr;
        List<Beob> obs;      // every .min line (la gives two entries), in file order
        List<Beob> rows;     // the rows of the adjustment
        List<Ori> oris;
        int[] comps;         // the components of DD
        int n, u, uk;
        double s0;
        bool converged;
        double[,] Q;

        string T(string de, string en) { return lang == 1 ? de : en; }

        /// <summary>
        /// Runs the adjustment and writes Kaus, Baus, Oaus, report and graphik. Returns False with
        /// Status "Fehler"/"Error" and the reason in Fehler on any fault; never throws.
        /// </summary>
        public bool in_verm(int lang)
        {
            this.lang = lang;
            CoordsCnt = 0;
            CoordsAdj = new double[1, 2];
            CoordsNum = new string[1];
            try
            {
                string err = Lesen();
                if (err == null) err = Rechnen();
                if (err == null)
                {
                    Ergebnis();
                    Schreiben();
                    return true;
                }
                Status = T("Fehler", "Error");
                Fehler = err;
            }
            catch (Exception ex)
            {
                Status = T("Fehler", "Error");
                Fehler = ex.Message;
            }
            CoordsCnt = 0;
            CoordsAdj = new double[1, 2];
            CoordsNum = new string[1];
            return false;
        }

        // ------------------------------------------------------------------ input

        static string[] Felder(string zeile)
        {
            return zeile.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
        }

        static bool Zahl(string s, out double d)
        {
            return double.TryParse(s, NumberStyles.Float, Inv, out d) && !double.IsNaN(d) && !double.IsInfinity(d);
        }

        string FormatFehler(string datei, int zeile, string text)
        {
            return T("Formatfehler in " + datei + ", Zeile " + zeile + ": " + text,
                     "Format error in " + datei + ", line " + zeile + ": " + text);
        }

        string Lesen()
        {
            if (DD < 1 || DD > 3) return T("Netzdimension muss 1, 2 oder 3 sein", "Net dimension must be 1, 2 or 3");
            comps = DD == 1 ? new[] { 3 } : DD == 2 ? new[] { 1, 2 } : new[] { 1, 2, 3 };
            bool mitOin = !string.IsNullOrEmpty(Oin) && Oin != "-";
            foreach (string datei in mitOin ? new[] { Kin, Bin, Oin } : new[] { Kin, Bin })
                if (string.IsNullOrEmpty(datei) || !File.Exists(datei))
                    return T("Datei nicht gefunden: ", "File not found: ") + datei;

            // coordinates: Nr N E H Status
            pts = new List<Punkt>();
            byNr = new Dictionary<string, Punkt>();
            string[] z = File.ReadAllLines(Kin);
            for (int k = 0; k < z.Length; k++)
            {
                string[] f = Felder(z[k]);
                if (f.Length == 0) continue;
                var p = new Punkt { Nr = f[0] };
                if (f.Length != 5 || !Zahl(f[1], out p.X0[1]) || !Zahl(f[2], out p.X0[2]) || !Zahl(f[3], out p.X0[3])
                    || !int.TryParse(f[4], out p.Status) || (p.Status != 0 && p.Status != 1))
                    return FormatFehler(Kin, k + 1, z[k]);
                if (byNr.ContainsKey(p.Nr))
                    return T("Punkt " + p.Nr + " doppelt in " + Kin, "Point " + p.Nr + " twice in " + Kin);
                Array.Copy(p.X0, p.X, 4);
                pts.Add(p);
                byNr.Add(p.Nr, p);
            }

            // orientations: Nr o (only used as approximate values of stations with hr lines)
            var oin = new Dictionary<string, double>();
            if (mitOin)
            {
                z = File.ReadAllLines(Oin);
                for (int k = 0; k < z.Length; k++)
                {
                    string[] f = Felder(z[k]);
                    if (f.Length == 0) continue;
                    double o;
                    if (f.Length != 2 || !Zahl(f[1], out o)) return FormatFehler(Oin, k + 1, z[k]);
                    oin[f[0]] = o;
                }
            }

            // observations
            obs = new List<Beob>();
            z = File.ReadAllLines(Bin);
            for (int k = 0; k < z.Length; k++)
            {
                string[] f = Felder(z[k]);
                if (f.Length == 0) continue;
                string c = f[0];
                int np;   // number of point fields
                bool ok;
                if (c == "ha") { np = 1; ok = f.Length == 3; }
                else if (c == "la") { np = 1; ok = f.Length == 4; }
                else if (c == "hu") { np = 2; ok = f.Length == 5 || f.Length == 6; }
                else if (c == "hs" || c == "rs" || c == "hr" || c == "rw" || c == "zd") { np = 2; ok = f.Length == 5; }
                else if (c == "hw") { np = 3; ok = f.Length == 6; }
                else { np = 0; ok = false; }
                var w = new double[f.Length];
                for (int j = np + 1; ok && j < f.Length; j++) ok = Zahl(f[j], out w[j]);
                if (!ok) return FormatFehler(Bin, k + 1, z[k]);
                var pp = new Punkt[np];
                for (int j = 0; j < np; j++)
                    if (!byNr.TryGetValue(f[j + 1], out pp[j]))
                        return T("Punkt " + f[j + 1] + " aus " + Bin + ", Zeile " + (k + 1) + " fehlt in " + Kin,
                                 "Point " + f[j + 1] + " of " + Bin + ", line " + (k + 1) + " missing in " + Kin);

                bool used = DD == 3 || (DD == 1 ? (c == "ha" || c == "hu" || c == "zd") : (c != "ha" && c != "hu" && c != "zd"));
                string text = string.Join(" ", f);
                if (c == "la" || c == "ha")
                {
                    // la: sigma X (easting, "X (Rechts)" of the mask) then sigma Y (northing).
                    // The observed value is the .kin coordinate; sigma = 0 fixes the component.
                    int[] cc = c == "ha" ? new[] { 3 } : new[] { 2, 1 };
                    for (int j = 0; j < cc.Length; j++)
                    {
                        double sig = w[2 + j];
                        if (sig < 0) return FormatFehler(Bin, k + 1, z[k]);
                        var b = new Beob { Code = c, Text = text, Zeile = k + 1, Comp = cc[j], P1 = pp[0], Used = used, SigIn = sig, L = pp[0].X0[cc[j]] };
                        b.Fest = sig == 0;
                        if (used) pp[0].Sig[cc[j]] = sig;
                        b.P = b.Fest ? 0 : S00 * FM * FM / (sig * sig);
                        obs.Add(b);
                    }
                    continue;
                }
                var o = new Beob { Code = c, Text = text, Zeile = k + 1, Used = used, P1 = pp[0], P2 = pp[1] };
                if (c == "hw") o.P3 = pp[2];
                o.L = w[np + 1];
                o.SigIn = w[np + 2];
                if (!(o.SigIn > 0)) return FormatFehler(Bin, k + 1, z[k]);
                o.Winkel = c == "hr" || c == "rw" || c == "hw" || c == "zd";
                // FM and FW give the unit of the sigma values (e.g. FM = 1000: mm); observed values
                // stay in m and gon.
                double sig2 = Math.Pow(o.SigIn / (o.Winkel ? FW : FM), 2);
                // hu with a levelling distance D: sigma is given per E0 length units.
                if (c == "hu" && f.Length == 6) sig2 = sig2 * w[5] / E0;
                o.P = S00 / sig2;
                // rs in a plan net is reduced to the horizontal with the .kin heights.
                if (c == "rs" && DD == 2)
                    o.L = Math.Sqrt(Math.Max(0, o.L * o.L - Math.Pow(o.P2.X0[3] - o.P1.X0[3], 2)));
                obs.Add(o);
            }

            // unknowns: the components of every point in .kin order, a component is estimated for
            // a new point (status 0) or with a stochastic la/ha (sigma > 0), and fixed for a known
            // point (status 1) without la/ha or with sigma = 0; then one orientation per station
            // with hr lines.
            u = 0;
            foreach (var p in pts)
                foreach (int c in comps)
                    if (p.Sig[c] != 0 && (p.Sig[c] > 0 || p.Status == 0)) p.Idx[c] = ++u;
            uk = u;
            rows = new List<Beob>();
            oris = new List<Ori>();
            foreach (var b in obs)
            {
                if (!b.Used || b.Fest) continue;
                if (b.Code == "la" || b.Code == "ha")
                    if (b.P1.Idx[b.Comp] == 0) continue;   // a later la/ha of the point has sigma 0
                rows.Add(b);
                if (b.Code != "hr") continue;
                b.Or = oris.Find(x => x.St == b.P1);
                if (b.Or == null)
                {
                    b.Or = new Ori { St = b.P1, Idx = ++u };
                    oris.Add(b.Or);
                }
            }
            n = rows.Count;
            if (uk == 0) return T("Keine Unbekannten: alle Punkte sind fest", "No unknowns: all points are fixed");

            // approximate orientation: from the .oin, else the mean of (t - r) over the station
            foreach (var or in oris)
            {
                double o;
                if (oin.TryGetValue(or.St.Nr, out o)) { or.O = o; continue; }
                double sum = 0, first = 0;
                int cnt = 0;
                foreach (var b in rows)
                {
                    if (b.Or != or) continue;
                    double d = Richtung(b.P1, b.P2) - b.L;
                    if (cnt == 0) first = d;
                    sum += first + Red(d - first);
                    cnt++;
                }
                or.O = sum / cnt;
            }
            return null;
        }

        // ------------------------------------------------------------------ model

        /// <summary>Reduces an angle difference to (-200, 200] gon.</summary>
        static double Red(double d)
        {
            d = d % 400.0;
            if (d > 200) d -= 400;
            if (d <= -200) d += 400;
            return d;
        }

        static double Norm(double a)
        {
            a = a % 400.0;
            return a < 0 ? a + 400 : a;
        }

        /// <summary>Direction angle from p to q in gon, clockwise from north.</summary>
        static double Richtung(Punkt p, Punkt q)
        {
            return Norm(Math.Atan2(q.X[2] - p.X[2], q.X[1] - p.X[1]) * Rho);
        }

        static void Add(double[,] A, int i, Punkt p, int c, double v)
        {
            if (p.Idx[c] > 0) A[i, p.Idx[c]] += v;
        }

        static void AddRichtung(double[,] A, int i, Punkt p, Punkt q, double sign)
        {
            double dN = q.X[1] - p.X[1], dE = q.X[2] - p.X[2], s2 = dN * dN + dE * dE;
            Add(A, i, q, 1, -sign * Rho * dE / s2);
            Add(A, i, q, 2, sign * Rho * dN / s2);
            Add(A, i, p, 1, sign * Rho * dE / s2);
            Add(A, i, p, 2, -sign * Rho * dN / s2);
        }

        /// <summary>Value of the observation at the current unknowns; fills row i of A.</summary>
        double Modell(Beob b, double[,] A, int i)
        {
            Punkt p = b.P1, q = b.P2;
            switch (b.Code)
            {
                case "la":
                case "ha":
                    Add(A, i, p, b.Comp, 1);
                    return p.X[b.Comp];
                case "hu":
                    Add(A, i, q, 3, 1);
                    Add(A, i, p, 3, -1);
                    return q.X[3] - p.X[3];
                case "rw":
                    AddRichtung(A, i, p, q, 1);
                    return Richtung(p, q);
                case "hr":
                    AddRichtung(A, i, p, q, 1);
                    A[i, b.Or.Idx] = -1;
                    return Norm(Richtung(p, q) - b.Or.O);
                case "hw":
                    AddRichtung(A, i, p, b.P3, 1);
                    AddRichtung(A, i, p, q, -1);
                    return Norm(Richtung(p, b.P3) - Richtung(p, q));
            }
            double dN = q.X[1] - p.X[1], dE = q.X[2] - p.X[2], dH = q.X[3] - p.X[3];
            double s = Math.Sqrt(dN * dN + dE * dE);
            if (b.Code == "zd")
            {
                // z = atan2(s, dH - (1 - k) s^2 / 2R): earth curvature and refraction
                double c = (1 - KK) / (2 * Radius), h = dH - c * s * s, q2 = s * s + h * h;
                Add(A, i, q, 3, -Rho * s / q2);
                Add(A, i, p, 3, Rho * s / q2);
                if (DD == 3)
                {
                    double dzds = Rho * (h + 2 * c * s * s) / q2;
                    Add(A, i, q, 1, dzds * dN / s);
                    Add(A, i, q, 2, dzds * dE / s);
                    Add(A, i, p, 1, -dzds * dN / s);
                    Add(A, i, p, 2, -dzds * dE / s);
                }
                return Math.Atan2(s, h) * Rho;
            }
            // hs, and rs (slope in 3D, reduced to the horizontal in 2D)
            double d = s, dHd = 0;
            if (b.Code == "rs" && DD == 3)
            {
                d = Math.Sqrt(s * s + dH * dH);
                dHd = dH / d;
            }
            Add(A, i, q, 1, dN / d);
            Add(A, i, q, 2, dE / d);
            Add(A, i, q, 3, dHd);
            Add(A, i, p, 1, -dN / d);
            Add(A, i, p, 2, -dE / d);
            Add(A, i, p, 3, -dHd);
            return d;
        }

        /// <summary>Builds A (n x u) and l = L - f(x0) (n x 1) at the current unknowns.</summary>
        void Aufstellen(out double[,] A, out double[,] l)
        {
            A = new double[n + 1, u + 1];
            l = new double[n + 1, 2];
            for (int i = 1; i <= n; i++)
            {
                Beob b = rows[i - 1];
                b.F = Modell(b, A, i);
                l[i, 1] = b.Winkel ? Red(b.L - b.F) : b.L - b.F;
            }
        }

        /// <summary>
        /// Solves the normal equations N = AtPA, b = AtPl. N is scaled to a unit diagonal and
        /// inverted with matinv2, which keeps the pivots at 1 (matinv multiplies the rows by the
        /// pivots and under- or overflows beyond a few dozen unknowns). Returns null when N is
        /// singular (datum missing or too few observations): the inverse fails, is not an inverse
        /// (N Q differs from I), or has a diagonal that is not positive or beyond 1e10 (rounding
        /// noise of a rank defect).
        /// </summary>
        double[,] Loesen(double[,] A, double[,] l, out double[,] dx)
        {
            dx = null;
            var PA = new double[n + 1, u + 1];
            var Pl = new double[n + 1, 2];
            for (int i = 1; i <= n; i++)
            {
                double p = rows[i - 1].P;
                for (int j = 1; j <= u; j++) PA[i, j] = p * A[i, j];
                Pl[i, 1] = p * l[i, 1];
            }
            double[,] At = mat.mattrp(A, n, u);
            double[,] N = mat.matmul(At, PA, u, n, u);
            double[,] nv = mat.matmul(At, Pl, u, n, 1);
            var d = new double[u + 1];
            for (int i = 1; i <= u; i++)
            {
                if (!(N[i, i] > 0) || double.IsInfinity(N[i, i])) return null;
                d[i] = 1 / Math.Sqrt(N[i, i]);
            }
            var Ns = new double[u + 1, u + 1];
            for (int i = 1; i <= u; i++)
                for (int j = 1; j <= u; j++) Ns[i, j] = N[i, j] * d[i] * d[j];
            double[,] Qs = mat.matinv2(Ns, u);
            if (Qs[0, 0] != 1) return null;
            double[,] I = mat.matmul(Ns, Qs, u, u, u);
            var Qx = new double[u + 1, u + 1];
            for (int i = 1; i <= u; i++)
            {
                if (!(Qs[i, i] > 0 && Qs[i, i] < 1e10)) return null;
                for (int j = 1; j <= u; j++)
                    if (!(Math.Abs(I[i, j] - (i == j ? 1 : 0)) < 1e-6)) return null;
                for (int j = 1; j <= u; j++) Qx[i, j] = Qs[i, j] * d[i] * d[j];
            }
            dx = mat.matmul(Qx, nv, u, u, 1);
            return Qx;
        }

        void Anbringen(double[,] dx)
        {
            foreach (var p in pts)
                foreach (int c in comps)
                    if (p.Idx[c] > 0) p.X[c] += dx[p.Idx[c], 1];
            foreach (var or in oris) or.O += dx[or.Idx, 1];
        }

        string Singulaer()
        {
            return T("Normalgleichungsmatrix singulär: Datum fehlt (kein Festpunkt) oder zu wenige Beobachtungen",
                     "Normal matrix singular: datum missing (no fixed point) or too few observations");
        }

        string Rechnen()
        {
            double[,] A, l, dx;
            // Re-weighting (Rege): after each solution every observation with a normalised
            // residual |w| > FR gets p := p (FR / |w|)^2 (plain Danish-type down-weighting), and
            // the net is solved again, until no weight changes or Miter rounds are done.
            for (int runde = 0; ; runde++)
            {
                // Gauss-Newton until the largest coordinate correction is below Sdx or Miter
                // iterations are done (at least one).
                int grenze = Iter + Math.Max(Miter, 1);
                Stop = false;
                while (!Stop)
                {
                    Aufstellen(out A, out l);
                    if (Loesen(A, l, out dx) == null) return Singulaer();
                    Anbringen(dx);
                    Iter++;
                    Delta_x = uk > 0 ? utl.matmax(utl.matabs(dx, uk, 1), uk, 1) : 0;
                    if (Delta_x < Sdx || Iter >= grenze) Stop = true;
                }
                converged = Delta_x < Sdx;

                // residuals, cofactors and normalised residuals at the adjusted unknowns
                Aufstellen(out A, out l);
                Q = Loesen(A, l, out dx);
                if (Q == null) return Singulaer();
                double vpv = 0;
                for (int i = 1; i <= n; i++)
                {
                    rows[i - 1].V = -l[i, 1];
                    vpv += rows[i - 1].P * l[i, 1] * l[i, 1];
                }
                s0 = n > u ? Math.Sqrt(vpv / (n - u)) : Math.Sqrt(S00);
                double[,] AQ = mat.matmul(A, Q, n, u, u);
                bool geaendert = false;
                for (int i = 1; i <= n; i++)
                {
                    Beob b = rows[i - 1];
                    double aqa = 0;
                    for (int j = 1; j <= u; j++) aqa += AQ[i, j] * A[i, j];
                    double qvv = 1 / b.P - aqa;
                    // w = v / (sigma0 sqrt(qvv)); no control (redundancy share ~ 0) gives w = 0
                    b.W = qvv * b.P > 1e-8 ? b.V / Math.Sqrt(S00 * qvv) : 0;
                    if (Rege && runde < Miter && Math.Abs(b.W) > FR)
                    {
                        b.P = b.P * Math.Pow(FR / b.W, 2);
                        b.Rew = true;
                        geaendert = true;
                    }
                }
                if (!geaendert) break;
            }
            return null;
        }

        void Ergebnis()
        {
            foreach (var p in pts)
                foreach (int c in comps)
                    if (p.Idx[c] > 0) p.S[c] = s0 * Math.Sqrt(Q[p.Idx[c], p.Idx[c]]);
            foreach (var or in oris)
            {
                or.O = Norm(or.O);
                or.S = s0 * Math.Sqrt(Q[or.Idx, or.Idx]);
            }
            // CoordsAdj: the points with an estimated component (the new points), in .kin order,
            // DD rows each in .kin field order (N, E / H / N, E, H); fully fixed points are left out.
            var neu = pts.FindAll(Geschaetzt);
            CoordsCnt = neu.Count;
            CoordsAdj = new double[DD * CoordsCnt + 1, 2];
            CoordsNum = new string[CoordsCnt + 1];
            for (int k = 1; k <= CoordsCnt; k++)
            {
                CoordsNum[k] = neu[k - 1].Nr;
                for (int j = 0; j < DD; j++) CoordsAdj[DD * (k - 1) + j + 1, 1] = neu[k - 1].X[comps[j]];
            }
            Status = converged ? T("Ausgleichung beendet", "Adjustment finished")
                               : T("Ausgleichung beendet (Iterationsgrenze erreicht)", "Adjustment finished (iteration limit reached)");
            int rew = rows.FindAll(b => b.Rew).Count;
            Fehler = "s0 = " + F(s0, 4) + ", n = " + n + ", u = " + u + ", r = " + (n - u)
                     + (rew > 0 ? T(", umgewichtet: ", ", re-weighted: ") + rew : "");
        }

        bool Geschaetzt(Punkt p)
        {
            foreach (int c in comps) if (p.Idx[c] > 0) return true;
            return false;
        }

        // ------------------------------------------------------------------ output

        static string F(double d, int dec)
        {
            return d.ToString("F" + dec, Inv);
        }

        static void Datei(string pfad, StringBuilder sb)
        {
            if (!string.IsNullOrEmpty(pfad)) File.WriteAllText(pfad, sb.ToString(), new UTF8Encoding(false));
        }

        /// <summary>Result fields of one .mot/report row: adjusted value, v in sigma units, w.</summary>
        string[] Resultat(Beob b)
        {
            if (b.Used && b.Fest) return new[] { "", "", "", T("Festpunkt (σ = 0)", "fixed (σ = 0)") };
            if (!rows.Contains(b)) return new[] { "", "", "", T("nicht verwendet", "not used") };
            int dec = b.Winkel ? 5 : 4;
            return new[] { F(b.Winkel ? Norm(b.F) : b.F, dec), F(b.V * (b.Winkel ? FW : FM), 4), F(b.W, 2),
                           b.Rew ? T("umgewichtet", "re-weighted") : "" };
        }

        void Schreiben()
        {
            // .kot: same line format as .kin, all points with their adjusted values
            var sb = new StringBuilder();
            foreach (var p in pts)
                sb.Append(p.Nr + " " + F(p.X[1], 4) + " " + F(p.X[2], 4) + " " + F(p.X[3], 4) + " " + p.Status + "\r\n");
            Datei(Kaus, sb);

            // .mot: each .min line followed by adjusted value, v (sigma unit) and w per row;
            // "F" = fixed (sigma = 0), "-" = not used in this net, "*" = re-weighted
            sb = new StringBuilder();
            for (int k = 0; k < obs.Count; k++)
            {
                if (k > 0 && obs[k].Zeile == obs[k - 1].Zeile) continue;
                sb.Append(obs[k].Text);
                for (int j = k; j < obs.Count && obs[j].Zeile == obs[k].Zeile; j++)
                {
                    Beob b = obs[j];
                    string[] r = Resultat(b);
                    if (r[0] == "") sb.Append(b.Used && b.Fest ? " F" : " -");
                    else sb.Append(" " + r[0] + " " + r[1] + " " + r[2] + (b.Rew ? " *" : ""));
                }
                sb.Append("\r\n");
            }
            Datei(Baus, sb);

            // .oot: same format as .oin
            sb = new StringBuilder();
            foreach (var or in oris) sb.Append(or.St.Nr + " " + F(or.O, 5) + "\r\n");
            Datei(Oaus, sb);

            Datei(report, Bericht());
            Datei(graphik, Grafik());
        }

        /// <summary>Semi-axes and direction (gon from north) of the point error ellipse.</summary>
        bool Ellipse(Punkt p, out double a, out double b, out double theta)
        {
            a = b = theta = 0;
            if (DD < 2 || p.Idx[1] == 0 || p.Idx[2] == 0) return false;
            double qnn = Q[p.Idx[1], p.Idx[1]], qee = Q[p.Idx[2], p.Idx[2]], qne = Q[p.Idx[1], p.Idx[2]];
            double w = Math.Sqrt((qnn - qee) * (qnn - qee) + 4 * qne * qne);
            a = s0 * Math.Sqrt((qnn + qee + w) / 2);
            b = s0 * Math.Sqrt(Math.Max(0, (qnn + qee - w) / 2));
            theta = Norm(0.5 * Math.Atan2(2 * qne, qnn - qee) * Rho);
            return true;
        }

        static string H(string s) { return WebUtility.HtmlEncode(s ?? ""); }

        static void Zeile(StringBuilder sb, params string[] zellen)
        {
            sb.Append("<tr>");
            foreach (string z in zellen) sb.Append("<td>" + H(z) + "</td>");
            sb.Append("</tr>\r\n");
        }

        StringBuilder Bericht()
        {
            var sb = new StringBuilder();
            string titel = T("Netzausgleichung", "Network Adjustment");
            sb.Append("<!DOCTYPE html>\r\n<html><head><meta charset='utf-8'><title>" + titel + "</title>\r\n");
            sb.Append("<style>table{border-collapse:collapse}td{border:1px solid #999;padding:2px 6px}</style></head><body>\r\n");
            sb.Append("<h1>" + titel + " " + DD + "D</h1>\r\n<p>" + H(DateTime.Now.ToString("dd.MM.yyyy HH:mm:ss", Inv)) + "</p>\r\n");

            sb.Append("<h2>" + T("Eingaben", "Input") + "</h2><table>\r\n");
            Zeile(sb, T("Koordinaten", "Coordinates"), Kin);
            Zeile(sb, T("Beobachtungen", "Observations"), Bin);
            Zeile(sb, T("Orientierungen", "Orientations"), Oin);
            Zeile(sb, T("Netzdimension", "Net dimension"), DD + "D");
            Zeile(sb, T("Gewichtseinheit / niv. dH (E0)", "Unit weight / niv. dH (E0)"), F(E0, 3));
            Zeile(sb, T("Refraktionskoeffizient (k)", "Refraction coefficient (k)"), F(KK, 3));
            Zeile(sb, T("Sigma-Einheit Strecken (FM)", "Sigma unit distances (FM)"), "1/" + F(FM, 3));
            Zeile(sb, T("Sigma-Einheit Winkel (FW)", "Sigma unit angles (FW)"), "1/" + F(FW, 3) + " gon");
            Zeile(sb, T("Varianzfaktor a priori", "Variance factor a priori"), F(S00, 4));
            Zeile(sb, T("Änderung Delta x", "Change Delta x"), F(Sdx, 6));
            Zeile(sb, T("Maximale Anzahl Iterationen", "Maximum iterations"), Miter.ToString(Inv));
            Zeile(sb, T("Re-Gewichtung", "Re-weighting"), Rege ? T("ja, Faktor ", "yes, factor ") + F(FR, 2) : T("nein", "no"));
            sb.Append("</table>\r\n");

            sb.Append("<h2>" + T("Ergebnis", "Result") + "</h2><table>\r\n");
            Zeile(sb, "Status", Status);
            Zeile(sb, T("Beobachtungen n", "Observations n"), n.ToString(Inv));
            Zeile(sb, T("Unbekannte u", "Unknowns u"), u.ToString(Inv));
            Zeile(sb, T("Redundanz r", "Redundancy r"), (n - u).ToString(Inv));
            Zeile(sb, T("Iterationen", "Iterations"), Iter.ToString(Inv));
            Zeile(sb, T("Letzte Änderung Delta x", "Last change Delta x"), F(Delta_x, 6));
            Zeile(sb, T("s0 a posteriori", "s0 a posteriori"), F(s0, 4));
            Zeile(sb, T("σ0 a priori", "σ0 a priori"), F(Math.Sqrt(S00), 4));
            sb.Append("</table>\r\n");

            sb.Append("<h2>" + T("Koordinaten", "Coordinates") + "</h2><table>\r\n");
            Zeile(sb, "Nr", "Status", "Y (N)", "X (E)", "H", "dY", "dX", "dH", "sY", "sX", "sH",
                  T("A", "A"), T("B", "B"), T("Richtung A [gon]", "Direction A [gon]"));
            foreach (var p in pts)
            {
                var z = new List<string> { p.Nr, Geschaetzt(p) ? T("Neupunkt", "new point") : T("Festpunkt", "fixed point") };
                for (int c = 1; c <= 3; c++) z.Add(F(p.X[c], 4));
                for (int c = 1; c <= 3; c++) z.Add(p.Idx[c] > 0 ? F(p.X[c] - p.X0[c], 4) : "");
                for (int c = 1; c <= 3; c++) z.Add(p.Idx[c] > 0 ? F(p.S[c], 4) : "");
                double a, b, th;
                if (Ellipse(p, out a, out b, out th)) { z.Add(F(a, 4)); z.Add(F(b, 4)); z.Add(F(th, 2)); }
                Zeile(sb, z.ToArray());
            }
            sb.Append("</table>\r\n");

            if (oris.Count > 0)
            {
                sb.Append("<h2>" + T("Orientierungen", "Orientations") + "</h2><table>\r\n");
                Zeile(sb, "Nr", "o [gon]", "s_o [gon]");
                foreach (var or in oris) Zeile(sb, or.St.Nr, F(or.O, 5), F(or.S, 5));
                sb.Append("</table>\r\n");
            }

            sb.Append("<h2>" + T("Beobachtungen", "Observations") + "</h2><table>\r\n");
            Zeile(sb, T("Zeile", "Line"), T("Beobachtung", "Observation"), "L", T("ausgeglichen", "adjusted"),
                  T("v (σ-Einheit)", "v (σ unit)"), "w", "");
            foreach (var b in obs)
            {
                string[] r = Resultat(b);
                string l = b.Code == "la" ? (b.Comp == 2 ? "X " : "Y ") + F(b.L, 4) : F(b.L, b.Winkel ? 5 : 4);
                Zeile(sb, b.Zeile.ToString(Inv), b.Text, l, r[0], r[1], r[2], r[3]);
            }
            sb.Append("</table>\r\n</body></html>\r\n");
            return sb;
        }

        StringBuilder Grafik()
        {
            // The net in map orientation: north up, east right.
            double nmin = double.MaxValue, nmax = double.MinValue, emin = double.MaxValue, emax = double.MinValue;
            foreach (var p in pts)
            {
                nmin = Math.Min(nmin, p.X[1]); nmax = Math.Max(nmax, p.X[1]);
                emin = Math.Min(emin, p.X[2]); emax = Math.Max(emax, p.X[2]);
            }
            double scale = 720 / Math.Max(Math.Max(nmax - nmin, emax - emin), 1e-9);
            int breite = (int)((emax - emin) * scale) + 80, hoehe = (int)((nmax - nmin) * scale) + 80;
            Func<Punkt, string> xy = p => "x='" + F(40 + (p.X[2] - emin) * scale, 1) + "' y='" + F(40 + (nmax - p.X[1]) * scale, 1) + "'";
            Func<Punkt, string> cxy = p => "cx='" + F(40 + (p.X[2] - emin) * scale, 1) + "' cy='" + F(40 + (nmax - p.X[1]) * scale, 1) + "'";

            var sb = new StringBuilder();
            sb.Append("<?xml version='1.0' encoding='UTF-8'?>\r\n");
            sb.Append("<svg xmlns='http://www.w3.org/2000/svg' width='" + breite + "' height='" + hoehe + "'>\r\n");
            sb.Append("<rect x='0' y='0' width='" + breite + "' height='" + hoehe + "' fill='white'/>\r\n");
            foreach (var b in rows)
            {
                if (b.P2 == null) continue;
                foreach (var q in b.P3 == null ? new[] { b.P2 } : new[] { b.P2, b.P3 })
                    sb.Append("<line " + xy(b.P1).Replace("x=", "x1=").Replace("y=", "y1=") + " "
                              + xy(q).Replace("x=", "x2=").Replace("y=", "y2=") + " stroke='grey' stroke-width='1'/>\r\n");
            }
            double amax = 0, a, bb, th;
            foreach (var p in pts) if (Ellipse(p, out a, out bb, out th)) amax = Math.Max(amax, a);
            double ef = amax > 0 ? 36 / (amax * scale) : 0;
            foreach (var p in pts)
            {
                if (Geschaetzt(p))
                    sb.Append("<circle " + cxy(p) + " r='5' fill='blue'/>\r\n");
                else
                    sb.Append("<rect x='" + F(35 + (p.X[2] - emin) * scale, 1) + "' y='" + F(35 + (nmax - p.X[1]) * scale, 1)
                              + "' width='10' height='10' fill='black'/>\r\n");
                if (ef > 0 && Ellipse(p, out a, out bb, out th))
                    sb.Append("<ellipse " + cxy(p) + " rx='" + F(a * scale * ef, 1) + "' ry='" + F(bb * scale * ef, 1)
                              + "' transform='rotate(" + F((th - 100) * 0.9, 2) + " " + F(40 + (p.X[2] - emin) * scale, 1) + " "
                              + F(40 + (nmax - p.X[1]) * scale, 1) + ")' fill='none' stroke='red'/>\r\n");
                sb.Append("<text " + xy(p).Replace("x='", "dx='8' x='").Replace("y='", "dy='-8' y='") + " font-size='12'>" + H(p.Nr) + "</text>\r\n");
            }
            if (ef > 0)
                sb.Append("<text x='10' y='" + (hoehe - 10) + "' font-size='12'>" + T("Fehlerellipsen x", "error ellipses x") + F(ef, 0) + "</text>\r\n");
            sb.Append("</svg>\r\n");
            return sb;
        }
    }
}
