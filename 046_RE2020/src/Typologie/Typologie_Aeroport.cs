using RE2020.Entree.Bat;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using E_Categorie_CE = RE2020.Entree.Bat.E_Categorie_CE;

namespace RE2020.Typologie
{
	/// <summary>
	/// Definition de la classe Typologie_Aeroport
	/// </summary>
	internal class Typologie_Aeroport : Typologie_Tertiaire
	{
		/// <summary>
		///  Constructeur
		/// </summary>
		public Typologie_Aeroport()
		{
			// Each terminal local gets five C1 factors and one EIref value, keyed by the enum
			// member's name. getC1 and getEiref look up with the same ToString, so a local with no
			// entry here fails at lookup.
			E_Locaux_Transport_Aerogare l = E_Locaux_Transport_Aerogare.Hall;
			// The five C1 entries are picked by (int)Gest_Ecl, so that value must lie in 0 to 4;
			// e.g. Hall with index 2 gives 0.85.
			m_C1[l.ToString()] = new double[5] { 1.0, 0.9, 0.85, 0.8, 0.7 };
			// EIref depends only on the local, never on Gest_Ecl.
			m_EIref[l.ToString()] = (double)500;

			l = E_Locaux_Transport_Aerogare.Local_technique;
			m_C1[l.ToString()] = new double[5] { 1.0, 0.7, 0.65, 0.6, 0.5 };
			m_EIref[l.ToString()] = (double)200;

			l = E_Locaux_Transport_Aerogare.Satellite;
			// C1 is 1.0 for this local whatever the lighting management mode.
			m_C1[l.ToString()] = new double[5] { 1.0, 1.0, 1.0, 1.0, 1.0 };
			m_EIref[l.ToString()] = (double)200;

			l = E_Locaux_Transport_Aerogare.Circulation;
			m_C1[l.ToString()] = new double[5] { 1.0, 1.0, 1.0, 1.0, 1.0 };
			m_EIref[l.ToString()] = (double)300;

			l = E_Locaux_Transport_Aerogare.Niveau_accueil;
			m_C1[l.ToString()] = new double[5] { 1.0, 1.0, 1.0, 1.0, 1.0 };
			m_EIref[l.ToString()] = (double)500;

			l = E_Locaux_Transport_Aerogare.Tapis_Bagages;
			// Here index 0 or 1 gives 1.0, while index 4 gives 0.60.
			m_C1[l.ToString()] = new double[5] { 1.0, 1.0, 0.75, 0.70, 0.60 };
			m_EIref[l.ToString()] = (double)150;
		}

		/// <summary>
		/// Détermine si le calcul des ombrages est nécessaire
		/// </summary>
		/// <param name="aDelta_Trav">Calcul par rapport à la norme</param>
		/// <returns>Booleen</returns>
		public override bool getDelta_trav_surv(bool aDelta_Trav)
		{
			// Returns true whatever aDelta_Trav is.
			return true;
		}

		/// <summary>
		/// Calcul de C1
		/// </summary>
		/// <param name="aRTLocal">Objet RT_Data_Eclairage</param>
		/// <returns>C1</returns>
		public override double getC1(RT_Data_Eclairage aRTLocal)
		{
			// A Gest_Ecl whose integer value is above 4 throws IndexOutOfRangeException, since no
			// clamping is done.
			return ((double[])m_C1[aRTLocal.Locaux_Transport_Aerogare.ToString()])[(int)aRTLocal.Gest_Ecl];
		}

		/// <summary>
		/// Calcul de Eiref
		/// </summary>
		/// <param name="aRTLocal">Objet RT_Data_Eclairage</param>
		/// <returns>Eiref</returns>
		public override double getEiref(RT_Data_Eclairage aRTLocal)
		{
			return (double)m_EIref[aRTLocal.Locaux_Transport_Aerogare.ToString()];
		}

		/// <summary>
		/// Retourne le nombre de bouchon
		/// </summary>
		/// <returns>Nb bouchons</returns>
		public override double Get_Nb_Bouchon()
		{
			// Constant for this usage.
			return 2;
		}

		/// <summary>
		/// Calcul de BbioMaxMoyen selon l'usage
		/// </summary>
		/// <returns>BbioMaxMoyen</returns>
		public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
		{
			// Constant for this usage; aRT_Usage is ignored.
			return 63;
		}

		/// <summary>
		/// Calcul de Mgeo en fonction de la zone météo, de l'altitude et l'usage
		/// <param name="aZoneMeteo">Zone météo</param>
		/// <param name="aE_Classe_Altitude">Classe Altitude</param>
		/// <param name="aRT_Usage">Usage</param>
		/// <returns></returns>
		public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
		{
			// Si la zone climatique est de niveau 0
			if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Sans_Objet)
			{
				// Si la zone est H3 alors Mgeo est égal à -0.1
				if (aZoneMeteo == "H3") return -0.1;

				// Si la zone est H2B alors Mgeo est égal à Mgeo est égal à 0;
				if (aZoneMeteo == "H2B") return 0;

				// Si la zone est H2A alors Mgeo est égal à Mgeo est égal à -0.1;
				if (aZoneMeteo == "H2A") return -0.1;

				// Si la zone est H2C alors Mgeo est égal à Mgeo est égal à -0.1;
				if (aZoneMeteo == "H2C") return -0.1;

				// Si la zone est H1B alors Mgeo est égal à 0.2;
				if (aZoneMeteo == "H1B") return 0.2;

				// Si la zone est H1C alors Mgeo est égal à 0.15;
				if (aZoneMeteo == "H1C") return 0.15;

				// Si la zone est H1A alors Mgeo est égal à 0.1;
				if (aZoneMeteo == "H1A") return 0.1;

				// Si la zone est H2D alors Mgeo est égal à 0;
				if (aZoneMeteo == "H2D") return 0;

				// Zone météo non reconnue
				throw new InputDataException("Zone météo inconnue");
			}

			// Si la classe d'altitude est égale à Classe_0_400_m
			if (aE_Classe_Altitude == E_Classe_Altitude.Classe_0_400_m)
			{
				// Si la zone est H3 alors Mgeo est égal à -0.05
				if (aZoneMeteo == "H3") return -0.05;

				// Si la zone est H2B alors Mgeo est égal à 0.3
				if (aZoneMeteo == "H2B") return 0.3;

				// Si la zone est H2A alors Mgeo est égal à 0.2
				if (aZoneMeteo == "H2A") return 0.2;

				// Si la zone est H2C alors Mgeo est égal à 0.1
				if (aZoneMeteo == "H2C") return 0.1;

				// Si la zone est H1B alors Mgeo est égal à 0.5
				if (aZoneMeteo == "H1B") return 0.5;

				// Si la zone est H1C alors Mgeo est égal à 0.45
				if (aZoneMeteo == "H1C") return 0.45;

				// Si la zone est H1A alors Mgeo est égal à 0.4
				if (aZoneMeteo == "H1A") return 0.4;

				// Si la zone est H2D alors Mgeo est égal à 0.2
				if (aZoneMeteo == "H2D") return 0.2;

				// Zone météo non reconnue
				throw new InputDataException("Zone météo inconnue");
			}

			// Si la classe d'altitude est égale à Classe_400_800_m
			if (aE_Classe_Altitude == E_Classe_Altitude.Classe_400_800_m)
			{
				// Si la zone est H3 alors Mgeo est égal à 0.15
				if (aZoneMeteo == "H3") return 0.15;

				// Si la zone est H2B alors Mgeo est égal à 0.65
				if (aZoneMeteo == "H2B") return 0.65;

				// Si la zone est H2A alors Mgeo est égal à 0.6
				if (aZoneMeteo == "H2A") return 0.6;

				// Si la zone est H2C alors Mgeo est égal à 0.4
				if (aZoneMeteo == "H2C") return 0.4;

				// Si la zone est H1B alors Mgeo est égal à 0.85
				if (aZoneMeteo == "H1B") return 0.85;

				// Si la zone est H1C alors Mgeo est égal à 0.75
				if (aZoneMeteo == "H1C") return 0.75;

				// Si la zone est H1A alors Mgeo est égal à 0.8
				if (aZoneMeteo == "H1A") return 0.8;

				// Si la zone est H2D alors Mgeo est égal à 0.4
				if (aZoneMeteo == "H2D") return 0.4;

				// Zone météo non reconnue
				throw new InputDataException("Zone météo inconnue");
			}

			// Classe d'altitude non reconnue
			throw new InputDataException("Classe d'altitude inconnue");
		}

		/// <summary>
		/// Calcul de Malt
		/// </summary>
		/// <param name="aE_Classe_Altitude">Classe Altitude</param>
		/// <param name="aE_Categorie_Ce">Catégorie CE</param>
		/// <returns>Malt</returns>
		public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
		{
			//Si Classe_Altitude_Sans_Objet retourne 0 
			if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Sans_Objet) return 0;

			// Si la classe d'altitude est égale à Classe_0_400_m
			else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_0_400_m)
			{
				// Si la catégorie CE est égale à Categorie_CE1 retourne 0.2
				if (aE_Categorie_Ce == E_Categorie_CE.Categorie_CE1) return 0.2;
				// Retourne 0;
				return 0;
			}

			// Si la classe d'altitude est égale à Classe_400_800_m
			else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_400_800_m)
			{
				// Si la catégorie CE est égale à Categorie_CE1 retourne 0.4
				if (aE_Categorie_Ce == E_Categorie_CE.Categorie_CE1) return 0.4;

				// Retourne 0.1
				return 0.1;
			}

			// Classe d'altitude non reconnue
			else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
		}

		/// <summary>
		/// Calcul de CepMaxMoyen en fonction de l'usage
		/// </summary>
		/// <param name="aRT_Usage">Usage</param>
		/// <returns>Cep_max_moyen</returns>
		public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
		{
			// Constant for this usage; aRT_Usage is ignored.
			return 75;
		}


		/// <summary>
		/// Calcul de Mctype en fonction de la catégorie CE selon l'usage
		/// </summary>
		/// <param name="aE_Categorie_Ce">Catégorie CE</param>
		/// <returns>M_CType</returns>
		public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
		{
			// Si la catégorie CE est égale à Categorie_CE1 retourne 4
			if (aE_Categorie_Ce == E_Categorie_CE.Categorie_CE1) return 4;

			// Si la catégorie CE est égale à Categorie_CE2 retourne 5.8
			else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_CE2) return 5.8;

			// Catégorie CE non reconnue
			else throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");

		}

		/// <summary>
		/// Calcul de Mcgeo en fonction de la zone météo, de l'altitude et l'usage
		/// <param name="aZoneMeteo">Zone météo</param>
		/// <param name="aE_Classe_Altitude">Classe Altitude</param>
		/// <param name="aRT_Usage">Usage</param>
		/// <returns></returns>
		public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
		{
			// Si la zone climatique est de niveau 0
			if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Sans_Objet)
			{
				// Si la zone est H3 alors Mgeo est égal à -0.2
				if (aZoneMeteo == "H3") return -0.2;

				// Si la zone est H2B alors Mgeo est égal à Mgeo est égal à 0;
				if (aZoneMeteo == "H2B") return 0;

				// Si la zone est H2A alors Mgeo est égal à -0.05
				if (aZoneMeteo == "H2A") return -0.05;

				// Si la zone est H2C alors Mgeo est égal à -0.1;
				if (aZoneMeteo == "H2C") return -0.1;

				// Si la zone est H1B alors Mgeo est égal à 0.15;
				if (aZoneMeteo == "H1B") return 0.15;

				// Si la zone est H1C alors Mgeo est égal à 0.1;
				if (aZoneMeteo == "H1C") return 0.1;

				// Si la zone est H1A alors Mgeo est égal à 0.1;
				if (aZoneMeteo == "H1A") return 0.1;

				// Si la zone est H2D alors Mgeo est égal à -0.15;
				if (aZoneMeteo == "H2D") return -0.15;

				// Zone météo non reconnue
				throw new InputDataException("Zone météo inconnue");
			}

			// Si la classe d'altitude est égale à Classe_0_400_m
			if (aE_Classe_Altitude == E_Classe_Altitude.Classe_0_400_m)
			{
				// Si la zone est H3 alors Mgeo est égal à -0.1
				if (aZoneMeteo == "H3") return -0.1;

				// Si la zone est H2B alors Mgeo est égal à 0.3
				if (aZoneMeteo == "H2B") return 0.3;

				// Si la zone est H2A alors Mgeo est égal à 0.15
				if (aZoneMeteo == "H2A") return 0.15;

				// Si la zone est H2C alors Mgeo est égal à 0.05
				if (aZoneMeteo == "H2C") return 0.05;

				// Si la zone est H1B alors Mgeo est égal à 0.5
				if (aZoneMeteo == "H1B") return 0.5;

				// Si la zone est H1C alors Mgeo est égal à 0.4
				if (aZoneMeteo == "H1C") return 0.4;

				// Si la zone est H1A alors Mgeo est égal à 0.4
				if (aZoneMeteo == "H1A") return 0.4;

				// Si la zone est H2D alors Mgeo est égal à 0
				if (aZoneMeteo == "H2D") return 0;

				// Zone météo non reconnue
				throw new InputDataException("Zone météo inconnue");
			}

			// Si la classe d'altitude est égale à Classe_400_800_m
			if (aE_Classe_Altitude == E_Classe_Altitude.Classe_400_800_m)
			{
				// Si la zone est H3 alors Mgeo est égal à 0.15
				if (aZoneMeteo == "H3") return 0.15;

				// Si la zone est H2B alors Mgeo est égal à 0.6
				if (aZoneMeteo == "H2B") return 0.6;

				// Si la zone est H2A alors Mgeo est égal à 0.55
				if (aZoneMeteo == "H2A") return 0.55;

				// Si la zone est H2C alors Mgeo est égal à 0.35
				if (aZoneMeteo == "H2C") return 0.35;

				// Si la zone est H1B alors Mgeo est égal à 0.85
				if (aZoneMeteo == "H1B") return 0.85;

				// Si la zone est H1C alors Mgeo est égal à 0.75
				if (aZoneMeteo == "H1C") return 0.75;

				// Si la zone est H1A alors Mgeo est égal à 0.75
				if (aZoneMeteo == "H1A") return 0.75;

				// Si la zone est H2D alors Mgeo est égal à 0.25
				if (aZoneMeteo == "H2D") return 0.25;

				// Zone météo non reconnue
				throw new InputDataException("Zone météo inconnue");
			}

			// Classe d'altitude non reconnue
			throw new InputDataException("Classe d'altitude inconnue");
		}


		/// <summary>
		/// Calcul de Mcalt
		/// </summary>
		/// <param name="aE_Classe_Altitude">Classe Altitude</param>
		/// <param name="aE_Categorie_Ce">Catégorie CE</param>
		/// <returns>MCalt</returns>
		public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
		{
			//Si Classe_Altitude_Sans_Objet retourne 0 
			if (aE_Classe_Altitude == E_Classe_Altitude.Classe_Altitude_Sans_Objet) return 0;

			// Si la classe d'altitude est égale à Classe_0_400_m, retourne 0.1
			else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_0_400_m)
				return 0.1;

			// Si la classe d'altitude est égale à Classe_400_800_m
			else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_400_800_m)
			{
				// Si la catégorie CE est égale à Categorie_CE1 retourne 0.3
				if (aE_Categorie_Ce == E_Categorie_CE.Categorie_CE1) return 0.3;

				// Retourne 0.2
				return 0.2;
			}

			// Classe d'altitude non reconnue
			else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
		}

		/// <summary>
		/// Calcul de M_CGes
		/// </summary>
		/// <param name="aRT_Data_Groupe">Données du projet</param>
		/// <returns>M_CGes</returns>
		public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
		{
		   // declaration d'une variable de classe double lValInf50 déclarée à 0
			double lValInf50 = 0;

		   // declaration d'une variable de classe double lValSup50 déclarée à 0
			double lValSup50 = 0;

		   // declaration d'une variable de classe double retour déclarée à 0
			double retour = 0;

		   // Si le bois énergie est égal à Oui
			if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
				//Renseigné à 0.15 lorsque la part de bioénergie est supérieure à 50 % de la consommation de l’énergie principale.
				retour = 0.15;
			else
			{
				// convertion mix carbone reseau chaud
				double lMix_Carb_Res_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;

				// convertion mix carbone reseau froid
				double lMix_Carb_Res_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

				// Si il y a réseau chaud et réseau froid
				if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui &&
					aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
				{
				   //Moyenne des deux pondérations réseau froid et réseau chaud
				   if (lMix_Carb_Res_Ch <= 50) lValInf50 = 0.15;
					else if (50 <= lMix_Carb_Res_Ch && lMix_Carb_Res_Ch <= 100) lValInf50 = 0.1;
					else if (100 <= lMix_Carb_Res_Ch && lMix_Carb_Res_Ch <= 150) lValInf50 = 0.05;
					else if (150 <= lMix_Carb_Res_Ch) lValInf50 = 0;

					// Same bands as for the heat network above. The bounds overlap at 50, 100 and
					// 150 and the first test wins, so exactly 50 gives 0.15, 100 gives 0.1 and 150
					// gives 0.05. A NaN content matches no branch and keeps 0.
					if (lMix_Carb_Res_Fr <= 50) lValSup50 = 0.15;
					else if (50 <= lMix_Carb_Res_Fr && lMix_Carb_Res_Fr <= 100) lValSup50 = 0.1;
					else if (100 <= lMix_Carb_Res_Fr && lMix_Carb_Res_Fr <= 150) lValSup50 = 0.05;
					else if (150 <= lMix_Carb_Res_Fr) lValSup50 = 0;
					// Average of the two weights. For example, heat 0.04 (40 after ×1000, weight
					// 0.15) and cold 0.12 (120, weight 0.05) give 0.1.
					retour = (lValInf50 + lValSup50) / 2;
				}
				// Si il y a réseau chaud
				else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui)
				{
					// Heat network only; a content of 0.12 becomes 120 and gives 0.05.
					if (lMix_Carb_Res_Ch <= 50) retour = 0.15;
					else if (50 <= lMix_Carb_Res_Ch && lMix_Carb_Res_Ch <= 100) retour = 0.1;
					else if (100 <= lMix_Carb_Res_Ch && lMix_Carb_Res_Ch <= 150) retour = 0.05;
					else if (150 <= lMix_Carb_Res_Ch) retour = 0;
				}
				// Si il y a réseau froid
				else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
				{
					// Cold network only, with the same bands applied to the cold-network content.
					if (lMix_Carb_Res_Fr <= 50) retour = 0.15;
					else if (50 <= lMix_Carb_Res_Fr && lMix_Carb_Res_Fr <= 100) retour = 0.1;
					else if (100 <= lMix_Carb_Res_Fr && lMix_Carb_Res_Fr <= 150) retour = 0.05;
				   else if (150 <= lMix_Carb_Res_Fr) retour = 0;
				}
				// Il n'y a pas réseau chaud ni réseau froid
				else retour = 0;
			}
			// Bois_Energie Oui gives 0.15 before any network is looked at. With neither network
			// the result is 0.
			return retour;
		}

		/// <summary>
		/// Calcul de MCsurf selon l'usage
		/// </summary>
		/// <param name="aMCtype">aMCtype</param>
		/// <param name="aSREF_Zone">aSREF</param>
		/// <param name="aNbLogement">aNbLogement</param>
		/// <param name="aE_Categorie_Ce">Catégorie CE</param>
		/// <returns>MCsurf</returns>
		public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
		{
			// Always 0 for this usage, whatever the arguments.
			return 0;
		}

		/// <summary>
		/// Définit la norme DIN de la V102 en renseignant le coefficient à utiliser pour la surface de référence
		/// </summary>
		/// <returns>COEF</returns>
		public override double Get_Coefficient_Multiplicatif_SHONRT()
		{
           // Fixed 1.2 multiplier on the reference surface for this usage.
           double COEF = 1.2;
			return COEF;
		}

		/// <summary>
		/// Calcul de Q4PaSurf par défaut
		/// </summary>
		/// <returns>Q4Pa</returns>
		public override double Q4PaSurf_Defaut()
		{	
		   // Fixed default of 3.00 for this usage.
		   return 3.00;
		}
	}
}
