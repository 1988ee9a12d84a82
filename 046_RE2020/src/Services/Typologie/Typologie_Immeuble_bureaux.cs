/*
 * Overrides the base tertiary typology with fixed values and surface-dependent formulas for one
 * building typology. The constructor registers four local types in the inherited m_C1 and m_EIref
 * tables under their enum names, and getC1 and getEiref read those tables back through the local's
 * Locaux_Bureau field. GetM_BSurf_tot, GetM_CSurf_tot and GetM_CSurf compute piecewise linear
 * adjustments from a surface. GetM_BSurf_tot also switches formula on the year of date_depot_PC,
 * and both total-surface methods divide by the maximum value the caller passes in. The remaining
 * overrides return constants or look up tables keyed on weather zone, altitude class or constraint
 * category, and throw InputDataException outside those tables.
 */
using System;

namespace RE2020.Services.Typologie
{

    internal class Typologie_Immeuble_bureaux : Typologie_Tertiaire
    {

        public Typologie_Immeuble_bureaux()
        {
            // Keys are the enum names as strings, the same text getC1 and getEiref build. Each C1
            // array has five entries indexed by the lighting management value cast to int, and
            // Bureau and Salle_De_Reunion share the EIref value 500.
            var sTypeLocaux = E_Locaux_Bureau.Bureau;
            m_C1[sTypeLocaux.ToString()] = new[] { 1.0, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[sTypeLocaux.ToString()] = 500.0;

            sTypeLocaux = E_Locaux_Bureau.Salle_De_Reunion;
            m_C1[sTypeLocaux.ToString()] = new[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[sTypeLocaux.ToString()] = 500.0;

            sTypeLocaux = E_Locaux_Bureau.Circulation_Accueil;
            m_C1[sTypeLocaux.ToString()] = new[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[sTypeLocaux.ToString()] = 100.0;

            sTypeLocaux = E_Locaux_Bureau.Sanitaires_Collectifs;
            m_C1[sTypeLocaux.ToString()] = new[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[sTypeLocaux.ToString()] = 200.0;
        }

        /// <summary>
        /// A new three-element array is built on every call, so a caller that writes into it does
        /// not change later results.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new[] { 0.85, 0.70, 0.60 };
        }

        /// <summary>
        /// Ignores the group data and returns the same value on every call.
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 40.0;
        }


        /// <summary>
        /// Selects the row by the local's Locaux_Bureau name and the column by Gest_Ecl cast to
        /// int. A cast value outside 0 to 4 throws IndexOutOfRangeException, and an unregistered
        /// local type has no row. Example: Circulation_Accueil with Gest_Ecl cast to 3 yields 0.7.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            double aGestEcl = ((double[])m_C1[aRTLocal.Locaux_Bureau.ToString()])[((int)aRTLocal.Gest_Ecl)];
            return aGestEcl;
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Interpolating the enum gives the same text as ToString, which matches the
            // constructor's keys. Example: Sanitaires_Collectifs returns 200.0.
            var aTypeLocal = $"{aRTLocal.Locaux_Bureau}";
            double aEiref = ((double)m_EIref[aTypeLocal]);
            return aEiref;
        }

        /// <summary>
        /// Returns false whatever aDelta_Trav is.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Fixed count that does not depend on building data.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        public override double Get_Rat_Douche_Bain()
        {
            return 0.50;
        }
        /// <summary>
        /// The same value is returned for every usage passed in.
        /// </summary>
        public override Double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 95;
        }

        /// <summary>
        /// The altitude class picks the table and the weather zone picks the value, with H2A and
        /// H2B sharing 0.20 between 400 and 800 m. An unmatched zone, including null or another
        /// letter case, throws InputDataException, as does an unmatched altitude class. Example:
        /// H2D gives 0.30 below 400 m but only 0.10 between 400 and 800 m.
        /// </summary>
        public override Double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H3":
                        return 0.25;
                    case "H2B":
                        return 0.00;
                    case "H2A":
                        return -0.05;
                    case "H2C":
                        return 0.10;
                    case "H1B":
                        return 0.10;
                    case "H1C":
                        return 0.20;
                    case "H1A":
                        return 0.05;
                    case "H2D":
                        return 0.30;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H3":
                        return -0.05;
                    case "H2B":
                    case "H2A":
                        return 0.20;
                    case "H2C":
                        return 0.10;
                    case "H1B":
                        return 0.25;
                    case "H1C":
                        return 0.20;
                    case "H1A":
                        return 0.25;
                    case "H2D":
                        return 0.10;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                switch (aZoneMeteo)
                {
                    case "H3":
                        return 0.10;
                    case "H2B":
                        return 0.35;
                    case "H2A":
                        return 0.40;
                    case "H2C":
                        return 0.25;
                    case "H1B":
                        return 0.45;
                    case "H1C":
                        return 0.40;
                    case "H1A":
                        return 0.45;
                    case "H2D":
                        return 0.30;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else
            {
                throw new InputDataException("Classe d\'altitude inconnue");
            }
        }

        /// <summary>
        /// Returns zero whatever surfaces and usage are passed.
        /// </summary>
        public override Double GetM_BCombles(Double aSREF_Groupe, RT_Usage aRT_Usage, Double aS_combles)
        {
            return 0;
        }

        public override Double GetM_BSurf_moy(Double aBbio_MaxMoyen, Double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }
        /// <summary>
        /// The surface selects the band and, above 500, the deposit year selects one of three
        /// formulas. Adjacent formulas meet at each boundary. At 500, all four give -6 before
        /// division. At 4000, the middle year band gives -13.7 on both sides, and the last gives
        /// -3.8 - 17.6 = -21.4, matching its constant. At 10000, the first two year bands give
        /// -14.55 and -19.7, matching the constants above 10000. Example: a surface of 2000 in the
        /// middle year band with aBbio_MaxMoyen 95 gives (-4.9 - 4.4) / 95 ≈ -0.098.
        /// </summary>
        public override Double GetM_BSurf_tot(Double aBbio_MaxMoyen, Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            int Anneedepot = date_depot_PC.Year;

            // Example: a surface of 300 with aBbio_MaxMoyen 95 gives (24 - 18) / 95 ≈ 0.063. A NaN
            // surface fails every surface test and ends in the final else branch.
            if (aSREF_Batiment_usage_zone <= 500)
            {
                return (24 - 0.06 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
            }
            if (aSREF_Batiment_usage_zone > 500 && aSREF_Batiment_usage_zone <= 4000)
            {
                if (Anneedepot <= 2024)
                {
                    return (-5.55 - 0.0009 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
                }
                if (Anneedepot > 2024 && Anneedepot <= 2027)
                {
                    return (-4.9 - 0.0022 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
                }
                else
                    return (-3.8 - 0.0044 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
            }
            if (aSREF_Batiment_usage_zone > 4000 && aSREF_Batiment_usage_zone <= 10000)
            {
                // In the earliest year band this range keeps the formula of the 500 to 4000 band,
                // so at 4000 only the later year bands change formula.
                if (Anneedepot <= 2024)
                {
                    return (-5.55 - 0.0009 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
                }
                if (Anneedepot > 2024 && Anneedepot <= 2027)
                {
                    return (-9.7 - 0.001 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
                }
                else
                    return -21.4 / aBbio_MaxMoyen;
            }
            else 
            {
                if (Anneedepot <= 2024)
                {
                    return  -14.55 / aBbio_MaxMoyen;
                }
                if (Anneedepot > 2024 && Anneedepot <= 2027)
                {
                    return -19.7 / aBbio_MaxMoyen;
                }
                else
                    return -21.4 / aBbio_MaxMoyen;
            }
        }
        /// <summary>
        /// Only Categorie_3 changes the result, to 0.40. Zone, exposure and usage are not read.
        /// </summary>
        public override Double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            if (Categorie_CE == E_Categorie_CE.Categorie_3)
            {
                return 0.40;
            }
            return 0.0;
        }

        /// <summary>
        /// Returns zero whatever the surface, height or date.
        /// </summary>
        public override Double GetM_BHsp(Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, Double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0.0;
        }

        /// <summary>
        /// The tests run in order. Categorie_1 gives 1150 when not climatised, or when climatised
        /// outside H3 and H2D. Climatised Categorie_1 in H3 or H2D gives 2400. Categorie_2 gives
        /// 2600. Categorie_3 gives positive infinity, which is above every finite value. Anything
        /// else, including Categorie_1 with Is_climatise neither Oui nor Non, reaches the throw.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, Double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            // HO
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non)
                || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D")
                )
            {
                return 1150;
            }
            // HCLIM
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && (aZoneMeteo == "H3" || aZoneMeteo == "H2D"))
            {
                return 2400;
            }
            // HPOL1
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                return 2600;
            }
            // HPOL2
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
            {
                return Double.PositiveInfinity;
            }
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }
        /// <summary>
        /// The same value is returned for every usage.
        /// </summary>
        public override Double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 85.0;
        }
        public override Double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 75.0;
        }
        /// <summary>
        /// Categorie_2 and Categorie_3 share 2.2 while Categorie_1 gets 1.4. Any other category
        /// throws.
        /// </summary>
        public override Double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                return 1.4;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
            {
                return 2.2;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
            {
                return 2.2;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// Uses the same two-level lookup as GetM_BGeo with its own values, and the date and usage
        /// are not read. Example: H1B above 800 m gives 0.40.
        /// </summary>
        public override Double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H3":
                        return 0.15;
                    case "H2B":
                        return 0.00;
                    case "H2A":
                        return 0.00;
                    case "H2C":
                        return 0.00;
                    case "H1B":
                        return 0.10;
                    case "H1C":
                        return 0.10;
                    case "H1A":
                        return 0.05;
                    case "H2D":
                        return 0.15;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H3":
                        return -0.05;
                    case "H2B":
                    case "H2A":
                        return 0.15;
                    case "H2C":
                        return 0.05;
                    case "H1B":
                        return 0.25;
                    case "H1C":
                        return 0.20;
                    case "H1A":
                        return 0.20;
                    case "H2D":
                        return 0.10;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                switch (aZoneMeteo)
                {
                    case "H3":
                        return 0.10;
                    case "H2B":
                        return 0.30;
                    case "H2A":
                        return 0.35;
                    case "H2C":
                        return 0.20;
                    case "H1B":
                        return 0.40;
                    case "H1C":
                        return 0.35;
                    case "H1A":
                        return 0.35;
                    case "H2D":
                        return 0.25;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else
            {
                throw new InputDataException("Classe d\'altitude inconnue");
            }
        }
        /// <summary>
        /// Maps the three altitude classes to 0, 0.1 and 0.2, and the category is not read. Any
        /// other class throws.
        /// </summary>
        public override Double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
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
                return 0.2;
            }
            else
            {
                throw new InputDataException("L\'altitude rentrée n\'est pas reconnue.");
            }

        }

        public override Double GetM_CCombles(Double aSREF_Groupe, Double aS_combles, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override Double GetM_CSurf_moy(Double aCep_nr_MaxMoyen, Double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        /// <summary>
        /// The three surface bands join without jumps. At 500, both of the first two formulas give
        /// 2 before division (18 - 16 and 6 - 4). At 1500, the middle formula gives 6 - 12 = -6,
        /// the constant used above it. Example: a surface of 1000 with aCep_nr_MaxMoyen 75 gives (6
        /// - 8) / 75 ≈ -0.027. The date, network type and classification are not read, and a zero
        /// divisor gives infinity or NaN rather than an exception.
        /// </summary>
        public override Double GetM_CSurf_tot(Double aCep_nr_MaxMoyen, Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            if (aSREF_Batiment_usage_zone <= 500)
            {
                return (18 - 0.032 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
            }
            else if (aSREF_Batiment_usage_zone > 500 && aSREF_Batiment_usage_zone <= 1500)
            {
                return (6 - 0.008 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
            }
            else
                return -6 / aCep_nr_MaxMoyen;
        }
        public override Double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override Double GetM_CHsp(Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, Double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0.0;
        }

        /// <summary>
        /// Both network contents are scaled by 1000 up front, then banded only for the networks
        /// marked connected: at most 50 gives 0.3, up to 100 gives 0.2, up to 150 gives 0.1, and
        /// above 150 gives 0. A boundary value such as exactly 50 takes the first matching, higher
        /// band. Two connected networks average their bands, one uses its own band, and none gives
        /// 0.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double aResu_Ch = 0;
            double aResu_Fr = 0;
            double aResultat = 0;

            double aConso_chaud = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
            double aConso_froid = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                // A NaN content fails every comparison and leaves the band at its initial 0.
                if (aConso_chaud <= 50)
                {
                    aResu_Ch = 0.3;
                }
                else if (50 <= aConso_chaud && aConso_chaud <= 100)
                {
                    aResu_Ch = 0.2;
                }
                else if (100 <= aConso_chaud && aConso_chaud <= 150)
                {
                    aResu_Ch = 0.1;
                }
                else if (150 <= aConso_chaud)
                {
                    aResu_Ch = 0.0;
                }

                if (aConso_froid <= 50)
                {
                    aResu_Fr = 0.3;
                }
                else if (50 <= aConso_froid && aConso_froid <= 100)
                {
                    aResu_Fr = 0.2;
                }
                else if (100 <= aConso_froid && aConso_froid <= 150)
                {
                    aResu_Fr = 0.1;
                }
                else if (150 <= aConso_froid)
                {
                    aResu_Fr = 0.0;
                }

                // Example: contents of 0.06 and 0.2 scale to 60 and 200, which band to 0.2 and 0,
                // averaging 0.1.
                aResultat = (aResu_Ch + aResu_Fr) / 2;

            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
            {
                if (aConso_chaud <= 50)
                {
                    aResultat = 0.3;
                }
                else if (50 <= aConso_chaud && aConso_chaud <= 100)
                {
                    aResultat = 0.2;
                }
                else if (100 <= aConso_chaud && aConso_chaud <= 150)
                {
                    aResultat = 0.1;
                }
                else if (150 <= aConso_chaud)
                {
                    aResultat = 0.0;
                }
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                if (aConso_froid <= 50)
                {
                    aResultat = 0.3;
                }
                else if (50 <= aConso_froid && aConso_froid <= 100)
                {
                    aResultat = 0.2;
                }
                else if (100 <= aConso_froid && aConso_froid <= 150)
                {
                    aResultat = 0.1;
                }
                else if (150 <= aConso_froid)
                {
                    aResultat = 0.0;
                }
            }
            else
            {
                aResultat = 0.0;
            }
            return aResultat;
        }

        /// <summary>
        /// The threshold test is strict, so a surface of exactly 500 takes the else branch and
        /// returns 0. Both formulas would also reach 0 at 500 (0.5 - 0.5 and 0.3 - 0.3). Example: a
        /// Categorie_1 zone of 200 gives 0.5 - 0.2 = 0.3, and a Categorie_2 zone of 200 gives 0.3 -
        /// 0.12 = 0.18. aMCtype and aNbLogement are not read, and categories other than the three
        /// throw.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            double aSRefSeuilMCSurf = 500;
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                if (aSREF_Zone < aSRefSeuilMCSurf)
                {
                    return 0.5 - 0.001 * aSREF_Zone;
                }
                else
                {
                    return 0.0;
                }
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2 || aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
            {
                if (aSREF_Zone < aSRefSeuilMCSurf)
                {
                    return 0.3 - 0.0006 * aSREF_Zone;
                }
                else
                {
                    return 0.0;
                }
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul de Mcsurf.");
            }
        }

        /// <summary>
        /// Fixed multiplier that takes no inputs.
        /// </summary>
        public override Double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.10;
        }
    }

}
