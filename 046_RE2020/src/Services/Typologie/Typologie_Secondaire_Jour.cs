/*
 * Supplies the fixed tables and coefficient formulas for one tertiary building typology by
 * overriding the getters of Typologie_Tertiaire. The constructor fills two per-room tables keyed
 * by the name of each E_Locaux_Secondaire_Jour value: a row of five C1 factors and one EIref
 * value. getC1 and getEiref read these back for a lighting record, so they only work for room
 * types the constructor registered. The Bbio-side getters (GetM_B…) and consumption-side getters
 * (GetM_C…) each derive a modulation term from the weather zone, altitude class, category, surface
 * or network data. Unhandled zones, altitude classes or categories throw InputDataException, and
 * several getters return constants whatever their arguments.
 */
using System;
using RE2020.Math_GARTARA;

namespace RE2020.Services.Typologie
{
    class Typologie_Secondaire_Jour : Typologie_Tertiaire
    {
        public Typologie_Secondaire_Jour() : base()
        {
            // Each room type is stored in both tables under its enum name. The C1 row holds five
            // factors, one per lighting management value that getC1 reads, and every row starts at
            // 1.0. The EIref value is what getEiref returns and what
            // Typologie_Tertiaire.getPointsForC2 uses to place its curve points.
            E_Locaux_Secondaire_Jour Type_Loc = E_Locaux_Secondaire_Jour.Salle_De_Classe;
            this.m_C1[Type_Loc.ToString()] = new double[] { 1.0, 0.95, 0.9, 0.85, 0.75 };
            this.m_EIref[Type_Loc.ToString()] = 300.0;
            Type_Loc = E_Locaux_Secondaire_Jour.Salle_De_Reunion;
            this.m_C1[Type_Loc.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[Type_Loc.ToString()] = 300.0;
            Type_Loc = E_Locaux_Secondaire_Jour.Salle_Enseignement_Informatique;
            this.m_C1[Type_Loc.ToString()] = new double[] { 1.0, 0.95, 0.9, 0.85, 0.75 };
            this.m_EIref[Type_Loc.ToString()] = 300.0;
            Type_Loc = E_Locaux_Secondaire_Jour.Salle_Conference_Polyvalente;
            this.m_C1[Type_Loc.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[Type_Loc.ToString()] = 300.0;
            // Bureau_Standard and Centre_Documentation get the highest EIref here, 500.
            // Circulation_Accueil gets 100 and Sanitaires_Collectifs gets 200, and the other room
            // types use 300.
            Type_Loc = E_Locaux_Secondaire_Jour.Bureau_Standard;
            this.m_C1[Type_Loc.ToString()] = new double[] { 1.0, 0.9, 0.85, 0.8, 0.7 };
            this.m_EIref[Type_Loc.ToString()] = 500.0;
            Type_Loc = E_Locaux_Secondaire_Jour.Centre_Documentation;
            this.m_C1[Type_Loc.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[Type_Loc.ToString()] = 500.0;
            Type_Loc = E_Locaux_Secondaire_Jour.Salle_Des_Prof;
            this.m_C1[Type_Loc.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            this.m_EIref[Type_Loc.ToString()] = 300.0;
            Type_Loc = E_Locaux_Secondaire_Jour.Circulation_Accueil;
            // Circulation_Accueil has the steepest row, falling from 1.0 to 0.6 at the second
            // management index.
            this.m_C1[Type_Loc.ToString()] = new double[] { 1.0, 0.6, 0.55, 0.5, 0.4 };
            this.m_EIref[Type_Loc.ToString()] = 100.0;
            Type_Loc = E_Locaux_Secondaire_Jour.Sanitaires_Collectifs;
            this.m_C1[Type_Loc.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[Type_Loc.ToString()] = 200.0;
        }
        /// <summary>
        /// Builds a new three-element array on each call, so a caller that modifies it does not
        /// affect later calls.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new double[] { 0.900000, 0.8, 0.8 };
        }

        /// <summary>
        /// Returns 20 whatever the group data holds.
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20;
        }

        /// <summary>
        /// Returns false regardless of aDelta_Trav.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Looks up the C1 row by the name of the room's Locaux_Secondaire_Jour value, then indexes
        /// it by the integer value of Gest_Ecl. Each row has five entries, so only values 0 to 4
        /// are in range; larger ones raise IndexOutOfRangeException. Example: a Salle_De_Reunion
        /// with Gest_Ecl at 2 gives 0.75.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            double[] TabGestion = (double[])this.m_C1[aRTLocal.Locaux_Secondaire_Jour.ToString()];
            return TabGestion[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Reads EIref with the same room-name key as getC1, for example 500 for Bureau_Standard.
        /// The stored object is unboxed to double.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)this.m_EIref[aRTLocal.Locaux_Secondaire_Jour.ToString()];
        }

        /// <summary>
        /// Constant 68 for every usage.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 68;
        }

        /// <summary>
        /// Two-level lookup: the altitude class picks a table, then the weather zone string is
        /// matched exactly, case-sensitively, against eight codes. Example:
        /// Entre_400m_et_800m_inclus with H1B gives 0.3. A zone outside the eight codes, or an
        /// altitude class not handled, throws InputDataException.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            double Result = new double();
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                    {
                        if (aZoneMeteo == "H3") Result = 0.5;
                        else if (aZoneMeteo == "H2B") Result = 0;
                        else if (aZoneMeteo == "H2A") Result = -0.1;
                        else if (aZoneMeteo == "H2C") Result = 0.05;
                        else if (aZoneMeteo == "H1B") Result = 0.2;
                        else if (aZoneMeteo == "H1C") Result = 0.25;
                        else if (aZoneMeteo == "H1A") Result = 0.1;
                        else if (aZoneMeteo == "H2D") Result = 0.5;
                        else throw new InputDataException("Zone météo inconnue");
                        // Each altitude branch returns directly, so control never falls through to
                        // the next case.
                        return Result;
                    }
                case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                    {
                        if (aZoneMeteo == "H3") Result = 0.25;
                        else if (aZoneMeteo == "H2B") Result = 0.1;
                        else if (aZoneMeteo == "H2A") Result = 0.05;
                        else if (aZoneMeteo == "H2C") Result = 0;
                        else if (aZoneMeteo == "H1B") Result = 0.3;
                        else if (aZoneMeteo == "H1C") Result = 0.25;
                        else if (aZoneMeteo == "H1A") Result = 0.25;
                        else if (aZoneMeteo == "H2D") Result = 0.35;
                        else throw new InputDataException("Zone météo inconnue");
                        return Result;
                    }
                case E_Classe_Altitude.Superieure_a_800m:
                    {
                        if (aZoneMeteo == "H3") Result = 0.2;
                        else if (aZoneMeteo == "H2B") Result = 0.35;
                        else if (aZoneMeteo == "H2A") Result = 0.3;
                        else if (aZoneMeteo == "H2C") Result = 0.2;
                        else if (aZoneMeteo == "H1B") Result = 0.45;
                        else if (aZoneMeteo == "H1C") Result = 0.4;
                        else if (aZoneMeteo == "H1A") Result = 0.45;
                        else if (aZoneMeteo == "H2D") Result = 0.3;
                        else throw new InputDataException("Zone météo inconnue");
                        return Result;
                    }
                default:
                    throw new InputDataException("Classe d'altitude inconnue");
            }
        }
        /// <summary>
        /// The attic term is zero for this typology whatever the inputs.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0;
        }
        /// <summary>
        /// The average-surface term is zero for this typology.
        /// </summary>
        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }
        /// <summary>
        /// The term is linear in the surface up to 1000 and zero beyond. The formula itself reaches
        /// zero at 1000 (45 − 0.045 × 1000 = 0), so there is no jump. Example: 300 with
        /// aBbio_MaxMoyen 68 gives (45 − 13.5) / 68 ≈ 0.463. A zero aBbio_MaxMoyen gives infinity,
        /// or NaN at exactly 1000.
        /// </summary>
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            double Result = new double();
            if (aSREF_Batiment_usage_zone <= 500)
            {
                Result = (45 - 0.045 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
            }
            else if (aSREF_Batiment_usage_zone > 500 && aSREF_Batiment_usage_zone <= 1000)
            {
                Result = (45 - 0.045 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
            }
            else
            {
                Result = 0;
            }
            return Result;
        }
        /// <summary>
        /// The noise term is zero for any zone, exposure or category.
        /// </summary>
        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            return 0;
        }
        /// <summary>
        /// The ceiling-height term is zero for this typology.
        /// </summary>
        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }
        /// <summary>
        /// Adds 0, 0.3 or 0.6 by altitude class, whatever the category. An unhandled class throws.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            double Result = new double();
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                    {
                        Result = 0;
                        break;
                    }
                case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                    {
                        Result = 0.3;
                        break;
                    }
                case E_Classe_Altitude.Superieure_a_800m:
                    {
                        Result = 0.6;
                        break;
                    }
                default:
                    throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
            return Result;
        }

        /// <summary>
        /// Category 1 gives 900, except that an air-conditioned group in H3 or H2D gets 1800.
        /// Category 2 gives 2200. Any other category, or a category 1 case where Is_climatise is
        /// neither Oui nor Non, reaches the final throw.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            double Result = new double();
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non) || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D"))
            {
                return 900;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
            {
                if (aZoneMeteo == "H3" || aZoneMeteo == "H2D") return 1800;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                return 2200;
            }
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue ou ne correspond pas à cette typologie de bâtiment");
        }
        /// <summary>
        /// Fixed maximum independent of usage: 72 here, and 63 from GetCep_nr_MaxMoyen below.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 72;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 63;
        }
        /// <summary>
        /// Category 1 gives 1.1, and categories 2 and 3 both give 1.4. Any other value throws, so
        /// the category has to be set before this is called.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            double Result = new double();
            switch (aE_Categorie_Ce)
            {
                case E_Categorie_CE.Categorie_1:
                    {
                        Result = 1.1;
                        break;
                    }
                case E_Categorie_CE.Categorie_2:
                    {
                        Result = 1.4;
                        break;
                    }
                case E_Categorie_CE.Categorie_3:
                    {
                        Result = 1.4;
                        break;
                    }
                default:
                    throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
            }
            return Result;
        }
        /// <summary>
        /// Same lookup shape and the same accepted codes and exceptions as GetM_BGeo, but with the
        /// consumption-side values. Example: Entre_0m_et_400m_inclus with H2D gives 0.4.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            double Result = new double();
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                    {
                        if (aZoneMeteo == "H3") Result = 0.3;
                        else if (aZoneMeteo == "H2B") Result = 0;
                        else if (aZoneMeteo == "H2A") Result = -0.05;
                        else if (aZoneMeteo == "H2C") Result = -0.05;
                        else if (aZoneMeteo == "H1B") Result = 0.15;
                        else if (aZoneMeteo == "H1C") Result = 0.1;
                        else if (aZoneMeteo == "H1A") Result = 0.05;
                        else if (aZoneMeteo == "H2D") Result = 0.4;
                        else throw new InputDataException("Zone météo inconnue");
                        return Result;
                    }
                case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                    {
                        if (aZoneMeteo == "H3") Result = 0.1;
                        else if (aZoneMeteo == "H2B") Result = 0.2;
                        else if (aZoneMeteo == "H2A") Result = 0.15;
                        else if (aZoneMeteo == "H2C") Result = 0.1;
                        else if (aZoneMeteo == "H1B") Result = 0.3;
                        else if (aZoneMeteo == "H1C") Result = 0.3;
                        else if (aZoneMeteo == "H1A") Result = 0.3;
                        else if (aZoneMeteo == "H2D") Result = 0.3;
                        else throw new InputDataException("Zone météo inconnue");
                        return Result;
                    }
                case E_Classe_Altitude.Superieure_a_800m:
                    {
                        if (aZoneMeteo == "H3") Result = 0.15;
                        else if (aZoneMeteo == "H2B") Result = 0.5;
                        else if (aZoneMeteo == "H2A") Result = 0.45;
                        else if (aZoneMeteo == "H2C") Result = 0.35;
                        else if (aZoneMeteo == "H1B") Result = 0.6;
                        else if (aZoneMeteo == "H1C") Result = 0.6;
                        else if (aZoneMeteo == "H1A") Result = 0.6;
                        else if (aZoneMeteo == "H2D") Result = 0.35;
                        else throw new InputDataException("Zone météo inconnue");
                        return Result;
                    }
                default:
                    throw new InputDataException("Classe d'altitude inconnue");
            }
        }

        /// <summary>
        /// Gives 0, 0.1 or 0.2 by altitude class, a third of the Bbio altitude term. Unhandled
        /// classes throw.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            double Result = new double();
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                    {
                        Result = 0;
                        break;
                    }
                case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                    {
                        Result = 0.1;
                        break;
                    }
                case E_Classe_Altitude.Superieure_a_800m:
                    {
                        Result = 0.2;
                        break;
                    }
                default:
                    throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
            return Result;
        }
        /// <summary>
        /// Attic and average-surface terms on the consumption side are zero for this typology.
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0;
        }
        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }
        /// <summary>
        /// The term is non-zero only up to 500, where the numerator reaches zero (12.5 − 0.025 ×
        /// 500 = 0). Example: 200 with aCep_nr_MaxMoyen 63 gives 7.5 / 63 ≈ 0.119.
        /// </summary>
        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            double Result = new double();
            if (aSREF_Batiment_usage_zone <= 500)
            {
                Result = (12.5 - 0.025 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
            }
            else
            {
                Result = 0;
            }
            return Result;
        }
        /// <summary>
        /// Only category 2 gets 0.05; category 1, category 3 and any other value get 0.
        /// </summary>
        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            double Result = 0;
            if (aE_Categorie_CE == E_Categorie_CE.Categorie_2)
                Result = 0.05;
            else
                Result = 0;
            return Result;
        }
        /// <summary>
        /// The ceiling-height term on the consumption side is zero.
        /// </summary>
        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }
        /// <summary>
        /// The bonus depends on which networks the zone is connected to and on their CO2 content.
        /// The content is multiplied by 1000 before the 50/100/150 bands are applied. Adjacent
        /// bands share their bounds and the first test wins, so exactly 50 gives 0.3, 100 gives 0.2
        /// and 150 gives 0.1. A NaN content matches no band and leaves 0.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double MGesBas_Chaud = 0.0;
            double MGesBas_Froid = 0.0;
            double Result = 0.0;
            double t_Contenu_CO2_Reseau_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000.0;
            double t_Contenu_CO2_Reseau_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000.0;

            // When both networks are connected, each gets its own band and the two are averaged.
            // Example: heat content 0.04 becomes 40, giving 0.3, and cold content 0.12 becomes
            // 120, giving 0.1, so the result is (0.3 + 0.1) / 2 = 0.2.
            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                if (t_Contenu_CO2_Reseau_Ch <= 50)
                {
                    MGesBas_Chaud = 0.3;
                }
                else if ((50 <= t_Contenu_CO2_Reseau_Ch) && (t_Contenu_CO2_Reseau_Ch <= 100))
                {
                    MGesBas_Chaud = 0.2;
                }
                else if ((100 <= t_Contenu_CO2_Reseau_Ch) && (t_Contenu_CO2_Reseau_Ch <= 150))
                {
                    MGesBas_Chaud = 0.1;
                }
                else if ((150 <= t_Contenu_CO2_Reseau_Ch))
                {
                    MGesBas_Chaud = 0.0;
                }

                if (t_Contenu_CO2_Reseau_Fr <= 50)
                {
                    MGesBas_Froid = 0.3;
                }
                else if ((50 <= t_Contenu_CO2_Reseau_Fr) && (t_Contenu_CO2_Reseau_Fr <= 100))
                {
                    MGesBas_Froid = 0.2;
                }
                else if ((100 <= t_Contenu_CO2_Reseau_Fr) && (t_Contenu_CO2_Reseau_Fr <= 150))
                {
                    MGesBas_Froid = 0.1;
                }
                else if ((150 <= t_Contenu_CO2_Reseau_Fr))
                {
                    MGesBas_Froid = 0.0;
                }
                Result = (MGesBas_Chaud + MGesBas_Froid) / 2.0;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
            {
                // With only the heat network connected, its band is the result directly. For
                // example, 0.08 × 1000 = 80 gives 0.2.
                if (t_Contenu_CO2_Reseau_Ch <= 50)
                {
                    Result = 0.3;
                }
                else if ((50 <= t_Contenu_CO2_Reseau_Ch) && (t_Contenu_CO2_Reseau_Ch <= 100))
                {
                    Result = 0.2;
                }
                else if ((100 <= t_Contenu_CO2_Reseau_Ch) && (t_Contenu_CO2_Reseau_Ch <= 150))
                {
                    Result = 0.1;
                }
                else if ((150 <= t_Contenu_CO2_Reseau_Ch))
                {
                    Result = 0.0;
                }
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                // With only the cold network connected, the same bands apply to the cold content.
                if (t_Contenu_CO2_Reseau_Fr <= 50)
                {
                    Result = 0.3;
                }
                else if ((50 <= t_Contenu_CO2_Reseau_Fr) && (t_Contenu_CO2_Reseau_Fr <= 100))
                {
                    Result = 0.2;
                }
                else if ((100 <= t_Contenu_CO2_Reseau_Fr) && (t_Contenu_CO2_Reseau_Fr <= 150))
                {
                    Result = 0.1;
                }
                else if ((150 <= t_Contenu_CO2_Reseau_Fr))
                {
                    Result = 0.0;
                }
            }
            else
            {
                // No network connection gives no bonus.
                Result = 0.0;
            }
            return Result;
        }
        /// <summary>
        /// A decreasing linear term below 500 and zero from 500 upward, with separate slopes for
        /// categories 1 and 2; category 3 or any other value throws. Example: category 1 at 200
        /// gives 0.75 − 0.3 = 0.45, and category 2 at 200 gives 0.8 − 0.32 = 0.48. Both formulas
        /// reach zero at 500, so there is no jump.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            double SmallestSREFtypology = 500;
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                if (aSREF_Zone < SmallestSREFtypology)
                {
                    return 0.75 - 0.0015 * aSREF_Zone;
                }
                return 0;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
            {
                if (aSREF_Zone < SmallestSREFtypology)
                {
                    return 0.8 - 0.0016 * aSREF_Zone;
                }
                return 0;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul de Mcsurf.");
            }
        }
        /// <summary>
        /// Constant 1.2 for this typology.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.2;
        }
    }
}
