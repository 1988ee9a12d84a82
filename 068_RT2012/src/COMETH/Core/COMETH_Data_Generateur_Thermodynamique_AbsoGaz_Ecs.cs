// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Hot-water absorption gas unit that adds the Theta_Max_Av and Theta_Min_Am limits.
    /// </summary>
    public class COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs :
      COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste
    {
        #region Accesseurs
        public double Theta_Max_Av { get; set; }
        public double Theta_Min_Am { get; set; }
        #endregion
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs() :
      base()
        {
          
        }

    }
}
