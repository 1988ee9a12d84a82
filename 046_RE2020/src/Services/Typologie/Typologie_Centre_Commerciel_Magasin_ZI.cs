/*
 * Holds the fixed coefficients and lookup tables for the Typologie_Centre_Commerciel_Magasin_ZI
 * building type, returned through overrides of the typology hierarchy. The constructor fills the
 * inherited m_C1 and m_EIref tables once, keyed by room-type name, and getC1 and getEiref read
 * them back for an RT_Data_Eclairage. The other overrides either return a constant or pick a value
 * through ordered conditionals on the weather-zone string, altitude class, E_Categorie_CE
 * category, a surface area or a network CO2 content. Zone, altitude and category values that no
 * branch handles raise InputDataException. No state changes after construction.
 */
using System;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Derives from Typologie_Commerces, so it inherits that class's Get_Nb_Bouchon result of 2;
    /// every member in its body overrides one declared higher in the hierarchy.
    /// </summary>
    class Typologie_Centre_Commerciel_Magasin_ZI : Typologie_Commerces
    {
        /// <summary>
        /// The keys are the ToString names of E_Locaux_Commerce_Magazin_ZI values, so getC1 and
        /// getEiref find only the six names stored here. Each m_C1 entry holds five factors, one
        /// per lighting-management index, and each starts at 1. The sales, small-shop and
        /// circulation rows stay at 1 across all five and use 300 as their reference.
        /// </summary>
        public Typologie_Centre_Commerciel_Magasin_ZI()
        {
            m_C1[E_Locaux_Commerce_Magazin_ZI.Aire_De_Vente.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[E_Locaux_Commerce_Magazin_ZI.Aire_De_Vente.ToString()] = 300;

            m_C1[E_Locaux_Commerce_Magazin_ZI.Petit_Magasin.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[E_Locaux_Commerce_Magazin_ZI.Petit_Magasin.ToString()] = 300;

            m_C1[E_Locaux_Commerce_Magazin_ZI.Circulation.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[E_Locaux_Commerce_Magazin_ZI.Circulation.ToString()] = 300;

            // The sanitary and shower rows fall from 1 to 0.5 across the five indexes and use 200
            // instead of 300 as their reference.
            m_C1[E_Locaux_Commerce_Magazin_ZI.Sanitaires_Collectifs.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Locaux_Commerce_Magazin_ZI.Sanitaires_Collectifs.ToString()] = 200;

            m_C1[E_Locaux_Commerce_Magazin_ZI.Douches_Collectives.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Locaux_Commerce_Magazin_ZI.Douches_Collectives.ToString()] = 200;

            // The service row drops steeply: index 4 keeps only 0.02 of the first factor.
            m_C1[E_Locaux_Commerce_Magazin_ZI.Service.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[E_Locaux_Commerce_Magazin_ZI.Service.ToString()] = 200;
        }

        #region Méthodes Implémentées
        /// <summary>
        /// Returns true whatever flag is passed in.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return true;
        }

        /// <summary>
        /// Finds the five-factor array by the local's room name, then indexes it with the integer
        /// value of Gest_Ecl, which must be 0 to 4 or the array access throws
        /// IndexOutOfRangeException. Example: Sanitaires_Collectifs with Gest_Ecl at index 2 gives
        /// 0.65.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Commerce_Magazin_ZI.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Returns the reference stored for the room name: 300 for sales, small-shop and
            // circulation rooms, 200 for the other three.
            return (double)m_EIref[aRTLocal.Locaux_Commerce_Magazin_ZI.ToString()];
        }

        /// <summary>
        /// Constant 170 for any usage.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 170;
        }

        /// <summary>
        /// Altitude class is checked first, then the exact zone string. An unrecognised altitude
        /// throws before the zone is looked at. String == is ordinal and case-sensitive, so a
        /// lowercase, padded or null zone matches nothing and throws. Example: H2D between 0 and
        /// 400 m gives 0.3, and above 800 m gives 0.25.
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
                    return 0.3;
                else if (aZoneMeteo == "H3")
                    return 0.25;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A")
                    return 0.1;
                else if (aZoneMeteo == "H1B")
                    return 0.2;
                else if (aZoneMeteo == "H1C")
                    return 0.2;
                else if (aZoneMeteo == "H2A")
                    return 0.0;
                else if (aZoneMeteo == "H2B")
                    return 0.1;
                else if (aZoneMeteo == "H2C")
                    return 0.0;
                else if (aZoneMeteo == "H2D")
                    return 0.25;
                else if (aZoneMeteo == "H3")
                    return 0.2;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A")
                    return 0.2;
                else if (aZoneMeteo == "H1B")
                    return 0.3;
                else if (aZoneMeteo == "H1C")
                    return 0.25;
                else if (aZoneMeteo == "H2A")
                    return 0.15;
                else if (aZoneMeteo == "H2B")
                    return 0.2;
                else if (aZoneMeteo == "H2C")
                    return 0.1;
                else if (aZoneMeteo == "H2D")
                    return 0.25;
                else if (aZoneMeteo == "H3")
                    return 0.2;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
                throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Returns 0.0 for any input, as do GetM_BSurf_moy and GetM_BHsp below.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0.0;
        }

        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Gives a linear bonus to zones of 500 or less: (47.5 − 0.095·S) / aBbio_MaxMoyen. At S =
        /// 500 the numerator is exactly 0, so both branches agree there. Example: S = 100 with 170
        /// gives 38 / 170 ≈ 0.224, and S = 0 gives 47.5 / 170 ≈ 0.279.
        /// </summary>
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aSREF_Batiment_usage_zone <= 500)
                return (47.5 - 0.095 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
            else
                return 0;
        }

        /// <summary>
        /// Only category 3 gets the 0.2 term; zone, noise exposure and usage leave it unchanged.
        /// </summary>
        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            if (Categorie_CE == E_Categorie_CE.Categorie_3)
                return 0.2;
            else
                return 0;
        }

        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Nonzero only for category 1 above 400 m: 0.1 up to 800 m and 0.2 beyond. Other
        /// categories get 0.0 at any known altitude, while an unknown altitude class still throws.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    return 0.1;
                else
                    return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    return 0.2;
                else
                    return 0.0;
            }
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Branches are tested in order. Category 1 gives 3300 unless it is climatised in H3 or
        /// H2D, which gives 8000. Category 2 gives 9500, and category 3 gives positive infinity, so
        /// every finite value is below it. Example: category 1, Is_climatise Oui, zone H2D gives
        /// 8000. A category 1 input whose Is_climatise is neither Oui nor Non matches no branch and
        /// throws, as does any other category.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non)
                || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui
                && (aZoneMeteo != "H3" && aZoneMeteo != "H2D")))
                return 3300;
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui
                && (aZoneMeteo == "H3" || aZoneMeteo == "H2D"))
                return 8000;
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
                return 9500;
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
                return double.PositiveInfinity;
            else
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }

        /// <summary>
        /// Constant 182 for any usage; GetCep_nr_MaxMoyen below returns 163.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 182;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 163;
        }

        /// <summary>
        /// Category 1 gives 6.4, categories 2 and 3 share 10.4, and any other value throws.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                return 6.4;
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
                return 10.4;
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
                return 10.4;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Uses the same altitude-then-zone structure as GetM_BGeo, with its own table and the same
        /// exceptions. Example: H2A gives −0.05 at or below 800 m and 0.0 above.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A")
                    return 0.0;
                else if (aZoneMeteo == "H1B")
                    return 0.05;
                else if (aZoneMeteo == "H1C")
                    return 0.1;
                else if (aZoneMeteo == "H2A")
                    return -0.05;
                else if (aZoneMeteo == "H2B")
                    return 0.0;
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
                if (aZoneMeteo == "H1A")
                    return 0.0;
                else if (aZoneMeteo == "H1B")
                    return 0.1;
                else if (aZoneMeteo == "H1C")
                    return 0.1;
                else if (aZoneMeteo == "H2A")
                    return -0.05;
                else if (aZoneMeteo == "H2B")
                    return 0.05;
                else if (aZoneMeteo == "H2C")
                    return 0.05;
                else if (aZoneMeteo == "H2D")
                    return 0.15;
                else if (aZoneMeteo == "H3")
                    return 0.15;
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
                    return 0.1;
                else if (aZoneMeteo == "H2A")
                    return 0.0;
                else if (aZoneMeteo == "H2B")
                    return 0.05;
                else if (aZoneMeteo == "H2C")
                    return 0.05;
                else if (aZoneMeteo == "H2D")
                    return 0.1;
                else if (aZoneMeteo == "H3")
                    return 0.1;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
                throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Every known altitude class gives 0.0, but the explicit branches still make an
        /// unrecognised class throw.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.0;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Returns 0.0 for any input, as do GetM_CSurf_moy and GetM_CHsp.
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0.0;
        }

        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        /// <summary>
        /// Small-zone term (113 − 0.226·S) / aCep_nr_MaxMoyen for S up to 500. It is exactly 0 at
        /// 500 and 0 above. Example: S = 200 with 163 gives 67.8 / 163 ≈ 0.416.
        /// </summary>
        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            if (aSREF_Batiment_usage_zone <= 500)
                return (113 - 0.226 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
            else
                return 0;
        }

        /// <summary>
        /// 0.05 for category 3 only; the zone has no effect.
        /// </summary>
        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            if (aE_Categorie_CE == E_Categorie_CE.Categorie_3)
                return 0.05;
            else
                return 0;
        }

        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Only the cold network is considered. Its CO2 content is multiplied by 1000 before
        /// banding: up to 50 gives 0.15, up to 100 gives 0.10, up to 150 gives 0.05, and above that
        /// 0. The checks run in order, so a boundary value such as exactly 50 takes the earlier
        /// band, 0.15. Example: 0.12 becomes 120 and yields 0.05.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double m_CGes = 0;
            double contenu_CO2_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

            if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                if (contenu_CO2_Fr <= 50)
                    m_CGes = 0.15;
                else if (50 <= contenu_CO2_Fr && contenu_CO2_Fr <= 100)
                    m_CGes = 0.10;
                else if (100 <= contenu_CO2_Fr && contenu_CO2_Fr <= 150)
                    m_CGes = 0.05;
                else if (150 <= contenu_CO2_Fr)
                    m_CGes = 0.0;
            }
            else
                m_CGes = 0;
            // A connected zone whose content is NaN fails every comparison and keeps the initial
            // 0.
            return m_CGes;
        }

        /// <summary>
        /// Category 1 uses a 1000 limit and divisor 6270. Every other category uses 500 and 2400,
        /// including an unrecognised one, which does not throw here. Both expressions reach 0 at
        /// their limit. Example: category 1 with S = 370 gives 630 / 6270 ≈ 0.100, and category 2
        /// with S = 260 gives 240 / 2400 = 0.1.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            double SREF_LIMITE_CAT1 = 1000;
            double SREF_LIMITE_CAT2_CAT3 = 500;

            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                if (aSREF_Zone <= SREF_LIMITE_CAT1)
                    return (1000 - aSREF_Zone) / 6270;
                else
                    return 0.0;
            }
            else
            {
                if (aSREF_Zone <= SREF_LIMITE_CAT2_CAT3)
                    return (500 - aSREF_Zone) / 2400;
                else
                    return 0.0;
            }
        }

        /// <summary>
        /// Fixed multiplier of 1.1 for this typology.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.1;
        }

        /// <summary>
        /// Fixed at 3.0 for this typology.
        /// </summary>
        public override double Q4PaSurf_Defaut()
        {
            return 3.0;
        }
        #endregion
    }
}
