// Brought from 046_RE2020 (Core/COMETH_Data_Masque_Horizontal.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Describes one horizontal mask by four values (Dhm, Dhp, Id_Ori, hp_b) and tells whether
    /// another mask is the same one. The constructor names it "masque". Name and Index play no part
    /// in the comparison, so two masks with different Index but equal values count as equal.
    /// </summary>
    public class COMETH_Data_Masque_Horizontal : COMETH_Data_Input_Base, NORBEMEX_Masque_Horizontal, NORBEMEX_Data_Masque
    {
        public COMETH_Data_Masque_Horizontal()
        {
            m_Name = "masque";
        }

        double m_Dhm;
        public double Dhm
        {
            get { return m_Dhm; }
            set { m_Dhm = value; }
        }

        double m_Dhp;
        public double Dhp
        {
            get { return m_Dhp; }
            set { m_Dhp = value; }
        }

        /// <summary>
        /// Public field behind Id_Ori; writing it directly has the same effect as writing the
        /// property.
        /// </summary>
        public int m_Id_Ori;
        public int Id_Ori
        {
            get { return m_Id_Ori; }
            set { m_Id_Ori = value; }
        }

        protected double m_hp_b;
        public double hp_b
        {
            get { return m_hp_b; }
            set { m_hp_b = value; }
        }

        #region Methods
        /// <summary>
        /// Returns false for any mask that is not a COMETH_Data_Masque_Horizontal, then compares
        /// the four values with exact equality, so 10.0 and 10.0000001 differ.
        /// </summary>
        public bool Equals_Instance(NORBEMEX_Data_Masque aCOMETH_Masque)
        {
            if (aCOMETH_Masque is COMETH_Data_Masque_Horizontal)
            {
                var aNORBEMEX_MasqueHoriz = (COMETH_Data_Masque_Horizontal)aCOMETH_Masque;
                if (aNORBEMEX_MasqueHoriz.Dhm != m_Dhm)
                    return false;
                if (aNORBEMEX_MasqueHoriz.Dhp != m_Dhp)
                    return false;
                if (aNORBEMEX_MasqueHoriz.Id_Ori != m_Id_Ori)
                    return false;
                if (aNORBEMEX_MasqueHoriz.hp_b != m_hp_b)
                    return false;
                return true;
            }
            return false;
        }
        #endregion
    }
}
