/*
 * Supplies the fixed coefficients for this industrial typology: lighting factors and reference
 * values per room type, plus the Bbio and Cep limit modulations chosen by CE1/CE2 category,
 * weather zone and altitude class. The constructor fills the inherited m_C1 and m_EIref tables
 * under the names of the E_Locaux_Industrie_8h_18 values. getC1 and getEiref look these up through
 * the input's Locaux_Industrie_8h_18 field, so the enum used for keys and the field read must stay
 * the same. The other methods hold no state and return constants or table values. Unknown zones
 * and altitude classes throw InputDataException, as do non-CE1/CE2 categories in the Bbio and
 * MCtype bases.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
	/// <summary>
	/// Tertiaire : Autre Industrie
	/// </summary>
	internal class Typologie_Industrie_Autre : Typologie_Tertiaire
	{
		public Typologie_Industrie_Autre()
		{
			#region Initialisations

            //Eclairage ==================================================================


			E_Locaux_Industrie_8h_18 E = E_Locaux_Industrie_8h_18.Bureau;
			// Five factors per room, indexed by lighting-management mode value 0 to 4, with 1.0 at
			// index 0; the values fall as the index rises, except for Production.
			m_C1[E.ToString()] = new double[] { 1.0, 0.90, 0.85, 0.8, 0.7};
			m_EIref[E.ToString()] = 500.0;
	
			E = E_Locaux_Industrie_8h_18.Circulation_Accueil;
			m_C1[E.ToString()] = new double[] { 1.0, 0.80, 0.75, 0.70,0.60 };
			m_EIref[E.ToString()] = 100.0;

			E = E_Locaux_Industrie_8h_18.Production;
			// Production stays at 1.0 for every mode, so management never reduces its C1.
			m_C1[E.ToString()] = new double[] { 1.0, 1, 1, 1,1 };
			m_EIref[E.ToString()] = 300.0;

			E = E_Locaux_Industrie_8h_18.Douches_Collectives;
			m_C1[E.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.60,0.50 };
			m_EIref[E.ToString()] = 200.0;

			E = E_Locaux_Industrie_8h_18.Service;
			// Service rooms drop to 0.06 from index 1 on, far below every other room at the same
			// index, where the lowest is 0.7.
			m_C1[E.ToString()] = new double[] { 1.0, 0.06, 0.05, 0.04, 0.02 };
			m_EIref[E.ToString()] = 200.0;

			E = E_Locaux_Industrie_8h_18.Sanitaires_Vestaires;
			m_C1[E.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.60, 0.50 };
			m_EIref[E.ToString()] = 200.0;

			#endregion
		}
		/// <summary>
		/// Calcul du delta_trav_surv
		/// </summary>
		public override  bool getDelta_trav_surv(bool aDelta_Trav)
		{
			// The argument is ignored; this typology always answers true.
			return true;
		}
        /// <summary>
        /// Calcul du C1
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // A Circulation_Accueil room whose mode has value 3 gets 0.70. A mode value outside 0
            // to 4 throws IndexOutOfRangeException.
            return ((double[])m_C1[aRTLocal.Locaux_Industrie_8h_18.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        /// <summary>
        /// Calcul du EIref, il s'agit d'une valeur non majorée par le CAi
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Returns the stored reference unchanged, for example 200.0 for Douches_Collectives;
            // no CAi adjustment is applied here.
            return (double)m_EIref[aRTLocal.Locaux_Industrie_8h_18.ToString()];
        }
        /// <summary>
        /// Nb de points singuliers thermiques
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 2.0;
        }
		//Calcul du BBIO Max
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Base Bbio limit is 90 for CE1 and 130 for CE2; any other category is rejected.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 90;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 130;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }
		// Calcul de M_BGeo
		public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
		{
			double ltRet= 0;

			// Only CE1 has its own column, and every other category value uses the second table.
			// Zones are compared as exact, case-sensitive strings, and an unlisted code throws.
			if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
			{
				if      (aZoneMeteo == "H1A") ltRet = 1.0 ;
				else if (aZoneMeteo == "H1B") ltRet = 1.2 ;
				else if (aZoneMeteo == "H1C") ltRet = 1.1 ;
				else if (aZoneMeteo == "H2A") ltRet = 1.1 ;
				else if (aZoneMeteo == "H2B") ltRet = 1.0 ;
				else if (aZoneMeteo == "H2C") ltRet = 0.9 ;
				else if (aZoneMeteo == "H2D") ltRet = 0.9 ;
				else if (aZoneMeteo == "H3" ) ltRet = 0.8 ;
				else throw new InputDataException("Zone météo inconnue");
			}
			else
			{
				// This column peaks at 1.3 for H2D, with 1.2 for H1B, H1C and H3.
				if      (aZoneMeteo == "H1A") ltRet = 1.0 ;
				else if (aZoneMeteo == "H1B") ltRet = 1.2 ;
				else if (aZoneMeteo == "H1C") ltRet = 1.2 ;
				else if (aZoneMeteo == "H2A") ltRet = 1.0 ;
				else if (aZoneMeteo == "H2B") ltRet = 1.0 ;
				else if (aZoneMeteo == "H2C") ltRet = 1.0 ;
				else if (aZoneMeteo == "H2D") ltRet = 1.3 ;
				else if (aZoneMeteo == "H3" ) ltRet = 1.2 ;
				else throw new InputDataException("Zone météo inconnue");
			}
					
			// The initial 0 never reaches this return, because each path assigns a value or
			// throws.
			return ltRet;
			
		}
		
		// Calcul de M_BAlt
		public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
		{
			// 0 up to 400 m; 400 m to 800 m gives 0.2 for CE1 and 0.1 otherwise; above 800 m gives
			// 0.5 for CE1 and 0.2 otherwise.
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
				return 0;
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
			{
				if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
					return 0.2;
				else
					return 0.1;
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
					return 0.5;
				else
					return 0.2;
			}
			else
				throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
		}

		//Calcul du M_BSurf
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The Bbio surface modulation is always zero here.
            return 0;
        }
		
		//Calcul du CEPMax moyen
		public override double GetCep_MaxMoyen()
		{
			return 50;
		}

		// Calcul du MCtype
		public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
		{
			// MCtype is 2.8 for CE1 and 3.4 for CE2, and any other category is rejected.
			if (aE_Categorie_Ce1_Ce2==E_Categorie_Ce1_Ce2.CE1)
				return 2.8;
			else if (aE_Categorie_Ce1_Ce2==E_Categorie_Ce1_Ce2.CE2)
				return 3.4;
			else
				throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
		}

		// Calcul de M_CGeo
		public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
		{
			double ltRet = 0;

			// Same layout as GetM_BGeo with its own values: H3 gives 0.8 for CE1 and 1.1 for any
			// other category.
			if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
			{
				if (aZoneMeteo == "H1A") ltRet = 1.0;
				else if (aZoneMeteo == "H1B") ltRet = 1.1;
				else if (aZoneMeteo == "H1C") ltRet = 1.0;
				else if (aZoneMeteo == "H2A") ltRet = 1.0;
				else if (aZoneMeteo == "H2B") ltRet = 1.0;
				else if (aZoneMeteo == "H2C") ltRet = 1.0;
				else if (aZoneMeteo == "H2D") ltRet = 0.9;
				else if (aZoneMeteo == "H3") ltRet = 0.8;
				else throw new InputDataException("Zone météo inconnue");
			}
			else
			{
				if (aZoneMeteo == "H1A") ltRet = 1.0;
				else if (aZoneMeteo == "H1B") ltRet = 1.1;
				else if (aZoneMeteo == "H1C") ltRet = 1.1;
				else if (aZoneMeteo == "H2A") ltRet = 1.0;
				else if (aZoneMeteo == "H2B") ltRet = 1.0;
				else if (aZoneMeteo == "H2C") ltRet = 1.0;
				else if (aZoneMeteo == "H2D") ltRet = 1.2;
				else if (aZoneMeteo == "H3") ltRet = 1.1;
				else throw new InputDataException("Zone météo inconnue");
			}

			return ltRet;
		}

		// Calcul de M_CAlt
		public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
		{
			// The 400 m to 800 m class gives 0.1 to every category, while above 800 m the category
			// matters: 0.3 for CE1, 0.2 otherwise.
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
				return 0;
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
				return 0.1;
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
					return 0.3;
				else
					return 0.2;
			}
			else
				throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
		}

		/// <summary>
		/// Calcul de MCGes
		/// </summary>
		/// <param name="aRT_Data_Groupe"></param>
		public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
		{
			double ltTemp_1 = 0;
			double ltTemp_2 = 0;
			double ltRepMCGes = 0;

			// Wood energy wins over any network data and fixes the result at 0.3.
			if (aRT_Data_Groupe.Bois_Energie == Extensions.RT_Oui_Non.Oui)
				ltRepMCGes = 0.3;
			else
			{
				// Si présence reseaux chaleur ou Récupération de chaleur Alors base société maître d'ouvrage ou exploitation
				if ((aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur) && (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid))
				{
					// Steps by CO2 content: 0.3 up to 50, 0.2 up to 100, 0.1 up to 150, else 0.
					// The lower band owns each boundary, so exactly 100 gives 0.2. A NaN content
					// matches nothing and leaves 0.
					if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
						ltTemp_1 = 0.3;
					else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100))
						ltTemp_1 = 0.2;
					else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150))
						ltTemp_1 = 0.1;
					else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
						ltTemp_1 = 0;

					if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
						ltTemp_2 = 0.3;
					else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100))
						ltTemp_2 = 0.2;
					else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150))
						ltTemp_2 = 0.1;
					else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
						ltTemp_2 = 0;

					// Both networks: the steps are averaged, so heat content 40 (0.3) with cold
					// content 160 (0) gives 0.15.
					ltRepMCGes = (ltTemp_1 + ltTemp_2) / 2.0;
				}
				else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
				{

					// Only the heat network is connected, so its step becomes the result directly.
					if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
						ltRepMCGes = 0.3;
					else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100))
						ltRepMCGes = 0.2;
					else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150))
						ltRepMCGes = 0.1;
					else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
						ltRepMCGes = 0;

				}
				else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
				{

					if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
						ltRepMCGes = 0.3;
					else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100))
						ltRepMCGes = 0.2;
					else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150))
						ltRepMCGes = 0.1;
					else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
						ltRepMCGes = 0;
				}
				else
					ltRepMCGes = 0;
			}
			// Without wood energy or a network connection, this returns 0.
			return ltRepMCGes;
		}
		
		//Calcul du M_CSurf
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The Cep surface modulation is always zero here.
            return 0;
        }
        /// <summary>
        /// Calcul du coefficient multiplicatif de surface
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.1;
        }       
        //Calcul du Q4PaSurf
        public override double Q4PaSurf_Defaut()
        {
            // A fixed default of 3.0 whatever the building.
            return 3.0;
        }
	}
}
