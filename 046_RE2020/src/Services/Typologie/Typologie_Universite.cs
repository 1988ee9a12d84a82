/*
 * Supplies the constant tables and coefficients for the university building type by overriding
 * Typologie_Tertiaire. The constructor fills m_C1 and m_EIref once, keyed by room-type name, and
 * getC1 and getEiref later read them back using the room type and lighting-management index held
 * on an RT_Data_Eclairage. The other overrides are stateless lookups: chains of branches over
 * climate zone string, altitude class or external-constraint category that return a fixed number
 * or throw InputDataException on an unrecognised input. Several terms return 0 no matter what is
 * passed in.
 */
using System;

namespace RE2020.Services.Typologie
{
	/// <summary>
	/// Holds no state of its own beyond the two tables inherited from Typologie_Tertiaire, so one
	/// instance can answer any number of calls in any order once constructed.
	/// </summary>
	internal class Typologie_Universite : Typologie_Tertiaire
	{
		/// <summary>
		/// Constructeur
		/// </summary>
		public Typologie_Universite()
		{
			// Each registered room type gets a five-entry C1 row and one EIref value, both stored
			// under the enum member's ToString() name, which is the same key getC1 and getEiref
			// build. Only the nine room types set here have entries. In every row, entry 0 is 1
			// and the later entries decrease.
			E_Locaux_Universite _Locaux = E_Locaux_Universite.Bureau_Standard;

			m_C1[_Locaux.ToString()] = new double[] { 1, 0.90, 0.85, 0.8, 0.70 };
			m_EIref[_Locaux.ToString()] = (double)500;

			_Locaux = E_Locaux_Universite.Acces_Hall_Circulation;
			m_C1[_Locaux.ToString()] = new double[] { 1, 0.60, 0.55, 0.50, 0.40 };
			m_EIref[_Locaux.ToString()] = (double)100;

			_Locaux = E_Locaux_Universite.Salle_De_Classe;
			m_C1[_Locaux.ToString()] = new double[] { 1, 0.95, 0.90, 0.85, 0.75 };
			m_EIref[_Locaux.ToString()] = (double)300;

			_Locaux = E_Locaux_Universite.Centre_Documentation;
			m_C1[_Locaux.ToString()] = new double[] { 1, 0.80, 0.75, 0.70, 0.60 };
			m_EIref[_Locaux.ToString()] = (double)500;

			_Locaux = E_Locaux_Universite.Amphi_Conference_Amphitheatre;
			m_C1[_Locaux.ToString()] = new double[] { 1, 0.80, 0.75, 0.70, 0.60 };
			m_EIref[_Locaux.ToString()] = (double)300;

			_Locaux = E_Locaux_Universite.Salle_Enseignement_Informatique;
			m_C1[_Locaux.ToString()] = new double[] { 1, 0.95, 0.90, 0.85, 0.75 };
			m_EIref[_Locaux.ToString()] = (double)300;

			_Locaux = E_Locaux_Universite.Salle_De_Reunion;
			m_C1[_Locaux.ToString()] = new double[] { 1, 0.80, 0.75, 0.70, 0.60 };
			m_EIref[_Locaux.ToString()] = (double)300;

			_Locaux = E_Locaux_Universite.Sanitaires_Collectifs;
			m_C1[_Locaux.ToString()] = new double[] { 1, 0.70, 0.65, 0.6, 0.50 };
			m_EIref[_Locaux.ToString()] = (double)200;

			_Locaux = E_Locaux_Universite.Service;
			m_C1[_Locaux.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
			m_EIref[_Locaux.ToString()] = (double)200;
		}

		/// <summary>
		/// Builds a new three-element array on each call, so a caller that changes the returned
		/// values does not affect later calls.
		/// </summary>
		public override double[] GetM_Bilan() { return new double[] { 0.9, 0.8, 0.8 }; }

		/// <summary>
		/// Returns 20 whatever group data is passed in.
		/// </summary>
		public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe) { return 20; }
		
		/// <summary>
		/// Ignores aDelta_Trav and always answers false for this building type.
		/// </summary>
		public override bool getDelta_trav_surv(bool aDelta_Trav) { return false; }
		
		/// <summary>
		/// Finds the row by room-type name, then indexes it by the integer value of Gest_Ecl, which
		/// must lie between 0 and 4. For example, Salle_De_Classe with Gest_Ecl cast to 2 returns
		/// 0.90.
		/// </summary>
		public override double getC1(RT_Data_Eclairage aRTLocal) { return ((double[])m_C1[aRTLocal.Locaux_Universite.ToString()])[(int)aRTLocal.Gest_Ecl]; }
		
		/// <summary>
		/// Uses the same room-type name key as getC1, so it only resolves room types registered in
		/// the constructor.
		/// </summary>
		public override double getEiref(RT_Data_Eclairage aRTLocal) { return (double)m_EIref[aRTLocal.Locaux_Universite.ToString()]; }
		
		/// <summary>
		/// Both counts are constants for this type; a shower-to-bath ratio of 0 differs from the
		/// 0.9 used for changing rooms.
		/// </summary>
		public override double Get_Nb_Bouchon() { return 3; }
		
		public override double Get_Rat_Douche_Bain() { return 0; }
		
		/// <summary>
		/// The ceiling does not depend on aRT_Usage; any usage gets 122.
		/// </summary>
		public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
		{
			return 122;
		}
		
		/// <summary>
		/// Picks a row by altitude class, then matches the zone string exactly and
		/// case-sensitively. For example, "H2A" below 400 m gives -0.05, which lowers the term. Any
		/// other zone string, or an altitude class outside the three listed, throws
		/// InputDataException.
		/// </summary>
		public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
		{
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
			{
				if (aZoneMeteo == "H1A") { return 0.10; }
				else if (aZoneMeteo == "H1B") { return 0.20; }
				else if (aZoneMeteo == "H1C") { return 0.20; }
				else if (aZoneMeteo == "H2A") { return -0.05; }
				else if (aZoneMeteo == "H2B") { return 0; }
				else if (aZoneMeteo == "H2C") { return 0; }
				else if (aZoneMeteo == "H2D") { return 0.20; }
				else if (aZoneMeteo == "H3") { return 0.20; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
			{
				if (aZoneMeteo == "H1A") { return 0.30; }
				else if (aZoneMeteo == "H1B") { return 0.35; }
				else if (aZoneMeteo == "H1C") { return 0.35; }
				else if (aZoneMeteo == "H2A") { return 0.10; }
				else if (aZoneMeteo == "H2B") { return 0.20; }
				else if (aZoneMeteo == "H2C") { return 0.05; }
				else if (aZoneMeteo == "H2D") { return 0.25; }
				else if (aZoneMeteo == "H3") { return 0.15; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				if (aZoneMeteo == "H1A") { return 0.5; }
				else if (aZoneMeteo == "H1B") { return 0.60; }
				else if (aZoneMeteo == "H1C") { return 0.50; }
				else if (aZoneMeteo == "H2A") { return 0.30; }
				else if (aZoneMeteo == "H2B") { return 0.40; }
				else if (aZoneMeteo == "H2C") { return 0.20; }
				else if (aZoneMeteo == "H2D") { return 0.25; }
				else if (aZoneMeteo == "H3") { return 0.15; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else { throw new InputDataException("Classe d'altitude inconnue"); }
		}
		
		/// <summary>
		/// Like GetM_BSurf_moy, GetM_BSurf_tot and GetM_BHsp below, this returns 0 whatever its
		/// inputs are.
		/// </summary>
		public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
		{
			return 0;
		}
		
		public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
		{
			return 0;
		}
		
		public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
		{
			return 0;
		}
		
		public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
		{
			// Only category 3 varies by zone; categories 1 and 2 get 0 without checking the zone,
			// so an unknown zone throws only in category 3. Exp_BR_Groupe is never read.
			if (Categorie_CE == E_Categorie_CE.Categorie_3)
			{
				if (aZoneMeteo == "H1A") { return 0.10; }
				else if (aZoneMeteo == "H1B") { return 0.050; }
				else if (aZoneMeteo == "H1C") { return 0.10; }
				else if (aZoneMeteo == "H2A") { return 0.10; }
				else if (aZoneMeteo == "H2B") { return 0.15; }
				else if (aZoneMeteo == "H2C") { return 0.20; }
				else if (aZoneMeteo == "H2D") { return 0.10; }
				else if (aZoneMeteo == "H3") { return 0.15; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else
			{
				return 0;
			}
		}
		
		public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
		{
			return 0;
		}
		
		/// <summary>
		/// Only the category 1 versus non-category 1 split matters. Above 800 m, category 1 gets
		/// 0.50 and any other category gets 0.10.
		/// </summary>
		public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
		{
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
			{
				return 0;
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
			{
				if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 0.30; }
				else { return 0; }
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 0.50; }
				else { return 0.10; }
			}
			else { throw new InputDataException("L'altitude rentrée n'est pas reconnue."); }
		}
		
		public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
		{
			// Category 1 gets 900 unless the zone is air-conditioned and in H3 or H2D, which gets
			// 2200. aSmoy_logement, aRT_Usage and Is_Surelevation_Clim are not read.
			if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non) ||
				(categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D"))
			{
				return 900;
			}
			else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui &&
				(aZoneMeteo == "H3" || aZoneMeteo == "H2D"))
			{
				return 2200;
			}
			else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
			{
				return 2400;
			}
			else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
			{
				// Positive infinity means no upper bound, so any finite value compared with it
				// using <= passes.
				return Double.PositiveInfinity;
			}
			else
			{
				throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
			}
		}
		
		public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
		{
			return 112;
		}
		
		public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
		{
			return 102;
		}
		
		public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
		{
			// Categories 2 and 3 share the same factor, 1.6.
			if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
			{
				return 1.3;
			}
			else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
			{
				return 1.6;
			}
			else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
			{
				return 1.6;
			}
			else
			{
				throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
			}
		}
		
		/// <summary>
		/// Has the same layout as GetM_BGeo but with its own values. For example, "H3" gives 0.15
		/// from 0 to 400 m and 0 above 800 m. date_depot_PC and aRT_Usage are ignored.
		/// </summary>
		public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
		{
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
			{
				if (aZoneMeteo == "H1A") { return 0.05; }
				else if (aZoneMeteo == "H1B") { return 0.10; }
				else if (aZoneMeteo == "H1C") { return 0.10; }
				else if (aZoneMeteo == "H2A") { return -0.05; }
				else if (aZoneMeteo == "H2B") { return 0; }
				else if (aZoneMeteo == "H2C") { return 0; }
				else if (aZoneMeteo == "H2D") { return 0.20; }
				else if (aZoneMeteo == "H3") { return 0.15; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
			{
				if (aZoneMeteo == "H1A") { return 0.10; }
				else if (aZoneMeteo == "H1B") { return 0.15; }
				else if (aZoneMeteo == "H1C") { return 0.15; }
				else if (aZoneMeteo == "H2A") { return 0.00; }
				else if (aZoneMeteo == "H2B") { return 0.05; }
				else if (aZoneMeteo == "H2C") { return 0; }
				else if (aZoneMeteo == "H2D") { return 0.10; }
				else if (aZoneMeteo == "H3") { return 0.05; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				if (aZoneMeteo == "H1A") { return 0.20; }
				else if (aZoneMeteo == "H1B") { return 0.20; }
				else if (aZoneMeteo == "H1C") { return 0.20; }
				else if (aZoneMeteo == "H2A") { return 0.10; }
				else if (aZoneMeteo == "H2B") { return 0.10; }
				else if (aZoneMeteo == "H2C") { return 0.10; }
				else if (aZoneMeteo == "H2D") { return 0.10; }
				else if (aZoneMeteo == "H3") { return 0; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else { throw new InputDataException("Classe d'altitude inconnue"); }
		}
		
		/// <summary>
		/// Every recognised altitude class yields 0, but an unrecognised one still throws.
		/// </summary>
		public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
		{
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
			{
				return 0;
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
			{
				return 0;
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				return 0;
			}
			else { throw new InputDataException("L'altitude rentrée n'est pas reconnue."); }
		}
		
		public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
		{
			return 0;
		}
		
		public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
		{
			return 0;
		}
		
		public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
		{
			return 0;
		}
		
		public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
		{
			// Only category 3 in H2D or H3 gets 0.05. No zone string is validated here.
			if (aE_Categorie_CE == E_Categorie_CE.Categorie_3)
			{
				if (aZoneMeteo == "H2D" || aZoneMeteo == "H3")
				{
					return 0.05;
				}
				else
				{
					return 0;
				}
			}
			else
			{
				return 0;
			}
		}
		
		public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
		{
			return 0;
		}
		
		public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
		{
			double _Mcgechaud1 = 0;
			double _Mcgechaud2 = 0;
			double _mCges = 0;

			// When wood energy is set to Oui, the network checks are skipped and a flat 0.15 is
			// returned.
			if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
			{
				_mCges = 0.15;
			}
			else
			{
				// The CO2 contents are multiplied by 1000 before being compared with the 50, 100
				// and 150 thresholds. Both are read even when the group is not connected to the
				// matching network.
				double _chaud1 = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
				double _chaud2 = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;
				if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
				{
					// Branches are tested in order, so a value that sits exactly on a boundary
					// takes the higher step: 50 gives 0.15, 100 gives 0.10 and 150 gives 0.05. A
					// NaN content matches no branch and leaves the step at 0.
					if (_chaud1 <= 50)
					{
						_Mcgechaud1 = 0.15;
					}
					else if (50 <= _chaud1 && _chaud1 <= 100)
					{
						_Mcgechaud1 = 0.10;
					}
					else if (100 <= _chaud1 && _chaud1 <= 150)
					{
						_Mcgechaud1 = 0.05;
					}
					else if (150 <= _chaud1)
					{
						_Mcgechaud1 = 0;
					}

					if (_chaud2 <= 50)
					{
						_Mcgechaud2 = 0.15;
					}
					else if (50 <= _chaud2 && _chaud2 <= 100)
					{
						_Mcgechaud2 = 0.10;
					}
					else if (100 <= _chaud2 && _chaud2 <= 150)
					{
						_Mcgechaud2 = 0.05;
					}
					else if (150 <= _chaud2)
					{
						_Mcgechaud2 = 0;
					}

					// With both networks connected, the two steps are averaged. For example, heat
					// 0.08 scales to 80 and gives 0.10, cold 0.2 scales to 200 and gives 0, so the
					// result is 0.05.
					_mCges = (_Mcgechaud1 + _Mcgechaud2) / 2;
				}
				else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
				{
					if (_chaud1 <= 50)
					{
						_mCges = 0.15;
					}
					else if (50 <= _chaud1 && _chaud1 <= 100)
					{
						_mCges = 0.10;
					}
					else if (100 <= _chaud1 && _chaud1 <= 150)
					{
						_mCges = 0.05;
					}
					else if (150 <= _chaud1)
					{
						_mCges = 0;
					}
				}
				else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
				{
					if (_chaud2 <= 50)
					{
						_mCges = 0.15;
					}
					else if (50 <= _chaud2 && _chaud2 <= 100)
					{
						_mCges = 0.10;
					}
					else if (100 <= _chaud2 && _chaud2 <= 150)
					{
						_mCges = 0.05;
					}
					else if (150 <= _chaud2)
					{
						_mCges = 0;
					}
				}
				else
				{
					// With neither network connected, the result is 0.
					_mCges = 0;
				}
			}

			return _mCges;
		}
		
		/// <summary>
		/// Returns 0 for this type regardless of aMCtype, surface, dwelling count or category.
		/// </summary>
		public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
		{
			return 0;
		}

		public override double Get_Coefficient_Multiplicatif_SHONRT()
		{
			// Constant multiplier of 1.2 for this type.
			return 1.2;
		}
	}
}
