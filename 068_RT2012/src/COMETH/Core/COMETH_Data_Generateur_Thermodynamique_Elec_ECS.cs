// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Thermodynamique_Elec_ECS.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Hot-water electric unit that adds the Theta_Max_Av and Theta_Min_Am limits.
    /// </summary>
    public class COMETH_Data_Generateur_Thermodynamique_Elec_ECS :
      COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste
    {
        #region Accesseurs
        public double Theta_Max_Av { get; set; }
        public double Theta_Min_Am { get; set; }
        #endregion
        public COMETH_Data_Generateur_Thermodynamique_Elec_ECS() :
      base()
        {
          
        }

    }
}
