// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Description of COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage.
    /// </summary>
    public class COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage : COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste
    {
        #region debut

        /// <summary>
        /// Theta_Max_Av
        /// </summary>
        public double Theta_Max_Av { get ;set; }

        /// <summary>
        /// Theta_Min_Am
        /// </summary>

        public double Theta_Min_Am { get; set; }

        /// <summary>
        /// Temperatures_Max_Admissible_en_Entree_Unite_Exterieure
        /// </summary>
        public override double Theta_max_av_IGen
        {
            get
            {
                // For Non_limitee the fixed value 100 is returned and Theta_Max_Av is ignored.
                // Other limit types return Theta_Max_Av unchecked.
                if (this.Type_Lim_T == E_Type_Lim_T.Pas_de_limite)
                {
                    return 100;
                }
                else
                {
                    return this.Theta_Max_Av;
                }
            }
        }
        #endregion
    }
}
