namespace WinAppTaldelix
{
    // SKELETON: filled by the network adjustment work (issue 5)
    public class Vermaus
    {
        public string Kin, Bin, Oin, Kaus, Baus, Oaus, report, graphik;
        public int DD, Miter, Iter, CoordsCnt;
        public double E0, KK, FM, FW, S00, Sdx, FR, Delta_x;
        public bool Rege, Stop;
        public string Status = "", Fehler = "";
        public double[,] CoordsAdj = new double[1, 2];
        public string[] CoordsNum = new string[1];
        public bool in_verm(int lang) { return false; }
    }
}
