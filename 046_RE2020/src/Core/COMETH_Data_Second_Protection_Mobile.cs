/*
 * Holds a second mobile protection's light factors, identifier, two Rprot values and the 9-entry
 * M_Ecl2_Occ array, which the constructor creates zero-filled. Because that array is
 * one-dimensional, it is exposed directly without a jagged twin.
 */
using RE2020.Core.Enums;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    class COMETH_Data_Second_Protection_Mobile  : COMETH_Data_Input_Base, NORBEMEX_Second_Protection_Mobile
    {
        private double[] m_M_Ecl2_Occ;

        public COMETH_Data_Second_Protection_Mobile()
        {
            m_M_Ecl2_Occ = new double[9];
        }

        public double Tli { get; set; }
        public double Tlid { get; set; }
        public int Id_Protection { get; set; }
        public double Rprot1_partGPM { get; set; }
        public double Rprot_Occ0 { get; set; }
        public double[] M_Ecl2_Occ
        {
            get { return m_M_Ecl2_Occ; }
            set { m_M_Ecl2_Occ = value; }
        }
    }
}
