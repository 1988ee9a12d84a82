/*
 * Supplies the constant tables and coefficients for the changing-room building type by overriding
 * Typologie_Tertiaire. The constructor registers lighting C1 rows and EIref values for three room
 * types, which getC1 and getEiref read back by room-type name. The remaining overrides are
 * stateless branch tables over zone, altitude or category, plus an area-based linear formula in
 * GetM_CSurf. Unrecognised inputs raise InputDataException.
 */
using System;

namespace RE2020.Services.Typologie
{
	/// <summary>
	/// Structurally parallel to the university type, but with different values and some different
	/// rules.
	/// </summary>
	internal class Typologie_Vestiaires : Typologie_Tertiaire
	{
		/// <summary>
		/// Constructeur
		/// </summary>
		public Typologie_Vestiaires()
		{
			// Registers only three room types, each keyed by its enum member name.
			// Douches_Collectives and Sanitaires_Vestiaires share identical rows and EIref.
			E_Locaux_Vestiaires _Locaux = E_Locaux_Vestiaires.Douches_Collectives;

			m_C1[_Locaux.ToString()] = new double[] { 1, 0.70, 0.65, 0.60, 0.50 };
			m_EIref[_Locaux.ToString()] = (double)200;

			_Locaux = E_Locaux_Vestiaires.Sanitaires_Vestiaires;
			m_C1[_Locaux.ToString()] = new double[] { 1, 0.70, 0.65, 0.60, 0.50 };
			m_EIref[_Locaux.ToString()] = (double)200;
			
			_Locaux = E_Locaux_Vestiaires.Circulation_Accueil;
			m_C1[_Locaux.ToString()] = new double[] { 1, 0.80, 0.75, 0.70, 0.60 };
			m_EIref[_Locaux.ToString()] = (double)100;
		}

		/// <summary>
		/// Ignores its argument and always answers true, unlike the university type.
		/// </summary>
		public override bool getDelta_trav_surv(bool aDelta_Trav) { return true; }
		
		/// <summary>
		/// Looks up by the Locaux_Vestiaires name, so only the three room types set in the
		/// constructor resolve. For example, Circulation_Accueil with Gest_Ecl cast to 3 returns
		/// 0.70.
		/// </summary>
		public override double getC1(RT_Data_Eclairage aRTLocal) { return ((double[])m_C1[aRTLocal.Locaux_Vestiaires.ToString()])[(int)aRTLocal.Gest_Ecl]; }
		
		public override double getEiref(RT_Data_Eclairage aRTLocal) { return (double)m_EIref[aRTLocal.Locaux_Vestiaires.ToString()]; }
		
		public override double Get_Nb_Bouchon() { return 2; }
		
		/// <summary>
		/// A ratio of 0.9 is returned whatever the building data.
		/// </summary>
		public override double Get_Rat_Douche_Bain() { return (double)0.9; }
		
		public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
		{
			return 225;
		}
		
		/// <summary>
		/// The zone string is matched exactly. Below 400 m, H2C and H3 both give -0.10. Unknown
		/// zones or altitude classes throw InputDataException.
		/// </summary>
		public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
		{
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
			{
				if (aZoneMeteo == "H1A") { return 0.05; }
				else if (aZoneMeteo == "H1B") { return 0.10; }
				else if (aZoneMeteo == "H1C") { return 0.10; }
				else if (aZoneMeteo == "H2A") { return -0.05; }
				else if (aZoneMeteo == "H2B") { return 0; }
				else if (aZoneMeteo == "H2C") { return -0.10; }
				else if (aZoneMeteo == "H2D") { return 0.00; }
				else if (aZoneMeteo == "H3") { return -0.10; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
			{
				if (aZoneMeteo == "H1A") { return 0.30; }
				else if (aZoneMeteo == "H1B") { return 0.30; }
				else if (aZoneMeteo == "H1C") { return 0.25; }
				else if (aZoneMeteo == "H2A") { return 0.20; }
				else if (aZoneMeteo == "H2B") { return 0.25; }
				else if (aZoneMeteo == "H2C") { return 0.05; }
				else if (aZoneMeteo == "H2D") { return 0.10; }
				else if (aZoneMeteo == "H3") { return 0; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				if (aZoneMeteo == "H1A") { return 0.55; }
				else if (aZoneMeteo == "H1B") { return 0.55; }
				else if (aZoneMeteo == "H1C") { return 0.50; }
				else if (aZoneMeteo == "H2A") { return 0.45; }
				else if (aZoneMeteo == "H2B") { return 0.50; }
				else if (aZoneMeteo == "H2C") { return 0.30; }
				else if (aZoneMeteo == "H2D") { return 0.25; }
				else if (aZoneMeteo == "H3") { return 0.15; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else { throw new InputDataException("Classe d'altitude inconnue"); }
		}
		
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
		
		/// <summary>
		/// Returns 0 for every zone and category, so no zone validation happens here.
		/// </summary>
		public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
		{
			return 0;
		}
		
		public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
		{
			return 0;
		}
		
		/// <summary>
		/// Between 400 and 800 m, category 1 gets 0.40 and every other category gets 0.20. Above
		/// 800 m the values are 0.80 and 0.50.
		/// </summary>
		public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
		{
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
			{
				return 0;
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
			{
				if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 0.40; }
				else { return 0.20; }
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 0.80; }
				else { return 0.50; }
			}
			else { throw new InputDataException("L'altitude rentrée n'est pas reconnue."); }
		}
		
		/// <summary>
		/// Category 1 gets 1000, or 2200 when it is air-conditioned and in H3 or H2D. Category 2
		/// gets 2200. Category 3 has no branch here, so it reaches the exception.
		/// </summary>
		public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
		{
			if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non) ||
				(categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D"))
			{
				return 1000;
			}
			else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui &&
				(aZoneMeteo == "H3" || aZoneMeteo == "H2D"))
			{
				return 2200;
			}
			else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
			{
				return 2200;
			}
			else
			{
				throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
			}
		}
		
		public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
		{
			return 306;
		}
		
		public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
		{
			return 242;
		}
		
		/// <summary>
		/// Categories 2 and 3 share the same factor, 1.2.
		/// </summary>
		public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
		{
			if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
			{
				return 1.1;
			}
			else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
			{
				return 1.2;
			}
			else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
			{
				return 1.2;
			}
			else
			{
				throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
			}
		}
		
		/// <summary>
		/// For example, "H3" gives -0.05 both from 0 to 400 m and from 400 to 800 m, and 0.05 above
		/// 800 m.
		/// </summary>
		public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
		{
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
			{
				if (aZoneMeteo == "H1A") { return 0.05; }
				else if (aZoneMeteo == "H1B") { return 0.10; }
				else if (aZoneMeteo == "H1C") { return 0.05; }
				else if (aZoneMeteo == "H2A") { return 0; }
				else if (aZoneMeteo == "H2B") { return 0; }
				else if (aZoneMeteo == "H2C") { return -0.05; }
				else if (aZoneMeteo == "H2D") { return 0; }
				else if (aZoneMeteo == "H3") { return -0.05; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
			{
				if (aZoneMeteo == "H1A") { return 0.15; }
				else if (aZoneMeteo == "H1B") { return 0.15; }
				else if (aZoneMeteo == "H1C") { return 0.15; }
				else if (aZoneMeteo == "H2A") { return 0.10; }
				else if (aZoneMeteo == "H2B") { return 0.15; }
				else if (aZoneMeteo == "H2C") { return 0.05; }
				else if (aZoneMeteo == "H2D") { return 0.05; }
				else if (aZoneMeteo == "H3") { return -0.05; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				if (aZoneMeteo == "H1A") { return 0.30; }
				else if (aZoneMeteo == "H1B") { return 0.30; }
				else if (aZoneMeteo == "H1C") { return 0.30; }
				else if (aZoneMeteo == "H2A") { return 0.25; }
				else if (aZoneMeteo == "H2B") { return 0.25; }
				else if (aZoneMeteo == "H2C") { return 0.15; }
				else if (aZoneMeteo == "H2D") { return 0.15; }
				else if (aZoneMeteo == "H3") { return 0.05; }
				else { throw new InputDataException("Zone météo inconnue"); }
			}
			else { throw new InputDataException("Classe d'altitude inconnue"); }
		}
		
		/// <summary>
		/// The result depends only on altitude class; the category argument is never read.
		/// </summary>
		public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
		{
			if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
			{
				return 0;
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
			{
				return 0.20;
			}
			else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
			{
				return 0.50;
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
			return 0;
		}
		
		public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
		{
			return 0;
		}
		
		/// <summary>
		/// Follows the same steps as the university version, but every step is doubled: 0.30, 0.20,
		/// 0.10 and 0. Wood energy short-circuits to 0.30.
		/// </summary>
		public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
		{
			double _Mcgechaud1 = 0;
			double _Mcgechaud2 = 0;
			double _mCges = 0;

			if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
			{
				_mCges = 0.30;
			}
			else
			{
				// Scaling by 1000 puts the contents on the same scale as the 50, 100 and 150
				// thresholds.
				double _chaud1 = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
				double _chaud2 = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;
				if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
				{
					// Boundary values take the higher step because branches are tested in order:
					// exactly 50 gives 0.30 and exactly 100 gives 0.20.
					if (_chaud1 <= 50)
					{
						_Mcgechaud1 = 0.30;
					}
					else if (50 <= _chaud1 && _chaud1 <= 100)
					{
						_Mcgechaud1 = 0.20;
					}
					else if (100 <= _chaud1 && _chaud1 <= 150)
					{
						_Mcgechaud1 = 0.10;
					}
					else if (150 <= _chaud1)
					{
						_Mcgechaud1 = 0;
					}

					if (_chaud2 <= 50)
					{
						_Mcgechaud2 = 0.30;
					}
					else if (50 <= _chaud2 && _chaud2 <= 100)
					{
						_Mcgechaud2 = 0.20;
					}
					else if (100 <= _chaud2 && _chaud2 <= 150)
					{
						_Mcgechaud2 = 0.10;
					}
					else if (150 <= _chaud2)
					{
						_Mcgechaud2 = 0;
					}

					// For example, heat 0.04 scales to 40 and gives 0.30, cold 0.12 scales to 120
					// and gives 0.10, so the average is 0.20.
					_mCges = (_Mcgechaud1 + _Mcgechaud2) / 2;
				}
				else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
				{
					if (_chaud1 <= 50)
					{
						_mCges = 0.30;
					}
					else if (50 <= _chaud1 && _chaud1 <= 100)
					{
						_mCges = 0.20;
					}
					else if (100 <= _chaud1 && _chaud1 <= 150)
					{
						_mCges = 0.10;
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
						_mCges = 0.30;
					}
					else if (50 <= _chaud2 && _chaud2 <= 100)
					{
						_mCges = 0.20;
					}
					else if (100 <= _chaud2 && _chaud2 <= 150)
					{
						_mCges = 0.10;
					}
					else if (150 <= _chaud2)
					{
						_mCges = 0;
					}
				}
				else
				{
					// Neither network is connected, so no bonus applies.
					_mCges = 0;
				}
			}

			return _mCges;
		}
		
		/// <summary>
		/// Only aSREF_Zone is used; aMCtype, aNbLogement and the category are ignored.
		/// </summary>
		public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
		{
			if (aSREF_Zone <= 1000)
			{
				// Up to 1000 the result falls linearly from 1.4. For example, 500 gives 0.85 and
				// 1000 gives 0.30. A zero or negative area gives 1.4 or more.
				return -0.0011 * aSREF_Zone + 1.4;
			}
			else if (aSREF_Zone > 1000 && aSREF_Zone <= 2000)
			{
				// Picks up at 1000 with the same 0.30, so the curve is continuous, and reaches 0
				// at 2000. For example, 1500 gives 0.15.
				return -0.0003 * aSREF_Zone + 0.6;
			}
			else
			{
				// Beyond 2000 the term stays at 0.
				return 0;
			}
		}

		/// <summary>
		/// Constant multiplier of 1.1 for this type.
		/// </summary>
		public override double Get_Coefficient_Multiplicatif_SHONRT()
		{
			return 1.1;
		}
	}
}
