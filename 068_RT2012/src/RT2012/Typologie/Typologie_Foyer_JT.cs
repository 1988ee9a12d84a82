/*
 * Supplies the fixed coefficients one tertiary building type feeds into the lighting, Bbio and Cep
 * calculations, by overriding the getters of Typologie_Tertiaire. The constructor fills the
 * inherited m_C1 and m_EIref tables once, keyed by the name of each room kind; getC1 and getEiref
 * then read those tables for the room kind and lighting-management value carried by an
 * RT_Data_Eclairage. Every other override keeps no state: it returns a constant or picks a value
 * from the CE1/CE2 category, the weather-zone code, the altitude class or the CO2 content of
 * connected heat and cold networks. Category, zone or altitude values the code does not list raise
 * InputDataException.
 */
namespace RT2012.Typologie
{
    using RT2012.Entree.Bat;
    using RT2012.Entree.Ecl;
    using RT2012.Entree.Eex;
    using RT2012.Extensions;

    internal class Typologie_Foyer_JT : Typologie_Tertiaire
    {
        /// <summary>
        /// Registers seven room kinds, each with a five-entry C1 array indexed by the
        /// lighting-management value and a single EIref value, keyed by the enum member's ToString
        /// name; a room kind not registered here has no entry for getC1 or getEiref to read.
        /// </summary>
        public Typologie_Foyer_JT()
        {
            E_Locaux_Hebergement_Occ_Continue loc = E_Locaux_Hebergement_Occ_Continue.Foyer;
            // Index 0 holds 1 in every array here, so the lowest Gest_Ecl value leaves lighting
            // unscaled; for Foyer, index 4 scales it to 0.6.
            this.m_C1[loc.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[loc.ToString()] = 300d;
            loc = E_Locaux_Hebergement_Occ_Continue.Salle_De_Conference;
            this.m_C1[loc.ToString()] = new double[] { 1, 0.6, 0.55, 0.5, 0.4 };
            this.m_EIref[loc.ToString()] = 300d;
            loc = E_Locaux_Hebergement_Occ_Continue.Chambre;
            this.m_C1[loc.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            this.m_EIref[loc.ToString()] = 500d;
            loc = E_Locaux_Hebergement_Occ_Continue.Bureau;
            this.m_C1[loc.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[loc.ToString()] = 100d;
            loc = E_Locaux_Hebergement_Occ_Continue.Circulation_Accueil;
            this.m_C1[loc.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[loc.ToString()] = 200d;
            loc = E_Locaux_Hebergement_Occ_Continue.Sanitaires_Collectifs;
            this.m_C1[loc.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[loc.ToString()] = 500d;
            loc = E_Locaux_Hebergement_Occ_Continue.Douches_Collectives;
            this.m_C1[loc.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[loc.ToString()] = 200d;
        }

        /// <summary>
        /// A new array is built on each call, so a caller that changes it does not affect later
        /// calls.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new double[] { 0.9, 0.8, 0.8 };
        }

        /// <summary>
        /// The group data is not read; the result is always 20.
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20;
        }

        #region Eclairage

        /// <summary>
        /// The aDelta_Trav argument is ignored and the answer is always false for this building
        /// type.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Only the Locaux_Hebergement_Occ_Continue room kind of aRTLocal chooses the array, and
        /// Gest_Ecl cast to int chooses the entry; for example Chambre with Gest_Ecl equal to 2
        /// gives 0.85. An integer value outside 0 to 4 raises IndexOutOfRangeException.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])this.m_C1[aRTLocal.Locaux_Hebergement_Occ_Continue.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Uses the same key as getC1 and unboxes the stored value; for example Chambre and
        /// Sanitaires_Collectifs give 500 and Bureau gives 100.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)this.m_EIref[aRTLocal.Locaux_Hebergement_Occ_Continue.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        #endregion Eclairage

        #region bbio

        /// <summary>
        /// Only CE1 and CE2 are accepted, so the category has to be set before this is called; any
        /// other value throws.
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1) return 60;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2) return 90;
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }


        /// <summary>
        /// Unlike GetBbio_MaxMoyen, any category other than CE1 takes the second table instead of
        /// throwing. Zone codes are compared with exact, case-sensitive string equality, so a null,
        /// lower-case or unknown code reaches the final else and throws.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double M_BGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H3")
                    M_BGeo = 0.8;
                else if (aZoneMeteo == "H2B")
                    M_BGeo = 1;
                else if (aZoneMeteo == "H2A")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H2C")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    M_BGeo = 1.4;
                else if (aZoneMeteo == "H1C")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H1A")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H2D")
                    M_BGeo = 1;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H3")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    M_BGeo = 1;
                else if (aZoneMeteo == "H2A")
                    M_BGeo = 0.9;
                else if (aZoneMeteo == "H2C")
                    M_BGeo = 1;
                else if (aZoneMeteo == "H1B")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H1A")
                    M_BGeo = 1;
                else if (aZoneMeteo == "H2D")
                    M_BGeo = 1.2;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return M_BGeo;
        }

        /// <summary>
        /// The category argument is not used: the three altitude classes give 0, 0.3 and 0.6, and
        /// any other enum value throws.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) return 0;

            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.3;

            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.6;

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// The surface term is zero for this building type whatever the area, dwelling count or
        /// category.
        /// </summary>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0;
        }

        #endregion bbio

        #region cep

        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }

        public override double GetCep_MaxMoyen()
        {
            return 50;
        }

        /// <summary>
        /// CE1 gives 1.8 and CE2 gives 2.1; as in GetBbio_MaxMoyen, any other category value
        /// throws.
        /// </summary>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1) return 1.8;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2) return 2.1;
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same split as GetM_BGeo, where every non-CE1 category takes the second table, but
        /// written as a switch on the exact zone string; a null zone matches no case and reaches
        /// default, which throws.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double M_CGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                switch (aZoneMeteo)
                {
                    case "H1A":
                        M_CGeo = 1.2;
                        break;

                    case "H1B":
                        M_CGeo = 1.3;
                        break;

                    case "H1C":
                        M_CGeo = 1.2;
                        break;

                    case "H2A":
                        M_CGeo = 1.1;
                        break;

                    case "H2B":
                        M_CGeo = 1;
                        break;

                    case "H2C":
                        M_CGeo = 1;
                        break;

                    case "H2D":
                        M_CGeo = 0.9;
                        break;

                    case "H3":
                        M_CGeo = 0.8;
                        break;

                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else
            {
                switch (aZoneMeteo)
                {
                    case "H1A":
                        M_CGeo = 1.1;
                        break;

                    case "H1B":
                        M_CGeo = 1.2;
                        break;

                    case "H1C":
                        M_CGeo = 1.1;
                        break;

                    case "H2A":
                        M_CGeo = 1.1;
                        break;

                    case "H2B":
                        M_CGeo = 1.0;
                        break;

                    case "H2C":
                        M_CGeo = 0.9;
                        break;

                    case "H2D":
                        M_CGeo = 0.9;
                        break;

                    case "H3":
                        M_CGeo = 0.8;
                        break;

                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }

            return M_CGeo;
        }

        /// <summary>
        /// Page 151 de la RT : Refuges
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The category is not used; the steps are 0, 0.2 and 0.4, smaller than the 0, 0.3 and
            // 0.6 of GetM_BAlt.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) return 0;

            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.2;

            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.4;

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Derives a term from the CO2 content of the zone's networks: 0.3 at or below 50, 0.2 up
        /// to 100, 0.1 up to 150 and 0 above. When both heat and cold networks are connected, the
        /// two band values are averaged; when neither is, the result is 0.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double seuil1 = 0;
            double seuil2 = 0;
            double ret = 0;

            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                #region Calcul des termes effectifs
                // Neighbouring bands share their end points, but the first test that matches wins,
                // so exactly 50 gives 0.3 and exactly 100 gives 0.2.
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    seuil1 = 0.3;
                else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                    seuil1 = 0.2;
                else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                    seuil1 = 0.1;
                else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    seuil1 = 0;

                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    seuil2 = 0.3;
                else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                    seuil2 = 0.2;
                else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                    seuil2 = 0.1;
                else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    seuil2 = 0;
                #endregion

                // Example: heat network at 80 gives 0.2 and cold network at 120 gives 0.1, so the
                // result is (0.2 + 0.1) / 2 = 0.15.
                ret = (seuil1 + seuil2) / 2;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
            {
                #region Calcul des termes effectifs
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    ret = 0.3;
                else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                    ret = 0.2;
                else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                    ret = 0.1;
                else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    ret = 0;
                #endregion
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                #region Calcul des termes effectifs
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    ret = 0.3;
                else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                    ret = 0.2;
                else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                    ret = 0.1;
                else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    ret = 0;
                #endregion
            }
            else
            {
                ret = 0;
            }            

            return ret;
        }

        /// <summary>
        /// The surface term is zero for this building type whatever the inputs.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0;
        }


        #endregion cep

        /// <summary>
        /// A fixed factor of 1.2 for this building type, independent of any input.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.2;
        }
    }
}
