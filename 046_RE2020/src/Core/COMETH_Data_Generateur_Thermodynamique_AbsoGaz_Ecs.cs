/*
 * Adds the double settings Theta_Max_Av and Theta_Min_Am to the AbsoGaz MonoPoste generator data;
 * the constructor only chains to the base constructor.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    class COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs :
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
