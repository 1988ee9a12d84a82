// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Description of COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage.
    /// </summary>
    public class COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage : COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste
    {
        #region debut

        /// <summary>
        /// Theta_Max_Av
        /// </summary>
        public double Theta_Max_Av { get; set; }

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
                // When Type_Lim_T is Non_limitee the fixed value 100 is returned and Theta_Max_Av
                // is ignored. Any other limit type returns Theta_Max_Av as stored, with no range
                // check.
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
