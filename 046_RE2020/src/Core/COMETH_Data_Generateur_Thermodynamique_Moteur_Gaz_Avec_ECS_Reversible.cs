/*
 * Models a reversible gas-engine thermodynamic generator that also serves domestic hot water,
 * built from three data objects that the constructor creates: a heating part, a cooling part and a
 * separate indirect hot-water generator record. The heating and cooling parts each have a
 * read-only I-prefixed property and a read-write property over one field. The hot-water record has
 * only a read-only property, so it stays the constructor's instance for the object's whole life.
 * The temperature bounds are delegated, the maximum to the heating part and the minimum to the
 * cooling part.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Description of COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible.
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible : COMETH_Data_Generateur_Thermodynamique_Reversible
    {
        private COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage m_Generateur_Thermo_MG_Chauffage;

        private COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement m_Generateur_Thermo_MG_Refroidissement;

        /// <summary>
        /// Typed as the full single-service gas-engine record and distinct from the indirect
        /// hot-water object that the heating part builds for itself; this code does not link the
        /// two.
        /// </summary>
        private COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste m_Production_Indirecte_ECS;


        #region debut
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible()
        {
            // All three parts exist before the delegating temperature properties can be read. When
            // the heating part declares no limit, Theta_max_av_IGen returns 99.
            m_Generateur_Thermo_MG_Chauffage= new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage();
            m_Generateur_Thermo_MG_Refroidissement= new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement();
            m_Production_Indirecte_ECS= new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste();
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS;
            Id_En_Gen= E_Id_En_Gen.Gaz;
        }


        /// <summary>
        /// Generateur_Thermo_Moteur_Gaz_Chauffage
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage IGenerateur_Thermo_MG_Chauffage { get { return m_Generateur_Thermo_MG_Chauffage; } }

        /// <summary>
        /// Generateur_Thermo_Moteur_Gaz_Refroidissement
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement IGenerateur_Thermo_MG_Refroidissement { get { return m_Generateur_Thermo_MG_Refroidissement; } }

        /// <summary>
        /// Generateur_Thermo_MG_Refroidissement
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement Generateur_Thermo_MG_Refroidissement
        {
            // Swapping the cooling part changes Theta_min_av_IGen on its next read.
            get { return m_Generateur_Thermo_MG_Refroidissement; }
            set { m_Generateur_Thermo_MG_Refroidissement = value; }
        }

        /// <summary>
        /// Generateur_Thermo_MG_Chauffage
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage Generateur_Thermo_MG_Chauffage
        {
            // Swapping the heating part changes Theta_max_av_IGen on its next read.
            get { return m_Generateur_Thermo_MG_Chauffage; }
            set { m_Generateur_Thermo_MG_Chauffage = value; }
        }

        /// <summary>
        /// Generateur_Thermo_MG_ECS
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste IProduction_Indirecte_ECS { get { return m_Production_Indirecte_ECS; } }

        /// <summary>
        /// Temperatures_Max_Admissible_en_Entree_Unite_Exterieure
        /// </summary>
        public override double Theta_max_av_IGen { get { return this.m_Generateur_Thermo_MG_Chauffage.Theta_max_av_IGen; } }

        /// <summary>
        /// Temperatures_Min_Admissible_en_Entree_Unite_Exterieure
        /// </summary>
        public override double Theta_min_av_IGen { get { return this.m_Generateur_Thermo_MG_Refroidissement.Theta_min_av_IGen; } }
        #endregion
    }
}
