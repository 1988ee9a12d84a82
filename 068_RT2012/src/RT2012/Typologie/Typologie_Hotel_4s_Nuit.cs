/*
 * Supplies the fixed regulatory coefficients for a four-star hotel night-time zone by overriding
 * the tertiary typology base. The constructor fills the inherited m_C1 and m_EIref tables, keyed
 * by the name of each E_Locaux_Hotel_4etoile_Nuit member. getC1 and getEiref read those tables
 * back for a lighting input, so construction has to come before any lookup. The other overrides
 * return constants or pick a value from the CE1/CE2 category, the weather-zone code, the altitude
 * class or the wood-energy and heating or cooling network data. They throw InputDataException when
 * an input falls outside the cases they handle.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Entree.Ecl;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    ///
    /// Description résumée de Typologie_Hotel_4s_Nuit.
    /// 
    internal class Typologie_Hotel_4s_Nuit : Typologie_Tertiaire
    {
        ///
        /// le constructeur
        /// 
        public Typologie_Hotel_4s_Nuit()
        {
            //Paramètre qui dépende du type de local eclairage.locaux_hotel_4etoile_nuit            
            E_Locaux_Hotel_4etoile_Nuit leLocalKey = E_Locaux_Hotel_4etoile_Nuit.Chambre;            
			// Each C1 row holds five values, indexed in getC1 by the integer value of the
			// lighting-management setting. A row must therefore keep exactly five entries, and a
			// setting above 4 falls outside it. The key is the enum member's name, so renaming a
			// member changes the key that getC1 looks up.
			m_C1[leLocalKey.ToString()] = new double[] {1, 0.60, 0.55, 0.50, 0.40};  
			m_EIref[leLocalKey.ToString()] = 300.0;   

			// Each block reuses leLocalKey for the next room type, so the two table writes in a
			// block must follow the assignment that precedes them.
			leLocalKey = E_Locaux_Hotel_4etoile_Nuit.Sanitaires_Collectifs;
			m_C1[leLocalKey.ToString()] = new double[] {1, 1, 0.95, 0.90, 0.80};  
			m_EIref[leLocalKey.ToString()] = 150.0;  

			leLocalKey = E_Locaux_Hotel_4etoile_Nuit.Service;
			m_C1[leLocalKey.ToString()] = new double[] {1,0.06, 0.05, 0.04, 0.020};  
			m_EIref[leLocalKey.ToString()] = 200.0;   

			leLocalKey = E_Locaux_Hotel_4etoile_Nuit.Circulation;
			m_C1[leLocalKey.ToString()] = new double[] {1, 0.80, 0.75, 0.70, 0.60};  
			m_EIref[leLocalKey.ToString()] = 100.0;  
        }


        #region Eclairage       
        /// <summary>
        /// 
        /// </summary>
        /// <param name="aDelta_Trav"></param>
        /// <returns></returns>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // The result is false for both values of aDelta_Trav.
            return false;

        }

        /// <summary>
        /// Renvoie C1
        /// </summary>
        /// <param name="aRTLocal"></param>
        /// <returns></returns>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {            
          // The lookup has two steps: the room type's enum name selects a five-value row, then the
          // management setting cast to int selects the column. For example, Chambre with a setting
          // whose integer value is 2 returns 0.55, and value 0 returns 1 for every room type.
          return ((double[])m_C1[aRTLocal.Locaux_Hotel_4etoile_Nuit.ToString()])[(int)aRTLocal.Gest_Ecl];            
        }

        /// <summary>
        /// Renvoie EI ref
        /// </summary>
        /// <param name="aRTLocal"></param>
        /// <returns></returns>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Uses the same enum-name key as getC1. For example, Sanitaires_Collectifs gives 150.0
            // and Circulation gives 100.0.
            return (double)m_EIref[aRTLocal.Locaux_Hotel_4etoile_Nuit.ToString()];
        }
        #endregion

        #region CEP       

        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public override double Get_Nb_Bouchon()
        {
            // This is a constant for this typology; the office typology returns 2 instead.
            return 4;
        }
        #endregion

        #region Bbio
        /// <summary>
        /// Renvoie Bbiomax moyen en fonction de la catégorie Ce1/Ce2
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {                
            // Only CE1 (75) and CE2 (85) are handled; any other category value reaches the throw
            // below.
            if(aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 75;
            if(aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 85;
			
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        /// <summary>
        /// Renvoie Mbgeo
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The starting 0 is never returned, because every branch below either assigns a
            // coefficient or throws.
            double lvaleur = 0;
            // CE1 selects the first table. Every other category value falls into the second table
            // instead of throwing, including values that GetBbio_MaxMoyen would reject.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Zone codes are matched by exact, case-sensitive string equality, so "h1a" or a
                // code with surrounding spaces reaches the exception. For example, H1B gives 1.4
                // under CE1 and 1.3 otherwise, and H3 gives 0.7 and 0.9.
                if (aZoneMeteo == "H1A")
                    lvaleur = 1.2;
                else if (aZoneMeteo == "H1B")
                    lvaleur = 1.4;
                else if (aZoneMeteo == "H1C")
                    lvaleur = 1.2;
                else if (aZoneMeteo == "H2A")
                    lvaleur = 1.1;
                else if (aZoneMeteo == "H2B")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H2C")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H2D")
                    lvaleur = 0.9;
                else if (aZoneMeteo == "H3")
                    lvaleur = 0.7;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    lvaleur = 1.2;
                else if (aZoneMeteo == "H1B")
                    lvaleur = 1.3;
                else if (aZoneMeteo == "H1C")
                    lvaleur = 1.2;
                else if (aZoneMeteo == "H2A")
                    lvaleur = 1.1;
                else if (aZoneMeteo == "H2B")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H2C")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H2D")
                    lvaleur = 1.1;
                else if (aZoneMeteo == "H3")
                    lvaleur = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            return lvaleur;
        }

        /// <summary>
        /// Renvoie Mbalt
        /// </summary>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Comparing the enum with literal 0 compiles because 0 converts implicitly to any enum
            // type. Altitude classes 0, 1 and 2 map to 0.0, 0.1 and 0.2, and any other underlying
            // value throws.
            if (aE_Classe_Altitude == 0)
                return 0.0;
            else if ((int)aE_Classe_Altitude == 1)
                return 0.1;
            else if ((int)aE_Classe_Altitude == 2)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");

        }

        /// <summary>
        /// Renvoie Mbsurf
        /// </summary>
        /// <param name="aBbio_MaxMoyen"></param>
        /// <param name="aShonRt_Zone"></param>
        /// <param name="aNbLogement"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Surface modulation is 0.0 for this typology whatever the inputs are.
            return 0.0;
        }
        #endregion

        #region Surfaces  

        /// <summary>
        /// Renvoie le type de méthode (manuelle ou automatique) concernant le calcul des surfaces
        /// </summary>
        /// <returns></returns>
        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            // The same enum value is returned on every call.
            return RT_Type_Calcul_Rouv_Manuel.Autre;
        }

        #endregion

        #region Cep
        /// <summary>
        /// Renvoie Cepmax moyen
        /// </summary>
        /// <returns></returns>
        public override double GetCep_MaxMoyen()
        {
            // A fixed Cepmax average that no input changes.
            return 50;
        }

        /// <summary>
        /// Renvoie Mctype
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 2.1 and CE2 gives 2.2. Unlike GetM_CGeo, any other category value throws
            // here.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 2.1;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 2.2;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
           
        }

        /// <summary>
        /// Renvoie Mcgéo
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // As in GetM_BGeo, this starting value is always overwritten, or the method throws.
            double lValeur = 0.0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Uses the same exact string matching as GetM_BGeo, but with its own table. For
                // example, H1C gives 1.1 under CE1 and 1.2 otherwise, and H3 gives 0.8 and 1.0.
                if (aZoneMeteo == "H1A")
                    lValeur = 1.1;
                else if (aZoneMeteo == "H1B")
                    lValeur = 1.2;
                else if (aZoneMeteo == "H1C")
                    lValeur = 1.1;
                else if (aZoneMeteo == "H2A")
                    lValeur = 1.1;
                else if (aZoneMeteo == "H2B")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H2C")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H2D")
                    lValeur = 0.9;
                else if (aZoneMeteo == "H3")
                    lValeur = 0.8;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    lValeur = 1.1;
                else if (aZoneMeteo == "H1B")
                    lValeur = 1.2;
                else if (aZoneMeteo == "H1C")
                    lValeur = 1.2;
                else if (aZoneMeteo == "H2A")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H2B")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H2C")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H2D")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H3")
                    lValeur = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            return lValeur;
        }

        /// <summary>
        /// Renvoie Mcalt
        /// </summary>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Same step mapping as GetM_BAlt in this class: classes 0, 1 and 2 give 0.0, 0.1 and
            // 0.2, and any other class throws.
            if (aE_Classe_Altitude == 0)
                return 0.0;
            else if ((int)aE_Classe_Altitude == 1)
                return 0.1;
            else if ((int)aE_Classe_Altitude == 2)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Renvoie Mcges
        /// </summary>
        /// <param name="aRT_Data_Groupe"></param>
        /// <returns></returns>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // Ges1 and Ges2 are only filled when both networks are connected; Ges3 carries the
            // result on every path.
            double lvalueGes1 = 0.0;
            double lvalueGes2 = 0.0;
            double lvalueGes3 = 0.0;

            // Wood energy takes priority: when Bois_Energie is Oui the result is 0.3, and none of
            // the network fields are read.
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
                lvalueGes3 = 0.3;
            else
            {
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // CO2 content maps to steps of 0.3, 0.2, 0.1 and 0.0. A boundary value gets
                    // the higher step because the earlier test wins: exactly 50 gives 0.3, 100
                    // gives 0.2, 150 gives 0.1, and anything above 150 gives 0.0.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50.0)
                        lvalueGes1 = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100.0)
                        lvalueGes1 = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150.0)
                        lvalueGes1 = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        lvalueGes1 = 0.0;

                    // The cooling network content goes through the same brackets on its own,
                    // independently of the heating result.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50.0)
                        lvalueGes2 = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100.0)
                        lvalueGes2 = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150.0)
                        lvalueGes2 = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        lvalueGes2 = 0.0;

                    // With both networks connected, the two step values are averaged. For example,
                    // a heating content of 80 (0.2) and a cooling content of 120 (0.1) give 0.15.
                    lvalueGes3 = (lvalueGes1 + lvalueGes2) / 2.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    // With only the heating network connected, its content uses the same steps
                    // directly, with no averaging.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50.0)
                        lvalueGes3 = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100.0)
                        lvalueGes3 = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150.0)
                        lvalueGes3 = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        lvalueGes3 = 0.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // This branch is reached only when the zone is not connected to a heating
                    // network; with neither network the result stays 0.0.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50.0)
                        lvalueGes3 = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100.0)
                        lvalueGes3 = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150.0)
                        lvalueGes3 = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        lvalueGes3 = 0.0;
                }
                else
                    lvalueGes3 = 0.0;
            }

            return lvalueGes3;
        }

        /// <summary>
        /// Renvoie Mcsurf
        /// </summary>
        /// <param name="aMCtype"></param>
        /// <param name="aShonRt_Zone"></param>
        /// <param name="aNbLogement"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Returns 0.0 for every input.
            return 0.0;
        }
        #endregion

        #region Multi-zone
        /// <summary>
        /// Renvoie le coefficient multiplicatif de calcul de la SHON de chaque zone à partir de la SHON totale rentrée.
        /// Ex : L'appartement renvoie 1.15 car il est possible que certaines surfaces soient comptées double (sous escalier par exemple).
        /// Ne jamais renvoyer de valeur nulle
        /// </summary>
        /// <returns></returns>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.1;
        }
        #endregion
    }
}
