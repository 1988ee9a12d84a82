/*
 * Supplies the constant tables and piecewise formulas for one Typologie_Tertiaire typology. The
 * constructor fills the inherited m_C1 and m_EIref tables with one entry per
 * E_Locaux_Etablissement_Sportif_Scolaire room kind, and getC1 and getEiref later read them back.
 * The remaining overrides turn a CE1/CE2 category, a weather zone string, an altitude class, a
 * floor area or heat/cold network data into a fixed modulation value. Category, zone and altitude
 * inputs that match no branch raise InputDataException, except where the code sends every non-CE1
 * value to a second table.
 */
namespace RT2012.Typologie
{
    using RT2012.Entree.Bat;
    using RT2012.Entree.Eex;
    using RT2012.Entree.Ecl;
    using RT2012.Extensions;

    /// <summary>
    /// Besides the two inherited tables filled in its constructor, this class writes no state; each
    /// override derives its result only from its arguments.
    /// </summary>
    internal class Typologie_Gymnase_Scolaire : Typologie_Tertiaire
    {
        /// <summary>
        /// Registers four room kinds. Each key is the enum member's ToString() name, so getC1 and
        /// getEiref find an entry only when they build the key from the same enum. Assigning
        /// through the indexer replaces any value already stored under that key. Each C1 row holds
        /// exactly five values, indexed later by (int)Gest_Ecl.
        /// </summary>
        public Typologie_Gymnase_Scolaire()
        {
            // One local is reused for every entry, so each key is always built from an enum value
            // rather than typed as text.
            E_Locaux_Etablissement_Sportif_Scolaire E_Localise;
            E_Localise = E_Locaux_Etablissement_Sportif_Scolaire.Sanitaires_Collectifs;
            // Every row starts at 1 and then decreases. For example, a Gest_Ecl whose int value is
            // 2 picks 0.85 for Sanitaires_Collectifs.
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            this.m_EIref[E_Localise.ToString()] = 300d;
            E_Localise = E_Locaux_Etablissement_Sportif_Scolaire.Circulation_Accueil;
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 1, 0.95, 0.9, 0.8 };
            this.m_EIref[E_Localise.ToString()] = 150d;
            E_Localise = E_Locaux_Etablissement_Sportif_Scolaire.Salle_De_Sport;
            // Salle_De_Sport and Douches_Collectives get identical C1 rows and the same EIref of
            // 200.
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[E_Localise.ToString()] = 200d;
            E_Localise = E_Locaux_Etablissement_Sportif_Scolaire.Douches_Collectives;
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[E_Localise.ToString()] = 200d;
        }

        /// <summary>
        /// Returns true for either value of aDelta_Trav; the argument is not read.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return true;
        }

        /// <summary>
        /// Performs a two-step lookup. The room kind from
        /// aRTLocal.Locaux_Etablissement_Sportif_Scolaire becomes a string key, which selects the
        /// five-value row, and (int)Gest_Ecl selects the column. For example, Circulation_Accueil
        /// with a Gest_Ecl of 3 gives 0.9. Any Gest_Ecl whose int value lies outside 0 to 4 throws
        /// IndexOutOfRangeException. No other room-kind property of aRTLocal is consulted.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])this.m_C1[aRTLocal.Locaux_Etablissement_Sportif_Scolaire.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Uses the same room-kind key as getC1 but does not depend on Gest_Ecl. For example,
        /// Sanitaires_Collectifs gives 300 and Circulation_Accueil gives 150.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)this.m_EIref[aRTLocal.Locaux_Etablissement_Sportif_Scolaire.ToString()];
        }

        /// <summary>
        /// Fixed at 2 and independent of any input.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 2d;
        }

        /// <summary>
        /// CE1 gives 44 and CE2 gives 55. Any other category value throws, so the category must be
        /// set before this is called.
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 44d;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 55d;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
            }
        }

        /// <summary>
        /// CE1 selects the first table, and any other category value selects the second without
        /// throwing. The zone is compared with string ==, which is exact and case-sensitive, so
        /// "h1a" or null reaches the throw. For example, H1B gives 1.5 under CE1 and 1.4 otherwise.
        /// Every recognised path assigns result, so the initial 0.0 is never returned.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double result = 0.0d;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                {
                    result = 1.2d;
                }
                else if (aZoneMeteo == "H1B")
                {
                    result = 1.5d;
                }
                else if (aZoneMeteo == "H1C")
                {
                    result = 1.2d;
                }
                else if (aZoneMeteo == "H2A")
                {
                    result = 1.1d;
                }
                else if (aZoneMeteo == "H2B")
                {
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2C")
                {
                    result = 0.9d;
                }
                else if (aZoneMeteo == "H2D")
                {
                    result = 0.8d;
                }
                else if (aZoneMeteo == "H3")
                {
                    result = 0.7d;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else
            {
                if (aZoneMeteo == "H1A")
                {
                    result = 1.1d;
                }
                else if (aZoneMeteo == "H1B")
                {
                    result = 1.4d;
                }
                else if (aZoneMeteo == "H1C")
                {
                    result = 1.2d;
                }
                else if (aZoneMeteo == "H2A")
                {
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2B")
                {
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2C")
                {
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2D")
                {
                    result = 1.2d;
                }
                else if (aZoneMeteo == "H3")
                {
                    result = 1.1d;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }

            return result;
        }

        /// <summary>
        /// The lowest altitude class gives 0 whatever the category. The higher classes give 0.4 or
        /// 0.8 for CE1 and 0.2 or 0.5 for any other category. An unrecognised class throws.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0.0d;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                {
                    return 0.4d;
                }
                else
                {
                    return 0.2d;
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                {
                    return 0.8d;
                }
                else
                {
                    return 0.5d;
                }
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// Returns a piecewise linear value in aShonRt_Zone that falls to 0 at the end of each
        /// range, so there is no jump at the breakpoints. Only aShonRt_Zone and the category affect
        /// the result.
        /// </summary>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // For CE1 with S = 500: -0.0008 × 500 + 0.8 = 0.4. At S = 1000 the result is
                // already 0, which matches the constant 0 returned above 1000.
                if (aShonRt_Zone <= 1000d)
                {
                    return (-0.0008d) * aShonRt_Zone + 0.8d;
                }
                else
                {
                    return 0.0d;
                }
            }
            else
            {
                // For any non-CE1 category, S = 1000 gives 0.4 from both formulas (1.8 − 1.4 and
                // 0.8 − 0.4). S = 1500 gives 0.2, and S = 2000 gives 0, which joins the final
                // branch.
                if (aShonRt_Zone <= 1000d)
                {
                    return (-0.0014d) * aShonRt_Zone + 1.8d;
                }
                else if ((aShonRt_Zone <= 2000d) && (aShonRt_Zone > 1000d))
                {
                    return (-0.0004d) * aShonRt_Zone + 0.8d;
                }
                else
                {
                    return 0.0d;
                }
            }
        }

        /// <summary>
        /// Fixed at 50 and independent of category.
        /// </summary>
        public override double GetCep_MaxMoyen()
        {
            return 50d;
        }

        /// <summary>
        /// CE1 gives 1.1 and CE2 gives 1.2. Any other category value throws, with the same
        /// precondition as GetBbio_MaxMoyen.
        /// </summary>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 1.1d;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 1.2d;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// Has the same structure as GetM_BGeo but its own values. For example, H3 gives 0.7 under
        /// CE1 and 0.9 otherwise. Zone matching is exact, and null or an unknown zone throws.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double result = 0.0d;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                {
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H1B")
                {
                    result = 1.2d;
                }
                else if (aZoneMeteo == "H1C")
                {
                    result = 1.1d;
                }
                else if (aZoneMeteo == "H2A")
                {
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2B")
                {
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2C")
                {
                    result = 0.9d;
                }
                else if (aZoneMeteo == "H2D")
                {
                    result = 0.9d;
                }
                else if (aZoneMeteo == "H3")
                {
                    result = 0.7d;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else
            {
                if (aZoneMeteo == "H1A")
                {
                    result = 1.1d;
                }
                else if (aZoneMeteo == "H1B")
                {
                    result = 1.3d;
                }
                else if (aZoneMeteo == "H1C")
                {
                    result = 1.2d;
                }
                else if (aZoneMeteo == "H2A")
                {
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2B")
                {
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2C")
                {
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2D")
                {
                    result = 1.1d;
                }
                else if (aZoneMeteo == "H3")
                {
                    result = 0.9d;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }

            return result;
        }

        /// <summary>
        /// The category argument is not read, so both categories get 0, 0.2 or 0.5 according to the
        /// altitude class alone.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0.0d;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                return 0.2d;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                return 0.5d;
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// Checks in order of precedence. Bois_Energie set to Oui returns 0.3 before any network
        /// field is examined. Otherwise, a zone connected to both networks gets the mean of two
        /// band values, a zone connected to one network gets that network's band, and a zone
        /// connected to neither gets 0.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double mCGes_RES_CH = 0.0d;
            double mCGes_RES_FR = 0.0d;
            double mCGes = 0.0d;
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                mCGes = 0.3d;
            }
            else
            {
                if ((aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur) && (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid))
                {
                    // The band tests run in order, so a boundary value takes the earlier band: 50
                    // gives 0.3, 100 gives 0.2 and 150 gives 0.1. Only values above 150 reach 0.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    {
                        mCGes_RES_CH = 0.3d;
                    }
                    else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100))
                    {
                        mCGes_RES_CH = 0.2d;
                    }
                    else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150))
                    {
                        mCGes_RES_CH = 0.1d;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    {
                        mCGes_RES_CH = 0.0d;
                    }

                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    {
                        mCGes_RES_FR = 0.3d;
                    }
                    else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100))
                    {
                        mCGes_RES_FR = 0.2d;
                    }
                    else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150))
                    {
                        mCGes_RES_FR = 0.1d;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    {
                        mCGes_RES_FR = 0.0d;
                    }

                    // For example, a heat-network CO2 content of 40 gives 0.3 and a cold-network
                    // content of 120 gives 0.1, so the result is (0.3 + 0.1) / 2 = 0.2.
                    mCGes = (mCGes_RES_CH + mCGes_RES_FR) / 2d;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    // Applies only when the heat network is connected and the cold network is not,
                    // because the combined case was tested first.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    {
                        mCGes = 0.3d;
                    }
                    else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100))
                    {
                        mCGes = 0.2d;
                    }
                    else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150))
                    {
                        mCGes = 0.1d;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    {
                        mCGes = 0.0d;
                    }
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    {
                        mCGes = 0.3d;
                    }
                    else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100))
                    {
                        mCGes = 0.2d;
                    }
                    else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150))
                    {
                        mCGes = 0.1d;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    {
                        mCGes = 0.0d;
                    }
                }
                else
                {
                    // No wood energy and no connected network contributes nothing.
                    mCGes = 0.0d;
                }
            }

            return mCGes;
        }

        /// <summary>
        /// The category is not read, and the result depends only on aShonRt_Zone. S = 1000 gives
        /// 0.3 from both formulas (1.4 − 1.1 and 0.6 − 0.3), S = 1500 gives 0.15, and S = 2000
        /// gives 0. Anything larger returns 0.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aShonRt_Zone <= 1000d)
            {
                return (-0.0011d) * aShonRt_Zone + 1.4d;
            }
            else if ((aShonRt_Zone > 1000d) && (aShonRt_Zone <= 2000d))
            {
                return (-0.0003d) * aShonRt_Zone + 0.6d;
            }
            else
            {
                return 0d;
            }
        }

        /// <summary>
        /// Fixed factor of 1.1 with no inputs.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.1d;
        }

        /// <summary>
        /// The int literal 3 is converted to double on return.
        /// </summary>
        public override double Q4PaSurf_Defaut()
        {
            return 3;
        }
    }
}
