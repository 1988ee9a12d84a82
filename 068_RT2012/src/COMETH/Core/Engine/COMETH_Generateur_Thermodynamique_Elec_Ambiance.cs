// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_Thermodynamique_Elec_Ambiance.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;


namespace COMETH
{
    /// <summary>
    /// Reversible generator that adds two values of its own: Ret_Gnr, read once from the input
    /// data, and an hourly rejection flux that is reset at each new hour.
    /// </summary>
    public class COMETH_Generateur_Thermodynamique_Elec_Ambiance : COMETH_Generateur_Thermodynamique_Elec_Reversible
    {
        /// <summary>
        /// Returned to 0 at every new hour. In this class it changes only through the
        /// Phi_Rejet_Exp_Ch setter, so other code fills it during the hour.
        /// </summary>
        protected double m_Phi_Rejet_Exp_Ch;
        protected double m_Ret_Gnr;

        public double Phi_Rejet_Exp_Ch { get { return m_Phi_Rejet_Exp_Ch; } set { m_Phi_Rejet_Exp_Ch = value; } }
        public double Ret_Gnr { get { return m_Ret_Gnr; } set { m_Ret_Gnr = value; } }
        public COMETH_Generateur_Thermodynamique_Elec_Ambiance(COMETH_Data_Generateur_Thermodynamique_Elec_Reversible aDataGenerateur, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
           : base(aDataGenerateur, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            // Copied once at construction. Later changes to the input data do not reach it, but
            // the Ret_Gnr setter can overwrite it.
            m_Ret_Gnr = aDataGenerateur.Ret_Gnr;
        }

        protected override void COMETH_Generateur_OnNewHour(object sender, EventArgs e)
        {
            base.COMETH_Generateur_OnNewHour(sender, e);
            // Cleared after the base hourly handling, so a flux written in the previous hour does
            // not carry into the next one.
            m_Phi_Rejet_Exp_Ch = 0;
        }

    }
}
