/*
 * Supplies the constant tables and formulas for a second Typologie_Tertiaire typology, keyed on
 * E_Locaux_Hopital_partie_jour room kinds. The constructor stores a five-value C1 row and an EIref
 * value for each of seven room kinds in the inherited m_C1 and m_EIref tables, which getC1 and
 * getEiref read back. The other overrides map category, weather zone, altitude class and network
 * data to fixed values, and both surface modulations always return 0. Unknown categories, zones
 * and altitude classes raise InputDataException where the code tests for them.
 */
namespace RT2012.Typologie
{
    using RT2012.Entree.Bat;
    using RT2012.Entree.Eex;
    using RT2012.Entree.Ecl;
    using RT2012.Extensions;

    /// <summary>
    /// Besides the two inherited tables filled in its constructor, this class writes no state.
    /// </summary>
    internal class Typologie_Hopital_Jour : Typologie_Tertiaire
    {
        /// <summary>
        /// Registers seven room kinds under their enum ToString() names. Aire_De_Production and
        /// Douches_Collectives have rows of all 1, so Gest_Ecl never changes their C1. Each row has
        /// five entries, so only Gest_Ecl values 0 to 4 can be indexed.
        /// </summary>
        public Typologie_Hopital_Jour()
        {
            E_Locaux_Hopital_partie_jour E_Localise;
            E_Localise = E_Locaux_Hopital_partie_jour.Bureau;
            // For example, a Bureau with a Gest_Ecl whose int value is 4 gets C1 = 0.8.
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 1, 0.95, 0.9, 0.8 };
            this.m_EIref[E_Localise.ToString()] = 500d;
            E_Localise = E_Locaux_Hopital_partie_jour.Aire_De_Production;
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            this.m_EIref[E_Localise.ToString()] = 200d;
            E_Localise = E_Locaux_Hopital_partie_jour.Circulation_Accueil;
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[E_Localise.ToString()] = 200d;
            E_Localise = E_Locaux_Hopital_partie_jour.Sanitaires_Collectifs;
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[E_Localise.ToString()] = 200d;
            E_Localise = E_Locaux_Hopital_partie_jour.Douches_Collectives;
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            this.m_EIref[E_Localise.ToString()] = 500d;
            E_Localise = E_Locaux_Hopital_partie_jour.Salle_Attente_Urgence_Consultation;
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            this.m_EIref[E_Localise.ToString()] = 500d;
            E_Localise = E_Locaux_Hopital_partie_jour.Reunion;
            this.m_C1[E_Localise.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[E_Localise.ToString()] = 500d;
        }

        /// <summary>
        /// Returns false for either value of aDelta_Trav.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Builds its key from aRTLocal.Locaux_Hopital_partie_jour rather than any other room-kind
        /// property, then indexes the row by (int)Gest_Ecl. For example,
        /// Salle_Attente_Urgence_Consultation with a Gest_Ecl of 4 gives 0.7, and an index beyond 4
        /// throws IndexOutOfRangeException.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])this.m_C1[aRTLocal.Locaux_Hopital_partie_jour.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Shares getC1's key and ignores Gest_Ecl. For example, Bureau gives 500 and
        /// Circulation_Accueil gives 200.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)this.m_EIref[aRTLocal.Locaux_Hopital_partie_jour.ToString()];
        }

        /// <summary>
        /// Fixed at 2 and independent of any input.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 2d;
        }

        /// <summary>
        /// CE1 gives 120 and CE2 gives 180. Any other category value throws, so the category must
        /// be set before this is called.
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 120d;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 180d;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
            }
        }

        /// <summary>
        /// CE1 uses the first table and any other category the second. For example, H1A gives 1.3
        /// under CE1 and 1.1 otherwise. Matching is exact and case-sensitive, and null or an
        /// unlisted zone throws.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double result = 0.0d;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                {
                    result = 1.3d;
                }
                else if (aZoneMeteo == "H1B")
                {
                    result = 1.5d;
                }
                else if (aZoneMeteo == "H1C")
                {
                    result = 1.3d;
                }
                else if (aZoneMeteo == "H2A")
                {
                    result = 1.2d;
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
                    result = 1.0d;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }

            return result;
        }

        /// <summary>
        /// The lowest altitude class gives 0 whatever the category. Above it, CE1 gets 0.3 or 0.5
        /// and any other category gets 0.1 or 0.2. An unrecognised class throws.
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
                    return 0.3d;
                }
                else
                {
                    return 0.1d;
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                {
                    return 0.5d;
                }
                else
                {
                    return 0.2d;
                }
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// Always 0, whatever the area or category, so this typology adds no surface term to the
        /// Bbio limit.
        /// </summary>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0;
        }

        /// <summary>
        /// Fixed at 50 and independent of category.
        /// </summary>
        public override double GetCep_MaxMoyen()
        {
            return 50d;
        }

        /// <summary>
        /// CE1 gives 2.6 and CE2 gives 3.8. Any other category value throws.
        /// </summary>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 2.6d;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 3.8d;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// Has the same branching as GetM_BGeo but its own values. For example, H3 gives 0.8 under
        /// CE1 and 1.0 otherwise, and an unknown zone throws.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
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
                    result = 1.3d;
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
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2D")
                {
                    result = 0.9d;
                }
                else if (aZoneMeteo == "H3")
                {
                    result = 0.8d;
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
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H1B")
                {
                    result = 1.1d;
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
                    result = 1.0d;
                }
                else if (aZoneMeteo == "H2D")
                {
                    result = 1.1d;
                }
                else if (aZoneMeteo == "H3")
                {
                    result = 1.0d;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }

            return result;
        }

        /// <summary>
        /// Unlike the GetM_CAlt in the sports typology, this one depends on the category: CE1 gets
        /// 0.2 or 0.4 and any other category gets 0.1 or 0.2 for the two higher altitude classes.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0.0d;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                {
                    return 0.2d;
                }
                else
                {
                    return 0.1d;
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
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
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// Checks in the same order as the sports typology, with every value halved. Wood energy
        /// returns 0.15 outright. Otherwise both connected networks are averaged, a single
        /// connected network uses its own band, and no connected network gives 0.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double mCGes_RES_CH = 0.0d;
            double mCGes_RES_FR = 0.0d;
            double mCGes = 0.0d;
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                mCGes = 0.15d;
            }
            else
            {
                if ((aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur) && (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid))
                {
                    // Bands are tested in order, so 50 falls in the 0.15 band, 100 in the 0.1 band
                    // and 150 in the 0.05 band. Only values above 150 give 0.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    {
                        mCGes_RES_CH = 0.15d;
                    }
                    else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100))
                    {
                        mCGes_RES_CH = 0.1d;
                    }
                    else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150))
                    {
                        mCGes_RES_CH = 0.05d;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    {
                        mCGes_RES_CH = 0.0d;
                    }

                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    {
                        mCGes_RES_FR = 0.15d;
                    }
                    else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100))
                    {
                        mCGes_RES_FR = 0.1d;
                    }
                    else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150))
                    {
                        mCGes_RES_FR = 0.05d;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    {
                        mCGes_RES_FR = 0.0d;
                    }

                    // For example, a heat-network content of 80 gives 0.1 and a cold-network
                    // content of 200 gives 0, so the result is (0.1 + 0) / 2 = 0.05.
                    mCGes = (mCGes_RES_CH + mCGes_RES_FR) / 2d;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    // Reached only when the cold network is not connected, since the combined case
                    // is tested first.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    {
                        mCGes = 0.15d;
                    }
                    else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100))
                    {
                        mCGes = 0.1d;
                    }
                    else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150))
                    {
                        mCGes = 0.05d;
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
                        mCGes = 0.15d;
                    }
                    else if ((50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100))
                    {
                        mCGes = 0.1d;
                    }
                    else if ((100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr) && (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150))
                    {
                        mCGes = 0.05d;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    {
                        mCGes = 0.0d;
                    }
                }
                else
                {
                    // No wood energy and no connected network gives no modulation.
                    mCGes = 0.0d;
                }
            }

            return mCGes;
        }

        /// <summary>
        /// Always 0, whatever the area, aMCtype or category.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0d;
        }

        /// <summary>
        /// Fixed factor of 1.1 with no inputs.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.1d;
        }
    }
}
