/*
 * Supplies, for one tertiary typology, the per-local lighting tables and the fixed or tabulated
 * values that callers read through overrides of Typologie_Tertiaire. The constructor fills the
 * inherited m_C1 and m_EIref maps, keyed by the name of each E_Locaux_Hopital_partie_nuit value.
 * getC1 and getEiref read them back with the same key, so the constructor must have run before any
 * lookup. The other overrides keep no state: each returns a constant, picks a value from nested
 * switches on altitude class, zone string and E_Categorie_CE, or, in GetM_CGes, derives a
 * coefficient from the group's heat and cold network data. Unmatched altitude classes and zone
 * strings, and unmatched categories in GetM_CType and Get_DH_max, raise InputDataException rather
 * than returning a default.
 */
using System;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Hôpital – Partie nocturne
    /// </summary>
    class Typologie_Hopital_Nuit : Typologie_Tertiaire
    {
        /// <summary>
        /// Constructeur pour remplir m_C1 & m_EiRef
        /// </summary>
        public Typologie_Hopital_Nuit()
        {
            // Each table entry is keyed by local.ToString(), the enum member's name, so getC1 and
            // getEiref must build their key the same way from RT_Data_Eclairage; only the eight
            // locals set below have entries.
            E_Locaux_Hopital_partie_nuit local;

            local = E_Locaux_Hopital_partie_nuit.Chambre;
            // Five C1 factors per local, indexed in getC1 by the integer value of Gest_Ecl; a row
            // of all 1 gives the same factor whatever that value is.
            m_C1[local.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            // getEiref returns this per-local value unchanged.
            m_EIref[local.ToString()] = 70;

            local = E_Locaux_Hopital_partie_nuit.Circulation_Accueil;
            m_C1[local.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[local.ToString()] = 200;

            local = E_Locaux_Hopital_partie_nuit.Sanitaires_Collectifs;
            // Factors fall from 1 at index 0 to 0.5 at index 4, so for this local the chosen
            // Gest_Ecl value can halve C1.
            m_C1[local.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[local.ToString()] = 200;

            local = E_Locaux_Hopital_partie_nuit.Douches_Collectives;
            m_C1[local.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[local.ToString()] = 200;

            local = E_Locaux_Hopital_partie_nuit.Soin_Et_offices;
            m_C1[local.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[local.ToString()] = 500;

            local = E_Locaux_Hopital_partie_nuit.Bureau;
            m_C1[local.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[local.ToString()] = 500;

            local = E_Locaux_Hopital_partie_nuit.Salle_Attente_Urgence_Consultation;
            m_C1[local.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[local.ToString()] = 500;

            local = E_Locaux_Hopital_partie_nuit.Aire_De_Production;
            m_C1[local.ToString()] = new double[] { 1, 1, 0.95, 0.9, 0.8 };
            m_EIref[local.ToString()] = 500;
        }
        /// <summary>
        /// Aucune zone considérée déltrav/delouvert
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // The argument is ignored; false is returned in every case.
            return false;
        }

        /// <summary>
        /// Déterminer le C1 qui s'applique au local en fonction de GESTION de l'éclairage
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Looks up the local's five-factor row by enum name and indexes it with (int)Gest_Ecl,
            // so Gest_Ecl must convert to 0 through 4 or the array access throws; for example
            // Bureau with Gest_Ecl equal to 2 yields 0.85.
            return ((double[])m_C1[aRTLocal.Locaux_Hopital_partie_nuit.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Déterminer le Eiref en fonction du type de local
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Reads the constructor's value for the local by its enum name and casts it back to
            // double; Chambre gives 70 and Soin_Et_offices gives 500.
            return (double)m_EIref[aRTLocal.Locaux_Hopital_partie_nuit.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // The usage argument is ignored, so every usage gets 164.
            return 164;
        }

        /// <summary>
        /// m_BGeo
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Two-level table: the altitude class picks one of three zone tables, and the zone
            // string then picks the value by exact, case-sensitive match; aRT_Usage plays no part.
            // For example Entre_400m_et_800m_inclus with zone H2C returns 0.1, while zone h2c
            // would throw.
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.05;
                        case "H1B":
                            return 0.15;
                        case "H1C":
                            return 0.2;

                        case "H2A":
                            // The only negative value in this table, so callers must accept a
                            // result below zero.
                            return -0.05;
                        case "H2B":
                            return 0;
                        case "H2C":
                            return 0;
                        case "H2D":
                            return 0.20;

                        case "H3":
                            return 0.1;

                        default:
                            // An unknown zone string surfaces as an exception instead of a zero.
                            throw new InputDataException("Zone météo inconnue");
                    }

                case E_Classe_Altitude.Entre_400m_et_800m_inclus:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.25;
                        case "H1B":
                            return 0.3;
                        case "H1C":
                            return 0.3;

                        case "H2A":
                            return 0.15;
                        case "H2B":
                            return 0.2;
                        case "H2C":
                            return 0.1;
                        case "H2D":
                            return 0.25;

                        case "H3":
                            return 0.1;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                case E_Classe_Altitude.Superieure_a_800m:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.45;
                        case "H1B":
                            return 0.5;
                        case "H1C":
                            return 0.45;

                        case "H2A":
                            return 0.35;
                        case "H2B":
                            return 0.4;
                        case "H2C":
                            return 0.25;
                        case "H2D":
                            return 0.35;

                        case "H3":
                            return 0.2;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                default:

                    // Reached for any altitude value outside the three named classes, such as an
                    // integer cast to the enum.
                    throw new InputDataException("Classe d'altitude inconnue");

            }
        }

        /// <summary>
        /// m_BCombles
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            // Returns 0 whatever the arguments, as do the B-side surface, noise and height
            // corrections below.
            return 0;
        }

        /// <summary>
        /// m_BSurf_moy
        /// </summary>
        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// m_BSurf_tot
        /// </summary>
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            return 0;
        }

        public override Double GetM_BHsp(Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, Double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Only above 800 m does the category matter: Categorie_1 gets 0.30 and every other
            // category, including Categorie_3, gets 0.20; the two lower classes ignore the
            // category.
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                    return 0;

                case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                    return 0.1;

                case E_Classe_Altitude.Superieure_a_800m:

                    if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    {
                        return 0.30;
                    }
                    else
                    {
                        return 0.20;
                    }

                default:

                    throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }

        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            // Rules are tested in order: Categorie_1 without air conditioning, or with it outside
            // H3 and H2D, gets 900; for example Categorie_1, Is_climatise Oui, zone H1A returns
            // 900.
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && ((Is_climatise == RT_Oui_Non.Non) || ((Is_climatise == RT_Oui_Non.Oui) && (aZoneMeteo != "H3" && aZoneMeteo != "H2D"))))
            {
                return 900;
            }

            // Reached for Categorie_1 only when it is air-conditioned in H3 or H2D, giving 2400; a
            // Categorie_1 input whose Is_climatise is neither Oui nor Non fails both tests and
            // ends at the exception.
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Oui))
            {
                if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                {
                        return 2400;
                }
            }

            // Categorie_2 gets 2600 regardless of zone or air conditioning; aSmoy_logement,
            // aRT_Usage and Is_Surelevation_Clim are never read.
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                    return 2600;
            }

            // Categorie_3 and any other category land here, so this typology gives no value for
            // them.
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }

        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Usage ignored; 302 for every usage, and GetCep_nr_MaxMoyen below likewise always
            // returns 274.
            return 302;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 274;
        }

        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // Categorie_2 and Categorie_3 share 6.6, only Categorie_1 differs at 5.4, and unset or
            // unknown categories throw.
            switch (aE_Categorie_Ce)
            {
                case E_Categorie_CE.Categorie_1:
                    return 5.4;

                case E_Categorie_CE.Categorie_2:
                    return 6.6;

                case E_Categorie_CE.Categorie_3:
                    return 6.6;

                default:
                    throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// m_CGeo
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            // Same two-level lookup as GetM_BGeo with its own values; date_depot_PC and aRT_Usage
            // are ignored. For example Superieure_a_800m in H1B returns 0.15.
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.05;
                        case "H1B":
                            return 0.05;
                        case "H1C":
                            return 0.1;

                        case "H2A":
                            return 0;
                        case "H2B":
                            return 0;
                        case "H2C":
                            return 0.05;
                        case "H2D":
                            return 0.1;

                        case "H3":
                            return 0.1;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                case E_Classe_Altitude.Entre_400m_et_800m_inclus:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.05;
                        case "H1B":
                            return 0.1;
                        case "H1C":
                            return 0.1;

                        case "H2A":
                            return 0.05;
                        case "H2B":
                            return 0.05;
                        case "H2C":
                            return 0.05;
                        case "H2D":
                            return 0.1;

                        case "H3":
                            return 0.05;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                case E_Classe_Altitude.Superieure_a_800m:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.1;
                        case "H1B":
                            return 0.15;
                        case "H1C":
                            return 0.15;

                        case "H2A":
                            return 0.1;
                        case "H2B":
                            return 0.1;
                        case "H2C":
                            return 0.1;
                        case "H2D":
                            return 0.1;

                        case "H3":
                            return 0.05;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                default:

                    throw new InputDataException("Classe d'altitude inconnue");

            }
        }

        /// <summary>
        /// m_CAlt
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Only the class above 800 m adds 0.1; the category argument is not read.
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                    return 0;

                case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                    return 0;

                case E_Classe_Altitude.Superieure_a_800m:
                    return 0.1;

                default:

                    throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// m_CCombles
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            // Returns 0 whatever the arguments, like the other C-side surface, category and height
            // corrections and GetM_CSurf below.
            return 0;
        }

        /// <summary>
        /// m_CSurf_moy
        /// </summary>
        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        /// <summary>
        /// m_CSurf_tot
        /// </summary>
        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            return 0;
        }

        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override Double GetM_CHsp(Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, Double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // All three locals start at 0, so a band chain that matches nothing, such as a NaN
            // content, leaves its coefficient at 0.
            double aCoefResChauff = 0;
            double aCoefResFr = 0;
            double aR = 0;

            // Bois_Energie takes priority: when it is Oui the result is 0.15 and the network data
            // is not read.
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                aR = 0.15;
            }
            else
            {
                // Both network CO2 contents are multiplied by 1000 before being compared with the
                // 50, 100 and 150 thresholds.
                double aTeneurCo2_re_ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * Math.Pow(10, 3);
                double aTeneurCo2_re_fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * Math.Pow(10, 3);

                // With both networks connected, each content gets its own band coefficient and R
                // is their average. Bands are checked in order, so a value exactly on a boundary
                // takes the higher coefficient: 50 gives 0.15, 100 gives 0.10 and 150 gives 0.05.
                if ((aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur) && (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid))
                {
                    // Définition du coef résChauff
                    if (aTeneurCo2_re_ch <= 50)
                    {
                        aCoefResChauff = 0.15;
                    }
                    else if (50 <= aTeneurCo2_re_ch && aTeneurCo2_re_ch <= 100)
                    {
                        aCoefResChauff = 0.10;
                    }
                    else if (100 <= aTeneurCo2_re_ch && aTeneurCo2_re_ch <= 150)
                    {
                        aCoefResChauff = 0.05;
                    }
                    else if (150 <= aTeneurCo2_re_ch)
                    {
                        aCoefResChauff = 0;
                    }

                    // Définition du coef resFr

                    if (aTeneurCo2_re_fr <= 50)
                    {
                        aCoefResFr = 0.15;
                    }
                    else if (50 <= aTeneurCo2_re_fr && aTeneurCo2_re_fr <= 100)
                    {
                        aCoefResFr = 0.10;
                    }
                    else if (100 <= aTeneurCo2_re_fr && aTeneurCo2_re_fr <= 150)
                    {
                        aCoefResFr = 0.05;
                    }
                    else if (150 <= aTeneurCo2_re_fr)
                    {
                        aCoefResFr = 0;
                    }

                    // Calcul du R
                    aR = (aCoefResChauff + aCoefResFr) / 2;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    // Définition du coef résChauff
                    if (aTeneurCo2_re_ch <= 50)
                    {
                        aR = 0.15;
                    }
                    else if (50 <= aTeneurCo2_re_ch && aTeneurCo2_re_ch <= 100)
                    {
                        aR = 0.10;
                    }
                    else if (100 <= aTeneurCo2_re_ch && aTeneurCo2_re_ch <= 150)
                    {
                        aR = 0.05;
                    }
                    else if (150 <= aTeneurCo2_re_ch)
                    {
                        aR = 0;
                    }
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // Définition du coef resFr
                    if (aTeneurCo2_re_fr <= 50)
                    {
                        aR = 0.15;
                    }
                    else if (50 <= aTeneurCo2_re_fr && aTeneurCo2_re_fr <= 100)
                    {
                        aR = 0.10;
                    }
                    else if (100 <= aTeneurCo2_re_fr && aTeneurCo2_re_fr <= 150)
                    {
                        aR = 0.05;
                    }
                    else if (150 <= aTeneurCo2_re_fr)
                    {
                        aR = 0;
                    }
                }
                else
                {
                    // No wood energy and neither network connected gives 0.
                    aR = 0;
                }
            }
            return aR;
        }

        /// <summary>
        /// m_CSurf
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            return 0;
        }

        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.1;
        }
    }
}
