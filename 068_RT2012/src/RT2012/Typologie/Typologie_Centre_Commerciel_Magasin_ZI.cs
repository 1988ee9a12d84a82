/*
 * Supplies the fixed inputs of one commercial building category. The constructor fills two
 * inherited tables, keyed by the name of each E_Locaux_Commerce_Magazin_ZI value: one holds a
 * five-entry C1 array and the other an EIref value. getC1 and getEiref read those tables back for
 * a given RT_Data_Eclairage. The other overrides do not touch the tables. They return constants,
 * or pick a coefficient from the CE1/CE2 category, climate-zone name, altitude class, zone area or
 * the CO2 content of a cold network, and throw InputDataException on an unrecognized category,
 * zone or altitude. The bouchon count is inherited from Typologie_Commerces, which returns 2.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    internal class Typologie_Centre_Commerciel_Magasin_ZI : Typologie_Commerces
    {
        public Typologie_Centre_Commerciel_Magasin_ZI()
        {
            // Each local is stored under its enum name as a string key, so getC1 and getEiref find
            // it only because they build the key with the same ToString() form.
            E_Locaux_Commerce_Magazin_ZI leLocal = E_Locaux_Commerce_Magazin_ZI.Aire_De_Vente;

            // getC1 reads these five C1 entries at index (int)Gest_Ecl. Here all five are 1, so
            // the lighting management mode does not change the factor for sales areas.
            this.m_C1[leLocal.ToString()] = new double[5] { 1, 1, 1, 1, 1 };
            this.m_EIref[leLocal.ToString()] = 300.0;


            leLocal = E_Locaux_Commerce_Magazin_ZI.Circulation;

            this.m_C1[leLocal.ToString()] = new double[5] { 1, 1, 1, 1, 1 };
            this.m_EIref[leLocal.ToString()] = 300.0;


            leLocal = E_Locaux_Commerce_Magazin_ZI.Petit_Magasin;

            this.m_C1[leLocal.ToString()] = new double[5] { 1, 1, 1, 1, 1 };
            this.m_EIref[leLocal.ToString()] = 300.0;


            leLocal = E_Locaux_Commerce_Magazin_ZI.Sanitaires_Collectifs;

            // From index 1 onward the factor drops; with Gest_Ecl cast to 2, getC1 returns 0.65
            // for sanitary rooms.
            this.m_C1[leLocal.ToString()] = new double[5] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[leLocal.ToString()] = 200.0;


            leLocal = E_Locaux_Commerce_Magazin_ZI.Douches_Collectives;

            this.m_C1[leLocal.ToString()] = new double[5] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[leLocal.ToString()] = 200.0;


            leLocal = E_Locaux_Commerce_Magazin_ZI.Service;

            // Service rooms have the steepest drop: index 0 gives 1 and index 4 gives 0.02.
            this.m_C1[leLocal.ToString()] = new double[5] { 1, 0.06, 0.05, 0.04, 0.02 };
            this.m_EIref[leLocal.ToString()] = 200.0;
        }

        #region Neufs
        /// <summary>
        /// Returns true whatever aDelta_Trav is.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return true;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Two lookups: the local's enum name selects the five-entry array, then the integer
            // value of Gest_Ecl picks the entry. That value must lie in 0..4, or the array index
            // throws IndexOutOfRangeException. Example: Sanitaires_Collectifs with Gest_Ecl at 1
            // gives 0.7.
            return ((double[])this.m_C1[aRTLocal.Locaux_Commerce_Magazin_ZI.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Uses the same key as getC1 and casts the stored value to double: 300 for sales
            // areas, circulation and small shops, and 200 for the other locals.
            return (double)this.m_EIref[aRTLocal.Locaux_Commerce_Magazin_ZI.ToString()];
        }

        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Only CE1 and CE2 have values; any other category falls through to the exception.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 140.0;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 250.0;

            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double lM_BGeo = 0.0;

            // The zone arrives as a string and is compared case-sensitively with each
            // E_Zone_Climatique name from ToString("G"), so a null or unlisted string matches
            // nothing and throws. Any category other than CE1 takes the second table, so H1A gives
            // 0.9 there but 1 for CE1.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == E_Zone_Climatique.H1A.ToString("G")) lM_BGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H1B.ToString("G")) lM_BGeo = 1.1;
                else if (aZoneMeteo == E_Zone_Climatique.H1C.ToString("G")) lM_BGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2A.ToString("G")) lM_BGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2B.ToString("G")) lM_BGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2C.ToString("G")) lM_BGeo = 0.9;
                else if (aZoneMeteo == E_Zone_Climatique.H2D.ToString("G")) lM_BGeo = 0.9;
                else if (aZoneMeteo == E_Zone_Climatique.H3.ToString("G")) lM_BGeo = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == E_Zone_Climatique.H1A.ToString("G")) lM_BGeo = 0.9;
                else if (aZoneMeteo == E_Zone_Climatique.H1B.ToString("G")) lM_BGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H1C.ToString("G")) lM_BGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2A.ToString("G")) lM_BGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2B.ToString("G")) lM_BGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2C.ToString("G")) lM_BGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2D.ToString("G")) lM_BGeo = 1.1;
                else if (aZoneMeteo == E_Zone_Climatique.H3.ToString("G")) lM_BGeo = 1.1;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return lM_BGeo;
        }

        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Only CE1 gets an altitude term: 0.1 for 400 to 800 m and 0.2 above 800 m. Every
            // other category gets 0 in all three known classes.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.1;
                else
                    return 0.0;
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.2;
                else
                    return 0.0;
            }

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Linear bonus for small zones: at 240 the term is (500 − 240) / 1300 = 0.2, falling
            // to 0 at 500, and it stays 0 above that. The Bbio value, dwelling count and category
            // are not read.
            if (aShonRt_Zone <= 500)
                return (500 - aShonRt_Zone) / 1300;

            return 0;
        }

        /// <summary>
        /// Constant 50 on every call; no input changes it.
        /// </summary>
        public override double GetCep_MaxMoyen()
        {
            return 50;
        }

        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 6.4;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 10.4;

            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double lM_CGeo = 0.0;

            // Both tables give 1 everywhere except H2D and H3 for non-CE1 categories, which give
            // 1.1. An unknown zone string still throws.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == E_Zone_Climatique.H1A.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H1B.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H1C.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2A.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2B.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2C.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2D.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H3.ToString("G")) lM_CGeo = 1;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == E_Zone_Climatique.H1A.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H1B.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H1C.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2A.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2B.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2C.ToString("G")) lM_CGeo = 1;
                else if (aZoneMeteo == E_Zone_Climatique.H2D.ToString("G")) lM_CGeo = 1.1;
                else if (aZoneMeteo == E_Zone_Climatique.H3.ToString("G")) lM_CGeo = 1.1;
                else
                    throw new InputDataException("Zone météo inconnue");
             }

            return lM_CGeo;
        }

        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // All three known altitude classes give 0, but the checks still make an unrecognized
            // class throw InputDataException.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.0;
            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.0;

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double lM_CGes = 0.0, lM_CGes_ECS_Fr = 0.0;

            // Only a cold network counts here; the heating network fields are never read.
            if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                // The ranges share their bounds and the first true test wins, so exactly 50 gives
                // 0.15, exactly 100 gives 0.1 and exactly 150 gives 0.05. For example, 80 gives
                // 0.1 and 200 gives 0.
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    lM_CGes_ECS_Fr = 0.15;
                else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr >= 50 && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                    lM_CGes_ECS_Fr = 0.1;
                else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr >= 100 && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                    lM_CGes_ECS_Fr = 0.05;
                else if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr >= 150)
                    lM_CGes_ECS_Fr = 0;
            }
            else
            {
                lM_CGes_ECS_Fr = 0;
            }

            lM_CGes = lM_CGes_ECS_Fr;

            return lM_CGes;
        }

        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Reads only the area and the category; aMCtype and aNbLogement are ignored.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // For CE1 this term is zero or positive. At 500 it is (1000 − 500) / 6270 ≈ 0.08,
                // so smaller CE1 areas raise the limit.
                if (aShonRt_Zone <= 1000)
                    return (1000 - aShonRt_Zone) / 6270;
            }
            else
            {
                // For CE2 small areas raise the limit too; at 260 it is (500 − 260) / 2400 =
                // 0.1.
                if (aShonRt_Zone <= 500)
                    return (500 - aShonRt_Zone) / 2400;
            }

            // Areas above 1000 for CE1, or above 500 for any other category, add nothing.
            return 0;
        }

        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Fixed at 1.1 for this typology, with no input.
            return 1.1;
        }

        public override double Q4PaSurf_Defaut()
        {
            // Default of 3 returned on every call; nothing affects it.
            return 3;
        }
        #endregion
    }
}
