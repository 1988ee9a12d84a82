/*
 * Models a gas absorption generator that serves both heating and domestic hot water by composing
 * one heating data object and one hot-water data object, both created in the constructor. Each
 * part is exposed through a read-only I-prefixed property and through a read-write property over
 * the same field, so a part replaced through the setter is what both properties return. The
 * maximum downstream temperature is not stored here; it is read from the heating part on every
 * access.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Description of COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService.
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService : COMETH_Data_Generateur_Thermodynamique_DoubleService
    {
        private COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage m_Generateur_Thermo_Chauffage;

        private COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs m_Generateur_Thermo_Ecs;

        #region debut
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService()
        {
            // Both parts are built before any property can be read, so Theta_max_av_IGen can
            // dereference the heating part without a null check as long as no setter assigns null.
            m_Generateur_Thermo_Chauffage = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage();
            m_Generateur_Thermo_Ecs = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs();
            // The service and energy identifiers are fixed by the constructor rather than supplied
            // by the caller.
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            Id_En_Gen = E_Id_En_Gen.Gaz;
        }

        /// <summary>
        /// Generateur_Thermo_Chauffage
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage IGenerateur_Thermo_Chauffage { get { return m_Generateur_Thermo_Chauffage; } }

        /// <summary>
        /// Generateur_Thermo_ECS
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs IGenerateur_Thermo_Ecs { get { return m_Generateur_Thermo_Ecs; } }

        /// <summary>
        /// Generateur_Thermo_ECS
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs Generateur_Thermo_Ecs
        {
            get { return m_Generateur_Thermo_Ecs; }
            set { m_Generateur_Thermo_Ecs = value; }
        }

        /// <summary>
        /// Generateur_Thermo_Chauffage
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage Generateur_Thermo_Chauffage
        {
            // Replacing the heating part also changes Theta_max_av_IGen, because that property
            // reads this field each time.
            get { return m_Generateur_Thermo_Chauffage; }
            set { m_Generateur_Thermo_Chauffage = value; }
        }

        /// <summary>
        /// Temperatures_Max_Admissible_en_Entree_Unite_Exterieure
        /// </summary>
        public override double Theta_max_av_IGen { get { return this.m_Generateur_Thermo_Chauffage.Theta_max_av_IGen; } }
        #endregion
    }
}
