/*
 * Supplies the fixed inputs of a student-residence building category. The constructor fills the
 * inherited C1 and EIref tables for five E_Locaux_Hebergement_Residence_Etudiante values, keyed by
 * enum name, and getC1 and getEiref read them back through the local and lighting-management
 * fields of RT_Data_Eclairage. The other overrides return constants or choose a coefficient from
 * the CE1/CE2 category, climate-zone name, altitude class, or the connection and CO2 content of
 * heating and cooling networks. They throw InputDataException on an unrecognized category, zone or
 * altitude. Both area terms return 0 whatever the area.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    internal class Typologie_CiteU : Typologie_Tertiaire
    {
        public Typologie_CiteU()
        {
            // Keys are the enum names as strings, the same form getC1 and getEiref build with
            // ToString(), so the constructor and the getters must stay in step.
            E_Locaux_Hebergement_Residence_Etudiante leLocal = E_Locaux_Hebergement_Residence_Etudiante.Circulation_Accueil;

            // Index 0 is 1 for every local; circulation and reception fall to 0.40 at index 4.
            this.m_C1[leLocal.ToString()] = new double[5] { 1, 0.6, 0.55, 0.50, 0.40 };
            this.m_EIref[leLocal.ToString()] = 300.0;


            leLocal = E_Locaux_Hebergement_Residence_Etudiante.Chambre;

            // Rooms have the highest EIref, 500, and the gentlest C1 drop, ending at 0.70.
            this.m_C1[leLocal.ToString()] = new double[5] { 1, 0.9, 0.85, 0.80, 0.70 };
            this.m_EIref[leLocal.ToString()] = 500.0;


            leLocal = E_Locaux_Hebergement_Residence_Etudiante.Sanitaires_Collectifs;

            // Sanitary rooms take the lowest EIref, 100.
            this.m_C1[leLocal.ToString()] = new double[5] { 1, 0.80, 0.75, 0.70, 0.60 };
            this.m_EIref[leLocal.ToString()] = 100.0;


            leLocal = E_Locaux_Hebergement_Residence_Etudiante.Douches_Collectives;

            this.m_C1[leLocal.ToString()] = new double[5] { 1, 0.7, 0.65, 0.60, 0.50 };
            this.m_EIref[leLocal.ToString()] = 200.0;


            leLocal = E_Locaux_Hebergement_Residence_Etudiante.Bureau;

            this.m_C1[leLocal.ToString()] = new double[5] { 1, 0.7, 0.65, 0.60, 0.50 };
            this.m_EIref[leLocal.ToString()] = 200.0;
        }


        #region Neufs
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // Returns false whatever aDelta_Trav is, where Typologie_Centre_Commerciel_Magasin_ZI
            // returns true.
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The local's enum name picks the array and (int)Gest_Ecl picks the entry, which must
            // be 0..4 or the indexing throws. For example, Chambre with Gest_Ecl at 2 gives 0.85.
            return ((double[])this.m_C1[aRTLocal.Locaux_Hebergement_Residence_Etudiante.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Casts the stored EIref for the local to double; for example, Bureau gives 200.
            return (double)this.m_EIref[aRTLocal.Locaux_Hebergement_Residence_Etudiante.ToString()];
        }

        /// <summary>
        /// BBIO MAX MOYEN
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 60 and CE2 gives 90; any other category reaches the exception.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 60.0;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 90.0;

            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        /// <summary>
        /// M_BGEO
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double lM_BGeo = 0.0;

            // The zone string is compared case-sensitively with each E_Zone_Climatique name, and a
            // null or unlisted name throws. The zones are tested in a different order from the
            // commercial tables, but each appears once, so the order does not change the result.
            // For CE1, H1B gives the largest factor, 1.4, and H3 the smallest, 0.8.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == E_Zone_Climatique.H3.ToString("G")) lM_BGeo = 0.8;
                else if (aZoneMeteo == E_Zone_Climatique.H2B.ToString("G")) lM_BGeo = 1.0;
                else if (aZoneMeteo == E_Zone_Climatique.H2A.ToString("G")) lM_BGeo = 1.1;
                else if (aZoneMeteo == E_Zone_Climatique.H2C.ToString("G")) lM_BGeo = 1.1;
                else if (aZoneMeteo == E_Zone_Climatique.H1B.ToString("G")) lM_BGeo = 1.4;
                else if (aZoneMeteo == E_Zone_Climatique.H1C.ToString("G")) lM_BGeo = 1.2;
                else if (aZoneMeteo == E_Zone_Climatique.H1A.ToString("G")) lM_BGeo = 1.2;
                else if (aZoneMeteo == E_Zone_Climatique.H2D.ToString("G")) lM_BGeo = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else // classe 2
            {
                // Every non-CE1 category uses this table, where H3 rises to 1.1 and H2A drops to
                // 0.9.
                if (aZoneMeteo == E_Zone_Climatique.H3.ToString("G")) lM_BGeo = 1.1;
                else if (aZoneMeteo == E_Zone_Climatique.H2B.ToString("G")) lM_BGeo = 1.0;
                else if (aZoneMeteo == E_Zone_Climatique.H2A.ToString("G")) lM_BGeo = 0.9;
                else if (aZoneMeteo == E_Zone_Climatique.H2C.ToString("G")) lM_BGeo = 1.0;
                else if (aZoneMeteo == E_Zone_Climatique.H1B.ToString("G")) lM_BGeo = 1.2;
                else if (aZoneMeteo == E_Zone_Climatique.H1C.ToString("G")) lM_BGeo = 1.2;
                else if (aZoneMeteo == E_Zone_Climatique.H1A.ToString("G")) lM_BGeo = 1.0;
                else if (aZoneMeteo == E_Zone_Climatique.H2D.ToString("G")) lM_BGeo = 1.2;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return lM_BGeo;
        }

        /// <summary>
        /// M_BALT
        /// </summary>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The altitude term does not depend on the category here: 0, 0.3 or 0.6 by class.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.3;
            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.6;

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// M_BSURF. Null pour les CiteU
        /// </summary>
        /// <param name="aBbio_MaxMoyen"></param>
        /// <param name="aShonRt_Zone"></param>
        /// <param name="aNbLogement"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0;
        }

        /// <summary>
        /// CEP_MAXMOYEN
        /// </summary>
        /// <returns></returns>
        public override double GetCep_MaxMoyen()
        {
            return 50;
        }

        /// <summary>
        /// M_CTYPE
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 1.8 and CE2 gives 2.1; any other category throws.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 1.8;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 2.1;

            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// M_CGEO
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double lM_CGeo = 0.0;

            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Same lookup scheme as GetM_BGeo but with its own values; for CE1, H1B gives 1.3
                // and H2D gives 0.9.
                if (aZoneMeteo == E_Zone_Climatique.H3.ToString("G")) lM_CGeo = 0.8;
                else if (aZoneMeteo == E_Zone_Climatique.H2B.ToString("G")) lM_CGeo = 1.0;
                else if (aZoneMeteo == E_Zone_Climatique.H2A.ToString("G")) lM_CGeo = 1.1;
                else if (aZoneMeteo == E_Zone_Climatique.H2C.ToString("G")) lM_CGeo = 1.0;
                else if (aZoneMeteo == E_Zone_Climatique.H1B.ToString("G")) lM_CGeo = 1.3;
                else if (aZoneMeteo == E_Zone_Climatique.H1C.ToString("G")) lM_CGeo = 1.2;
                else if (aZoneMeteo == E_Zone_Climatique.H1A.ToString("G")) lM_CGeo = 1.2;
                else if (aZoneMeteo == E_Zone_Climatique.H2D.ToString("G")) lM_CGeo = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                // Non-CE1 values range from 0.8 (H3) to 1.2 (H1B).
                if (aZoneMeteo == E_Zone_Climatique.H3.ToString("G")) lM_CGeo = 0.8;
                else if (aZoneMeteo == E_Zone_Climatique.H2B.ToString("G")) lM_CGeo = 1.0;
                else if (aZoneMeteo == E_Zone_Climatique.H2A.ToString("G")) lM_CGeo = 1.1;
                else if (aZoneMeteo == E_Zone_Climatique.H2C.ToString("G")) lM_CGeo = 0.9;
                else if (aZoneMeteo == E_Zone_Climatique.H1B.ToString("G")) lM_CGeo = 1.2;
                else if (aZoneMeteo == E_Zone_Climatique.H1C.ToString("G")) lM_CGeo = 1.1;
                else if (aZoneMeteo == E_Zone_Climatique.H1A.ToString("G")) lM_CGeo = 1.1;
                else if (aZoneMeteo == E_Zone_Climatique.H2D.ToString("G")) lM_CGeo = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return lM_CGeo;
        }

        /// <summary>
        /// M_CALT
        /// </summary>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The altitude term is the same for both categories: 0, 0.2 or 0.4 by class, and an
            // unknown class throws.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.2;
            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.4;

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// M_CGES
        /// </summary>
        /// <param name="aRT_Data_Groupe"></param>
        /// <returns></returns>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // Three cases: with both networks connected, their two bands are averaged; with only
            // heating or only cooling, that band is used alone; with neither, the result is 0.
            double lM_CGes = 0.0, lM_CGes_Chau = 0.0, lM_CGes_ECS_Fr = 0.0;

            // When both networks are connected the result is the mean. Heat CO2 at 40 gives 0.3
            // and cold CO2 at 120 gives 0.1, so the result is (0.3 + 0.1) / 2 = 0.2.
            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                #region Chauffage
                // The bounds are shared and the first true test wins: exactly 50 gives 0.3,
                // exactly 100 gives 0.2, exactly 150 gives 0.1, and anything above 150 gives 0.
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    lM_CGes_Chau = 0.3;
                else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch >= 50 && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                    lM_CGes_Chau = 0.2;
                else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch >= 100 && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                    lM_CGes_Chau = 0.1;
                else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch >= 150)
                    lM_CGes_Chau = 0;

                #endregion

                #region Froid

                // Same bands and values as heating, applied to the cold network's CO2 content.
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    lM_CGes_ECS_Fr = 0.3;
                else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr >= 50 && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                    lM_CGes_ECS_Fr = 0.2;
                else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr >= 100 && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                    lM_CGes_ECS_Fr = 0.1;
                else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr >= 150)
                    lM_CGes_ECS_Fr = 0;

                #endregion

                lM_CGes = (lM_CGes_Chau + lM_CGes_ECS_Fr) / 2;
            }
            else
            {
                // With heating alone the band is used without averaging, so CO2 at 40 gives 0.3
                // directly.
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    #region Chauffage
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        lM_CGes_Chau = 0.3;
                    else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch >= 50 && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        lM_CGes_Chau = 0.2;
                    else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch >= 100 && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        lM_CGes_Chau = 0.1;
                    else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch >= 150)
                        lM_CGes_Chau = 0;
                    #endregion

                    lM_CGes = lM_CGes_Chau;
                }
                else
                {
                    // Reached only when heating is not connected: cooling alone gives its own
                    // band, otherwise the result is 0.
                    if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                    {
                        #region Froid

                        if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                            lM_CGes_ECS_Fr = 0.3;
                        else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr >= 50 && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                            lM_CGes_ECS_Fr = 0.2;
                        else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr >= 100 && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                            lM_CGes_ECS_Fr = 0.1;
                        else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr >= 150)
                            lM_CGes_ECS_Fr = 0;

                        #endregion

                        lM_CGes = lM_CGes_ECS_Fr;
                    }
                    else
                    {
                        lM_CGes = 0.0;
                    }
                }
            }

            return lM_CGes;
        }

        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Area plays no part in this term for this typology.
            return 0;
        }

        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            // Returns one fixed RT_Type_Calcul_Rouv_Manuel value, with no input.
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }

        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Fixed at 1.2, against 1.1 for Typologie_Centre_Commerciel_Magasin_ZI.
            return 1.2;
        }
        #endregion
    }
}
