/*
 * Models a reversible electric thermodynamic generator as a pair of data objects, one for heating
 * and one for cooling, which the constructor creates along with the service and electric energy
 * identifiers. Each part is reachable through a read-only I-prefixed property and a read-write
 * property over the same field, so a part swapped through the setter is what both return. The
 * temperature bounds are delegated and read on every access: the maximum comes from the heating
 * part, which gives 100 when no limit is declared, and the minimum comes from the cooling part.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Description of COMETH_Data_Generateur_Thermodynamique_Elec_Reversible.
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Elec_Reversible : COMETH_Data_Generateur_Thermodynamique_Reversible
    {
        private COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage m_Generateur_Thermo_Chauffage;

        private COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement m_Generateur_Thermo_Refroidissement;

        #region debut
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Elec_Reversible()
        {
            // Both parts must exist before either delegating temperature property is read, and
            // building them here ensures that on a new object.
            m_Generateur_Thermo_Chauffage= new COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage();
            m_Generateur_Thermo_Refroidissement= new COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement();
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement;
            Id_En_Gen= E_Id_En_Gen.Electricite;
        }


        /// <summary>
        /// Generateur_Thermo_Chauffage
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage IGenerateur_Thermo_Chauffage { get { return m_Generateur_Thermo_Chauffage; } }

        /// <summary>
        /// Generateur_Thermo_Refroidissement
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement IGenerateur_Thermo_Refroidissement { get { return m_Generateur_Thermo_Refroidissement; } }

        /// <summary>
        /// Generateur_Thermo_Refroidissement
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement Generateur_Thermo_Refroidissement
        {
            // Assigning a new cooling part changes Theta_min_av_IGen in the same way.
            get { return m_Generateur_Thermo_Refroidissement; }
            set { m_Generateur_Thermo_Refroidissement = value; }
        }

        /// <summary>
        /// Generateur_Thermo_Chauffage
        /// </summary>
        public COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage Generateur_Thermo_Chauffage
        {
            // Assigning a new heating part changes Theta_max_av_IGen on the next read, because
            // that property reads this field directly.
            get { return m_Generateur_Thermo_Chauffage; }
            set { m_Generateur_Thermo_Chauffage = value; }
        }

        /// <summary>
        /// Temperatures_Max_Admissible_en_Entree_Unite_Exterieure
        /// </summary>
        public override double Theta_max_av_IGen { get { return this.m_Generateur_Thermo_Chauffage.Theta_max_av_IGen; } }

        /// <summary>
        /// Temperatures_Min_Admissible_en_Entree_Unite_Exterieure
        /// </summary>
        public override double Theta_min_av_IGen { get { return this.m_Generateur_Thermo_Refroidissement.Theta_min_av_IGen; } }
        #endregion
    }
}
