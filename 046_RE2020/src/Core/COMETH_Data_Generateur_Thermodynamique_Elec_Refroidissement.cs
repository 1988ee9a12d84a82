/*
 * Adds Theta_Min_Av and Theta_Max_Am to the Elec MonoPoste generator data and makes
 * Theta_min_av_IGen depend on Type_Lim_T.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    class COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement :
      COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste
    {
        #region Accesseurs
        public double Theta_Min_Av { get; set; }

        public double Theta_Max_Am { get; set; }

        /// <summary>
        /// Gives Theta_Min_Av only when Type_Lim_T is not default(E_Type_Lim_T), the member with
        /// value 0; otherwise gives 0, so Theta_Min_Av = 5 with Type_Lim_T unset reads as 0.
        /// </summary>
        public override double Theta_min_av_IGen { get {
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
