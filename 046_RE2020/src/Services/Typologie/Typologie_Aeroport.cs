/*
 * Supplies airport-terminal values to the calculation by overriding the shared typology base. The
 * constructor fills the inherited m_C1 and m_EIref tables for each terminal room type, and getC1
 * and getEiref read them back, using the room type's enum name as the key. The indicator methods
 * either return fixed numbers or choose values from branch tables by weather-zone string, altitude
 * class, constraint category or network data. Methods that return 0 replace the base class's NaN
 * defaults, so those terms contribute nothing instead of turning results into NaN. Unknown zones,
 * altitude classes or categories raise InputDataException rather than falling back to a default.
 */
using System;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Derives from Typologie_Tertiaire, so any member not overridden here comes from that class or
    /// from Typologie_Base.
    /// </summary>
    class Typologie_Aeroport : Typologie_Tertiaire
    {
        /// <summary>
        /// This must run before getC1 or getEiref. Each entry is keyed by the enum member's
        /// ToString name, which is the same key the lookups build, so renaming a member keeps both
        /// sides in step. A room type not added here has no entry at all. Each C1 array holds five
        /// factors indexed by the lighting-management value cast to int, and every array starts at
        /// 1.0.
        /// </summary>
        public Typologie_Aeroport()
        {
            E_Locaux_Transport_Aerogare tmpAerogare = E_Locaux_Transport_Aerogare.Bureau;
            // For offices the factors drop step by step from 1.0 to 0.7 across the five
            // lighting-management positions.
            m_C1[tmpAerogare.ToString()] = new double[] { 1.0, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[tmpAerogare.ToString()] = 500.0;

            tmpAerogare = E_Locaux_Transport_Aerogare.Sanitaires_Vestiaires;
            m_C1[tmpAerogare.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[tmpAerogare.ToString()] = 200.0;

            tmpAerogare = E_Locaux_Transport_Aerogare.Voyageurs;
            // Passenger areas, shops and inspection rooms use 1.0 in all five positions, so the
            // lighting-management mode never changes their C1.
            m_C1[tmpAerogare.ToString()] = new double[] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[tmpAerogare.ToString()] = 200.0;

            tmpAerogare = E_Locaux_Transport_Aerogare.Commerces;
            m_C1[tmpAerogare.ToString()] = new double[] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[tmpAerogare.ToString()] = 300.0;

            tmpAerogare = E_Locaux_Transport_Aerogare.Inspection_filtrage;
            m_C1[tmpAerogare.ToString()] = new double[] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[tmpAerogare.ToString()] = 500.0;

            tmpAerogare = E_Locaux_Transport_Aerogare.Galerie_Circulation;
            // Circulation galleries keep 1.0 for the first two positions and then fall to 0.75,
            // 0.7 and 0.6.
            m_C1[tmpAerogare.ToString()] = new double[] { 1.0, 1.0, 0.75, 0.7, 0.6 };
            m_EIref[tmpAerogare.ToString()] = 150.0;
        }

        /// <summary>
        /// Returns true whatever the argument is.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return true;
        }

        /// <summary>
        /// Picks the array for the local's room type, then the factor at position (int)Gest_Ecl.
        /// For example, an office with Gest_Ecl cast to 2 gives 0.85. A cast value outside 0..4
        /// throws IndexOutOfRangeException. A room type with no entry yields null from the
        /// Hashtable, so indexing it throws NullReferenceException.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Transport_Aerogare.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        /// <summary>
        /// Unboxes the stored reference level for the room type, for example 500.0 for offices and
        /// 150.0 for circulation galleries. A missing key unboxes null and throws
        /// NullReferenceException.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)this.m_EIref[aRTLocal.Locaux_Transport_Aerogare.ToString()];
        }

        #region Indicateurs performance
        /// <summary>
        /// Overrides the base value of 3.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        /// <summary>
        /// A fixed value for this typology; the usage argument is not read.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 248;
        }

        /// <summary>
        /// A fixed lookup table: the altitude class picks the block, then the zone string picks the
        /// value by exact, case-sensitive comparison. For example, "H2A" below 400 m gives -0.05,
        /// and "H1C" above 800 m also gives -0.05. A zone string outside the eight listed codes,
        /// including null, throws InputDataException, as does an altitude class outside the three
        /// handled here. The usage argument is not read.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A")
                    return 0.05;
                else if (aZoneMeteo == "H1B")
                    return 0.1;
                else if (aZoneMeteo == "H1C")
                    return 0.15;
                else if (aZoneMeteo == "H2A")
                    return -0.05;
                else if (aZoneMeteo == "H2B")
                    return 0;
                else if (aZoneMeteo == "H2C")
                    return 0.05;
                else if (aZoneMeteo == "H2D")
                    return 0.2;
                else if (aZoneMeteo == "H3")
                    return 0.2;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                // In this middle band "H2A" gives 0, and "H1C" and "H2D" both give 0.2.
                if (aZoneMeteo == "H1A")
                    return 0.1;
                else if (aZoneMeteo == "H1B")
                    return 0.15;
                else if (aZoneMeteo == "H1C")
                    return 0.2;
                else if (aZoneMeteo == "H2A")
                    return 0;
                else if (aZoneMeteo == "H2B")
                    return 0.1;
                else if (aZoneMeteo == "H2C")
                    return 0.05;
                else if (aZoneMeteo == "H2D")
                    return 0.2;
                else if (aZoneMeteo == "H3")
                    return 0.15;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                // Above 800 m, "H2C" and "H2D" share the largest value, 0.25.
                if (aZoneMeteo == "H1A")
                    return 0.05;
                else if (aZoneMeteo == "H1B")
                    return 0.15;
                else if (aZoneMeteo == "H1C")
                    return -0.05;
                else if (aZoneMeteo == "H2A")
                    return 0;
                else if (aZoneMeteo == "H2B")
                    return 0.1;
                else if (aZoneMeteo == "H2C")
                    return 0.25;
                else if (aZoneMeteo == "H2D")
                    return 0.25;
                else if (aZoneMeteo == "H3")
                    return 0.05;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
                throw new InputDataException("Classe d'altitude inconnue");
        }
        /// <summary>
        /// This override and the zero-returning ones after it ignore their arguments. Those terms
        /// are therefore 0 for airports rather than the base class NaN.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0;
        }
        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            return 0;
        }
        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }
        /// <summary>
        /// Below 400 m there is no correction for any category. Between 400 and 800 m only category
        /// 1 gets 0.2 and every other category gets 0. Above 800 m category 1 gets 0.4 and any
        /// other category 0.1. An altitude class outside these three throws.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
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
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                {
                    return 0.4;
                }
                else
                {
                    return 0.1;
                }
            }
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
        /// <summary>
        /// The result depends only on the category, the air-conditioning flag and, for
        /// air-conditioned category 1, the zone. The other arguments do not change it. Any category
        /// other than 1, 2 or 3 throws InputDataException.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            // Category 1 gets 12100 when it is not air-conditioned, or when it is air-conditioned
            // anywhere except zones H3 and H2D.
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non) ||
                (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D"))
            {
                return 12100;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && (aZoneMeteo == "H3" || aZoneMeteo == "H2D"))
            {
                return 21500;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                return 21500;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
            {
                // Positive infinity means any finite value stays below this limit for category 3.
                return double.PositiveInfinity;
            }
            else
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }

        /// <summary>
        /// Both maxima are fixed for this typology and do not depend on the usage passed in.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 253;
        }
        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 191;
        }

        /// <summary>
        /// Category 1 gives 4, and categories 2 and 3 share 5.8. Any other value throws with a
        /// message asking for the category to be defined.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                return 4;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
            {
                return 5.8;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
            {
                return 5.8;
            }
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }
        /// <summary>
        /// Same structure and error handling as GetM_BGeo, but with its own values. The usage and
        /// date arguments are not read. For example, "H2D" between 400 and 800 m gives 0.25, and
        /// "H2A" in that band gives -0.1.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A")
                    return -0.05;
                else if (aZoneMeteo == "H1B")
                    return 0;
                else if (aZoneMeteo == "H1C")
                    return 0.05;
                else if (aZoneMeteo == "H2A")
                    return -0.05;
                else if (aZoneMeteo == "H2B")
                    return 0;
                else if (aZoneMeteo == "H2C")
                    return 0;
                else if (aZoneMeteo == "H2D")
                    return 0.1;
                else if (aZoneMeteo == "H3")
                    return 0.1;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A")
                    return -0.05;
                else if (aZoneMeteo == "H1B")
                    return 0;
                else if (aZoneMeteo == "H1C")
                    return 0.05;
                else if (aZoneMeteo == "H2A")
                    return -0.1;
                else if (aZoneMeteo == "H2B")
                    return 0.1;
                else if (aZoneMeteo == "H2C")
                    return 0.2;
                else if (aZoneMeteo == "H2D")
                    return 0.25;
                else if (aZoneMeteo == "H3")
                    return 0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A")
                    return 0.05;
                else if (aZoneMeteo == "H1B")
                    return 0.1;
                else if (aZoneMeteo == "H1C")
                    return -0.05;
                else if (aZoneMeteo == "H2A")
                    return 0;
                else if (aZoneMeteo == "H2B")
                    return 0.05;
                else if (aZoneMeteo == "H2C")
                    return 0.15;
                else if (aZoneMeteo == "H2D")
                    return 0.15;
                else if (aZoneMeteo == "H3")
                    return 0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
                throw new InputDataException("Classe d'altitude inconnue");
        }
        /// <summary>
        /// Gives 0 below 400 m and 0.1 between 400 and 800 m for every category. Above 800 m it
        /// gives 0.3 for category 1 and 0.2 otherwise. The category is only read in the highest
        /// band.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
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
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                {
                    return 0.3;
                }
                else
                {
                    return 0.2;
                }
            }
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
        /// <summary>
        /// Like the group above, these return 0 for every input, replacing the base NaN.
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0;
        }
        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }
        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            return 0;
        }

        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            return 0;
        }
        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Wood energy short-circuits to 0.15, whatever the networks are. Otherwise the heating and
        /// cooling network CO2 contents are scaled and mapped to bands. Both networks connected
        /// gives the average of the two bands. A single network gives its own band. No network
        /// gives 0.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double m_C5 = 0;
            double m_C6 = 0;
            double M_CGES_temp = 0;
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                M_CGES_temp = 0.15;
            }
            else
            {
                // Multiplying by 1000 brings the stored contents onto the scale of the band limits
                // below; for example, 0.08 becomes 80.
                double tmpCO2Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double tmpCO2Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // Because the first matching test wins, each band edge goes to the lower band:
                    // exactly 50 gives 0.15, 100 gives 0.1 and 150 gives 0.05. A NaN content fails
                    // every test and leaves the value at 0.
                    if (tmpCO2Ch <= 50)
                        m_C5 = 0.15;
                    else if (50 <= tmpCO2Ch && tmpCO2Ch <= 100)
                        m_C5 = 0.1;
                    else if (100 <= tmpCO2Ch && tmpCO2Ch <= 150)
                        m_C5 = 0.05;
                    else if (150 <= tmpCO2Ch)
                        m_C5 = 0;

                    if (tmpCO2Fr <= 50)
                        m_C6 = 0.15;
                    else if (50 <= tmpCO2Fr && tmpCO2Fr <= 100)
                        m_C6 = 0.1;
                    else if (100 <= tmpCO2Fr && tmpCO2Fr <= 150)
                        m_C6 = 0.05;
                    else if (150 <= tmpCO2Fr)
                        m_C6 = 0;

                    // Example: heat 0.08 becomes 80, giving 0.1, and cold 0.12 becomes 120, giving
                    // 0.05. The average is 0.075.
                    M_CGES_temp = (m_C5 + m_C6) / 2.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    // Only the heating network counts here, even if cooling content is set,
                    // because the zone is not flagged as connected to a cooling network.
                    if (tmpCO2Ch <= 50)
                        M_CGES_temp = 0.15;
                    else if (50 <= tmpCO2Ch && tmpCO2Ch <= 100)
                        M_CGES_temp = 0.1;
                    else if (100 <= tmpCO2Ch && tmpCO2Ch <= 150)
                        M_CGES_temp = 0.05;
                    else if (150 <= tmpCO2Ch)
                        M_CGES_temp = 0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // Same bands as above, applied to the cooling content alone.
                    if (tmpCO2Fr <= 50)
                        M_CGES_temp = 0.15;
                    else if (50 <= tmpCO2Fr && tmpCO2Fr <= 100)
                        M_CGES_temp = 0.1;
                    else if (100 <= tmpCO2Fr && tmpCO2Fr <= 150)
                        M_CGES_temp = 0.05;
                    else if (150 <= tmpCO2Fr)
                        M_CGES_temp = 0;
                }
                else
                {
                    M_CGES_temp = 0;
                }
            }
            return M_CGES_temp;
        }
        /// <summary>
        /// 0 for every input.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            return 0;
        }
        /// <summary>
        /// Overrides the base multiplier of 1.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.2;
        }

        /// <summary>
        /// Overrides the base default of 1.7.
        /// </summary>
        public override double Q4PaSurf_Defaut()
        {
            return 3;
        }
        #endregion
    }
}
