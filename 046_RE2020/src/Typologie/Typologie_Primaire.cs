/*
 * Supplies primary-school premises with the fixed coefficients, reference values and modulation
 * terms that the tertiary base type asks for through its overrides. The constructor fills the
 * inherited m_C1 and m_EIref tables, keyed by the enum name of each premises kind, and getC1 and
 * getEiref read them back from an RT_Data_Eclairage. Most other overrides return a constant or
 * look up a small table by weather-zone string, altitude class or CE category, and throw
 * InputDataException on values they do not list. The surface modulations divide by a
 * maximum-average value passed in by the caller, so they must receive a nonzero figure such as the
 * one GetBbio_MaxMoyen or GetCep_nr_MaxMoyen returns.
 */
using RE2020.Entree.Bat;
using RE2020.Extensions;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;

namespace RE2020.Typologie
{
   class Typologie_Primaire : Typologie_Tertiaire
    {
        public Typologie_Primaire()
        {
            // A single local is reused for each premises kind so that every table entry is keyed
            // by the same enum ToString name that getC1 and getEiref later build from the
            // RT_Data_Eclairage.
            E_Locaux_Enseignement_Primaire lTypologie_Batiment;
            
            lTypologie_Batiment = E_Locaux_Enseignement_Primaire.CLASSE_ELEMENTAIRE;
            // Each C1 array has five entries and is indexed by the integer value of Gest_Ecl in
            // getC1, so index 0 is always 1 and later indices lower the coefficient step by step.
            m_C1[lTypologie_Batiment.ToString()] = new double[] { 1,   0.95, 0.9,  0.85 , 0.75};
            m_EIref[lTypologie_Batiment.ToString()] = 300;

            lTypologie_Batiment = E_Locaux_Enseignement_Primaire.CLASSE_MATERNELLE;
            m_C1[lTypologie_Batiment.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[lTypologie_Batiment.ToString()] = 500;

            lTypologie_Batiment = E_Locaux_Enseignement_Primaire.LOCAL_MEDICALE_INFIRMIERIE;
            m_C1[lTypologie_Batiment.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[lTypologie_Batiment.ToString()] = 300;

            lTypologie_Batiment = E_Locaux_Enseignement_Primaire.LOCAL_RENCONTRE_CONCERTATION;
            m_C1[lTypologie_Batiment.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[lTypologie_Batiment.ToString()] = 300;

            lTypologie_Batiment = E_Locaux_Enseignement_Primaire.LOCAL_SANITAIRE;
            m_C1[lTypologie_Batiment.ToString()] = new double[] { 1, 0.6, 0.55, 0.5, 0.4 };
            // Sanitary premises get the lowest reference value here (100) and the steepest C1
            // drop, down to 0.4 at index 4.
            m_EIref[lTypologie_Batiment.ToString()] = 100;

            lTypologie_Batiment = E_Locaux_Enseignement_Primaire.LOCAL_DE_SPORT;
            m_C1[lTypologie_Batiment.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[lTypologie_Batiment.ToString()] = 200;
        }
        public override double[] GetM_Bilan()
        {
            // A new array is built on every call, so a caller that changes its entries does not
            // affect other callers.
            return new double[] { 0.9, 0.8, 0.8 };
        }

        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20;
        }

        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // The argument is ignored and the answer is false for this typology.
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The key is the premises kind's enum name and the index is the cast Gest_Ecl value;
            // for CLASSE_MATERNELLE with Gest_Ecl equal to 2 the result is 0.85, and an index
            // outside 0 to 4 throws IndexOutOfRangeException.
            return ((double[])m_C1[aRTLocal.Locaux_Enseignement_Primaire.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Looks up the same enum-name key as getC1, so both tables must hold an entry for
            // every premises kind the input can carry.
            return (double)m_EIref[aRTLocal.Locaux_Enseignement_Primaire.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 2;
        }
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 68;
        }

        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // The altitude class is tested first and the zone string second; a known altitude with
            // an unlisted zone throws the zone error, and only an unlisted altitude reaches the
            // final throw. Zone strings are compared exactly, so case or spacing differences count
            // as unknown.
            if (aE_Classe_Altitude == E_Classe_Altitude.H1___400_m)
            {
                if (aZoneMeteo == "H3") return 0.5;
                if (aZoneMeteo == "H2B") return 0;
                if (aZoneMeteo == "H2A") return -0.1;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H1B") return 0.2;
                if (aZoneMeteo == "H1C") return 0.25;
                if (aZoneMeteo == "H1A") return 0.1;
                if (aZoneMeteo == "H2D") return 0.5;
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.H2__400_to_800_m)
            {
                if (aZoneMeteo == "H3") return 0.25;
                if (aZoneMeteo == "H2B") return 0.1;
                if (aZoneMeteo == "H2A") return 0.05;
                if (aZoneMeteo == "H2C") return 0;
                // Example: altitude 400 to 800 m with zone H1B gives 0.3.
                if (aZoneMeteo == "H1B") return 0.3;
                if (aZoneMeteo == "H1C") return 0.25;
                if (aZoneMeteo == "H1A") return 0.25;
                if (aZoneMeteo == "H2D") return 0.35;
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.H3__800_m)
            {
                if (aZoneMeteo == "H3") return 0.2;
                if (aZoneMeteo == "H2B") return 0.35;
                if (aZoneMeteo == "H2A") return 0.3;
                if (aZoneMeteo == "H2C") return 0.2;
                if (aZoneMeteo == "H1B") return 0.45;
                if (aZoneMeteo == "H1C") return 0.4;
                if (aZoneMeteo == "H1A") return 0.45;
                if (aZoneMeteo == "H2D") return 0.3;
                throw new InputDataException("Zone météo inconnue");
            }
            throw new InputDataException("Classe d'altitude inconnue");
        }

        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0;
        }

        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage)
        {
            // The two formulas meet at the 500 boundary, both giving 10 / aBbio_MaxMoyen, and the
            // second reaches 0 at 1000, so the term falls continuously to 0. Example with
            // aBbio_MaxMoyen 68: a surface of 200 gives (35 - 10) / 68 ≈ 0.368, and 800 gives (20
            // - 16) / 68 ≈ 0.059. A zero divisor yields an infinite or NaN double rather than an
            // exception.
            if (aSREF_Batiment_usage_zone <= 500)
            {
                return (35 - 0.05*aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
            }
            else if(aSREF_Batiment_usage_zone > 500 && aSREF_Batiment_usage_zone <= 1000)
            {
                return (20 - 0.02 *aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
            }
            else
            {
                return 0;
            }
        }

        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            return 0;
        }

        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Only the altitude class matters; the CE category argument does not change the
            // result.
            if (aE_Classe_Altitude == E_Classe_Altitude.H1___400_m) return 0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.H2__400_to_800_m) return 0.1;
            else if (aE_Classe_Altitude == E_Classe_Altitude.H3__800_m) return 0.2;
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage)
        {
            // CE1 gives 900 unless the building is air-conditioned and in zone H3 or H2D, which
            // gives 1800. CE2 gives 2200 whatever the zone or air-conditioning. Any other
            // category, or CE1 with an Is_climatise value that is neither OUI nor NON, falls
            // through to the exception.
            if ((categorie_1_2_groupe == E_Categorie_CE.CE1 && Is_climatise == RT_Oui_Non.NON) || (categorie_1_2_groupe == E_Categorie_CE.CE1 && (Is_climatise == RT_Oui_Non.OUI && aZoneMeteo != "H3" && aZoneMeteo != "H2D")))
            {
                return 900;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.CE1 && Is_climatise == RT_Oui_Non.OUI && (aZoneMeteo == "H3" || aZoneMeteo == "H2D") )
            {
                return 1800;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.CE2)
            {
                return 2200;
            }
            else
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue ou ne correspond pas à cette typologie de bâtiment");
        }

        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 72;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 65;
        }

        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // CE2 and CE3 share 2.8, and CE1 gets 2.
            if (aE_Categorie_Ce == E_Categorie_CE.CE1)
                return 2;
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2)
                return 2.8;
            else if (aE_Categorie_Ce == E_Categorie_CE.CE3)
                return 2.8;
            else throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Same lookup pattern as GetM_BGeo, with different values; for example altitude 800 m
            // and above with zone H2B gives 0.5.
            if (aE_Classe_Altitude == E_Classe_Altitude.H1___400_m)
            {
                if (aZoneMeteo == "H3") return 0.3;
                if (aZoneMeteo == "H2B") return 0;
                if (aZoneMeteo == "H2A") return -0.05;
                if (aZoneMeteo == "H2C") return -0.05;
                if (aZoneMeteo == "H1B") return 0.15;
                if (aZoneMeteo == "H1C") return 0.1;
                if (aZoneMeteo == "H1A") return 0.05;
                if (aZoneMeteo == "H2D") return 0.4;
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.H2__400_to_800_m)
            {
                if (aZoneMeteo == "H3") return 0.1;
                if (aZoneMeteo == "H2B") return 0.2;
                if (aZoneMeteo == "H2A") return 0.15;
                if (aZoneMeteo == "H2C") return 0.1;
                if (aZoneMeteo == "H1B") return 0.3;
                if (aZoneMeteo == "H1C") return 0.3;
                if (aZoneMeteo == "H1A") return 0.3;
                if (aZoneMeteo == "H2D") return 0.3;
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.H3__800_m)
            {
                if (aZoneMeteo == "H3") return 0.15;
                if (aZoneMeteo == "H2B") return 0.5;
                if (aZoneMeteo == "H2A") return 0.45;
                if (aZoneMeteo == "H2C") return 0.35;
                if (aZoneMeteo == "H1B") return 0.6;
                if (aZoneMeteo == "H1C") return 0.6;
                if (aZoneMeteo == "H1A") return 0.6;
                if (aZoneMeteo == "H2D") return 0.35;
                throw new InputDataException("Zone météo inconnue");
            }
            throw new InputDataException("Classe d'altitude inconnue");
        }

        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Same altitude-only table as GetM_BAlt, again ignoring the category.
            if (aE_Classe_Altitude == E_Classe_Altitude.H1___400_m) return 0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.H2__400_to_800_m) return 0.1;
            else if (aE_Classe_Altitude == E_Classe_Altitude.H3__800_m) return 0.2;
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage)
        {
            // The formula reaches 0 exactly at 500, so the term is continuous at the boundary.
            // Example with aCep_nr_MaxMoyen 65 and surface 300: (12.5 - 7.5) / 65 ≈ 0.077.
            if (aSREF_Batiment_usage_zone <= 500)
            {
                return (12.5 - 0.025 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
            }
            else
            {
                return 0;
            }
        }

        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            // The weather zone does not affect the result; only CE2 adds 0.05.
            if (aE_Categorie_CE == E_Categorie_CE.CE2) 
            {
                return 0.05;
            }
            return 0;
        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // Both network CO2 contents are multiplied by 1000 before they are compared with the
            // 50, 100 and 150 thresholds below.
            double lMGes_Ch_Fr = 0, lMGes_Ch = 0, lMGes_Fr = 0, p_Contenu_CO2_Reseau_Ch_gr = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000, p_Contenu_CO2_Reseau_Fr_gr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.OUI && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.OUI)
            {
                // The bands overlap at their edges, and the first matching test wins, so a value
                // of exactly 50 gives 0.3, 100 gives 0.2 and 150 gives 0.1. A NaN content matches
                // no test and leaves the term at 0.
                if (p_Contenu_CO2_Reseau_Ch_gr <= 50) lMGes_Ch = 0.3;
                else if (50 <= p_Contenu_CO2_Reseau_Ch_gr && p_Contenu_CO2_Reseau_Ch_gr <= 100) lMGes_Ch = 0.2;
                else if (100 <= p_Contenu_CO2_Reseau_Ch_gr && p_Contenu_CO2_Reseau_Ch_gr <= 150) lMGes_Ch = 0.1;
                else if (150 <= p_Contenu_CO2_Reseau_Ch_gr) lMGes_Ch = 0;

                if (p_Contenu_CO2_Reseau_Fr_gr <= 50) lMGes_Fr = 0.3;
                else if (50 <= p_Contenu_CO2_Reseau_Fr_gr && p_Contenu_CO2_Reseau_Fr_gr <= 100) lMGes_Fr = 0.2;
                else if (100 <= p_Contenu_CO2_Reseau_Fr_gr && p_Contenu_CO2_Reseau_Fr_gr <= 150) lMGes_Fr = 0.1;
                else if (150 <= p_Contenu_CO2_Reseau_Fr_gr) lMGes_Fr = 0;

                // When both networks are present the term is the average of the two bands.
                // Example: heating content 0.04 becomes 40 and gives 0.3, cooling content 0.12
                // becomes 120 and gives 0.1, so the result is 0.2.
                lMGes_Ch_Fr = (lMGes_Ch + lMGes_Fr) / 2;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.OUI)
            {
                // With only the heating network, its band alone sets the result, and the cooling
                // content is not read.
                if (p_Contenu_CO2_Reseau_Ch_gr <= 50) lMGes_Ch_Fr = 0.3;
                else if (50 <= p_Contenu_CO2_Reseau_Ch_gr && p_Contenu_CO2_Reseau_Ch_gr <= 100) lMGes_Ch_Fr = 0.2;
                else if (100 <= p_Contenu_CO2_Reseau_Ch_gr && p_Contenu_CO2_Reseau_Ch_gr <= 150) lMGes_Ch_Fr = 0.1;
                else if (150 <= p_Contenu_CO2_Reseau_Ch_gr) lMGes_Ch_Fr = 0;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.OUI)
            {
                // With only the cooling network, its band alone sets the result.
                if (p_Contenu_CO2_Reseau_Fr_gr <= 50) lMGes_Ch_Fr = 0.3;
                else if (50 <= p_Contenu_CO2_Reseau_Fr_gr && p_Contenu_CO2_Reseau_Fr_gr <= 100) lMGes_Ch_Fr = 0.2;
                else if (100 <= p_Contenu_CO2_Reseau_Fr_gr && p_Contenu_CO2_Reseau_Fr_gr <= 150) lMGes_Ch_Fr = 0.1;
                else if (150 <= p_Contenu_CO2_Reseau_Fr_gr) lMGes_Ch_Fr = 0;
            }
            else
                lMGes_Ch_Fr = 0;

            // With neither network, the result stays 0.
            return lMGes_Ch_Fr;
        }

        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            double l_CONSTANTE_500 = 500, l_CONSTANTE_0_45 = 0.45, l_CONSTANTE_0_0009 = 0.0009;
            // Only CE1 below 500 gets a nonzero value, and the line reaches 0 at 500. Example:
            // surface 300 gives 0.45 - 0.27 = 0.18. CE2 gives 0, and any other category throws.
            if (aE_Categorie_Ce == E_Categorie_CE.CE1)
            {
                if (aSREF_Zone < l_CONSTANTE_500) return l_CONSTANTE_0_45 - l_CONSTANTE_0_0009 * aSREF_Zone;
                else return 0;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2)
            {
                return 0;
            }
            else throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul de Mcsurf.");
        }

        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            // A fixed multiplier of 1.1 for this typology, independent of any input.
            return 1.1;
        }
    }
}
