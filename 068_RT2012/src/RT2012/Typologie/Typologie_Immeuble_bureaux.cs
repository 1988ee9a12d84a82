/*
 * Supplies the fixed regulatory coefficients for an office-building typology by overriding the
 * tertiary typology base. The constructor fills the inherited m_C1 and m_EIref tables, keyed by
 * E_Locaux_Bureau member names, and getC1 and getEiref read them back for a lighting input. The
 * other overrides return constants or select a value from the CE1/CE2 category, the weather-zone
 * code, the altitude class, the heating or cooling network CO2 content or the zone SHON. They
 * throw InputDataException for inputs outside the handled cases. Unlike the hotel night typology,
 * GetM_CGes here checks no wood-energy flag, and GetM_CSurf depends on the zone surface.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Entree.Ecl;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    ///
    /// Description résumée de Typologie_Immeuble_bureaux.
    /// 
    internal class Typologie_Immeuble_bureaux : Typologie_Tertiaire
    {
        ///
        /// le constructeur
        /// 
        public Typologie_Immeuble_bureaux()
        {
            //Paramètre qui dépende du type de local eclairage.locaux_bureau            
            E_Locaux_Bureau leLocalKey = E_Locaux_Bureau.Bureau;            
			// Each row holds five values, indexed in getC1 by the integer value of the
			// lighting-management setting. Bureau and Sanitaires_Collectifs share an EIref of
			// 500.0 but have different C1 rows.
			m_C1[leLocalKey.ToString()] = new double[] {1.0, 0.90, 0.85, 0.80, 0.70};  
			m_EIref[leLocalKey.ToString()] = 500.0;   

			leLocalKey = E_Locaux_Bureau.Sanitaires_Collectifs;
			m_C1[leLocalKey.ToString()] = new double[] {1.0, 0.70, 0.65, 0.60, 0.50};  
			m_EIref[leLocalKey.ToString()] = 500.0;  

			leLocalKey = E_Locaux_Bureau.Circulation_Accueil;
			m_C1[leLocalKey.ToString()] = new double[] {1.0,0.80, 0.75, 0.70, 0.60};  
			m_EIref[leLocalKey.ToString()] = 100.0;   

			leLocalKey = E_Locaux_Bureau.Salle_De_Reunion;
			m_C1[leLocalKey.ToString()] = new double[] {1.0, 0.70, 0.65, 0.60, 0.50};  
			m_EIref[leLocalKey.ToString()] = 200.0;  
        }


        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public override double[] GetM_Bilan()
        {
            // A new array is created on each call, so a caller that changes the returned values
            // does not affect later calls.
            return new double[]{0.85,0.70, 0.60 };
        }
        /// <summary>
        /// 
        /// </summary>
        /// <param name="aRT_Data_Groupe"></param>
        /// <returns></returns>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            // A fixed value of 40; nothing read from aRT_Data_Groupe changes it.
            return 40;  
        }
        #region Eclairage
        /// <summary>
        /// Renvoie C1
        /// </summary>
        /// 
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // For example, Bureau with a management setting whose integer value is 3 returns 0.80,
            // and value 0 returns 1.0 for every room type. Setting values above 4 fall outside the
            // five-value row.
            return ((double[])m_C1[aRTLocal.Locaux_Bureau.ToString()])[(int)aRTLocal.Gest_Ecl];            
        }

        /// <summary>
        /// Renvoie EI ref
        /// </summary>
        /// <param name="aRTLocal"></param>
        /// <returns></returns>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Uses the same enum-name key as getC1. For example, Circulation_Accueil gives 100.0
            // and Salle_De_Reunion gives 200.0.
            return (double)m_EIref[aRTLocal.Locaux_Bureau.ToString()];
        }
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
        #endregion

        #region CEP


        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public override double Get_Nb_Bouchon()
        {
            // A constant of 2 here, against 4 in the hotel night typology.
            return 2;
        }
        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public override double Get_Rat_Douche_Bain()
        {
            // A fixed ratio of 0.5.
            return 0.5;            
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
            // CE1 gives 70 and CE2 gives 140; any other category value reaches the throw below.
            if(aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 70;
            if(aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 140;
			throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        /// <summary>
        /// Renvoie Mbgéo
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {            
            // The starting 0 is never returned, because every branch either assigns a value or
            // throws.
            double lvaleur = 0;
            // Any category other than CE1, not only CE2, uses the second table.
            if(aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            { 
                // Zones are matched by exact, case-sensitive string equality, tested in the order
                // H3, H2B, H2A and so on. Since the codes are distinct, the order does not change
                // the result. For example, H3 gives 0.8 under CE1 and 1.2 otherwise, and H1B gives
                // 1.2 and 1.0.
                if(aZoneMeteo == "H3")
                    lvaleur = 0.8;
                else if (aZoneMeteo == "H2B")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H2A")
                    lvaleur = 1.1;
                else if (aZoneMeteo == "H2C")
                    lvaleur = 0.9;
                else if (aZoneMeteo == "H1B")
                    lvaleur = 1.2;
                else if (aZoneMeteo == "H1C")
                    lvaleur = 1.1;
                else if (aZoneMeteo == "H1A")
                    lvaleur = 1.1;
                else if (aZoneMeteo == "H2D")
                    lvaleur = 0.80;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            { 
                if(aZoneMeteo == "H3")
                    lvaleur = 1.2;
                else if (aZoneMeteo == "H2B")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H2A")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H2C")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H1B")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H1C")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H1A")
                    lvaleur = 1.0;
                else if (aZoneMeteo == "H2D")
                    lvaleur = 1.2;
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
            // Literal 0 converts implicitly to the enum type. Classes 0, 1 and 2 give 0.0, 0.2 and
            // 0.4, which is twice the steps of GetM_CAlt in this class, and any other class
            // throws.
            if(aE_Classe_Altitude == 0)
                return 0.0;
            else if ((int)aE_Classe_Altitude == 1)
                return 0.2;
            else if ((int)aE_Classe_Altitude == 2)
                return 0.4;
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
            // Returns 0.0 for every input.
            return 0.0;
        }
        #endregion

        #region Cep
        /// <summary>
        /// Renvoie Cepmax moyen
        /// </summary>
        /// <returns></returns>
        public override double GetCep_MaxMoyen()
        {
            // A fixed Cepmax average of 50.
            return 50;
        }

        /// <summary>
        /// Renvoie Mctype
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 1.4 and CE2 gives 2.2; any other category value throws.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 1.4;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 2.2;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");

        }
        /// <summary>
        /// Renvoie Mcgeo
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The starting value is always overwritten, or the method throws.
            double lValeur = 0.0;
            // Both tables hold exactly the same values as GetM_BGeo in this class, but they are
            // separate copies, so a change has to be made in each.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H3")
                    lValeur = 0.8;
                else if (aZoneMeteo == "H2B")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H2A")
                    lValeur = 1.1;
                else if (aZoneMeteo == "H2C")
                    lValeur = 0.9;
                else if (aZoneMeteo == "H1B")
                    lValeur = 1.2;
                else if (aZoneMeteo == "H1C")
                    lValeur = 1.1;
                else if (aZoneMeteo == "H1A")
                    lValeur = 1.1;
                else if (aZoneMeteo == "H2D")
                    lValeur = 0.8;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H3")
                    lValeur = 1.2;
                else if (aZoneMeteo == "H2B")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H2A")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H2C")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H1B")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H1C")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H1A")
                    lValeur = 1.0;
                else if (aZoneMeteo == "H2D")
                    lValeur = 1.2;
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
            // Classes 0, 1 and 2 give 0.0, 0.1 and 0.2, and any other class throws.
            if(aE_Classe_Altitude == 0)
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
            // Ges1 and Ges2 are only used when both networks are connected; Ges3 holds the result
            // on every path.
            double lvalueGes1 = 0.0;
            double lvalueGes2 = 0.0;
            double lvalueGes3 = 0.0;

            // There is no wood-energy check here, so only network connection and CO2 content
            // decide the result. With both networks connected, each content is bracketed and the
            // two steps are averaged. For example, a heating content of 40 (0.3) and a cooling
            // content of 160 (0.0) give 0.15.
            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                // A boundary value gets the higher step because the first matching test wins: 50
                // gives 0.3, 100 gives 0.2, 150 gives 0.1, and anything above 150 gives 0.0.
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50.0)
                    lvalueGes1 = 0.3;
                else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100.0)
                    lvalueGes1 = 0.2;
                else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150.0)
                    lvalueGes1 = 0.1;
                else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    lvalueGes1 = 0.0;

                // The cooling content is bracketed independently of the heating result before the
                // two are averaged.
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50.0)
                    lvalueGes2 = 0.3;
                else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100.0)
                    lvalueGes2 = 0.2;
                else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150.0)
                    lvalueGes2 = 0.1;
                else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    lvalueGes2 = 0.0;

                lvalueGes3 = (lvalueGes1 + lvalueGes2) / 2.0;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
            {
                // With only the heating network connected, its content steps are used directly,
                // with no averaging.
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
                // This branch is reached only when there is no heating network; if the cooling
                // network is also absent, the result is 0.0.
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

            return lvalueGes3;
        }

        /// <summary>
        /// REnvoie Mcsurf
        /// </summary>
        /// <param name="aMCtype"></param>
        /// <param name="aShonRt_Zone"></param>
        /// <param name="aNbLogement"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {            
            // At or above this threshold both categories return 0.0, and it is compared against
            // aShonRt_Zone in the same units.
            double lSeuil_surface = 500;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // The value decreases linearly and reaches exactly 0 at 500, so there is no jump
                // at the threshold. For example, a surface of 200 gives 0.5 - 0.2 = 0.3, and a
                // surface of 0 gives 0.5.
                if (aShonRt_Zone < lSeuil_surface)
                    return 0.5 - 0.001 * aShonRt_Zone;
                else
                    return 0.0;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                // CE2 uses a lower start value and a slope of 0.0006, which also reaches 0 at 500.
                // For example, 200 gives 0.3 - 0.12 = 0.18.
                if (aShonRt_Zone < lSeuil_surface)
                    return 0.3 - 0.0006 * aShonRt_Zone;
                else
                    return 0.0;
            }
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul de Mcsurf.");

        }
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
