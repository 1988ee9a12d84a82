/*
 * Holds two integer positions, PosAmont and PosAval, each with its own double Theta value.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public class PointPivot
    {
        public int PosAmont { get; set; }
        public int PosAval { get; set; }
        public double ThetaAmont { get; set; }
        public double ThetaAval { get; set; }
    }
}
