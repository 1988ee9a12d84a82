/*
 * Electric double-service thermodynamic generator built from two sub-records, one for heating and
 * one for ECS, both created in the constructor. The constructor also fixes Id_Fou_Gen to
 * Chauffage_et_ECS and Id_En_Gen to Electricite. The maximum downstream temperature is read from
 * the heating sub-record rather than stored on this object.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService : COMETH_Data_Generateur_Thermodynamique_DoubleService
    {
        // ------------------------------------------------------------------
        // membres privés
        // ------------------------------------------------------------------
        private COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage m_Generateur_Thermo_Chauffage;
        private COMETH_Data_Generateur_Thermodynamique_Elec_ECS m_Generateur_Thermo_Ecs;

        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService()
        {
            // Both sub-records exist from construction, so their getters return non-null until a
            // setter assigns null.
            m_Generateur_Thermo_Chauffage = new COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage();
            m_Generateur_Thermo_Ecs = new COMETH_Data_Generateur_Thermodynamique_Elec_ECS();

            // These overwrite the inherited defaults for this type, and both stay writable
            // afterwards.
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            Id_En_Gen = E_Id_En_Gen.Electricite;
        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage IGenerateur_Thermo_Chauffage { get => m_Generateur_Thermo_Chauffage; }
        /// <summary>
        /// This and IGenerateur_Thermo_Chauffage are read-only aliases of the same fields as the
        /// settable properties below. A replacement made through a setter therefore shows through
        /// both.
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Elec_ECS IGenerateur_Thermo_Ecs { get => m_Generateur_Thermo_Ecs; }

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

        /// <summary>
        /// Only the getter is overridden, so reads return the heating sub-record's value and throw
        /// if that sub-record was set to null. A write still goes through the inherited setter into
        /// storage that this getter never reads. Theta_min_av_IGen is not overridden and keeps its
        /// own value.
        /// </summary>
        public override double Theta_max_av_IGen { get=> m_Generateur_Thermo_Chauffage.Theta_max_av_IGen; }

    }
}
