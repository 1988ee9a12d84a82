/*
 * Provides the residential rule tables: ceilings for Bbio and DH, and the modulation terms for
 * Bbio (GetM_B…) and Cep (GetM_C…) by usage, altitude class, zone code, mean and total area,
 * ceiling height, and the date or year taken from date_depot_PC. Each method either reads a fixed
 * table or evaluates a piecewise-linear formula, and most area terms are divided by the ceiling
 * value the caller passes in. Only two usages are handled; any other usage, altitude class,
 * category or unlisted zone string usually raises InputDataException instead of defaulting. No
 * fields are kept, so results depend only on arguments.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using RE2020.Math_GARTARA;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Abstract, so a concrete typology such as Typologie_Maison_Individuelle supplies the
    /// remaining members; usage is still passed explicitly, so one table here serves both houses
    /// and collective housing.
    /// </summary>
    internal abstract class Typologie_Residentiel : Typologie_Base
    {
        public Typologie_Residentiel() { }

        /// <summary>
        /// The same constant is returned whatever lighting data is passed, for every residential
        /// typology, just as getEiref below returns 0.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRT)
        {
            return 0.9;
        }

        public override double getEiref(RT_Data_Eclairage aRT)
        {
            return 0;
        }

        ~Typologie_Residentiel() { }




        /// <summary>
        /// A new list is built on each call. Its five points are in increasing order of their first
        /// number (0, 100, 200, 2800, 3000), and their second values fall from 1 to 0, with the
        /// last two both at 0.
        /// </summary>
        public override List<COMETH_Point> getPointsForC2(RT_Data_Eclairage aRT_Eclairage)
        {
            return new List<COMETH_Point>() { new COMETH_Point("A",0,1),
                                              new COMETH_Point("B",100,1),
                                              new COMETH_Point("G",200,0.05),
                                              new COMETH_Point("J",2800,0.0),
                                              new COMETH_Point("Jprime",3000,0.0)};
        }


        /// <summary>
        /// Only these two usages are answered; any other value reaches the throw.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Maison_individuelle) { return 63; }
            if(aRT_Usage == RT_Usage.Residentiel_collectif) { return 65; }

            throw new InputDataException("Vous devez définir l'usage de la zone pour le calcul du BBIO maximum moyen.");

        }

        /// <summary>
        /// Usage is tested first, then altitude class, then the zone string. Zone codes are matched
        /// with exact, case-sensitive string equality, so a lower-case or padded code throws "Zone
        /// météo inconnue" even when usage and altitude are valid. For a given zone, values rise
        /// with altitude class; H1B for houses, for instance, goes from 0.2 to 0.5 to 0.85.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Maison_individuelle)
            {

                if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                {
                    if (aZoneMeteo == "H3") { return -0.100; }
                    if (aZoneMeteo == "H2B") { return 0.000; }
                    if (aZoneMeteo == "H2A") { return -0.050; }
                    if (aZoneMeteo == "H2C") { return -0.100; }
                    if (aZoneMeteo == "H1B") { return 0.200; }
                    if (aZoneMeteo == "H1C") { return 0.200; }
                    if (aZoneMeteo == "H1A") { return 0.150; }
                    if (aZoneMeteo == "H2D") { return 0.050; }
                    throw new InputDataException("Zone météo inconnue");
                }
                else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                {
                    if (aZoneMeteo == "H3") { return -0.050; }
                    if (aZoneMeteo == "H2B") { return 0.300; }
                    if (aZoneMeteo == "H2A") { return 0.150; }
                    if (aZoneMeteo == "H2C") { return 0.050; }
                    if (aZoneMeteo == "H1B") { return 0.500; }
                    if (aZoneMeteo == "H1C") { return 0.450; }
                    if (aZoneMeteo == "H1A") { return 0.400; }
                    if (aZoneMeteo == "H2D") { return 0.100; }
                    throw new InputDataException("Zone météo inconnue");
                }
                else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                {
                    if (aZoneMeteo == "H3") { return 0.100; }
                    if (aZoneMeteo == "H2B") { return 0.650; }
                    if (aZoneMeteo == "H2A") { return 0.550; }
                    if (aZoneMeteo == "H2C") { return 0.350; }
                    if (aZoneMeteo == "H1B") { return 0.850; }
                    if (aZoneMeteo == "H1C") { return 0.750; }
                    if (aZoneMeteo == "H1A") { return 0.750; }
                    if (aZoneMeteo == "H2D") { return 0.250; }
                    throw new InputDataException("Zone météo inconnue");
                }
                else
                {

                    throw new InputDataException("Classe d'altitude inconnue");
                }
            }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            {
                if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                {
                    if (aZoneMeteo == "H3") { return -0.100; }
                    if (aZoneMeteo == "H2B") { return 0.000; }
                    if (aZoneMeteo == "H2A") { return -0.100; }
                    if (aZoneMeteo == "H2C") { return -0.100; }
                    if (aZoneMeteo == "H1B") { return 0.200; }
                    if (aZoneMeteo == "H1C") { return 0.150; }
                    if (aZoneMeteo == "H1A") { return 0.100; }
                    if (aZoneMeteo == "H2D") { return 0.000; }
                    throw new InputDataException("Zone météo inconnue");
                }
                // This test is a plain if rather than else if, but the block above always returns
                // or throws, so the chain behaves the same as in the house branch.
                if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                {
                    if (aZoneMeteo == "H3") { return -0.050; }
                    if (aZoneMeteo == "H2B") { return 0.300; }
                    if (aZoneMeteo == "H2A") { return 0.200; }
                    if (aZoneMeteo == "H2C") { return 0.100; }
                    if (aZoneMeteo == "H1B") { return 0.500; }
                    if (aZoneMeteo == "H1C") { return 0.450; }
                    if (aZoneMeteo == "H1A") { return 0.400; }
                    if (aZoneMeteo == "H2D") { return 0.200; }
                    throw new InputDataException("Zone météo inconnue");
                }
                else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                {
                    if (aZoneMeteo == "H3") { return 0.150; }
                    if (aZoneMeteo == "H2B") { return 0.650; }
                    if (aZoneMeteo == "H2A") { return 0.600; }
                    if (aZoneMeteo == "H2C") { return 0.400; }
                    if (aZoneMeteo == "H1B") { return 0.850; }
                    if (aZoneMeteo == "H1C") { return 0.750; }
                    if (aZoneMeteo == "H1A") { return 0.800; }
                    if (aZoneMeteo == "H2D") { return 0.400; }
                    throw new InputDataException("Zone météo inconnue");
                }
                else
                {
                    throw new InputDataException("Classe d'altitude inconnue");
                }
            }
            else { throw new InputDataException("Usage inconnue"); }
        }

        /// <summary>
        /// Houses get 0.4 times the ratio of attic area to reference area, so 20 m² over 100 m²
        /// gives 0.08; collective buildings always get 0.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            if (aRT_Usage == RT_Usage.Maison_individuelle)
            {
                return 0.4 * aS_combles / aSREF_Groupe;
            }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            {
                return 0;
            }
            else { throw new InputDataException("Usage inconnue"); }
        }

        /// <summary>
        /// Only the calendar year of date_depot_PC selects the house formula set, so any day of the
        /// threshold year takes the newer one. Each set is continuous: the newer formulas both give
        /// 0 at 100 m² and -9 at 150 m². An 80 m² house with a 63 ceiling gives (49 - 39.2) / 63 ≈
        /// 0.156.
        /// </summary>
        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            int annee = date_depot_PC.Year;
            if (aRT_Usage == RT_Usage.Maison_individuelle)
            {
                if (annee >= 2025)
                {
                    if (aSmoy_logement <= 100) { return (49 - 0.49 * aSmoy_logement) / aBbio_MaxMoyen; }
                    else if (aSmoy_logement > 100 && aSmoy_logement <= 150) { return (18 - 0.18 * aSmoy_logement) / aBbio_MaxMoyen; }
                    else { return (-9.0) / aBbio_MaxMoyen; } //NG1
                }
                else
                {
                    if (aSmoy_logement <= 100) { return (49 - 0.50 * aSmoy_logement) / aBbio_MaxMoyen; }
                    else if (aSmoy_logement > 100 && aSmoy_logement <= 150) { return (19 - 0.2 * aSmoy_logement) / aBbio_MaxMoyen; }
                    else { return (-11.0) / aBbio_MaxMoyen; } //NG1
                }

            }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            {
                // Unlike the house terms, collective terms rise with mean area: 40 m² gives -6 + 4
                // = -2, the bands meet at 2 (80 m²) and 4 (120 m²), and the term stays at 4 beyond
                // that, always divided by the ceiling.
                if (aSmoy_logement <= 80) { return (-6 + 0.1 * aSmoy_logement) / (aBbio_MaxMoyen); }
                else if (aSmoy_logement > 80 && aSmoy_logement <= 120) { return (-2 + 0.05 * aSmoy_logement) / (aBbio_MaxMoyen); }
                else { return 4.0 / aBbio_MaxMoyen; } //NG1
            }
            else { throw new InputDataException("Usage inconnue"); } //NG1



        }

        /// <summary>
        /// Houses always get 0. Collective buildings get a term that falls linearly to 0 at 1300
        /// m², so 1000 m² gives 4.5 divided by aBbio_MaxMoyen, and 0 above that.
        /// </summary>
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aRT_Usage == RT_Usage.Maison_individuelle)
            {
                return 0;
            }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            {
                if (aSREF_Batiment_usage_zone <= 1300)
                {
                    return (19.5 - 0.015 * aSREF_Batiment_usage_zone) / (aBbio_MaxMoyen);
                }
                else
                {
                    return (0);
                }
            }
            else { throw new InputDataException("Usage inconnue"); } //NG1
        }



        /// <summary>
        /// Exposure BR1 short-circuits to 0 before the zone is examined. Otherwise only the listed
        /// zone codes add a term, and any other zone string yields 0 rather than an error.
        /// Collective values are twice the house ones in H3 and H2D.
        /// </summary>
        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            if (aRT_Usage == RT_Usage.Maison_individuelle)
            {
                if (Exp_BR_Groupe == RT_Niveau_Exposition_Bruit.BR1) { return 0; }

                if (aZoneMeteo == "H3") { return 0.1; }
                else if (aZoneMeteo == "H2D") { return 0.1; }
                else { return 0; }
            }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            {
                if (Exp_BR_Groupe == RT_Niveau_Exposition_Bruit.BR1) { return 0; }

                if (aZoneMeteo == "H3") { return 0.2; }
                else if (aZoneMeteo == "H2D") { return 0.2; }
                else if (aZoneMeteo == "H2C") { return 0.1; }
                else if (aZoneMeteo == "H1C") { return 0.1; }
                else { return 0; }
            }
            else { throw new InputDataException("Usage inconnue"); }
        }

        /// <summary>
        /// The date is compared as a full DateTime against midnight of the threshold day, so any
        /// time on that day counts. Before that day the method returns 0 for every usage, including
        /// usages that would otherwise throw. Height is capped at 2.9 m, so the term is at most
        /// 2.9/2.5 - 1 = 0.16. A 2.7 m height gives 0.08 for a house up to 150 m², 0.04 above that,
        /// and about 0.0533 for collective buildings.
        /// </summary>
        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            if (date_depot_PC >= new DateTime(2026, 7, 1)) //NG1
            {
                if (aRT_Usage == RT_Usage.Maison_individuelle)
                {
                    if (aHSPmoy_Batiment_usage_zone <= 2.5)
                    {
                        return 0;
                    }
                    else if (aSREF_Batiment_usage_zone <= 150)
                    {
                        return (Math.Min(aHSPmoy_Batiment_usage_zone, 2.9) / 2.5 - 1);
                    }
                    else
                    {
                        return (((Math.Min(aHSPmoy_Batiment_usage_zone, 2.9) / 2.5) - 1) / 2);
                    }
                }
                else if (aRT_Usage == RT_Usage.Residentiel_collectif)
                {
                    if (aHSPmoy_Batiment_usage_zone <= 2.5)
                    {
                        return 0;
                    }
                    else
                    {
                        return ((Math.Min(aHSPmoy_Batiment_usage_zone, 2.9) / 2.5 - 1) / 1.5);
                    }
                }
                else { throw new InputDataException("Usage inconnue"); } //NG1
            }
            else //NG1
            {
                return 0;
            }
        }

        /// <summary>
        /// The step is 0.3 per altitude class for Bbio, against 0.2 in GetM_CAlt.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            //On ne tient pas compte de la catégorie CE.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) { return (0); }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus) { return (0.3); }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) { return (0.6); }
            else { throw new InputDataException("L'altitude rentrée n'est pas reconnue."); } //NG1
        }



        /// <summary>
        /// For houses in H2D or H3, the 1400 value requires Is_Surelevation_Clim and Is_climatise
        /// both Oui, category 1, and a mean area above 50 and up to 80 m². If any of these fails,
        /// the code falls through to the plain category values of 1250 or 1850.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {


            if (aRT_Usage == RT_Usage.Maison_individuelle)
            {
                if (aZoneMeteo == "H2D" || aZoneMeteo == "H3")
                {
                    if (Is_Surelevation_Clim == RT_Oui_Non.Oui && aSmoy_logement > 50 && aSmoy_logement <= 80 && Is_climatise == RT_Oui_Non.Oui && categorie_1_2_groupe == E_Categorie_CE.Categorie_1)
                    {
                        return 1400;
                    }
                }
                if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1)
                {
                    return 1250;
                }

                if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
                {
                    return 1850;
                }

                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");

            }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            {

                // Because && binds tighter than ||, this reads as category 1 and not climatised,
                // or category 1, climatised and outside H3/H2D. Both give 1250, so only climatised
                // category 1 in H3 or H2D reaches the area formula below.
                if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D"))
                {
                    return 1250;
                }
                if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
                {
                    if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                    {
                        // The formula joins its neighbours: 1600 at 20 m², 1400 at 60 m², and 1700
                        // - 200 = 1500 at 40 m². The last else is reached only by a NaN area,
                        // since any other value satisfies one of the comparisons.
                        if (aSmoy_logement <= 20) { return 1600; }
                        else if (aSmoy_logement > 20 && aSmoy_logement <= 60) { return 1700 - 5 * aSmoy_logement; }
                        else if (aSmoy_logement > 60) { return 1400; }
                        else { throw new InputDataException("Le calcul de la surface moyenne des logements a échoué : vérifiez le nombre de logements et surface des groupes de la zone"); } //NG1
                    }
                }

                // Category 2 does not depend on climatisation or zone: 40 m² gives 2850 - 500 =
                // 2350, consistent with 2600 at 20 m² and 2100 at 60 m². A category 1 case whose
                // Is_climatise is neither Oui nor Non matches none of these blocks and throws
                // below.
                if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
                {
                    if (aSmoy_logement <= 20) { return 2600; }
                    else if (aSmoy_logement > 20 && aSmoy_logement <= 60) { return 2850 - 12.5 * aSmoy_logement; }
                    else if (aSmoy_logement > 60) { return 2100; }
                    else { throw new InputDataException("Le calcul de la surface moyenne des logements a échoué : vérifiez le nombre de logements et surface des groupes de la zone"); } //NG1
                }

                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");

            }
            else { throw new InputDataException("Usage inconnue"); } //NG1
        }

        /// <summary>
        /// The same ratio is returned for every residential typology.
        /// </summary>
        public override double Get_Rat_Douche_Bain()
        {
            return 0.8;
        }





        /// <summary>
        /// In the house override of GetM_CSurf this factor is the divisor aMCtype, so category 2
        /// scales that term by 1/1.2.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {

            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return (1); }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2) { return (1.2); }
            else { throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen."); }

        }

        /// <summary>
        /// Uses the same usage, altitude, zone lookup order as GetM_BGeo, with its own values. For
        /// houses in the lowest altitude class, H3 and H2D also depend on the calendar year of
        /// date_depot_PC, with later years 0.05 higher (-0.15 instead of -0.2, and -0.1 instead of
        /// -0.15).
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            int annee = date_depot_PC.Year;
            if (aRT_Usage == RT_Usage.Maison_individuelle)
            {

                if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                {
                    if (aZoneMeteo == "H3") { if (annee >= 2025) { return -0.15; } else { return -0.2; } } //NG1
                    if (aZoneMeteo == "H2B") { return 0.000; }
                    if (aZoneMeteo == "H2A") { return -0.050; }
                    if (aZoneMeteo == "H2C") { return -0.100; }
                    if (aZoneMeteo == "H1B") { return 0.150; }
                    if (aZoneMeteo == "H1C") { return 0.100; }
                    if (aZoneMeteo == "H1A") { return 0.100; } //NG2
                    if (aZoneMeteo == "H2D") { if (annee >= 2025) { return -0.10; } else { return -0.15; } } //NG1
                    throw new InputDataException("Zone météo inconnue");
                }
                else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                {
                    if (aZoneMeteo == "H3") { return -0.100; }
                    if (aZoneMeteo == "H2B") { return 0.300; }
                    if (aZoneMeteo == "H2A") { return 0.150; }
                    if (aZoneMeteo == "H2C") { return 0.050; }
                    if (aZoneMeteo == "H1B") { return 0.500; }
                    if (aZoneMeteo == "H1C") { return 0.400; }
                    if (aZoneMeteo == "H1A") { return 0.400; }//NG2
                    if (aZoneMeteo == "H2D") { return 0.000; }
                    throw new InputDataException("Zone météo inconnue");
                }
                else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                {
                    if (aZoneMeteo == "H3") { return 0.150; }
                    if (aZoneMeteo == "H2B") { return 0.600; }
                    if (aZoneMeteo == "H2A") { return 0.550; }
                    if (aZoneMeteo == "H2C") { return 0.350; }
                    if (aZoneMeteo == "H1B") { return 0.850; }
                    if (aZoneMeteo == "H1C") { return 0.750; }
                    if (aZoneMeteo == "H1A") { return 0.750; }//NG2
                    if (aZoneMeteo == "H2D") { return 0.250; }
                    throw new InputDataException("Zone météo inconnue");
                }
                else { throw new InputDataException("Classe d'altitude inconnue"); }
            }

            else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            {
                if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                {
                    if (aZoneMeteo == "H3") { return -0.15; }
                    if (aZoneMeteo == "H2B") { return 0.000; }
                    if (aZoneMeteo == "H2A") { return -0.10; }
                    if (aZoneMeteo == "H2C") { return -0.15; }
                    if (aZoneMeteo == "H1B") { return 0.05; }
                    if (aZoneMeteo == "H1C") { return 0.05; }
                    if (aZoneMeteo == "H1A") { return 0.05; }//NG2
                    if (aZoneMeteo == "H2D") { return -0.10; }
                    throw new InputDataException("Zone météo inconnue");
                }
                if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                {
                    if (aZoneMeteo == "H3") { return -0.10; }
                    if (aZoneMeteo == "H2B") { return 0.200; }
                    if (aZoneMeteo == "H2A") { return 0.200; }
                    if (aZoneMeteo == "H2C") { return 0.050; }
                    if (aZoneMeteo == "H1B") { return 0.400; }
                    if (aZoneMeteo == "H1C") { return 0.350; }
                    if (aZoneMeteo == "H1A") { return 0.350; }//NG2
                    if (aZoneMeteo == "H2D") { return 0.050; }
                    throw new InputDataException("Zone météo inconnue");
                }
                else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                {
                    if (aZoneMeteo == "H3") { return 0.15; }
                    if (aZoneMeteo == "H2B") { return 0.50; }
                    if (aZoneMeteo == "H2A") { return 0.45; }
                    if (aZoneMeteo == "H2C") { return 0.30; }
                    if (aZoneMeteo == "H1B") { return 0.650; }
                    if (aZoneMeteo == "H1C") { return 0.550; }
                    if (aZoneMeteo == "H1A") { return 0.550; }//NG2
                    if (aZoneMeteo == "H2D") { return 0.300; }

                    throw new InputDataException("Zone météo inconnue");
                }
                else { throw new InputDataException("Classe d'altitude inconnue"); }
            }
            else { throw new InputDataException("Usage inconnue"); }
        }

        /// <summary>
        /// Same formula as GetM_BCombles, but here the attic area is the second argument and the
        /// usage the third, so moving a call between the two needs the arguments reordered.
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Maison_individuelle)
            {
                return 0.4 * aS_combles / aSREF_Groupe;
            }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            {
                return 0;
            }
            else { throw new InputDataException("Usage inconnue"); }
        }


        /// <summary>
        /// The bands meet without jumps: before division, houses give -5.5 at 100 m² and -15.5 at
        /// 150 m², and collective buildings give 5 at 40 m², -5 at 80 m² and -9 at 120 m². A 60 m²
        /// house with a 55 ceiling gives (49.5 - 33) / 55 = 0.3.
        /// </summary>
        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Maison_individuelle)
            {

                if (aSmoy_logement <= 100) { return (49.5 - 0.55 * aSmoy_logement) / aCep_nr_MaxMoyen; }
                else if (aSmoy_logement > 100 && aSmoy_logement <= 150) { return (14.5 - 0.2 * aSmoy_logement) / aCep_nr_MaxMoyen; }
                else { return (-15.5) / aCep_nr_MaxMoyen; } //NG1
            }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            {
                if (aSmoy_logement <= 40) { return (45.0 - 1 * aSmoy_logement) / aCep_nr_MaxMoyen; }
                else if (aSmoy_logement > 40 && aSmoy_logement <= 80) { return (15.0 - 0.25 * aSmoy_logement) / aCep_nr_MaxMoyen; }
                else if (aSmoy_logement > 80 && aSmoy_logement <= 120) { return (3.0 - 0.1 * aSmoy_logement) / aCep_nr_MaxMoyen; }
                else { return (-9) / aCep_nr_MaxMoyen; } //NG1
            }
            else { throw new InputDataException("Usage inconnue"); } //NG1
        }

        /// <summary>
        /// Collective buildings get 13 minus 0.01 per m², reaching 0 at 1300 m² where the else
        /// branch takes over; 800 m² gives 5 divided by aCep_nr_MaxMoyen. Houses always get 0.
        /// </summary>
        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            if (aRT_Usage == RT_Usage.Maison_individuelle)
            {

                return (0);
            }
            else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            {

                if (aSREF_Batiment_usage_zone <= 1300)
                {
                    return (13 - 0.01 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
                }
                else
                {
                    return (0);
                }
            }
            else { throw new InputDataException("Usage inconnue"); }
        }

        /// <summary>
        /// Category 1 always gives 0. Category 2 adds 0.1 only in H3 and H2D and 0 in every other
        /// zone, listed or not, so this method raises no zone error.
        /// </summary>
        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {

            if (aE_Categorie_CE == E_Categorie_CE.Categorie_1)
            {
                return 0;
            }
            else if (aE_Categorie_CE == E_Categorie_CE.Categorie_2) //NG2
            {
                if (aZoneMeteo == "H3") { return 0.1; }
                else if (aZoneMeteo == "H2D") { return 0.1; }
                return 0;
            }
            else { throw new InputDataException("La catégorie de contraintes extérieures n'est pas renseignée au niveau du groupe"); } //NG1
        }

        /// <summary>
        /// Same structure and height cap as GetM_BHsp, but with smaller shares: a 2.7 m height
        /// gives 0.04 for a house up to 150 m², 0.02 for a larger house, and 0.02 for a collective
        /// building. Before the threshold date every usage returns 0.
        /// </summary>
        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            if (date_depot_PC >= new DateTime(2026, 7, 1)) //NG1
            {
                if (aRT_Usage == RT_Usage.Maison_individuelle)
                {
                    if (aHSPmoy_Batiment_usage_zone <= 2.5)
                    {
                        return 0;
                    }
                    else if (aSREF_Batiment_usage_zone <= 150)
                    {
                        return ((Math.Min(aHSPmoy_Batiment_usage_zone, 2.9) / 2.5 - 1) / 2);
                    }
                    else
                    {
                        return ((Math.Min(aHSPmoy_Batiment_usage_zone, 2.9) / 2.5 - 1) / 4);
                    }
                }
                else if (aRT_Usage == RT_Usage.Residentiel_collectif)
                {
                    if (aHSPmoy_Batiment_usage_zone <= 2.5)
                    {
                        return 0;
                    }
                    else
                    {
                        return ((Math.Min(aHSPmoy_Batiment_usage_zone, 2.9) / 2.5 - 1) / 4);
                    }
                }
                else { throw new InputDataException("Usage inconnue"); } //NG1
            }
            else //NG1
            {
                return 0;
            }
        }


        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            //On ne tient pas compte de la catégorie CE.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) { return (0); }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus) { return (0.2); }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) { return (0.4); }
            else { throw new InputDataException("L'altitude rentrée n'est pas reconnue."); } //NG1
        }


        //Fonction pour compatiblite RT2012 - A priori pas utilisé avec RE2020
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // If Bois_Energie is Oui, the result is 0.3 whatever the networks. Otherwise each
            // connected network's CO2 content is banded to 0.3, 0.2, 0.1 or 0 at the limits 50,
            // 100 and 150, and a value exactly on a limit takes the higher coefficient in every
            // branch. With both networks connected the two coefficients are averaged, so heat 80
            // and cold 120 give (0.2 + 0.1) / 2 = 0.15; with neither connected the result is 0.
            double aCoeff_Equiv_CO2_CFrais = 0;
            double aCoeff_Equiv_CO2_CChaud = 0;
            double aM_Cges = 0;

            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                aM_Cges = 0.3;
            }
            else
            {
                // Both contents are multiplied by 1000 even when only one network is connected,
                // and it is these scaled values that are compared with 50, 100 and 150.
                double aCo2_Reseau_Ges_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double aCo2_Reseau_Ges_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

                // The two-network case is tested before the single-network ones, so a zone
                // connected to both never takes a single coefficient directly.
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur &&
                    aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    if (aCo2_Reseau_Ges_Ch <= 50)
                    { aCoeff_Equiv_CO2_CChaud = 0.3; }
                    else if (50 <= aCo2_Reseau_Ges_Ch
                            && aCo2_Reseau_Ges_Ch <= 100)
                    { aCoeff_Equiv_CO2_CChaud = 0.2; }
                    else if (100 <= aCo2_Reseau_Ges_Ch
                            && aCo2_Reseau_Ges_Ch <= 150)
                    { aCoeff_Equiv_CO2_CChaud = 0.1; }
                    else if (150
                                <= aCo2_Reseau_Ges_Ch)
                    { aCoeff_Equiv_CO2_CChaud = 0; }

                    if (aCo2_Reseau_Ges_Fr <= 50)
                    {
                        aCoeff_Equiv_CO2_CFrais = 0.3;
                    }
                    else if (50 <= aCo2_Reseau_Ges_Fr
                            && aCo2_Reseau_Ges_Fr <= 100)
                    { aCoeff_Equiv_CO2_CFrais = 0.2; }
                    else if (100 <= aCo2_Reseau_Ges_Fr
                        && aCo2_Reseau_Ges_Fr <= 150)
                    { aCoeff_Equiv_CO2_CFrais = 0.1; }
                    else if (150 <= aCo2_Reseau_Ges_Fr) { aCoeff_Equiv_CO2_CFrais = 0; }

                    aM_Cges = (aCoeff_Equiv_CO2_CChaud + aCoeff_Equiv_CO2_CFrais) / 2;

                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    if (aCo2_Reseau_Ges_Ch <= 50)
                    { aM_Cges = 0.3; }
                    else if (50 < aCo2_Reseau_Ges_Ch
                            && aCo2_Reseau_Ges_Ch <= 100)
                    { aM_Cges = 0.2; }
                    else if (100 < aCo2_Reseau_Ges_Ch
                            && aCo2_Reseau_Ges_Ch <= 150)
                    { aM_Cges = 0.1; }
                    else if (150 < aCo2_Reseau_Ges_Ch)
                    { aM_Cges = 0; }

                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    if (aCo2_Reseau_Ges_Fr <= 50)
                    { aM_Cges = 0.3; }
                    else if (50 < aCo2_Reseau_Ges_Fr
                            && aCo2_Reseau_Ges_Fr <= 100)
                    { aM_Cges = 0.2; }
                    else if (100 < aCo2_Reseau_Ges_Fr
                            && aCo2_Reseau_Ges_Fr <= 150)
                    { aM_Cges = 0.1; }
                    else if (150 < aCo2_Reseau_Ges_Fr)
                    { aM_Cges = 0; }
                }
                else
                {
                    aM_Cges = 0;
                }

            }
            return aM_Cges;
        }

        /// <summary>
        /// NaN compares false against every number and propagates through arithmetic, so it can
        /// only be detected with double.IsNaN, not with ==.
        /// </summary>
        public override double Q4PaSurf_Defaut()
        {
            return double.NaN;
        }





        #region equipments calculation

        /// <summary>
        /// Returns the same enum value for every residential typology, and is the only member in
        /// the equipments region.
        /// </summary>
        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }

        #endregion equipments calculation
    }
}
