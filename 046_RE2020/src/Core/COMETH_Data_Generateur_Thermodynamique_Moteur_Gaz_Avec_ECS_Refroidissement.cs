/*
 * Refroidissement variant of the Moteur_Gaz_Avec_ECS MonoPoste generator data, carrying
 * Theta_Max_Am, Theta_Min_Av and its own Production_Indirecte_ECS object.
 */
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Core
{
    class COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement :
                        COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste

    {
        /// <summary>
        /// Only the constructor assigns this field, so IProduction_Indirecte_ECS always returns the
        /// instance made there.
        /// </summary>
        private COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS
            m_Production_Indirecte_ECS;
        
        #region Accesseurs
        public double Theta_Max_Am { get; set; }

        public double Theta_Min_Av { get; set; }

        /// <summary>
        /// Gives Theta_Min_Av when Type_Lim_T holds a non-zero enum member, else 0.
        /// </summary>
        public override double Theta_min_av_IGen

        {
            get

            {
                return Type_Lim_T != default(E_Type_Lim_T) ? Theta_Min_Av : 0;
            }
        }
        #endregion
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS
             IProduction_Indirecte_ECS
        { get { return m_Production_Indirecte_ECS; } }

        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement() :
            base()
        {
            m_Production_Indirecte_ECS = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS();
         }
    }
}
