/*
 * Adds Theta_Max_Am and Theta_Min_Av to the AbsoGaz MonoPoste generator data and overrides
 * Theta_min_av_IGen.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
   class COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid :
      COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste
   {

       #region Accesseurs
       public double Theta_Max_Am { get; set; }

       public double Theta_Min_Av { get; set; }

       /// <summary>
       /// Returns Theta_Min_Av only when Type_Lim_T differs from the enum's zero value; when it is
       /// left unset, this returns 0 even if Theta_Min_Av is 7.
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
