// Brought from 046_RE2020 (Core/COMETH_Data_Module_Cogeneration.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
    /// <summary>
    /// Description of COMETH_Data_Module_Cogeneration.
    /// </summary>
    public class COMETH_Data_Module_Cogeneration : NORBEMEX_Module_Cogeneration
    {
        #region debut
        /// <summary>
        ///  PUISSANCE THERMIQUE NOMINALE
        /// </summary>
        public double Pn_th_coge { get; set; }

        /// <summary>
        ///   TAUX CHALEUR ACTIVEE COGENERATION
        /// </summary>
        public double Taux_Ch_Activ_Coge { get; set; }

        /// <summary>
        /// Disponibilité de la micro-cogénération appoint
        /// </summary>
        public double Pn_Prelec { get; set; }

        /// <summary>
        /// R_Prelec = Psys*(1-TauxChActiveCoge)  
        /// </summary>
        public double R_Prelec { get; set; }

        /// <summary>
        /// Ratio_R_Prelech
        /// </summary>
        public double R_activ_Prelec { get; set; }

        /// <summary>
        /// Type appoint intégré
        /// </summary>
        public E_Type_Appoint Id_app_inte { get; set; }

        /// <summary>
        /// Ratio(Taux activation coge)
        /// </summary>
        public double Taux_activ_coge { get; set; }
        #endregion
    }
}
