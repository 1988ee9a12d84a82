/*
 * Supplies the fixed lookup values for one tertiary building use: per-room lighting coefficients
 * and reference values, constant limits, and modulation coefficients chosen by weather zone,
 * altitude class, external-constraint category and connected heat or cold networks. The
 * constructor fills the inherited tables m_C1 and m_EIref, which getC1 and getEiref later read
 * using the same enum-name keys. Every other override is a stateless lookup or constant. Unknown
 * zones, altitude classes or categories raise InputDataException rather than falling back to a
 * default, so callers must pass values from the recognised sets.
 */
using System;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Overrides the Typologie_Tertiaire hooks with this use's values; many coefficient hooks
    /// return 0, so only geography, altitude, category and network content change the limits here.
    /// </summary>
    internal class Typologie_Gymnase_salle_de_sport_prive : Typologie_Tertiaire
    {
        /// <summary>
        /// Keys are the ToString() names of E_Locaux_Gymnase_salle_de_sport_prive members, so getC1
        /// and getEiref must look up with that same enum type or the key will not match. Each C1
        /// array holds five factors indexed by the integer value of Gest_Ecl, and position 0 is
        /// always 1.
        /// </summary>
        public Typologie_Gymnase_salle_de_sport_prive()
        {
            m_C1[E_Locaux_Gymnase_salle_de_sport_prive.Circulation_Accueil.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[E_Locaux_Gymnase_salle_de_sport_prive.Circulation_Accueil.ToString()] = 100;

            m_C1[E_Locaux_Gymnase_salle_de_sport_prive.Salle_De_Sport.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[E_Locaux_Gymnase_salle_de_sport_prive.Salle_De_Sport.ToString()] = 300;

            // This room's factors fall much more sharply after position 0 than the other rooms'
            // factors do, so the lighting-management choice weighs heavily here.
            m_C1[E_Locaux_Gymnase_salle_de_sport_prive.Local_service.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[E_Locaux_Gymnase_salle_de_sport_prive.Local_service.ToString()] = 200;

            m_C1[E_Locaux_Gymnase_salle_de_sport_prive.Sanitaires_Vestiaires.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Locaux_Gymnase_salle_de_sport_prive.Sanitaires_Vestiaires.ToString()] = 200;

            m_C1[E_Locaux_Gymnase_salle_de_sport_prive.Douches_collectives.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Locaux_Gymnase_salle_de_sport_prive.Douches_collectives.ToString()] = 200;
        }

        /// <summary>
        /// The argument is ignored; this use always answers true.
        /// </summary>
        override public bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return true;
        }

        /// <summary>
        /// Reads the room's five-factor array and picks the entry at (int)Gest_Ecl: for example
        /// Salle_De_Sport with a Gest_Ecl whose value is 2 gives 0.85. A Gest_Ecl value outside
        /// 0..4 throws IndexOutOfRangeException, and the room must be one registered in the
        /// constructor.
        /// </summary>
        override public double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Gymnase_salle_de_sport_prive.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Returns the per-room reference value set in the constructor, e.g. 300 for Salle_De_Sport
        /// and 100 for Circulation_Accueil.
        /// </summary>
        override public double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Gymnase_salle_de_sport_prive.ToString()];
        }

        override public double Get_Nb_Bouchon()
        {
            return 2;
        }

        override public double Get_Rat_Douche_Bain()
        {
            return 0.90;
        }

        /// <summary>
        /// Constant for this use; aRT_Usage is not consulted, and the modulation coefficients below
        /// are applied around this base by the caller.
        /// </summary>
        override public double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 94;
        }

        /// <summary>
        /// Two-level lookup: first the altitude class, then an exact, case-sensitive string match
        /// on the zone name. For example Entre_400m_et_800m_inclus with "H2D" gives 0.4, and "H2A"
        /// gives a negative value at every altitude. A zone outside the eight listed names,
        /// including null or lowercase, throws inside the matched altitude block; aRT_Usage is
        /// unused.
        /// </summary>
        override public double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (E_Classe_Altitude.Entre_0m_et_400m_inclus == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.00;
                if ("H1B" == aZoneMeteo) return 0.10;
                if ("H1C" == aZoneMeteo) return 0.25;
                if ("H2A" == aZoneMeteo) return -0.15;
                if ("H2B" == aZoneMeteo) return 0.00;
                if ("H2C" == aZoneMeteo) return 0.10;
                if ("H2D" == aZoneMeteo) return 0.55;
                if ("H3" == aZoneMeteo) return 0.55;

                throw new InputDataException("Zone météo inconnue");
            }

            if (E_Classe_Altitude.Entre_400m_et_800m_inclus == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.00;
                if ("H1B" == aZoneMeteo) return 0.05;
                if ("H1C" == aZoneMeteo) return 0.15;
                if ("H2A" == aZoneMeteo) return -0.15;
                if ("H2B" == aZoneMeteo) return -0.05;
                if ("H2C" == aZoneMeteo) return -0.05;
                if ("H2D" == aZoneMeteo) return 0.4;
                if ("H3" == aZoneMeteo) return 0.3;

                throw new InputDataException("Zone météo inconnue");
            }

            if (E_Classe_Altitude.Superieure_a_800m == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.05;
                if ("H1B" == aZoneMeteo) return 0.10;
                if ("H1C" == aZoneMeteo) return 0.15;
                if ("H2A" == aZoneMeteo) return -0.05;
                if ("H2B" == aZoneMeteo) return 0.00;
                if ("H2C" == aZoneMeteo) return -0.05;
                if ("H2D" == aZoneMeteo) return 0.25;
                if ("H3" == aZoneMeteo) return 0.15;

                throw new InputDataException("Zone météo inconnue");
            }

            // Reached only when the altitude value is none of the three handled classes.
            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// This and the next four hooks ignore their arguments and contribute no modulation for
        /// this use.
        /// </summary>
        override public double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0.00;
        }

        override public double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0.00;
        }

        override public double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0.00;
        }

        override public double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            return 0.00;
        }

        override public double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0.00;
        }

        /// <summary>
        /// Category_1 raises the coefficient more than any other category: between 400 m and 800 m
        /// Categorie_1 gives 0.30, while Categorie_2 or Categorie_3 gives 0.10.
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
                    return 0.30;
            }

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// &amp;&amp; binds tighter than ||, so 2000 applies to Categorie_1 when not
        /// air-conditioned, or when air-conditioned outside H3 and H2D. The next block then only
        /// sees Categorie_1 air-conditioned in H3 or H2D (4600). Categorie_2 gives 5000 whatever
        /// the other inputs. Categorie_3 has no branch and throws, as does Categorie_1 with an
        /// Is_climatise value that is neither Oui nor Non.
        /// </summary>
        override public double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non || categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != ("H3") && aZoneMeteo != ("H2D"))
                return 2000;
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
            {
                if (aZoneMeteo == ("H3") || aZoneMeteo == ("H2D"))
                    return 4600;
            }
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
                return 5000;
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }

        /// <summary>
        /// Base constants for this use; aRT_Usage is not read.
        /// </summary>
        override public double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 148;
        }

        override public double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 112;
        }

        /// <summary>
        /// Categorie_2 and Categorie_3 share 3.00; any other value throws asking for the category
        /// to be set.
        /// </summary>
        override public double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                return 2.40;
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
                return 3.00;
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
                return 3.00;
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same zone-by-altitude layout and error behaviour as GetM_BGeo but with its own table;
        /// date_depot_PC and aRT_Usage are not read. For example "H3" above 800 m gives -0.05.
        /// </summary>
        override public double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (E_Classe_Altitude.Entre_0m_et_400m_inclus == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.00;
                if ("H1B" == aZoneMeteo) return 0.10;
                if ("H1C" == aZoneMeteo) return 0.05;
                if ("H2A" == aZoneMeteo) return -0.10;
                if ("H2B" == aZoneMeteo) return 0.00;
                if ("H2C" == aZoneMeteo) return 0.05;
                if ("H2D" == aZoneMeteo) return 0.35;
                if ("H3" == aZoneMeteo) return 0.25;

                throw new InputDataException("Zone météo inconnue");
            }

            if (E_Classe_Altitude.Entre_400m_et_800m_inclus == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.00;
                if ("H1B" == aZoneMeteo) return 0.05;
                if ("H1C" == aZoneMeteo) return 0.05;
                if ("H2A" == aZoneMeteo) return -0.05;
                if ("H2B" == aZoneMeteo) return 0.00;
                if ("H2C" == aZoneMeteo) return -0.05;
                if ("H2D" == aZoneMeteo) return 0.15;
                if ("H3" == aZoneMeteo) return 0.05;

                throw new InputDataException("Zone météo inconnue");
            }

            if (E_Classe_Altitude.Superieure_a_800m == aE_Classe_Altitude)
            {
                if ("H1A" == aZoneMeteo) return 0.05;
                if ("H1B" == aZoneMeteo) return 0.10;
                if ("H1C" == aZoneMeteo) return 0.05;
                if ("H2A" == aZoneMeteo) return 0.00;
                if ("H2B" == aZoneMeteo) return 0.05;
                if ("H2C" == aZoneMeteo) return 0.00;
                if ("H2D" == aZoneMeteo) return 0.10;
                if ("H3" == aZoneMeteo) return -0.05;

                throw new InputDataException("Zone météo inconnue");
            }

            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Depends on altitude only; the category argument is ignored.
        /// </summary>
        override public double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.00;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                return 0.10;
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                return 0.30;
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

        override public double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            return 0.00;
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
        /// Wood energy wins outright with 0.15. Otherwise each connected network's content is
        /// graded into 0.15, 0.10, 0.05 or 0, and when both heat and cold networks are connected
        /// the two grades are averaged.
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
                // Contents are scaled by 1000 so they can be compared with the 50, 100 and 150
                // thresholds below.
                double lContenu_CO2_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double lContenu_CO2_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur &&
                    aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // The ranges share their end points, but the first matching branch wins:
                    // exactly 50 gives 0.15, exactly 100 gives 0.10, and exactly 150 gives 0.05. A
                    // NaN content fails every test and leaves the grade at 0.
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

                    // Example: heat content 0.08 becomes 80 and grades 0.10, cold content 0.12
                    // becomes 120 and grades 0.05, so the result is (0.10 + 0.05) / 2 = 0.075.
                    lM_Ges = (lMGes_Ch + lMGes_Fr) / 2;
                }

                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    // Only the heat network is connected, so its grade alone is the result.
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
                    // Only the cold network is connected, so its grade alone is the result.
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
                    // No wood energy and no connected network: no modulation.
                    lM_Ges = 0.0;
                }
            }

            return lM_Ges;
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
