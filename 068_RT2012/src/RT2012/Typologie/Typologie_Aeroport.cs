/*
 * Provides the typology that Fabrique_Typologie creates for RT_Usage.Aerogare: lighting tables
 * keyed by kind of local, plus constant coefficients for the Bbio and Cep limit calculations. The
 * constructor fills the inherited m_C1 and m_EIref tables once. getC1 and getEiref then look
 * values up using the local kind and lighting-management mode stored in an RT_Data_Eclairage. The
 * limit methods are pure lookups on the CE1/CE2 category, the climate-zone code, the altitude
 * class and the heat or cold network data. Several of them throw InputDataException on values they
 * do not recognise. getPointsForC2 and Calcul_Al_Nadeq are abstract in Typologie_Base and not
 * defined here, so they must come from Typologie_Tertiaire.
 */
#define mode_icc
#define compil_dev
using RT2012.Entree.Ecl;
using RT2012.Extensions;
using RT2012.Entree.Bat;
using RT2012.Entree.Ein;
using RT2012.Entree.Eex;

namespace RT2012.Typologie
{
    internal class Typologie_Aeroport : Typologie_Tertiaire
    {
        /// <summary>
        /// Registers six E_Locaux_Transport_Aerogare kinds. Each C1 row holds five factors indexed
        /// by lighting-management mode, and all six rows start with 1. Each EIref entry is a single
        /// double. Keys are the enum names produced by ToString, so getC1 and getEiref must convert
        /// the same way to find them.
        /// </summary>
        public Typologie_Aeroport()
        {
            // Reused as the current key for each pair of table writes below.
            RT2012.Entree.Ecl.E_Locaux_Transport_Aerogare aRT_Aerogare;

            aRT_Aerogare = E_Locaux_Transport_Aerogare.Galerie_Circulation;
            m_C1[aRT_Aerogare.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };

            m_EIref[aRT_Aerogare.ToString()] = 500d;

            aRT_Aerogare = E_Locaux_Transport_Aerogare.Voyageurs;
            // Example: a Voyageurs local whose Gest_Ecl has underlying value 2 gets C1 = 0.65 from
            // this row.
            m_C1[aRT_Aerogare.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };


            m_EIref[aRT_Aerogare.ToString()] = 200d;


            aRT_Aerogare = E_Locaux_Transport_Aerogare.Commerces;
            // Commerces, Bureau and Inspection_filtrage use rows of all 1, so their C1 is 1
            // whatever the lighting-management mode.
            m_C1[aRT_Aerogare.ToString()] = new double[] { 1, 1, 1, 1, 1 };


            m_EIref[aRT_Aerogare.ToString()] = 200d;


            aRT_Aerogare = E_Locaux_Transport_Aerogare.Bureau;
            m_C1[aRT_Aerogare.ToString()] = new double[] { 1, 1, 1, 1, 1 };


            m_EIref[aRT_Aerogare.ToString()] = 300d;

            aRT_Aerogare = E_Locaux_Transport_Aerogare.Inspection_filtrage;
            m_C1[aRT_Aerogare.ToString()] = new double[] { 1, 1, 1, 1, 1 };


            m_EIref[aRT_Aerogare.ToString()] = 500d;

            aRT_Aerogare = E_Locaux_Transport_Aerogare.Sanitaires_Vestaires;
            // Sanitaires_Vestaires keeps 1 for the first two modes, then falls to 0.75, 0.7 and
            // 0.6.
            m_C1[aRT_Aerogare.ToString()] = new double[] { 1, 1, 0.75, 0.7, 0.6 };


            m_EIref[aRT_Aerogare.ToString()] = 150d;
        }

        /// <summary>
        /// Ignores aDelta_Trav and always answers true for this usage.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return true;
        }

        /// <summary>
        /// Looks up the row for the local's kind, then indexes it by the integer value of Gest_Ecl.
        /// If the kind was not registered in the constructor, the Hashtable returns null and
        /// indexing throws NullReferenceException. A Gest_Ecl value outside 0 to 4 throws
        /// IndexOutOfRangeException.
        /// </summary>
        public override double getC1(RT2012.Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Transport_Aerogare.ToString()])[(int)aRTLocal.Gest_Ecl];
        }


        /// <summary>
        /// Unboxes the stored EIref value for the local's kind. An unregistered kind yields null,
        /// and the unboxing cast then throws NullReferenceException.
        /// </summary>
        public override double getEiref(RT2012.Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {

            return (double)(m_EIref[aRTLocal.Locaux_Transport_Aerogare.ToString()]);
        }

        /// <summary>
        /// Overrides the base default of 3.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        /// <summary>
        /// Returns 190 for CE1 and 240 for CE2. Any other category value stops the calculation with
        /// InputDataException.
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {

            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 190;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 240;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
            }
        }

        /// <summary>
        /// Maps the climate-zone code to a factor, using one table for CE1 and another for every
        /// other category. Unlike GetBbio_MaxMoyen, it does not reject a category that is neither
        /// CE1 nor CE2. The string comparison is exact and case-sensitive, so "h1a" or " H1A"
        /// throws. Example: H2D gives 0.9 for CE1 and 1.1 otherwise.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double lM_BGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                {
                    lM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H1B")
                {
                    lM_BGeo = 1.2;
                }
                else if (aZoneMeteo == "H1C")
                {
                    lM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H2A")
                {
                    lM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H2B")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H2C")
                {
                    lM_BGeo = 0.9;
                }
                else if (aZoneMeteo == "H2D")
                {
                    lM_BGeo = 0.9;
                }
                else if (aZoneMeteo == "H3")
                {
                    lM_BGeo = 0.8;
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
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H1B")
                {
                    lM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H1C")
                {
                    lM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H2A")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H2B")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H2C")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H2D")
                {
                    lM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H3")
                {
                    lM_BGeo = 1.0;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            return lM_BGeo;
        }

        /// <summary>
        /// Per altitude class: up to 400 m gives 0 for every category. Up to 800 m gives 0.2 for
        /// CE1 and 0 otherwise. Above 800 m gives 0.4 for CE1 and 0.1 otherwise. An unrecognised
        /// class throws.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                {
                    return 0.2;
                }
                else
                {
                    return 0;
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                {
                    return 0.4;
                }
                else
                {
                    return 0.1;
                }
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// Returns 0 whatever the inputs.
        /// </summary>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0;
        }


        /// <summary>
        /// Fixed at 50 for this usage, where the base returns NaN.
        /// </summary>
        public override double GetCep_MaxMoyen()
        {
            return 50;
        }

        /// <summary>
        /// Returns 4 for CE1 and 5.8 for CE2, and throws on any other category, like
        /// GetBbio_MaxMoyen.
        /// </summary>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 4;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 5.8;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// Same structure as GetM_BGeo but with its own values. Example: CE1 in H1B gives 1.1, and
        /// CE2 in H3 gives 0.9.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double lM_BGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H1B")
                {
                    lM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H1C")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H2A")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H2B")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H2C")
                {
                    lM_BGeo = 0.9;
                }
                else if (aZoneMeteo == "H2D")
                {
                    lM_BGeo = 0.9;
                }
                else if (aZoneMeteo == "H3")
                {
                    lM_BGeo = 0.8;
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
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H1B")
                {
                    lM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H1C")
                {
                    lM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H2A")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H2B")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H2C")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H2D")
                {
                    lM_BGeo = 1.0;
                }
                else if (aZoneMeteo == "H3")
                {
                    lM_BGeo = 0.9;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            return lM_BGeo;
        }

        /// <summary>
        /// Differs from GetM_BAlt: the middle class gives 0.1 for every category, and above 800 m
        /// CE1 gets 0.3 and the others 0.2.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                return 0.1;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                {
                    return 0.3;
                }
                else
                {
                    return 0.2;
                }
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }
        /// <summary>
        /// Computes a bonus from the group's energy sources. Bois_Energie set to Oui gives 0.15 and
        /// skips the network tests. Otherwise each connected network maps its CO2 content to 0.15
        /// (up to 50), 0.1 (up to 100), 0.05 (up to 150) or 0 (above that). With both networks
        /// connected the two values are averaged, with one connected its value is used directly,
        /// and with none the bonus is 0.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double lCO2_Reseau_Chauf = 0;
            double lCO2_Reseau_Frais = 0;
            double Bonus_Ges = 0;
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                Bonus_Ges = 0.15;
            }
            else
            {
                // Example with both networks connected: a heat content of 80 gives 0.1 and a cold
                // content of 160 gives 0, so the bonus is (0.1 + 0) / 2 = 0.05.
                if ((aRT_Data_Groupe.Is_Reseau_Ch == Entree.Bat.E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur) && (aRT_Data_Groupe.Is_Reseau_Fr == Entree.Bat.E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid))
                {
                    //Chauffage
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    {
                        // The range tests run in order and the first match wins. A content of
                        // exactly 50 therefore gets 0.15, and exactly 100 gets 0.1, even though
                        // the next range also includes it.
                        lCO2_Reseau_Chauf = 0.15;
                    }
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                    {
                        lCO2_Reseau_Chauf = 0.1;
                    }
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                    {
                        lCO2_Reseau_Chauf = 0.05;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    {
                        lCO2_Reseau_Chauf = 0;
                    }

                    //Froid
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    {
                        lCO2_Reseau_Frais = 0.15;
                    }
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                    {
                        lCO2_Reseau_Frais = 0.1;
                    }
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                    {
                        lCO2_Reseau_Frais = 0.05;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    {
                        lCO2_Reseau_Frais = 0;
                    }

                    Bonus_Ges = (lCO2_Reseau_Chauf + lCO2_Reseau_Frais) / 2;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == Entree.Bat.E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    // Heat network only: its value becomes the bonus directly, without averaging.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    {
                        Bonus_Ges = 0.15;
                    }
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                    {
                        Bonus_Ges = 0.1;
                    }
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                    {
                        Bonus_Ges = 0.05;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    {
                        Bonus_Ges = 0;
                    }
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == Entree.Bat.E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // Cold network only: same scale, applied to the cold-network content.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    {
                        Bonus_Ges = 0.15;
                    }
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                    {
                        Bonus_Ges = 0.1;
                    }
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                    {
                        Bonus_Ges = 0.05;
                    }
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    {
                        Bonus_Ges = 0;
                    }
                }
                else
                {
                    Bonus_Ges = 0;
                }
            }
            return Bonus_Ges;
        }
        /// <summary>
        /// Returns 0 whatever the inputs, as GetM_BSurf does.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0;
        }

        /// <summary>
        /// Overrides the base factor of 1.0.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.20;
        }


        /// <summary>
        /// Overrides the base default of 1.7.
        /// </summary>
        public override double Q4PaSurf_Defaut()
        {
            return 3;
        }
    }
}
