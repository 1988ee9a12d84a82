/*
 * Supplies the industrial-building constants and lookup tables used by two typologies derived from
 * Typologie_Tertiaire. For lighting, the constructor fills m_C1 and m_EIref with one entry per
 * room kind, keyed by the room enum's name, and getC1/getEiref read those entries back from a
 * lighting input. The Bbio and Cep getters return fixed maxima or pick modulation terms from the
 * climate zone code, altitude class, CE category or heat/cold network data, and throw
 * InputDataException on combinations they do not recognise. The two classes share most values but
 * differ in the room enum they key by and in the M_BAlt and M_CType figures.
 */
using RE2020.Entree.Bat;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Entree.Enr;
using RE2020.Entree.Gen;
using RE2020.Extensions;

namespace RE2020.Typologie
{
	 #region SEI
	 /// <summary>
	 /// Lighting tables in this class are keyed by E_Locaux_Industrie_3_8 names, so they only work
	 /// with inputs whose Locaux_Industrie_3_8 field is set.
	 /// </summary>
	 class Typologie_Industrie_3_8h_7j_7 : Typologie_Tertiaire
	 {
		  public Typologie_Industrie_3_8h_7j_7() :
				base()
		  {
				// One local enum variable is reused for every room kind, and each room kind is
				// written to both tables. The keys are ToString() names, so getC1 and getEiref
				// must convert the enum the same way. A room kind not registered here has no entry
				// for them to read.
				E_Locaux_Industrie_3_8 lEnum_Local = E_Locaux_Industrie_3_8.Accueil_Presse;
				// Each C1 array holds five factors and is indexed by the lighting-management value
				// in getC1. Index 0 is always 1, and the factors fall with higher indexes, e.g.
				// index 2 gives 0.85 for this room kind.
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
				// Reference value for this room kind, returned as is by getEiref.
				m_EIref[lEnum_Local.ToString()] = 500;

				lEnum_Local = E_Locaux_Industrie_3_8.Atelier_artisanat;
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
				m_EIref[lEnum_Local.ToString()] = 100;

				lEnum_Local = E_Locaux_Industrie_3_8.Atelier_industriel;
				// All five factors are 1, so for this room kind the lighting-management choice
				// never changes C1.
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 1, 1, 1, 1 };
				m_EIref[lEnum_Local.ToString()] = 300;

				lEnum_Local = E_Locaux_Industrie_3_8.Magasin;
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
				m_EIref[lEnum_Local.ToString()] = 200;

				lEnum_Local = E_Locaux_Industrie_3_8.Parking;
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
				m_EIref[lEnum_Local.ToString()] = 200;

				lEnum_Local = E_Locaux_Industrie_3_8.Stock;
				// Every index past 0 cuts this room kind's factor sharply, e.g. index 1 gives 0.06
				// and index 4 gives 0.02.
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
				m_EIref[lEnum_Local.ToString()] = 200;
		  }

		  /// <summary>
		  /// The argument is ignored; this typology answers true whatever is passed.
		  /// </summary>
		  public override bool getDelta_trav_surv(bool aDelta_Trav)
		  {
				return true;
		  }

		  /// <summary>
		  /// Looks up the room kind's array by enum name, then uses the integer value of Gest_Ecl
		  /// as the index. Every array registered above has length 5, so Gest_Ecl must map to 0–4.
		  /// Example: Magasin with Gest_Ecl equal to 3 gives 0.6.
		  /// </summary>
		  public override double getC1(RT_Data_Eclairage aRTLocal)
		  {
				return ((double[])m_C1[aRTLocal.Locaux_Industrie_3_8.ToString()])[(int)aRTLocal.Gest_Ecl];
		  }

		  /// <summary>
		  /// Returns the stored reference value for the input's room kind, e.g. 300 for
		  /// Atelier_industriel.
		  /// </summary>
		  public override double getEiref(RT_Data_Eclairage aRTLocal)
		  {
				return (double)m_EIref[aRTLocal.Locaux_Industrie_3_8.ToString()];
		  }

		  /// <summary>
		  /// Fixed at 2.0 for this typology, with no input.
		  /// </summary>
		  public override double Get_Nb_Bouchon()
		  {
				return 2.0;
		  }

		  #region Besoins bioclimatiques
		  /// <summary>
		  /// 5.2.7.3.1.2 Bbio maximum moyen
		  /// </summary>
		  /// <param name="aRT_Usage"></param>
		  /// <returns></returns>
		  public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
		  {
				// The same maximum, 63, is returned for every usage; the argument is not read.
				return 63;
		  }

		  /// <summary>
		  /// 5.2.7.3.1.2 M_BGEO
		  /// </summary>
		  /// <param name="aZoneMeteo"></param>
		  /// <param name="aRT_Usage"></param>
		  /// <returns></returns>
		  public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
		  {
				// Picks the altitude band first, then compares the zone code by exact string
				// equality against eight codes. Example: zone "H1B" in H400_H800 gives 0.5. The
				// usage argument is not read.
				if (aE_Classe_Altitude == E_Classe_Altitude.HAB_H400)
				{
					 if (aZoneMeteo == "H3") return -0.1;
					 if (aZoneMeteo == "H2B") return 0.0;
					 if (aZoneMeteo == "H2A") return -0.1;
					 if (aZoneMeteo == "H2C") return -0.1;
					 if (aZoneMeteo == "H1B") return 0.2;
					 if (aZoneMeteo == "H1C") return 0.15;
					 if (aZoneMeteo == "H1A") return 0.1;
					 if (aZoneMeteo == "H2D") return 0.0;

					 // Reached for any zone string outside the eight codes, including null or a
					 // different letter case.
					 throw new InputDataException("Zone météo inconnue");
				}
				else if (aE_Classe_Altitude == E_Classe_Altitude.H400_H800)
				{
					 if (aZoneMeteo == "H3") return -0.05;
					 if (aZoneMeteo == "H2B") return 0.3;
					 if (aZoneMeteo == "H2A") return 0.2;
					 if (aZoneMeteo == "H2C") return 0.1;
					 if (aZoneMeteo == "H1B") return 0.5;
					 if (aZoneMeteo == "H1C") return 0.45;
					 if (aZoneMeteo == "H1A") return 0.4;
					 if (aZoneMeteo == "H2D") return 0.2;

					 throw new InputDataException("Zone météo inconnue");
				}
				else if (aE_Classe_Altitude == E_Classe_Altitude.SUP_H800)
				{
					 if (aZoneMeteo == "H3") return 0.15;
					 if (aZoneMeteo == "H2B") return 0.65;
					 if (aZoneMeteo == "H2A") return 0.6;
					 if (aZoneMeteo == "H2C") return 0.4;
					 if (aZoneMeteo == "H1B") return 0.85;
					 if (aZoneMeteo == "H1C") return 0.75;
					 if (aZoneMeteo == "H1A") return 0.8;
					 if (aZoneMeteo == "H2D") return 0.4;

					 throw new InputDataException("Zone météo inconnue");
				}
				else
					 throw new InputDataException("Classe d'altitude inconnue");
		  }

		  /// <summary>
		  /// 5.2.7.3.1.2 M_BALT
		  /// </summary>
		  /// <param name="aE_Classe_Altitude"></param>
		  /// <returns></returns>
		  public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
		  {
				// The low altitude band gives 0 whatever the category. Above it, CE1 always gets
				// the larger term, e.g. SUP_H800 with CE2 gives 0.1 and with CE1 gives 0.3.
				if (aE_Classe_Altitude == E_Classe_Altitude.HAB_H400)
					 return 0;
				else if (aE_Classe_Altitude == E_Classe_Altitude.H400_H800)
				{
					 if (aE_Categorie_Ce == E_Categorie_CE.CE1)
						  return 0.1;
					 else
						  return 0;
				}
				else if (aE_Classe_Altitude == E_Classe_Altitude.SUP_H800)
				{
					 if (aE_Categorie_Ce == E_Categorie_CE.CE1)
						  return 0.3;
					 else
						  return 0.1;
				}
				else
					 throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
		  }
		  #endregion

		  #region Besoins climatiques
		  /// <summary>
		  /// 5.2.7.3.1.1 CEPMAXMOYEN
		  /// </summary>
		  /// <param name="aRT_Usage"></param>
		  /// <returns></returns>
		  public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
		  {
				// The Cep maximum is fixed at 75 for every usage.
				return 75;
		  }

		  /// <summary>
		  /// 5.2.7.3.1.1 MCTYPE[cat.] (secondaire)
		  /// </summary>
		  /// <param name="aE_Categorie_Ce"></param>
		  /// <returns></returns>
		  public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
		  {
				// Only CE1 and CE2 are accepted. Any other category value throws, so the category
				// must be set before this is called.
				if (aE_Categorie_Ce == E_Categorie_CE.CE1)
					 return 7;
				else if (aE_Categorie_Ce == E_Categorie_CE.CE2)
					 return 8;
				else
					 throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
		  }

		  /// <summary>
		  /// 5.2.7.3.1.1 M_CGEO
		  /// </summary>
		  /// <param name="aZoneMeteo"></param>
		  /// <param name="aRT_Usage"></param>
		  /// <returns></returns>
		  public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
		  {
				// Same structure as GetM_BGeo, but with its own figures, e.g. "H3" below 400 m
				// gives -0.2 here and -0.1 there.
				if (aE_Classe_Altitude == E_Classe_Altitude.HAB_H400)
				{
					 if (aZoneMeteo == "H3") return -0.2;
					 if (aZoneMeteo == "H2B") return 0;
					 if (aZoneMeteo == "H2A") return -0.05;
					 if (aZoneMeteo == "H2C") return -0.1;
					 if (aZoneMeteo == "H1B") return 0.15;
					 if (aZoneMeteo == "H1C") return 0.1;
					 if (aZoneMeteo == "H1A") return 0.1;
					 if (aZoneMeteo == "H2D") return -0.15;

					 throw new InputDataException("Zone météo inconnue");
				}
				else if (aE_Classe_Altitude == E_Classe_Altitude.H400_H800)
				{
					 if (aZoneMeteo == "H3") return -0.1;
					 if (aZoneMeteo == "H2B") return 0.3;
					 if (aZoneMeteo == "H2A") return 0.15;
					 if (aZoneMeteo == "H2C") return 0.05;
					 if (aZoneMeteo == "H1B") return 0.5;
					 if (aZoneMeteo == "H1C") return 0.4;
					 if (aZoneMeteo == "H1A") return 0.4;
					 if (aZoneMeteo == "H2D") return 0;

					 throw new InputDataException("Zone météo inconnue");
				}
				else if (aE_Classe_Altitude == E_Classe_Altitude.SUP_H800)
				{
					 if (aZoneMeteo == "H3") return 0.15;
					 if (aZoneMeteo == "H2B") return 0.6;
					 if (aZoneMeteo == "H2A") return 0.55;
					 if (aZoneMeteo == "H2C") return 0.35;
					 if (aZoneMeteo == "H1B") return 0.85;
					 if (aZoneMeteo == "H1C") return 0.75;
					 if (aZoneMeteo == "H1A") return 0.75;
					 if (aZoneMeteo == "H2D") return 0.25;
					 // Reached when the zone matches none of the eight codes in the highest
					 // altitude band.
					 throw new InputDataException("Zone météo inconnue");
				}
				else
					 throw new InputDataException("Classe d'altitude inconnue");
		  }

		  /// <summary>
		  /// 5.2.7.3.1.1 M_CALT
		  /// </summary>
		  /// <param name="aE_Classe_Altitude"></param>
		  /// <returns></returns>
		  public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
		  {
				// The middle band gives 0.1 whatever the category. Only SUP_H800 depends on CE1
				// versus CE2.
				if (aE_Classe_Altitude == E_Classe_Altitude.HAB_H400)
					 return 0;
				else if (aE_Classe_Altitude == E_Classe_Altitude.H400_H800)
					 return 0.1;
				else if (aE_Classe_Altitude == E_Classe_Altitude.SUP_H800)
				{
					 if (aE_Categorie_Ce == E_Categorie_CE.CE1)
						  return 0.3;
					 else
						  return 0.2;
				}
				else
					 throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
		  }

		  /// <summary>
		  /// 5.2.7.3.1.1 M_CGES
		  /// </summary>
		  /// <param name="aRT_Data_Groupe"></param>
		  /// <returns></returns>
		  public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
		  {
				// A biomass group takes 0.3 at once, and then the network flags and CO2 contents
				// are never read. Otherwise the result comes from whichever heat and cold networks
				// are flagged.
				double lMc_Reseau_Ch = 0;
				double lMc_Reseau_Fr = 0;
				// Starts at 0, and this stays the result when no network is flagged.
				double lM_CGes = 0;

				//Si biomasse
				if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
					 lM_CGes = 0.3;
				else
				{
					 // Both contents are scaled before any network flag is checked, so the 50, 100
					 // and 150 thresholds below apply to the scaled values. Example: an input of
					 // 0.08 becomes 80 and falls in the 0.2 band.
					 double lContenu_CO2_Reseau_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;   //CCH*1000 en gCO2/kWh
					 double lContenu_CO2_Reseau_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;    //CFR*1000 en gCO2/kWh

					 //si les deux réseaux sont présents
					 if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
					 {
						  // The bands share their end points, but the first matching test wins:
						  // exactly 50 gives 0.3, exactly 100 gives 0.2, exactly 150 gives 0.1,
						  // and anything above 150 gives 0.
						  if (lContenu_CO2_Reseau_Ch <= 50)
								lMc_Reseau_Ch = 0.3;
						  else if (50 <= lContenu_CO2_Reseau_Ch && lContenu_CO2_Reseau_Ch <= 100)
								lMc_Reseau_Ch = 0.2;
						  else if (100 <= lContenu_CO2_Reseau_Ch && lContenu_CO2_Reseau_Ch <= 150)
								lMc_Reseau_Ch = 0.1;
						  else if (150 <= lContenu_CO2_Reseau_Ch)
								lMc_Reseau_Ch = 0;

						  // The cold network is banded with the same thresholds and terms as the
						  // heat network.
						  if (lContenu_CO2_Reseau_Fr <= 50)
								lMc_Reseau_Fr = 0.3;
						  else if (50 <= lContenu_CO2_Reseau_Fr && lContenu_CO2_Reseau_Fr <= 100)
								lMc_Reseau_Fr = 0.2;
						  else if (100 <= lContenu_CO2_Reseau_Fr && lContenu_CO2_Reseau_Fr <= 150)
								lMc_Reseau_Fr = 0.1;
						  else if (150 <= lContenu_CO2_Reseau_Fr)
								lMc_Reseau_Fr = 0;

						  // With both networks the two terms are averaged. Example: heat at 40
						  // gives 0.3 and cold at 120 gives 0.1, so the result is 0.2.
						  lM_CGes = (lMc_Reseau_Ch + lMc_Reseau_Fr) / 2;
					 }
					 //si le seul réseau chaleur est présent
					 else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui)
					 {
						  // Only the heat network is flagged, so its band becomes the result
						  // directly and the cold content is ignored.
						  if (lContenu_CO2_Reseau_Ch <= 50)
								lM_CGes = 0.3;
						  else if (50 <= lContenu_CO2_Reseau_Ch && lContenu_CO2_Reseau_Ch <= 100)
								lM_CGes = 0.2;
						  else if (100 <= lContenu_CO2_Reseau_Ch && lContenu_CO2_Reseau_Ch <= 150)
								lM_CGes = 0.1;
						  else if (150 <= lContenu_CO2_Reseau_Ch)
								lM_CGes = 0;
					 }
					 //si seul le réseau froid est présent
					 else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
					 {
						  // Only the cold network is flagged, so its band alone sets the result.
						  if (lContenu_CO2_Reseau_Fr <= 50)
								lM_CGes = 0.3;
						  else if (50 <= lContenu_CO2_Reseau_Fr && lContenu_CO2_Reseau_Fr <= 100)
								lM_CGes = 0.2;
						  else if (100 <= lContenu_CO2_Reseau_Fr && lContenu_CO2_Reseau_Fr <= 150)
								lM_CGes = 0.1;
						  else if (150 <= lContenu_CO2_Reseau_Fr)
								lM_CGes = 0;
					 }
					 //sinon pas de réseau de chaleur ou de froid
					 else
						  lM_CGes = 0;
				}
				// The result lies between 0 and 0.3 on every path.
				return lM_CGes;
		  }

		  /// <summary>
		  /// 5.2.7.3.1.1 M_CSURF
		  /// </summary>
		  /// <param name="aMCtype"></param>
		  /// <param name="aSREF_Zone"></param>
		  /// <param name="aNbLogement"></param>
		  /// <param name="aE_Categorie_Ce"></param>
		  /// <returns></returns>
		  public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
		  {
				// The surface term is 0 for this typology; all four arguments are ignored.
				return 0;
		  }
		  #endregion

		  public override double Get_Coefficient_Multiplicatif_SHONRT()
		  {
				// Fixed multiplier of 1.1, taking no input.
				return 1.1;
		  }

		  public override double Q4PaSurf_Defaut()
		  {
				// Default value of 3.0 used by this typology, with no input.
				return 3.0;
		  }

	 }
	 #endregion

	 #region Autre
	 /// <summary>
	 /// Same behaviour as the class above, except that the lighting tables are keyed by
	 /// E_Locaux_Industrie_8h_18 names. GetM_BAlt and GetM_CType return different figures.
	 /// </summary>
	 class Typologie_Industrie_Autre : Typologie_Tertiaire
	 {
		  public Typologie_Industrie_Autre() :
				base()
		  {
				// Registers the same C1 factors and reference values as the first class, but under
				// E_Locaux_Industrie_8h_18 names. Lookups therefore depend on the input's
				// Locaux_Industrie_8h_18 field.
				E_Locaux_Industrie_8h_18 lEnum_Local = E_Locaux_Industrie_8h_18.Accueil_Presse;
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
				m_EIref[lEnum_Local.ToString()] = 500;

				lEnum_Local = E_Locaux_Industrie_8h_18.Atelier_artisanat;
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
				m_EIref[lEnum_Local.ToString()] = 100;

				lEnum_Local = E_Locaux_Industrie_8h_18.Atelier_industriel;
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 1, 1, 1, 1 };
				m_EIref[lEnum_Local.ToString()] = 300;

				lEnum_Local = E_Locaux_Industrie_8h_18.Magasin;
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
				m_EIref[lEnum_Local.ToString()] = 200;

				lEnum_Local = E_Locaux_Industrie_8h_18.Parking;
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
				m_EIref[lEnum_Local.ToString()] = 200;

				lEnum_Local = E_Locaux_Industrie_8h_18.Stock;
				m_C1[lEnum_Local.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
				m_EIref[lEnum_Local.ToString()] = 200;
		  }

		  /// <summary>
		  /// Ignores its argument and answers true, as in the first class.
		  /// </summary>
		  public override bool getDelta_trav_surv(bool aDelta_Trav)
		  {
				return true;
		  }

		  public override double getC1(RT_Data_Eclairage aRTLocal)
		  {
				// Reads the Locaux_Industrie_8h_18 field of the input, so a value set only in the
				// other room field has no effect here. Gest_Ecl must again map to index 0–4.
				return ((double[])m_C1[aRTLocal.Locaux_Industrie_8h_18.ToString()])[(int)aRTLocal.Gest_Ecl];
		  }

		  public override double getEiref(RT_Data_Eclairage aRTLocal)
		  {
				// Returns the reference value registered under the input's Locaux_Industrie_8h_18
				// name, e.g. 500 for Accueil_Presse.
				return (double)m_EIref[aRTLocal.Locaux_Industrie_8h_18.ToString()];
		  }

		  public override double Get_Nb_Bouchon()
		  {
				// Fixed at 2.0, the same as the first class.
				return 2.0;
		  }

		  #region Besoins bioclimatiques
		  /// <summary>
		  /// 5.2.7.3.1.2 Bbio maximum moyen
		  /// </summary>
		  /// <param name="aRT_Usage"></param>
		  /// <returns></returns>
		  public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
		  {
				// Fixed Bbio maximum of 63; the usage is not read.
				return 63;
		  }

		  /// <summary>
		  /// 5.2.7.3.1.2 M_BGEO
		  /// </summary>
		  /// <param name="aZoneMeteo"></param>
		  /// <param name="aRT_Usage"></param>
		  /// <returns></returns>
		  public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
		  {
				// Identical zone and altitude table to the first class's GetM_BGeo. Example: "H2D"
				// in SUP_H800 gives 0.4.
				if (aE_Classe_Altitude == E_Classe_Altitude.HAB_H400)
				{
					 if (aZoneMeteo == "H3") return -0.1;
					 if (aZoneMeteo == "H2B") return 0.0;
					 if (aZoneMeteo == "H2A") return -0.1;
					 if (aZoneMeteo == "H2C") return -0.1;
					 if (aZoneMeteo == "H1B") return 0.2;
					 if (aZoneMeteo == "H1C") return 0.15;
					 if (aZoneMeteo == "H1A") return 0.1;
					 if (aZoneMeteo == "H2D") return 0.0;

					 // Zone codes outside the eight known strings throw in every altitude band.
					 throw new InputDataException("Zone météo inconnue");
				}
				else if (aE_Classe_Altitude == E_Classe_Altitude.H400_H800)
				{
					 if (aZoneMeteo == "H3") return -0.05;
					 if (aZoneMeteo == "H2B") return 0.3;
					 if (aZoneMeteo == "H2A") return 0.2;
					 if (aZoneMeteo == "H2C") return 0.1;
					 if (aZoneMeteo == "H1B") return 0.5;
					 if (aZoneMeteo == "H1C") return 0.45;
					 if (aZoneMeteo == "H1A") return 0.4;
					 if (aZoneMeteo == "H2D") return 0.2;

					 throw new InputDataException("Zone météo inconnue");
				}
				else if (aE_Classe_Altitude == E_Classe_Altitude.SUP_H800)
				{
					 if (aZoneMeteo == "H3") return 0.15;
					 if (aZoneMeteo == "H2B") return 0.65;
					 if (aZoneMeteo == "H2A") return 0.6;
					 if (aZoneMeteo == "H2C") return 0.4;
					 if (aZoneMeteo == "H1B") return 0.85;
					 if (aZoneMeteo == "H1C") return 0.75;
					 if (aZoneMeteo == "H1A") return 0.8;
					 if (aZoneMeteo == "H2D") return 0.4;

					 throw new InputDataException("Zone météo inconnue");
				}
				else
					 throw new InputDataException("Classe d'altitude inconnue");
		  }

		  /// <summary>
		  /// 5.2.7.3.1.2 M_BALT
		  /// </summary>
		  /// <param name="aE_Classe_Altitude"></param>
		  /// <returns></returns>
		  public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
		  {
				// Larger altitude terms than the first class, e.g. H400_H800 with CE1 gives 0.2
				// here against 0.1 there. Categories other than CE1 take the lower figure.
				if (aE_Classe_Altitude == E_Classe_Altitude.HAB_H400)
					 return 0;
				else if (aE_Classe_Altitude == E_Classe_Altitude.H400_H800)
				{
					 if (aE_Categorie_Ce == E_Categorie_CE.CE1)
						  return 0.2;
					 else
						  return 0.1;
				}
				else if (aE_Classe_Altitude == E_Classe_Altitude.SUP_H800)
				{
					 if (aE_Categorie_Ce == E_Categorie_CE.CE1)
						  return 0.5;
					 else
						  return 0.2;
				}
				else
					 throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
		  }
		  #endregion

		  #region Besoins climatiques
		  /// <summary>
		  /// 5.2.7.3.1.1 CEPMAXMOYEN
		  /// </summary>
		  /// <param name="aRT_Usage"></param>
		  /// <returns></returns>
		  public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
		  {
				// Fixed Cep maximum of 75, as in the first class.
				return 75;
		  }

		  /// <summary>
		  /// 5.2.7.3.1.1 MCTYPE[cat.] (secondaire)
		  /// </summary>
		  /// <param name="aE_Categorie_Ce"></param>
		  /// <returns></returns>
		  public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
		  {
				// Much smaller terms than the first class's 7 and 8. Any category other than CE1
				// or CE2 still throws.
				if (aE_Categorie_Ce == E_Categorie_CE.CE1)
					 return 2.8;
				else if (aE_Categorie_Ce == E_Categorie_CE.CE2)
					 return 3.4;
				else
					 throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
		  }

		  /// <summary>
		  /// 5.2.7.3.1.1 M_CGEO
		  /// </summary>
		  /// <param name="aZoneMeteo"></param>
		  /// <param name="aRT_Usage"></param>
		  /// <returns></returns>
		  public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
		  {
				// Same figures as the first class's GetM_CGeo. Example: "H1C" in H400_H800 gives
				// 0.4.
				if (aE_Classe_Altitude == E_Classe_Altitude.HAB_H400)
				{
					 if (aZoneMeteo == "H3") return -0.2;
					 if (aZoneMeteo == "H2B") return 0;
					 if (aZoneMeteo == "H2A") return -0.05;
					 if (aZoneMeteo == "H2C") return -0.1;
					 if (aZoneMeteo == "H1B") return 0.15;
					 if (aZoneMeteo == "H1C") return 0.1;
					 if (aZoneMeteo == "H1A") return 0.1;
					 if (aZoneMeteo == "H2D") return -0.15;

					 throw new InputDataException("Zone météo inconnue");
				}
				else if (aE_Classe_Altitude == E_Classe_Altitude.H400_H800)
				{
					 if (aZoneMeteo == "H3") return -0.1;
					 if (aZoneMeteo == "H2B") return 0.3;
					 if (aZoneMeteo == "H2A") return 0.15;
					 if (aZoneMeteo == "H2C") return 0.05;
					 if (aZoneMeteo == "H1B") return 0.5;
					 if (aZoneMeteo == "H1C") return 0.4;
					 if (aZoneMeteo == "H1A") return 0.4;
					 if (aZoneMeteo == "H2D") return 0;

					 throw new InputDataException("Zone météo inconnue");
				}
				else if (aE_Classe_Altitude == E_Classe_Altitude.SUP_H800)
				{
					 if (aZoneMeteo == "H3") return 0.15;
					 if (aZoneMeteo == "H2B") return 0.6;
					 if (aZoneMeteo == "H2A") return 0.55;
					 if (aZoneMeteo == "H2C") return 0.35;
					 if (aZoneMeteo == "H1B") return 0.85;
					 if (aZoneMeteo == "H1C") return 0.75;
					 if (aZoneMeteo == "H1A") return 0.75;
					 if (aZoneMeteo == "H2D") return 0.25;

					 throw new InputDataException("Zone météo inconnue");

				}
				else
					 throw new InputDataException("Classe d'altitude inconnue");
		  }

		  /// <summary>
		  /// 5.2.7.3.1.1 M_CALT
		  /// </summary>
		  /// <param name="aE_Classe_Altitude"></param>
		  /// <returns></returns>
		  public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
		  {
				// Same terms as the first class: 0, then 0.1, and at SUP_H800 0.3 for CE1 and 0.2
				// otherwise.
				if (aE_Classe_Altitude == E_Classe_Altitude.HAB_H400)
					 return 0;
				else if (aE_Classe_Altitude == E_Classe_Altitude.H400_H800)
					 return 0.1;
				else if (aE_Classe_Altitude == E_Classe_Altitude.SUP_H800)
				{
					 if (aE_Categorie_Ce == E_Categorie_CE.CE1)
						  return 0.3;
					 else
						  return 0.2;
				}
				else
					 throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
		  }

		  /// <summary>
		  /// 5.2.7.3.1.1 M_CGES
		  /// </summary>
		  /// <param name="aRT_Data_Groupe"></param>
		  /// <returns></returns>
		  public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
		  {
				// Same rule as the first class: biomass gives 0.3; otherwise the flagged networks'
				// CO2 bands decide, and no flagged network gives 0.
				double lMc_Reseau_Ch = 0;
				double lMc_Reseau_Fr = 0;
				double lM_CGes = 0;

				//Si biomasse
				if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
					 lM_CGes = 0.3;
				else
				{
					 // Scaling puts both contents on the scale used by the 50, 100 and 150
					 // thresholds, e.g. 0.16 becomes 160 and gives 0.
					 double lContenu_CO2_Reseau_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;   //CCH*1000 en gCO2/kWh
					 double lContenu_CO2_Reseau_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;    //CFR*1000 en gCO2/kWh

					 //si les deux réseaux sont présents
					 if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
					 {
						  // Shared end points resolve to the earlier band, so exactly 100 gives
						  // 0.2 rather than 0.1.
						  if (lContenu_CO2_Reseau_Ch <= 50)
								lMc_Reseau_Ch = 0.3;
						  else if (50 <= lContenu_CO2_Reseau_Ch && lContenu_CO2_Reseau_Ch <= 100)
								lMc_Reseau_Ch = 0.2;
						  else if (100 <= lContenu_CO2_Reseau_Ch && lContenu_CO2_Reseau_Ch <= 150)
								lMc_Reseau_Ch = 0.1;
						  else if (150 <= lContenu_CO2_Reseau_Ch)
								lMc_Reseau_Ch = 0;

						  if (lContenu_CO2_Reseau_Fr <= 50)
								lMc_Reseau_Fr = 0.3;
						  else if (50 <= lContenu_CO2_Reseau_Fr && lContenu_CO2_Reseau_Fr <= 100)
								lMc_Reseau_Fr = 0.2;
						  else if (100 <= lContenu_CO2_Reseau_Fr && lContenu_CO2_Reseau_Fr <= 150)
								lMc_Reseau_Fr = 0.1;
						  else if (150 <= lContenu_CO2_Reseau_Fr)
								lMc_Reseau_Fr = 0;

						  // Average of the two network terms. Example: heat at 90 gives 0.2 and
						  // cold at 200 gives 0, so the result is 0.1.
						  lM_CGes = (lMc_Reseau_Ch + lMc_Reseau_Fr) / 2;
					 }
					 //si le seul réseau chaleur est présent
					 else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui)
					 {
						  // With only heat flagged, its band is the whole result.
						  if (lContenu_CO2_Reseau_Ch <= 50)
								lM_CGes = 0.3;
						  else if (50 <= lContenu_CO2_Reseau_Ch && lContenu_CO2_Reseau_Ch <= 100)
								lM_CGes = 0.2;
						  else if (100 <= lContenu_CO2_Reseau_Ch && lContenu_CO2_Reseau_Ch <= 150)
								lM_CGes = 0.1;
						  else if (150 <= lContenu_CO2_Reseau_Ch)
								lM_CGes = 0;
					 }
					 //si seul le réseau froid est présent
					 else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
					 {
						  // With only cold flagged, its band is the whole result.
						  if (lContenu_CO2_Reseau_Fr <= 50)
								lM_CGes = 0.3;
						  else if (50 <= lContenu_CO2_Reseau_Fr && lContenu_CO2_Reseau_Fr <= 100)
								lM_CGes = 0.2;
						  else if (100 <= lContenu_CO2_Reseau_Fr && lContenu_CO2_Reseau_Fr <= 150)
								lM_CGes = 0.1;
						  else if (150 <= lContenu_CO2_Reseau_Fr)
								lM_CGes = 0;
					 }

					 //sinon pas de réseau de chaleur ou de froid
					 else
						  lM_CGes = 0;
				}
				// Returns a value between 0 and 0.3.
				return lM_CGes;
		  }

		  /// <summary>
		  /// 5.2.7.3.1.1 M_CSURF
		  /// </summary>
		  /// <param name="aMCtype"></param>
		  /// <param name="aSREF_Zone"></param>
		  /// <param name="aNbLogement"></param>
		  /// <param name="aE_Categorie_Ce"></param>
		  /// <returns></returns>
		  public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
		  {
				// The surface term is always 0 here, whatever the arguments.
				return 0;
		  }
		  #endregion

		  public override double Get_Coefficient_Multiplicatif_SHONRT()
		  {
				// Fixed multiplier of 1.1, matching the first class.
				return 1.1;
		  }

		  public override double Q4PaSurf_Defaut()
		  {
				// Default of 3.0, matching the first class.
				return 3.0;
		  }

	 }
	 #endregion
}
