/*
 * Supplies the fixed coefficients for this industrial typology: lighting factors and reference
 * values per room type, plus the Bbio and Cep limit modulations chosen by CE1/CE2 category,
 * weather zone and altitude class. The constructor fills the inherited m_C1 and m_EIref tables
 * under the names of the E_Locaux_Industrie_3_8 values. getC1 and getEiref read those tables back
 * through the input's Locaux_Industrie_3_8 field, so only the six room types registered here
 * resolve. The other methods hold no state and return constants or table values. Unknown zones and
 * altitude classes raise InputDataException, and so do categories other than CE1 and CE2 in the
 * Bbio and MCtype bases.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
	/// <summary>
	/// Tertiaire : Industrie, 3x8h, conduite en continu
	/// </summary>
	internal class Typologie_Industrie_3_8h_7j_7 : Typologie_Tertiaire
	{

		public Typologie_Industrie_3_8h_7j_7()
		{
			#region Initialisations

           //Eclairage ==================================================================


			E_Locaux_Industrie_3_8 E = E_Locaux_Industrie_3_8.Bureau;
			// Each C1 array holds five factors, one for each lighting-management mode value from 0
			// to 4, and getC1 indexes them directly, so index 0 is the 1.0 reference and every
			// mode value must fall inside the array.
			m_C1[E.ToString()] = new double[] { 1.0,0.90,0.85,0.8,0.7};
			m_EIref[E.ToString()] = 500.0;
	
			E = E_Locaux_Industrie_3_8.Circulation_Accueil;
			m_C1[E.ToString()] = new double[] { 1.0, 0.80, 0.75, 0.70,0.60 };
			m_EIref[E.ToString()] = 100.0;

			E = E_Locaux_Industrie_3_8.Production;
			// Production keeps 1.0 at every index, so the management mode never lowers its C1.
			m_C1[E.ToString()] = new double[] { 1.0, 1, 1, 1,1 };
			m_EIref[E.ToString()] = 300.0;

			E = E_Locaux_Industrie_3_8.Douches_Collectives;
			m_C1[E.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.60,0.50 };
			m_EIref[E.ToString()] = 200.0;

			E = E_Locaux_Industrie_3_8.Service;
			// The service-room factors drop far lower than the other room types, down to 0.02 at
			// the last mode.
			m_C1[E.ToString()] = new double[] { 1.0, 0.06, 0.05, 0.04, 0.02 };
			m_EIref[E.ToString()] = 200.0;

			E = E_Locaux_Industrie_3_8.Sanitaires_Vestaires;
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
			// The room's enum name selects its array and the management mode, cast to int, selects
			// the entry: a Bureau room whose mode has value 2 gets 0.85. A mode value outside 0 to
			// 4 throws IndexOutOfRangeException.
			return ((double[])m_C1[aRTLocal.Locaux_Industrie_3_8.ToString()])[(int)aRTLocal.Gest_Ecl];
		}
		/// <summary>
		/// Calcul du EIref, il s'agit d'une valeur non majorée par le CAi
		/// </summary>
		public override double getEiref(RT_Data_Eclairage aRTLocal)
		{
			// Returns the value stored by the constructor unchanged, for example 300.0 for
			// Production; no CAi adjustment is applied here.
			return (double)m_EIref[aRTLocal.Locaux_Industrie_3_8.ToString()];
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
            // Base Bbio limit is 250 for CE1 and 320 for CE2; an unset or other category is
            // rejected instead of given a default.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 250;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 320;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }
		// Calcul de M_BGeo
		public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
		{
			double ltRet= 0;

			// Only CE1 has its own column, so every other category value, even one
			// GetBbio_MaxMoyen would reject, uses the second table. Zone codes are matched by
			// exact, case-sensitive string equality, so "h1a" or "H1A " throws.
			if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
			{
				if      (aZoneMeteo == "H1A") ltRet = 1.0 ;
				else if (aZoneMeteo == "H1B") ltRet = 1.1 ;
				else if (aZoneMeteo == "H1C") ltRet = 1.1 ;
				else if (aZoneMeteo == "H2A") ltRet = 1.0 ;
				else if (aZoneMeteo == "H2B") ltRet = 1.0 ;
				else if (aZoneMeteo == "H2C") ltRet = 0.9 ;
				else if (aZoneMeteo == "H2D") ltRet = 0.9 ;
				else if (aZoneMeteo == "H3" ) ltRet = 0.8 ;
				else throw new InputDataException("Zone météo inconnue");		
			}
			else
			{
				// In this column only H1B, H1C and H2D reach 1.1, and every other listed zone
				// stays at 1.0.
				if      (aZoneMeteo == "H1A") ltRet = 1.0 ;
				else if (aZoneMeteo == "H1B") ltRet = 1.1 ;
				else if (aZoneMeteo == "H1C") ltRet = 1.1 ;
				else if (aZoneMeteo == "H2A") ltRet = 1.0 ;
				else if (aZoneMeteo == "H2B") ltRet = 1.0 ;
				else if (aZoneMeteo == "H2C") ltRet = 1.0 ;
				else if (aZoneMeteo == "H2D") ltRet = 1.1 ;
				else if (aZoneMeteo == "H3" ) ltRet = 1.0 ;
			    else throw new InputDataException("Zone météo inconnue");
			}
					
			// The initial 0 never reaches this return, because each path either assigns a zone
			// value or throws.
			return ltRet;
			
		}
		
		// Calcul de M_BAlt
		public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
		{
			// Altitude adds nothing up to 400 m. Between 400 m and 800 m only CE1 gets 0.1, and
			// above 800 m CE1 gets 0.3 against 0.1 for other categories.
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
				return 0;
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
			{
				if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
					return 0.1;
				else
					return 0;
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
					return 0.3;
				else
					return 0.1;
			}
			else
				throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
		}

		//Calcul du M_BSurf
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The Bbio surface modulation is zero for this typology whatever the arguments.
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
			// MCtype is 7 for CE1 and 8 for CE2, and any other category is rejected.
			if (aE_Categorie_Ce1_Ce2==E_Categorie_Ce1_Ce2.CE1)
				return 7;
			else if (aE_Categorie_Ce1_Ce2==E_Categorie_Ce1_Ce2.CE2)
				return 8;
			else
				throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
		}

		// Calcul de M_CGeo
		public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
		{
			double ltRet = 0;

			// Same layout as GetM_BGeo, but with different values: H1B gives 1.2 for CE1 here,
			// against 1.1 in the Bbio table.
			if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
			{
				if (aZoneMeteo == "H1A") ltRet = 1.1;
				else if (aZoneMeteo == "H1B") ltRet = 1.2;
				else if (aZoneMeteo == "H1C") ltRet = 1.1;
				else if (aZoneMeteo == "H2A") ltRet = 1.1;
				else if (aZoneMeteo == "H2B") ltRet = 1.0;
				else if (aZoneMeteo == "H2C") ltRet = 1.0;
				else if (aZoneMeteo == "H2D") ltRet = 1.0;
				else if (aZoneMeteo == "H3") ltRet = 0.9;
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
				else if (aZoneMeteo == "H2D") ltRet = 1.1;
				else if (aZoneMeteo == "H3") ltRet = 1.0;
				else throw new InputDataException("Zone météo inconnue");
			}

			return ltRet;
		}

		// Calcul de M_CAlt
		public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
		{
			// Unlike GetM_BAlt, the 400 m to 800 m class gives 0.1 to every category; above 800 m
			// CE1 gets 0.3 and others 0.2.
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

			// Wood energy takes precedence: it gives 0.3 even when network connections and CO2
			// contents are also set.
			if (aRT_Data_Groupe.Bois_Energie == Extensions.RT_Oui_Non.Oui)
				ltRepMCGes = 0.3;
			else
			{
				// Si présence reseaux chaleur ou Récupération de chaleur Alors base société maître d'ouvrage ou exploitation
				if ((aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur) && (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid))
				{
					// Each CO2 content maps to a step: 0.3 up to 50, 0.2 up to 100, 0.1 up to 150,
					// 0 above. The lower band owns each boundary because its test runs first, so
					// exactly 50 gives 0.3 and exactly 150 gives 0.1. A NaN content matches no
					// branch and keeps 0.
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

					// With both networks connected the two steps are averaged: heat content 80
					// gives 0.2, cold content 120 gives 0.1, result 0.15.
					ltRepMCGes = (ltTemp_1 + ltTemp_2) / 2.0;
				}
				else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
				{

					// With only the heat network connected, its step is used whole, without
					// halving.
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
			// Without wood energy or any network connection, the result is 0.
			return ltRepMCGes;
		}
		
		//Calcul du M_CSurf
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The Cep surface modulation is zero for this typology whatever the arguments.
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
            // A fixed default of 3.0, independent of any building data.
            return 3.0;
        }
	}
}
