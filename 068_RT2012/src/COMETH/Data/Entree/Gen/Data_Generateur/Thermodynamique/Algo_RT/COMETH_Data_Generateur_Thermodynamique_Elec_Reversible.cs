/*
 * Describes a reversible electric thermodynamic generator as a pair of data objects, one for
 * heating and one for cooling, both created in the constructor. The constructor also sets the
 * generator to heating and cooling and its energy to electricity. Each part is exposed twice,
 * through a read-only property and a read/write property, and both return the same field. The
 * overridden theta limits are delegated to the parts: the maximum comes from the heating part and
 * the minimum from the cooling part.
 */
using System.Xml.Serialization;
using RT2012.Extensions;


namespace COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT
{
	public class COMETH_Data_Generateur_Thermodynamique_Elec_Reversible : COMETH_Data_Generateur_Thermodynamique_Reversible
	{
		// Généralisé theta 29/10/2013
		// Jeu de données thermodynamique Réversibles électires

		// Variables internes spécifiques
		private COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage               m_Generateur_Thermo_Chauffage;
		private COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement         m_Generateur_Thermo_Refroidissement;
		// Constructeur/destructeur
		public COMETH_Data_Generateur_Thermodynamique_Elec_Reversible()
		{
			//Utilisation des algos RT2005-2012 pour le chauffage et des algos dérivés du chauffage pour le refroid en réversible
			m_Generateur_Thermo_Chauffage = new COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage();
			m_Generateur_Thermo_Refroidissement = new COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement();
            // These assignments run after the base constructor, so they replace whatever operating
            // mode and energy type the base class set.
            Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement;
            Id_En_Gen = RT_Types_Energies.Electricite;
		}
		~COMETH_Data_Generateur_Thermodynamique_Elec_Reversible()
		{
			m_Generateur_Thermo_Chauffage = null;
			m_Generateur_Thermo_Refroidissement = null;
		}

		//-------------------------------
		// Accesseurs de lecture seule
		//-------------------------------
		public COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage IGenerateur_Thermo_Chauffage
		{
			get
			{
				return m_Generateur_Thermo_Chauffage;
			}
		}

		/// <summary>
		/// Returns the same instance as Generateur_Thermo_Refroidissement, so a part replaced
		/// through the setter is also what this property returns.
		/// </summary>
		public COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement IGenerateur_Thermo_Refroidissement
		{
			get
			{
				return m_Generateur_Thermo_Refroidissement;
			}
		}

        // Accesseurs de lecture/écriture ///

		// Générateur thermo refroid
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


		// Générateur Thermo chauffage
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

        // Theta_max_av
        public override double Theta_max_av_IGen
        {
            get
            {
                // Reads from whichever heating object is currently assigned; if the setter stored
                // null, this getter throws a NullReferenceException.
                return m_Generateur_Thermo_Chauffage.Theta_max_av_IGen;
            }
        }


        // Theta_min_av
        public override double Theta_min_av_IGen
        {
            get
            {
                // The minimum comes from the cooling part, not the heating part; it follows the
                // same null rule as the maximum.
                return m_Generateur_Thermo_Refroidissement.Theta_min_av_IGen;
            }
        }

	}
}
