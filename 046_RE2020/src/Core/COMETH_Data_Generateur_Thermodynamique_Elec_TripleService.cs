/*
 * Electric triple-service thermodynamic generator built from three sub-records, for heating, ECS
 * and cooling, all created in the constructor. The constructor fixes Id_Fou_Gen to
 * Chauffage_et_Refroidissement_et_ECS and Id_En_Gen to Electricite. Unlike the double-service
 * type, which reads the heating sub-record, this one reads its maximum downstream temperature from
 * the cooling sub-record.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_Thermodynamique_Elec_TripleService : COMETH_Data_Generateur_Thermodynamique_TripleService
    {
        // ------------------------------------------------------------------
        // membres privés
        // ------------------------------------------------------------------
        private COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage m_Generateur_Thermo_Chauffage;
        private COMETH_Data_Generateur_Thermodynamique_Elec_ECS m_Generateur_Thermo_Ecs;
        private COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement m_Generateur_Thermo_Refroidissement;

        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Thermodynamique_Elec_TripleService()
        {
            // All three sub-records are created here, so their getters return non-null until a
            // setter replaces one with null.
            m_Generateur_Thermo_Chauffage = new COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage();
            m_Generateur_Thermo_Ecs = new COMETH_Data_Generateur_Thermodynamique_Elec_ECS();
            m_Generateur_Thermo_Refroidissement = new COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement();

            // These overwrite the inherited defaults for this type, and both stay writable
            // afterwards.
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS;
            Id_En_Gen = E_Id_En_Gen.Electricite;
        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage IGenerateur_Thermo_Chauffage { get => m_Generateur_Thermo_Chauffage; }
        /// <summary>
        /// These read-only aliases share their fields with the settable properties below, so a
        /// sub-record replaced through a setter is what the alias returns next.
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Elec_ECS IGenerateur_Thermo_Ecs { get => m_Generateur_Thermo_Ecs; }
        public COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement IGenerateur_Thermo_Refroidissement { get => m_Generateur_Thermo_Refroidissement; }

        /// <summary>
        /// Replacing a sub-record here drops this object's reference to the old instance. Values
        /// already held by the old instance are not copied across.
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Elec_ECS Generateur_Thermo_Ecs
        {
            get
            {
                return m_Generateur_Thermo_Ecs;
            }
            set
            {
                m_Generateur_Thermo_Ecs = value;
            }
        }
        public COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage Generateur_Thermo_Chauffage
        {
            get
            {
                return m_Generateur_Thermo_Chauffage;
            }
            set
            {
                m_Generateur_Thermo_Chauffage = value;
            }
        }

        public COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement Generateur_Thermo_Refroidissement
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement = value;
            }
        }

        /// <summary>
        /// Only the getter is overridden, and it reads the cooling sub-record, so it throws if that
        /// sub-record was set to null. A write still reaches the inherited setter's storage, which
        /// this getter does not read.
        /// </summary>
        public override double Theta_max_av_IGen { get => m_Generateur_Thermo_Refroidissement.Theta_max_av_IGen; }
    }
}
