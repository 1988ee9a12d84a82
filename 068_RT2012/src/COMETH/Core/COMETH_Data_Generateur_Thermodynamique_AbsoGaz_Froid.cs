// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
   public class COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid :
      COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste
   {

       #region Accesseurs
       public double Theta_Max_Am { get; set; }

       public double Theta_Min_Av { get; set; }

       /// <summary>
       /// Theta_Min_Av applies only when a limit type is set. At the enum default the bound reads
       /// 0.
       /// </summary>
       public override double Theta_min_av_IGen { get {
               return Type_Lim_T != default(E_Type_Lim_T) ? Theta_Min_Av : 0;
           } }
       #endregion
       public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid() :
      base()
       {
       }
   }
}
