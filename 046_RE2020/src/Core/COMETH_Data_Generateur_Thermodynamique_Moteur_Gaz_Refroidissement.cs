/*
 * Refroidissement variant of the Moteur_Gaz MonoPoste generator data, adding Theta_Max_Am and
 * Theta_Min_Av; the Moteur_Gaz_Reversible class holds one as its Refroidissement part.
 */
using RE2020.Core;
using RE2020.Core.Engine;
using System.Xml.Serialization;

namespace RE2020.Core
{
    class COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement :
    COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste
    {


        #region Accesseurs
        public double Theta_Max_Am { get; set; }

        public double Theta_Min_Av { get; set; }

        /// <summary>
        /// Zero unless Type_Lim_T has been set to a non-default member, in which case Theta_Min_Av.
        /// </summary>
        public override double Theta_min_av_IGen

        {
            get

            {
                return Type_Lim_T != default(E_Type_Lim_T) ? Theta_Min_Av : 0;
            }
        }
        #endregion
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement() :
      base()
        {
           
         }
    }


}
