/*
 * Holds the heating-side data of a gas-engine thermodynamic generator that also produces domestic
 * hot water. It adds an indirect hot-water data object, created with each instance, and derives a
 * maximum downstream temperature from the inherited limit type.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Description of COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage.
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage : COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste
    {
        /// <summary>
        /// This field is separate from the base class's private field of the same name. The
        /// property below hides the base property, so a caller holding a MonoPoste-typed reference
        /// reaches the base field instead.
        /// </summary>
        private COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS m_Production_Indirecte_ECS = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS();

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
                // Pas_de_limite returns 99 here, not 100 as in the absorption and electric
                // variants; otherwise Theta_Max_Av is returned as stored.
                if (this.Type_Lim_T == E_Type_Lim_T.Pas_de_limite)
                {
                    return 99;
                }
                else
                {
                    return this.Theta_Max_Av;
                }
            }
        }

        /// <summary>
        /// Production_Indirecte_ECS
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Production_Indirecte_ECS IProduction_Indirecte_ECS { get { return m_Production_Indirecte_ECS; } }
        #endregion
    }
}
