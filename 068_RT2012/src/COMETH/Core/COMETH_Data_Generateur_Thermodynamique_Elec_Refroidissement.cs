// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;

namespace COMETH
{
    /// <summary>
    /// Cooling variant of the electric single-station generator data: it adds Theta_Min_Av and
    /// Theta_Max_Am and overrides Theta_min_av_IGen.
    /// </summary>
    public class COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement :
      COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste
    {
        #region Accesseurs
        /// <summary>
        /// Only read by the override below, and only when a limit type is set.
        /// </summary>
        public double Theta_Min_Av { get; set; }

        public double Theta_Max_Am { get; set; }

        public override double Theta_min_av_IGen { get {
                // Any Type_Lim_T other than the enum's default value enables the limit. For
                // example, Theta_Min_Av = 5 yields 5 with a limit type set and 0 without one.
                if ( Type_Lim_T != default(E_Type_Lim_T))
                    return Theta_Min_Av;
                else
                { return 0;}
            } }
        #endregion
        public COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement() :
      base()
        {
        }
    }
}
