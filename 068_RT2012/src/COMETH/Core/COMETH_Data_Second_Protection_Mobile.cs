// Brought from 046_RE2020 (Core/COMETH_Data_Second_Protection_Mobile.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Input record for a second protection. Apart from scalar transmission and ratio values, it
    /// holds one array, M_Ecl2_Occ.
    /// </summary>
    public class COMETH_Data_Second_Protection_Mobile  : COMETH_Data_Input_Base, NORBEMEX_Second_Protection_Mobile
    {
        private double[] m_M_Ecl2_Occ;

        public COMETH_Data_Second_Protection_Mobile()
        {
            // Creates a 9-entry zero array so M_Ecl2_Occ is never null on a new object. The setter
            // below replaces it without checking its length.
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
