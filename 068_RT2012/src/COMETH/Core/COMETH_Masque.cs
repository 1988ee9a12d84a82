// Brought from 046_RE2020 (Core/COMETH_Masque.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;

namespace COMETH
{
    /// <summary>
    /// Distant vertical mask input, given by De, Hpe and an orientation Id_Ori. m_Name is set to
    /// "masque" at construction, as in the two side-mask classes below.
    /// </summary>
    public class COMETH_Data_Masque_Lointain_Vertical : COMETH_Data_Input_Base, NORBEMEX_Masque_Lointain_Vertical
    {
        private int m_Id_Ori;
        private double m_De;
        private double m_Hpe;

        public int Id_Ori { get => m_Id_Ori; set => m_Id_Ori = value; }
        public double De { get => m_De; set => m_De = value; }
        public double Hpe { get => m_Hpe; set => m_Hpe = value; }

        public COMETH_Data_Masque_Lointain_Vertical()
        {
            m_Name = "masque";
        }

        /// <summary>
        /// Matches another mask only if it is of this same class and De, Hpe, Id_Ori and the id all
        /// agree. A mask of another class, or null, fails the is-test and gives false. Doubles are
        /// compared with exact equality, so 2.0 against 2.0000001 counts as different.
        /// </summary>
        public bool Equals_Instance(NORBEMEX_Data_Masque aCOMETH_Masque)
        {
            if (aCOMETH_Masque is COMETH_Data_Masque_Lointain_Vertical)
            {
                COMETH_Data_Masque_Lointain_Vertical lCOMETH_Masque = (COMETH_Data_Masque_Lointain_Vertical)aCOMETH_Masque;

                if (this.m_De != lCOMETH_Masque.De)
                    return false;

                if (this.m_Hpe != lCOMETH_Masque.Hpe)
                    return false;

                // This object's own m_Id is checked against the other's Index, so two masks with
                // equal geometry but different indexes do not match.
                if (this.m_Id != lCOMETH_Masque.Index)
                    return false;

                if (this.m_Id_Ori != lCOMETH_Masque.Id_Ori)
                    return false;

                return true;
            }
            return false;
        }
    }

    /// <summary>
    /// Right-side vertical mask input, described by Dpd, Dvd, lp_b and an orientation. Here the
    /// fields are declared after the properties, which changes only the layout.
    /// </summary>
    public class COMETH_Data_Masque_Vert_Droite : COMETH_Data_Input_Base, NORBEMEX_Masque_Vert_Droite
    {
        public COMETH_Data_Masque_Vert_Droite()
        {
            m_Name = "masque";
        }
        public int Id_Ori { get => m_Id_Ori; set => m_Id_Ori = value; }
        public double Dpd { get => m_Dpd; set => m_Dpd = value; }
        public double Dvd { get => m_Dvd; set => m_Dvd = value; }
        public double lp_b { get => m_lp_b; set => m_lp_b = value; }

        // Privates
        private double m_Dvd;
        private double m_Dpd;
        private int m_Id_Ori;
        private double m_lp_b;

        // public
        public bool Equals_Instance(NORBEMEX_Data_Masque aCOMETH_Masque)
        {
            // Same pattern as the distant mask. Dpd, Dvd, the index and lp_b are compared by exact
            // equality, the first mismatch returns false at once, and any other mask class returns
            // false.
            if (aCOMETH_Masque is COMETH_Data_Masque_Vert_Droite)
            {
                COMETH_Data_Masque_Vert_Droite lCOMETH_Masque = (COMETH_Data_Masque_Vert_Droite)aCOMETH_Masque;

                if (this.m_Dpd != lCOMETH_Masque.Dpd)
                    return false;

                if (this.m_Dvd != lCOMETH_Masque.Dvd)
                    return false;

                if (this.m_Id != lCOMETH_Masque.Index)
                    return false;

                if (this.m_lp_b != lCOMETH_Masque.lp_b)
                    return false;

                return true;
            }
            return false;
        }
    }

    /// <summary>
    /// Left-side counterpart of the right mask, keyed on Dpg and Dvg in place of Dpd and Dvd,
    /// together with lp_b and an orientation.
    /// </summary>
    public class COMETH_Data_Masque_Vert_Gauche : COMETH_Data_Input_Base, NORBEMEX_Masque_Vert_Gauche
    {
        // Privates
        private int m_Id_Ori;
        private double m_Dpg;
        private double m_Dvg;
        private double m_lp_b;

        public int Id_Ori { get => m_Id_Ori; set => m_Id_Ori = value; }
        public double Dpg { get => m_Dpg; set => m_Dpg = value; }
        public double Dvg { get => m_Dvg; set => m_Dvg = value; }
        public double lp_b { get => m_lp_b; set => m_lp_b = value; }

        public COMETH_Data_Masque_Vert_Gauche()
        {
            m_Name = "masque";
        }

        public bool Equals_Instance(NORBEMEX_Data_Masque aCOMETH_Masque)
        {
            // Dpg, Dvg, the index and lp_b are compared in that order by exact equality, and the
            // first mismatch returns false. A mask of any other class returns false.
            if (aCOMETH_Masque is COMETH_Data_Masque_Vert_Gauche)
            {
                COMETH_Data_Masque_Vert_Gauche lCOMETH_Masque = (COMETH_Data_Masque_Vert_Gauche)aCOMETH_Masque;
                if (this.m_Dpg != lCOMETH_Masque.Dpg)
                    return false;

                if (this.m_Dvg != lCOMETH_Masque.Dvg)
                    return false;

                if (this.m_Id != lCOMETH_Masque.Index)
                    return false;

                if (this.m_lp_b != lCOMETH_Masque.lp_b)
                    return false;

                return true;
            }
            return false;
        }
    }
}
