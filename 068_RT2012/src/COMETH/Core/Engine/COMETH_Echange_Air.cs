// Brought from 046_RE2020 (Core/Engine/COMETH_Echange_Air.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Xml.Serialization;
using RT2012;

namespace COMETH
{
    /// <summary>
    /// Classe débit de compensation de repris nécessaire sur les émetteurs ( chaud/froid )
    /// </summary>
    [Serializable()]
    public class COMETH_Echange_Air : COMETH_Objet, I_COMETH_Echange_Air, IMoteur_Echange_Air
    {
        #region Constructors

        public COMETH_Echange_Air()
        {
            // Rien
        }

        #endregion Constructors

        #region Properties

        /// <summary>
        /// CopyTo does not carry this over; it copies only the three numeric values.
        /// </summary>
        public E_Type_Echange_Air Type_aj { get; set; }

        public double Qmaj
        {
            get { return m_Qmaj; }
            set { m_Qmaj = value; }
        }

        public double Taj
        {
            get { return m_Taj; }
            set { m_Taj = value; }
        }

        public double Wj
        {
            get { return m_Wj; }
            set { m_Wj = value; }
        }
        #endregion Properties
        #region Copy
        /// <summary>
        /// Overwrites aDestination's Qmaj, Taj and Wj with this object's values.
        /// </summary>
        public void CopyTo(COMETH_Echange_Air aDestination)
        {
            aDestination.Qmaj = m_Qmaj;
            aDestination.Taj = m_Taj;
            aDestination.Wj = m_Wj;
        }

        /// <summary>
        /// Refreshes Taj from the sender's Temp_air. Get_W_From_Groupe refreshes Wj from Wi_fin in
        /// the same way, while Qmaj changes only through its setter.
        /// </summary>
        public void Get_T_From_Groupe(COMETH_Rc aSender)
        {
            m_Taj = aSender.Temp_air;
        }

        public void Get_W_From_Groupe(COMETH_Groupe aSender)
        {
            m_Wj = aSender.Wi_fin;
        }
        #endregion Copy

        private double m_Qmaj;
        private double m_Taj;
        private double m_Wj;
    }
}
