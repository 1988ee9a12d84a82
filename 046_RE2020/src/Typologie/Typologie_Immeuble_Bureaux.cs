/*
 * Gives the office-building typology its constants and modulation tables as overrides of
 * Typologie_Tertiaire. The constructor fills the inherited m_C1 and m_EIref tables for four office
 * room types, which getC1 and getEiref later read by the room enum's name. Most other overrides
 * are fixed values, or altitude/zone/category lookups that throw InputDataException on input
 * outside their tables. GetM_BSurf_tot and GetM_CSurf_tot turn a surface into a piecewise-linear
 * term divided by the maximum passed in. GetM_BSurf_tot also picks its formula by the machine
 * clock's current year, so the same input can give different results in different years.
 */
using RE2020.Bibliotheque;
using RE2020.Extensions;

using RE2020.Entree;
using System;
using RentaRo_Lib;

using Ecl = RE2020.Entree.Ecl;
using Bat = RE2020.Entree.Bat;
using Eex = RE2020.Entree.Eex;
using static System.DateTime;

namespace RE2020.Typologie
{
    internal class Typologie_Immeuble_bureaux : Typologie_Tertiaire
    {
        /// <summary>
        /// The base constructor runs first; the four rows below are the keys this class adds for
        /// getC1 and getEiref.
        /// </summary>
        public Typologie_Immeuble_bureaux() : base()
        {
            //Ambiant
            Ecl.E_Locaux_Bureau cle = Ecl.E_Locaux_Bureau.Local_administratif;
            m_C1[cle.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[cle.ToString()] = 500;

            //Trav/surv
            cle = Ecl.E_Locaux_Bureau.Local_administratif_Surveil_permanente;
            // Shares the 500 reference of Local_administratif but has lower C1 factors from index
            // 1 on, e.g. 0.6 instead of 0.8 at index 3.
            m_C1[cle.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[cle.ToString()] = 500;

            //Aud
            cle = Ecl.E_Locaux_Bureau.Salle_audition;
            m_C1[cle.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[cle.ToString()] = 100;

            //Circ
            cle = Ecl.E_Locaux_Bureau.Circulations;
            m_C1[cle.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[cle.ToString()] = 200;
        }

        #region Implémentation des méthodes de l'interface

        /// <summary>
        /// A new array is built on each call, so a caller that modifies the returned array does not
        /// affect later calls.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            double[] m_bilan = new double[] { 0.85, 0.7, 0.6 };
            return m_bilan;
        }

        public override double GetProdEnR_Ref3(Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            double prodEnr3Temp = 40;
            return prodEnr3Temp;
        }

        /// <summary>
        /// Picks the C1 row by the Locaux_Bureau name and the column by (int)Gest_Ecl, e.g.
        /// Salle_audition with 1 gives 0.8; a mode value outside 0..4 falls off the five-element
        /// rows.
        /// </summary>
        public override double getC1(Ecl.RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Bureau.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        public override double getEiref(Ecl.RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Bureau.ToString()];
        }
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }
        public override double Get_Nb_Bouchon()
        {
            return 2d;
        }
        public override double Get_Rat_Douche_Bain()
        {
            return 0.5;
        }
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 95d;
        }
        /// <summary>
        /// Chooses the altitude class first, then matches the zone code exactly, e.g. Inf_400 with
        /// "H2D" gives 0.3. Unknown zones or altitude classes throw InputDataException, and
        /// aRT_Usage is not consulted.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, Eex.E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Inf_400)
            {
                if (aZoneMeteo == "H3")
                    return 0.25;
                else if (aZoneMeteo == "H2B")
                    return 0;
                else if (aZoneMeteo == "H2A")
                    return -0.05;
                else if (aZoneMeteo == "H2C")
                    return 0.1;
                else if (aZoneMeteo == "H1B")
                    return 0.1;
                else if (aZoneMeteo == "H1C")
                    return 0.2;
                else if (aZoneMeteo == "H1A")
                    return 0.05;
                else if (aZoneMeteo == "H2D")
                    return 0.3;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_400_Inf_800)
            {
                if (aZoneMeteo == "H3")
                    return -0.05;
                else if (aZoneMeteo == "H2B")
                    return 0.2;
                else if (aZoneMeteo == "H2A")
                    return 0.2;
                else if (aZoneMeteo == "H2C")
                    return 0.1;
                else if (aZoneMeteo == "H1B")
                    return 0.25;
                else if (aZoneMeteo == "H1C")
                    return 0.2;
                else if (aZoneMeteo == "H1A")
                    return 0.25;
                else if (aZoneMeteo == "H2D")
                    return 0.1;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_800)
            {
                if (aZoneMeteo == "H3")
                    return 0.1;
                else if (aZoneMeteo == "H2B")
                    return 0.35;
                else if (aZoneMeteo == "H2A")
                    return 0.4;
                else if (aZoneMeteo == "H2C")
                    return 0.25;
                else if (aZoneMeteo == "H1B")
                    return 0.45;
                else if (aZoneMeteo == "H1C")
                    return 0.4;
                else if (aZoneMeteo == "H1A")
                    return 0.45;
                else if (aZoneMeteo == "H2D")
                    return 0.3;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }

        /// <summary>
        /// The attic and mean-surface modulations are 0 for this typology; only the total-surface
        /// term below varies.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0;
        }
        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }
        /// <summary>
        /// Splits the surface into the ranges up to 500, 4000, 10000 and above, and above 500 picks
        /// coefficients by year (up to 2024, 2025 to 2027, later); the numerator is divided by
        /// aBbio_MaxMoyen. The pieces meet at every breakpoint: all formulas give -6 at 500, the
        /// 2025 to 2027 pair gives -13.7 and the later pair -21.4 at 4000, and at 10000 the
        /// remaining pairs give -14.55 and -19.7. Changing one coefficient breaks that match at its
        /// boundary.
        /// </summary>
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage)
        {
            if (aSREF_Batiment_usage_zone <= 500)
            {
                // For example, a surface of 300 with aBbio_MaxMoyen = 95 gives (24 - 18) / 95 ≈
                // 0.063; the numerator turns negative above 400.
                return (24 - 0.06 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
            }
            else if (aSREF_Batiment_usage_zone > 500 && aSREF_Batiment_usage_zone <= 4000)
            {
                // Now.Year comes from the static using of System.DateTime, so this choice follows
                // the local clock at call time, not any input.
                if (Now.Year <= 2024)
                {
                    return (-5.55 - 0.0009 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
                }
                else if (Now.Year > 2024 && Now.Year <= 2027)
                {
                    return (-4.9 - 0.0022 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
                }
                else
                {
                    return (-3.8 - 0.0044 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
                }
            }
            else if (aSREF_Batiment_usage_zone > 4000 && aSREF_Batiment_usage_zone <= 10000)
            {
                if (Now.Year <= 2024)
                {
                    // Up to 2024 the 500 to 4000 formula simply continues to 10000, where it
                    // reaches -14.55.
                    return (-5.55 - 0.0009 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
                }
                else if (Now.Year > 2024 && Now.Year <= 2027)
                {
                    return (-9.7 - 0.001 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
                }
                else
                {
                    // From 2028 the term is flat from 4000 upward, at -21.4 / aBbio_MaxMoyen.
                    return -21.4 / aBbio_MaxMoyen;
                }
            }
            else
            {
                if (Now.Year <= 2024)
                {
                    return -14.55 / aBbio_MaxMoyen;
                }
                else if (Now.Year > 2024 && Now.Year <= 2027)
                {
                    return -19.7 / aBbio_MaxMoyen;
                }
                else
                {
                    return -21.4 / aBbio_MaxMoyen;
                }
            }
        }

        /// <summary>
        /// Only Cat_3_Simple_serv gives 0.4; zone, exposure level and usage do not affect the
        /// result.
        /// </summary>
        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, Bat.E_Categorie_CE Categorie_CE)
        {
            if (Categorie_CE == Bat.E_Categorie_CE.Cat_3_Simple_serv)
            {
                return 0.4;
            }
            else
                return 0;

        }

        /// <summary>
        /// These cases give 1150: Cat_1 with Is_climatise Non, and Cat_1 with Oui outside "H3" and
        /// "H2D". Cat_1 with Oui in "H3" or "H2D" gives 2400, and Cat_2 gives 2600.
        /// Cat_3_Simple_serv gives positive infinity, which every finite value stays below.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, Bat.E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage)
        {
            // The first operand is a negated OR that reduces to Cat_1 with Is_climatise == Non. A
            // Cat_1 value whose Is_climatise is neither Oui nor Non matches no test and throws.
            if (!(categorie_1_2_groupe != Bat.E_Categorie_CE.Cat_1 || Is_climatise != RT_Oui_Non.Non) ||
                ((categorie_1_2_groupe == Bat.E_Categorie_CE.Cat_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D")))
            {
                return 1150;
            }
            else if (categorie_1_2_groupe == Bat.E_Categorie_CE.Cat_1 && Is_climatise == RT_Oui_Non.Oui && (aZoneMeteo == "H3" || aZoneMeteo == "H2D"))
            {
                return 2400;
            }
            else if (categorie_1_2_groupe == Bat.E_Categorie_CE.Cat_2)
            {
                return 2600;
            }
            else if (categorie_1_2_groupe == Bat.E_Categorie_CE.Cat_3_Simple_serv)
            {
                return double.PositiveInfinity;
            }
            else
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }
        /// <summary>
        /// Fixed for every usage: 85 here and 75 for GetCep_nr_MaxMoyen.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 85d;
        }
        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 75d;
        }
        /// <summary>
        /// Cat_1 gives 1.4; every other category, including Cat_3_Simple_serv and any unrecognised
        /// value, gives 2.2 without throwing.
        /// </summary>
        public override double GetM_CType(Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == Bat.E_Categorie_CE.Cat_1)
                return 1.4;
            else if (aE_Categorie_Ce == Bat.E_Categorie_CE.Cat_2)
                return 2.2;
            else
                return 2.2;
        }
        /// <summary>
        /// Same lookup shape as GetM_BGeo with separate values, e.g. Sup_800 with "H1B" gives 0.4
        /// here and 0.45 there.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, Eex.E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Inf_400)
            {
                if (aZoneMeteo == "H3")
                    return 0.15;
                else if (aZoneMeteo == "H2B")
                    return 0;
                else if (aZoneMeteo == "H2A")
                    return 0;
                else if (aZoneMeteo == "H2C")
                    return 0;
                else if (aZoneMeteo == "H1B")
                    return 0.1;
                else if (aZoneMeteo == "H1C")
                    return 0.1;
                else if (aZoneMeteo == "H1A")
                    return 0.05;
                else if (aZoneMeteo == "H2D")
                    return 0.15;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_400_Inf_800)
            {
                if (aZoneMeteo == "H3")
                    return -0.05;
                else if (aZoneMeteo == "H2B")
                    return 0.15;
                else if (aZoneMeteo == "H2A")
                    return 0.15;
                else if (aZoneMeteo == "H2C")
                    return 0.05;
                else if (aZoneMeteo == "H1B")
                    return 0.25;
                else if (aZoneMeteo == "H1C")
                    return 0.2;
                else if (aZoneMeteo == "H1A")
                    return 0.2;
                else if (aZoneMeteo == "H2D")
                    return 0.1;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_800)
            {
                if (aZoneMeteo == "H3")
                    return 0.1;
                else if (aZoneMeteo == "H2B")
                    return 0.3;
                else if (aZoneMeteo == "H2A")
                    return 0.35;
                else if (aZoneMeteo == "H2C")
                    return 0.2;
                else if (aZoneMeteo == "H1B")
                    return 0.4;
                else if (aZoneMeteo == "H1C")
                    return 0.35;
                else if (aZoneMeteo == "H1A")
                    return 0.35;
                else if (aZoneMeteo == "H2D")
                    return 0.25;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }
        public override double GetM_CAlt(Eex.E_Classe_Altitude aE_Classe_Altitude, Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Inf_400)
                return 0;
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_400_Inf_800)
                return 0.1;
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_800)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
        /// <summary>
        /// The attic, mean-surface and category modulations are 0 for this typology.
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
        /// A three-piece term divided by aCep_nr_MaxMoyen that does not depend on the year: it is 2
        /// at 500 from both sides, -6 at 1500 from both sides, and stays at -6 beyond. For example,
        /// 1000 with aCep_nr_MaxMoyen = 75 gives (6 - 8) / 75 ≈ -0.027.
        /// </summary>
        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage)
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
            {
                return -6 / aCep_nr_MaxMoyen;
            }
        }

        public override double GetM_CCat(string aZoneMeteo, Bat.E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            return 0;
        }

        /// <summary>
        /// Same banding as a wood-energy-free group: each connected network's content times 1000 is
        /// banded to 0.3, 0.2, 0.1 or 0, averaged when both are connected, and 0 when neither is.
        /// </summary>
        public override double GetM_CGes(Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            double m_cges_ch = 0;
            double m_cges_fr = 0;
            double m_cges = 0;

            // Scaled to compare with the 50/100/150 thresholds; e.g. 0.12 becomes 120 and maps to
            // 0.1, and a scaled value of exactly 150 also gets 0.1 because that test comes first.
            double contenu_co2_chaud_CSTB = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
            double contenu_co2_froid_CSTB = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

            if (aRT_Data_Groupe.Is_Reseau_Ch == Bat.E_Is_Reseau_Ch.Oui && aRT_Data_Groupe.Is_Reseau_Fr == Bat.E_Is_Reseau_Fr.Oui)
            {
                if (contenu_co2_chaud_CSTB <= 50) m_cges_ch = 0.3;
                else if (50 <= contenu_co2_chaud_CSTB && contenu_co2_chaud_CSTB <= 100) m_cges_ch = 0.2;
                else if (100 <= contenu_co2_chaud_CSTB && contenu_co2_chaud_CSTB <= 150) m_cges_ch = 0.1;
                else if (150 <= contenu_co2_chaud_CSTB) m_cges_ch = 0;

                if (contenu_co2_froid_CSTB <= 50) m_cges_fr = 0.3;
                else if (50 <= contenu_co2_froid_CSTB && contenu_co2_froid_CSTB <= 100) m_cges_fr = 0.2;
                else if (100 <= contenu_co2_froid_CSTB && contenu_co2_froid_CSTB <= 150) m_cges_fr = 0.1;
                else if (150 <= contenu_co2_froid_CSTB) m_cges_fr = 0;

                // For example, a heat band of 0.3 and a cold band of 0 average to 0.15.
                m_cges = (m_cges_ch + m_cges_fr) / 2;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == Bat.E_Is_Reseau_Ch.Oui)
            {
                if (contenu_co2_chaud_CSTB <= 50) m_cges = 0.3;
                else if (50 <= contenu_co2_chaud_CSTB && contenu_co2_chaud_CSTB <= 100) m_cges = 0.2;
                else if (100 <= contenu_co2_chaud_CSTB && contenu_co2_chaud_CSTB <= 150) m_cges = 0.1;
                else if (150 <= contenu_co2_chaud_CSTB) m_cges = 0;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == Bat.E_Is_Reseau_Fr.Oui)
            {
                if (contenu_co2_froid_CSTB <= 50) m_cges = 0.3;
                else if (50 <= contenu_co2_froid_CSTB && contenu_co2_froid_CSTB <= 100) m_cges = 0.2;
                else if (100 <= contenu_co2_froid_CSTB && contenu_co2_froid_CSTB <= 150) m_cges = 0.1;
                else if (150 <= contenu_co2_froid_CSTB) m_cges = 0;
            }
            else m_cges = 0;

            return m_cges;
        }

        /// <summary>
        /// Linear in the zone surface below 500 and 0 from 500 on, so both sides meet at 0. With
        /// 200, Cat_1 gives 0.5 - 0.2 = 0.3, and Cat_2 or Cat_3_Simple_serv gives 0.3 - 0.12 =
        /// 0.18. Any other category throws.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            double sref_max = 500d;
            if (aE_Categorie_Ce == Bat.E_Categorie_CE.Cat_1)
            {
                if (aSREF_Zone < sref_max)
                    return 0.5 - 0.001 * aSREF_Zone;
                else
                    return 0;
            }
            else if (aE_Categorie_Ce == Bat.E_Categorie_CE.Cat_2 || aE_Categorie_Ce == Bat.E_Categorie_CE.Cat_3_Simple_serv)
            {
                if (aSREF_Zone < sref_max)
                    return 0.3 - 0.0006 * aSREF_Zone;
                else
                    return 0;
            }
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul de Mcsurf.");
        }

        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.1;
        }
        #endregion
    }
}
