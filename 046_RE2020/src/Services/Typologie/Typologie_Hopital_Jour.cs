/*
 * Supplies the lookup values for a day-time hospital use: per-room lighting factors and reference
 * values, constant limits, and modulation coefficients chosen by zone, altitude,
 * external-constraint category, reference area and connected networks. The constructor fills the
 * inherited m_C1 and m_EIref tables, which getC1 and getEiref then read back by enum-name key.
 * Unlike purely tabular hooks, the two surface coefficients scale linearly with the zone's
 * reference area and divide by a base limit the caller passes in. Unrecognised zones, altitude
 * classes or categories raise InputDataException.
 */
using System;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Overrides Typologie_Tertiaire with this use's values; it also overrides GetM_CSurf to
    /// contribute 0.
    /// </summary>
    internal class Typologie_Hopital_Jour : Typologie_Tertiaire
    {
        /// <summary>
        /// Keys are the ToString() names of E_Locaux_Hopital_partie_jour members, so lookups must
        /// use that enum. Each C1 array has five factors indexed by (int)Gest_Ecl, starting at 1.
        /// </summary>
        public Typologie_Hopital_Jour()
        {
            m_C1[E_Locaux_Hopital_partie_jour.Aire_De_Production.ToString()] = new double[] { 1, 1.00, 0.95, 0.90, 0.80 };
            m_EIref[E_Locaux_Hopital_partie_jour.Aire_De_Production.ToString()] = 500;

            // All five factors are 1, so lighting management never lowers this room's factor.
            m_C1[E_Locaux_Hopital_partie_jour.Circulation_Accueil.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[E_Locaux_Hopital_partie_jour.Circulation_Accueil.ToString()] = 200;

            m_C1[E_Locaux_Hopital_partie_jour.Sanitaires_Collectifs.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Locaux_Hopital_partie_jour.Sanitaires_Collectifs.ToString()] = 200;

            m_C1[E_Locaux_Hopital_partie_jour.Douches_Collectives.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Locaux_Hopital_partie_jour.Douches_Collectives.ToString()] = 200;

            m_C1[E_Locaux_Hopital_partie_jour.Salle_Attente_Urgence_Consultation.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[E_Locaux_Hopital_partie_jour.Salle_Attente_Urgence_Consultation.ToString()] = 500;

            m_C1[E_Locaux_Hopital_partie_jour.Bureau.ToString()] = new double[] { 1, 0.9, 0.85, 0.80, 0.7 };
            m_EIref[E_Locaux_Hopital_partie_jour.Bureau.ToString()] = 500;

            m_C1[E_Locaux_Hopital_partie_jour.Reunion.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Locaux_Hopital_partie_jour.Reunion.ToString()] = 500;
        }

        /// <summary>
        /// The argument is ignored; this use always answers false.
        /// </summary>
        override public bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Picks the room's factor at position (int)Gest_Ecl, e.g. Bureau with value 3 gives 0.80.
        /// Values outside 0..4 throw IndexOutOfRangeException.
        /// </summary>
        override public double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Hopital_partie_jour.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Returns the constructor's reference value, e.g. 500 for Bureau and 200 for
        /// Circulation_Accueil.
        /// </summary>
        override public double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Hopital_partie_jour.ToString()];
        }

        override public double Get_Nb_Bouchon()
        {
            return 2;
        }

        /// <summary>
        /// Constant base for this use; the usage argument is not read.
        /// </summary>
        override public double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 133;
        }

        /// <summary>
        /// Altitude class selects the block, then the zone name must match exactly and
        /// case-sensitively. For example above 800 m "H1B" gives 0.30. An unlisted or null zone
        /// throws within the block, and an unlisted altitude class throws after all three.
        /// </summary>
        override public double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (E_Classe_Altitude.Entre_0m_et_400m_inclus == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.05;
                if ("H1B" == aZoneMeteo) return 0.15;
                if ("H1C" == aZoneMeteo) return 0.20;
                if ("H2A" == aZoneMeteo) return -0.05;
                if ("H2B" == aZoneMeteo) return 0.00;
                if ("H2C" == aZoneMeteo) return 0.00;
                if ("H2D" == aZoneMeteo) return 0.25;
                if ("H3" == aZoneMeteo) return 0.20;

                throw new InputDataException("Zone météo inconnue");
            }

            if (E_Classe_Altitude.Entre_400m_et_800m_inclus == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.15;
                if ("H1B" == aZoneMeteo) return 0.20;
                if ("H1C" == aZoneMeteo) return 0.20;
                if ("H2A" == aZoneMeteo) return 0.05;
                if ("H2B" == aZoneMeteo) return 0.05;
                if ("H2C" == aZoneMeteo) return 0.00;
                if ("H2D" == aZoneMeteo) return 0.20;
                if ("H3" == aZoneMeteo) return 0.10;

                throw new InputDataException("Zone météo inconnue");
            }

            if (E_Classe_Altitude.Superieure_a_800m == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.25;
                if ("H1B" == aZoneMeteo) return 0.30;
                if ("H1C" == aZoneMeteo) return 0.25;
                if ("H2A" == aZoneMeteo) return 0.15;
                if ("H2B" == aZoneMeteo) return 0.20;
                if ("H2C" == aZoneMeteo) return 0.10;
                if ("H2D" == aZoneMeteo) return 0.15;
                if ("H3" == aZoneMeteo) return 0.10;

                throw new InputDataException("Zone météo inconnue");
            }

            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Returns 0 whatever the attic and attic-area inputs.
        /// </summary>
        override public double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0.00;
        }

        override public double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0.00;
        }

        /// <summary>
        /// Linear in the reference area up to 2000 and divided by the base limit passed in. With a
        /// base of 133 and an area of 1000: (22 - 8) / 133 ≈ 0.105; at 2000 it is 6 / 133 ≈ 0.045;
        /// above 2000 it drops to 0. A base of 0 gives an infinite or NaN result, since the
        /// division is floating-point.
        /// </summary>
        override public double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aSREF_Batiment_usage_zone <= 2000)
                return ((22 - 0.008 * aSREF_Batiment_usage_zone)) / aBbio_MaxMoyen;
            else
                return 0.00;
        }

        /// <summary>
        /// Noise and ceiling-height hooks contribute nothing for this use.
        /// </summary>
        override public double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            return 0.00;
        }

        override public double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0.00;
        }

        /// <summary>
        /// Categorie_1 gets the larger value; any other category, including Categorie_3, gets the
        /// smaller one, e.g. above 800 m 0.50 versus 0.20.
        /// </summary>
        override public double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.00;

            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    return 0.30;
                else
                    return 0.10;
            }

            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    return 0.50;
                else
                    return 0.20;
            }

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// &amp;&amp; binds tighter than ||, so 1250 applies to Categorie_1 when not
        /// air-conditioned, or when air-conditioned outside H3 and H2D; Categorie_1 air-conditioned
        /// in H3 or H2D gives 3000. Categorie_2 gives 3300, and Categorie_3 returns positive
        /// infinity, so any computed value stays below it. Categorie_1 with an Is_climatise that is
        /// neither Oui nor Non falls through to the exception.
        /// </summary>
        override public double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non || categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != ("H3") && aZoneMeteo != ("H2D"))
                return 1250;
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
            {
                if (aZoneMeteo == ("H3") || aZoneMeteo == ("H2D"))
                    return 3000;
            }
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
                return 3300;
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
                return Double.PositiveInfinity;
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }

        /// <summary>
        /// Base constants for this use; the usage argument is not read.
        /// </summary>
        override public double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 180;
        }

        override public double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 165;
        }

        /// <summary>
        /// Categorie_2 and Categorie_3 share 3.80; an unset or other category throws.
        /// </summary>
        override public double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                return 2.60;
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
                return 3.80;
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
                return 3.80;
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same layout and errors as GetM_BGeo with its own table; date_depot_PC and aRT_Usage are
        /// unused. For example between 400 m and 800 m "H2C" gives 0.05.
        /// </summary>
        override public double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (E_Classe_Altitude.Entre_0m_et_400m_inclus == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.05;
                if ("H1B" == aZoneMeteo) return 0.10;
                if ("H1C" == aZoneMeteo) return 0.10;
                if ("H2A" == aZoneMeteo) return -0.05;
                if ("H2B" == aZoneMeteo) return 0.00;
                if ("H2C" == aZoneMeteo) return -0.05;
                if ("H2D" == aZoneMeteo) return 0.10;
                if ("H3" == aZoneMeteo) return 0.10;

                throw new InputDataException("Zone météo inconnue");
            }

            if (E_Classe_Altitude.Entre_400m_et_800m_inclus == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.15;
                if ("H1B" == aZoneMeteo) return 0.15;
                if ("H1C" == aZoneMeteo) return 0.15;
                if ("H2A" == aZoneMeteo) return 0.10;
                if ("H2B" == aZoneMeteo) return 0.10;
                if ("H2C" == aZoneMeteo) return 0.05;
                if ("H2D" == aZoneMeteo) return 0.15;
                if ("H3" == aZoneMeteo) return 0.10;

                throw new InputDataException("Zone météo inconnue");
            }

            if (E_Classe_Altitude.Superieure_a_800m == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.30;
                if ("H1B" == aZoneMeteo) return 0.35;
                if ("H1C" == aZoneMeteo) return 0.30;
                if ("H2A" == aZoneMeteo) return 0.25;
                if ("H2B" == aZoneMeteo) return 0.25;
                if ("H2C" == aZoneMeteo) return 0.15;
                if ("H2D" == aZoneMeteo) return 0.20;
                if ("H3" == aZoneMeteo) return 0.20;

                throw new InputDataException("Zone météo inconnue");
            }

            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Unlike GetM_BAlt, the values here are 0.20 and 0.40 for Categorie_1 and 0.10 and 0.20
        /// for the others, by altitude class.
        /// </summary>
        override public double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.00;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    return 0.20;
                return 0.10;
            }

            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    return 0.40;
                return 0.20;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// These hooks return 0 regardless of input for this use.
        /// </summary>
        override public double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0.00;
        }

        override public double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0.00;
        }

        /// <summary>
        /// Three area bands: up to 2000 gives 0; above 2000 up to 5000 is linear; beyond 5000 it is
        /// a fixed -78 over the base. With a base of 165 and an area of 3000: (49 - 78) / 165 ≈
        /// -0.176. At 5000 the linear term is -81, so the step to the last band jumps from -81 /
        /// 165 to -78 / 165.
        /// </summary>
        override public double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            if (aSREF_Batiment_usage_zone <= 2000)
                return (0);
            if (aSREF_Batiment_usage_zone > 2000 && aSREF_Batiment_usage_zone <= 5000)
                return ((49 - 0.026 * aSREF_Batiment_usage_zone)) / aCep_nr_MaxMoyen;
            else
                return (-78) / aCep_nr_MaxMoyen;
        }

        override public double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            return 0.00;
        }

        override public double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0.00;
        }

        /// <summary>
        /// Wood energy gives 0.15 outright; otherwise each connected network's scaled content is
        /// graded 0.15, 0.10, 0.05 or 0, averaged when both heat and cold networks are connected.
        /// </summary>
        override public double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double lMGes_Ch = 0;
            double lMGes_Fr = 0;
            double lM_Ges = 0;

            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                lM_Ges = 0.15;
            }
            else
            {
                // Scaled by 1000 so the contents compare against the 50, 100 and 150 thresholds.
                double lContenu_CO2_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double lContenu_CO2_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur &&
                    aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // Shared end points resolve to the earlier branch: 50 gives 0.15, 100 gives
                    // 0.10, 150 gives 0.05. A NaN content matches nothing and stays 0.
                    if (lContenu_CO2_Ch <= 50.0)
                    {
                        lMGes_Ch = 0.15;
                    }
                    else if (50.0 <= lContenu_CO2_Ch && lContenu_CO2_Ch <= 100.0)
                    {
                        lMGes_Ch = 0.10;
                    }
                    else if (100.0 <= lContenu_CO2_Ch && lContenu_CO2_Ch <= 150.0)
                    {
                        lMGes_Ch = 0.05;
                    }
                    else if (150.0 <= lContenu_CO2_Ch)
                    {
                        lMGes_Ch = 0.00;
                    }
                    if (lContenu_CO2_Fr <= 50.0)
                    {
                        lMGes_Fr = 0.15;
                    }
                    else if (50.0 <= lContenu_CO2_Fr && lContenu_CO2_Fr <= 100.0)
                    {
                        lMGes_Fr = 0.10;
                    }
                    else if (100.0 <= lContenu_CO2_Fr && lContenu_CO2_Fr <= 150.0)
                    {
                        lMGes_Fr = 0.05;
                    }
                    else if (150.0 <= lContenu_CO2_Fr)
                    {
                        lMGes_Fr = 0.00;
                    }

                    // Example: heat 0.04 becomes 40 and grades 0.15, cold 0.2 becomes 200 and
                    // grades 0, so the result is 0.075.
                    lM_Ges = (lMGes_Ch + lMGes_Fr) / 2;
                }

                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    // Only the heat network is connected; its grade is the result.
                    if (lContenu_CO2_Ch <= 50.0)
                        lM_Ges = 0.15;
                    else if (50.0 <= lContenu_CO2_Ch && lContenu_CO2_Ch <= 100.0)
                        lM_Ges = 0.10;
                    else if (100.0 <= lContenu_CO2_Ch && lContenu_CO2_Ch <= 150.0)
                        lM_Ges = 0.05;
                    else if (150.0 <= lContenu_CO2_Ch)
                        lM_Ges = 0.00;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // Only the cold network is connected; its grade is the result.
                    if (lContenu_CO2_Fr <= 50.0)
                        lM_Ges = 0.15;
                    else if (50.0 <= lContenu_CO2_Fr && lContenu_CO2_Fr <= 100.0)
                        lM_Ges = 0.10;
                    else if (100.0 <= lContenu_CO2_Fr && lContenu_CO2_Fr <= 150.0)
                        lM_Ges = 0.05;
                    else if (150.0 <= lContenu_CO2_Fr)
                        lM_Ges = 0.00;
                }
                else
                {
                    // No wood energy and no connected network gives no modulation.
                    lM_Ges = 0.0;
                }
            }

            return lM_Ges;
        }

        /// <summary>
        /// Every argument is ignored and this use returns 0.
        /// </summary>
        override public double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            return 0.00;
        }

        /// <summary>
        /// Fixed multiplier for this use.
        /// </summary>
        override public double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.1;
        }
    }
}
