/*
 * Supplies the lighting inputs, Bbio and Cep modulation tables, comfort ceilings and default
 * values shared by the residential typologies, leaving the occupant count and Cep ceilings to
 * subclasses. Most methods branch first on the usage (Logement or Logement_Non_Residentiel), then
 * on the altitude class, the exact climate-zone string or the CE category, and return either a
 * constant or a linear function of a surface. A usage, altitude class or category they do not
 * handle raises InputDataException. An unknown zone string raises only in the two geographic
 * tables; the noise and category methods return 0 for it. Surface-based modulations are divided by
 * a Bbio or Cep,nr maximum supplied by the caller. The class declares no fields.
 */
using System.Collections.Generic;
using RE2020.Entree.Ecl;
using Math_GARTARA;
using RE2020.Entree.Eex;
using RE2020.Entree.Bat;
using RE2020.Entree.Ein;
using RE2020.Extensions;

namespace RE2020.Typologie
{
    internal abstract class Typologie_Residentiel : Typologie_Base
    {
        public Typologie_Residentiel()
        {

        }

        /// <summary>
        /// Fixed at 0.9 for every residential lighting input; the argument is not read.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRT)
        {         
            return 0.9;
        }

        /// <summary>
        /// Always zero; the argument is not read.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRT)
        {
            return 0;
        }

        ~Typologie_Residentiel() 
        {

        }

        /// <summary>
        /// A new list is built on each call. Its numeric pairs are (0,1), (100,1), (200,0.05),
        /// (2800,0) and (3000,0): A and B share the value 1, and J and Jprime share 0.
        /// </summary>
        public override List<COMETH_Point> getPointsForC2(RT_Data_Eclairage aRT_Eclairage)
        {
            List<COMETH_Point> l_RT_Points = new List<COMETH_Point>();
            l_RT_Points.Add(new COMETH_Point("A", 0, 1));
            l_RT_Points.Add(new COMETH_Point("B", 100, 1));
            l_RT_Points.Add(new COMETH_Point("G", 200, 0.05));
            l_RT_Points.Add(new COMETH_Point("J", 2800, 0));
            l_RT_Points.Add(new COMETH_Point("Jprime", 3000, 0));
            return l_RT_Points;
        }

        /// <summary>
        /// 63 for Logement and 65 for Logement_Non_Residentiel. Any other usage throws instead of
        /// falling back to a default.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Logement)
                return 63;
            else if (aRT_Usage == RT_Usage.Logement_Non_Residentiel)
                return 65;
            else
                throw new InputDataException("Vous devez définir l'usage de la zone pour le calcul du BBIO maximum moyen.");
        }

        /// <summary>
        /// Three-level lookup: usage, then altitude class, then the zone string. String == is
        /// ordinal and case-sensitive, so "h3" or "H3 " throws "Zone météo inconnue" rather than
        /// matching H3.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Logement)
            {
                if (aE_Classe_Altitude == E_Classe_Altitude.Inferieure_a_400m)
                {
                    // Below 400 m the Logement values run from -0.1 (H3, H2C) up to 0.2 (H1B,
                    // H1C).
                    if (aZoneMeteo == "H3")
                        return -0.1;
                    else if (aZoneMeteo == "H2B")
                        return 0.0;
                    else if (aZoneMeteo == "H2A")
                        return -0.05;
                    else if (aZoneMeteo == "H2C")
                        return -0.1;
                    else if (aZoneMeteo == "H1B")
                        return 0.2;
                    else if (aZoneMeteo == "H1C")
                        return 0.2;
                    else if (aZoneMeteo == "H1A")
                        return 0.15;
                    else if (aZoneMeteo == "H2D")
                        return 0.05;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
                {
                    // In both usages, every zone's value rises with each altitude step. For
                    // example, H2B goes 0.0, 0.3, 0.65 and H1B goes 0.2, 0.5, 0.85.
                    if (aZoneMeteo == "H3")
                        return -0.05;
                    else if (aZoneMeteo == "H2B")
                        return 0.3;
                    else if (aZoneMeteo == "H2A")
                        return 0.15;
                    else if (aZoneMeteo == "H2C")
                        return 0.05;
                    else if (aZoneMeteo == "H1B")
                        return 0.5;
                    else if (aZoneMeteo == "H1C")
                        return 0.45;
                    else if (aZoneMeteo == "H1A")
                        return 0.4;
                    else if (aZoneMeteo == "H2D")
                        return 0.1;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                {
                    // Above 800 m the Logement values are all positive, with H1B highest at 0.85.
                    if (aZoneMeteo == "H3")
                        return 0.1;
                    else if (aZoneMeteo == "H2B")
                        return 0.65;
                    else if (aZoneMeteo == "H2A")
                        return 0.55;
                    else if (aZoneMeteo == "H2C")
                        return 0.35;
                    else if (aZoneMeteo == "H1B")
                        return 0.85;
                    else if (aZoneMeteo == "H1C")
                        return 0.75;
                    else if (aZoneMeteo == "H1A")
                        return 0.75;
                    else if (aZoneMeteo == "H2D")
                        return 0.25;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else
                    throw new InputDataException("Classe d'altitude inconnue");
            }
            else if (aRT_Usage == RT_Usage.Logement_Non_Residentiel)
            {
                if (aE_Classe_Altitude == E_Classe_Altitude.Inferieure_a_400m)
                {
                    // The non-residential table matches the Logement table for several zones and
                    // differs for others. Below 400 m, H2A is -0.1 here against -0.05, and H1A is
                    // 0.1 against 0.15.
                    if (aZoneMeteo == "H3")
                        return -0.1;
                    else if (aZoneMeteo == "H2B")
                        return 0.0;
                    else if (aZoneMeteo == "H2A")
                        return -0.1;
                    else if (aZoneMeteo == "H2C")
                        return -0.1;
                    else if (aZoneMeteo == "H1B")
                        return 0.2;
                    else if (aZoneMeteo == "H1C")
                        return 0.15;
                    else if (aZoneMeteo == "H1A")
                        return 0.1;
                    else if (aZoneMeteo == "H2D")
                        return 0.0;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
                {
                    // Between 400 m and 800 m, H2D is 0.2 here against 0.1 for Logement.
                    if (aZoneMeteo == "H3")
                        return -0.05;
                    else if (aZoneMeteo == "H2B")
                        return 0.3;
                    else if (aZoneMeteo == "H2A")
                        return 0.2;
                    else if (aZoneMeteo == "H2C")
                        return 0.1;
                    else if (aZoneMeteo == "H1B")
                        return 0.5;
                    else if (aZoneMeteo == "H1C")
                        return 0.45;
                    else if (aZoneMeteo == "H1A")
                        return 0.4;
                    else if (aZoneMeteo == "H2D")
                        return 0.2;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                {
                    // Above 800 m, H3 and H1A are slightly higher than in the Logement table (0.15
                    // and 0.8).
                    if (aZoneMeteo == "H3")
                        return 0.15;
                    else if (aZoneMeteo == "H2B")
                        return 0.65;
                    else if (aZoneMeteo == "H2A")
                        return 0.6;
                    else if (aZoneMeteo == "H2C")
                        return 0.4;
                    else if (aZoneMeteo == "H1B")
                        return 0.85;
                    else if (aZoneMeteo == "H1C")
                        return 0.75;
                    else if (aZoneMeteo == "H1A")
                        return 0.8;
                    else if (aZoneMeteo == "H2D")
                        return 0.4;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else
                    throw new InputDataException("Classe d'altitude inconnue");
            }
            else
                throw new InputDataException("Usage inconnue");
        }

        /// <summary>
        /// The parameter order differs from GetM_CCombles: the usage comes second here and the
        /// attic surface last.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            if (aRT_Usage == RT_Usage.Logement)
            {
                // 0.4 times the attic share of the group reference area; for example, 20 of 100
                // gives 0.08. A zero aSREF_Groupe gives an infinite or NaN double rather than an
                // exception.
                return 0.4 * aS_combles / aSREF_Groupe;
            }
            else if (aRT_Usage == RT_Usage.Logement_Non_Residentiel)   
                return 0.0;
            else
                throw new InputDataException("Usage inconnue");
        }

        /// <summary>
        /// Both usages follow continuous piecewise-linear curves in the mean dwelling surface,
        /// divided by the Bbio maximum passed in.
        /// </summary>
        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Logement)
            {
                if (aSmoy_logement <= 100)
                {    
                        // At 100 this gives (49 - 50) = -1, the same value the next band starts
                        // from. For example, 80 with a maximum of 63 gives 9/63 ≈ 0.143.
                        return (49 - 0.5 * aSmoy_logement) / aBbio_MaxMoyen;
                }
                else if (aSmoy_logement > 100 && aSmoy_logement <= 150)
                {
                        // Falls from -1 at 100 to 19 - 30 = -11 at 150, where the constant band
                        // takes over.
                        return (19 - 0.2 * aSmoy_logement) / aBbio_MaxMoyen;
                }
                else
                {
                        // Fixed at -11 above 150, however large the surface.
                        return -11 / aBbio_MaxMoyen;
                }
            }
            else if (aRT_Usage == RT_Usage.Logement_Non_Residentiel)
            {
                if (aSmoy_logement <= 80)
                {
                    // Rises from -6 at zero to 2 at 80; the non-residential curve increases with
                    // surface, unlike the Logement one.
                    return (-6 + 0.1 * aSmoy_logement) / aBbio_MaxMoyen;
                }
                else if (aSmoy_logement > 80 && aSmoy_logement <= 120)
                {
                        // At 80 this gives 2 and at 120 it gives 4, so it joins both neighbouring
                        // bands.
                        return (-2 + 0.05 * aSmoy_logement) / aBbio_MaxMoyen;
                }
                else
                {
                        // Fixed at 4 above 120.
                        return 4 / aBbio_MaxMoyen;
                }
            }
            else
                throw new InputDataException("Usage inconnue");
        }      

        /// <summary>
        /// Only the non-residential usage depends on the building surface; Logement always gets
        /// zero.
        /// </summary>
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Logement)
            { 
                return 0;
            }
            else if (aRT_Usage == RT_Usage.Logement_Non_Residentiel)
            {
                if (aSREF_Batiment_usage_zone <= 1300)
                {               
                        // Falls linearly to 19.5 - 19.5 = 0 at 1300, so there is no jump into the
                        // zero band. For example, 500 with a maximum of 65 gives 12/65 ≈ 0.185.
                        return (19.5 - 0.015 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;               
                }
                else
                {  
                    return 0;
                }
            }
            else
                throw new InputDataException("Usage inconnue");
        }

        /// <summary>
        /// Categorie_CE is not read. Every exposure level other than Faible is treated alike.
        /// </summary>
        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE) 
        {
            if (aRT_Usage == RT_Usage.Logement)
            {
                // Low exposure gives zero in every zone, before the zone is examined.
                if (Exp_BR_Groupe== RT_Niveau_Exposition_Bruit.Faible)                 
                    return 0;                
                else 
                {
                    // Only H3 and H2D raise the value; any other string, including an unknown one,
                    // gives 0 without an exception.
                    if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                        return 0.1;
                    else return 0;                   
                }
            }
            else if (aRT_Usage == RT_Usage.Logement_Non_Residentiel)
            {
                if (Exp_BR_Groupe == RT_Niveau_Exposition_Bruit.Faible)                  
                    return 0;                
                else
                {
                    // H3 and H2D give 0.2, H2C and H1C give 0.1, and any other string gives 0
                    // without an exception.
                    if (aZoneMeteo == "H3")
                    return 0.2;
                    else if (aZoneMeteo == "H2D")
                        return 0.2;
                    else if (aZoneMeteo == "H2C")
                        return 0.1;
                    else if (aZoneMeteo == "H1C")
                        return 0.1;
                else return 0;         
                }               
            }
            else
                throw new InputDataException("Usage inconnue");
        }

        /// <summary>
        /// Depends only on the altitude class; the category argument is not read.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce) 
        { 
            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieure_a_400m)              
                return 0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
                return 0.3;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) 
                return 0.6;          
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");    
        }

        /// <summary>
        /// Returns a ceiling value from category, usage, air conditioning, zone and mean surface.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Logement)
            {
                // For Logement only the category matters; the zone, air conditioning and surface
                // are not read.
                if (categorie_1_2_groupe == E_Categorie_CE.CE1)                
                    {
                            return 1250;
                    }
                if (categorie_1_2_groupe == E_Categorie_CE.CE2)
                {
                        return 1850; // is_climatise true ou false si CE2
                }
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
            }
            else if (aRT_Usage == RT_Usage.Logement_Non_Residentiel) 
            {
                // For CE1, the value 1250 applies unless the zone is both air-conditioned and in
                // H3 or H2D.
                if ((categorie_1_2_groupe == E_Categorie_CE.CE1 && Is_climatise == RT_Oui_Non.Non) || ((categorie_1_2_groupe == E_Categorie_CE.CE1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D")))
                        {
                            return 1250;
                        }
                else if ((categorie_1_2_groupe == E_Categorie_CE.CE1 && Is_climatise == RT_Oui_Non.Oui) && (aZoneMeteo == "H3" || aZoneMeteo == "H2D"))
                {
                    // The three bands cover every number, so the throw after them is reached only
                    // when the surface is NaN, because every comparison with NaN is false.
                    if (aSmoy_logement <= 20)
                            {
                                return 1600;
                            }
                            else if (aSmoy_logement > 20 && aSmoy_logement <= 60)
                            {
                                // Falls from 1600 at 20 to 1400 at 60, matching the flat bands on
                                // both sides. For example, 40 gives 1700 - 200 = 1500.
                                return 1700 - 5 * aSmoy_logement;
                            }
                            else if (aSmoy_logement > 60)
                            {
                                return 1400;
                            }
                            else throw new InputDataException("Le calcul de la surface moyenne des logements a échoué : vérifiez le nombre de logements et surface des groupes de la zone");
                    }
                else if (categorie_1_2_groupe == E_Categorie_CE.CE2)
                {
                    // CE2 for this usage ignores air conditioning and zone and depends on the
                    // surface alone.
                    if (aSmoy_logement <= 20)
                            {
                                return 2600;
                            }
                            else if (aSmoy_logement > 20 && aSmoy_logement <= 60)
                            {
                                // Runs from 2850 - 250 = 2600 at 20 down to 2100 at 60. For
                                // example, 40 gives 2350.
                                return 2850 - 12.5 * aSmoy_logement;
                            }
                            else if (aSmoy_logement > 60)
                            {
                                return 2100;
                            }
                            else throw new InputDataException("Le calcul de la surface moyenne des logements a échoué : vérifiez le nombre de logements et surface des groupes de la zone");
                    }
                // Reached when the category is neither CE1 nor CE2, or for CE1 when the
                // air-conditioning flag matches neither Oui nor Non.
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");

            }
            else  
                throw new InputDataException("Usage inconnue");
        }

        /// <summary>
        /// Fixed ratio of 0.8; it takes no input.
        /// </summary>
        public override double Get_Rat_Douche_Bain()   
        { return 0.8; }

        /// <summary>
        /// 1.0 for CE1 and 1.2 for CE2. Any other category throws.
        /// </summary>
        public override   double GetM_CType(E_Categorie_CE aE_Categorie_Ce) 
        {
            if(aE_Categorie_Ce == E_Categorie_CE.CE1)
            return 1.0;
        else if(aE_Categorie_Ce == E_Categorie_CE.CE2)
            return 1.2;
        else
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
}

        /// <summary>
        /// Has the same structure and exceptions as GetM_BGeo but its own values. For example,
        /// Logement below 400 m gives -0.20 for H3 here against -0.1 in the Bbio table.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if(aRT_Usage == RT_Usage.Logement)
            {
                if(aE_Classe_Altitude == E_Classe_Altitude.Inferieure_a_400m)
                {
                    // Below 400 m, H3 and H2D are the lowest Logement values (-0.20 and -0.15).
                    if(aZoneMeteo == "H3")
                        return -0.20;    
                    else if(aZoneMeteo == "H2B")
                        return 0.0;
                    else if(aZoneMeteo == "H2A")
                        return -0.05;
                    else if(aZoneMeteo == "H2C")
                        return -0.1;
                    else if(aZoneMeteo == "H1B")
                        return 0.15;
                    else if(aZoneMeteo == "H1C")
                        return 0.1;
                    else if(aZoneMeteo == "H1A")
                        return 0.1;
                    else if(aZoneMeteo == "H2D")
                        return -0.15;
                    else
                        throw new InputDataException("Zone météo inconnue");        
                }
                else if(aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
                {
                    // As in the Bbio table, every zone's value rises with each altitude step in
                    // both usages. For example, H2D goes -0.15, 0.0, 0.25 for Logement.
                    if(aZoneMeteo == "H3")
                        return -0.1;
                    else if(aZoneMeteo == "H2B")
                        return 0.3;
                    else if(aZoneMeteo == "H2A")
                        return 0.15;
                    else if(aZoneMeteo == "H2C")
                        return 0.05;
                    else if(aZoneMeteo == "H1B")
                        return 0.5;
                    else if(aZoneMeteo == "H1C")
                        return 0.4;
                    else if(aZoneMeteo == "H1A")
                        return 0.4;
                    else if(aZoneMeteo == "H2D")
                        return 0.0;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else if(aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                {
                    // Above 800 m the highest value is H1B at 0.85.
                    if(aZoneMeteo == "H3")
                        return 0.15;
                    else if(aZoneMeteo == "H2B")
                        return 0.6;
                    else if(aZoneMeteo == "H2A")
                        return 0.55;
                    else if(aZoneMeteo == "H2C")
                        return 0.35;
                    else if(aZoneMeteo == "H1B")
                        return 0.85;
                    else if(aZoneMeteo == "H1C")
                        return 0.75;
                    else if(aZoneMeteo == "H1A")
                        return 0.75;
                    else if(aZoneMeteo == "H2D")
                        return 0.25;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else
                    throw new InputDataException("Classe d'altitude inconnue");
            }
            else if(aRT_Usage == RT_Usage.Logement_Non_Residentiel)
            {
                if(aE_Classe_Altitude == E_Classe_Altitude.Inferieure_a_400m)
                {
                    // Non-residential values below 400 m stay between -0.15 and 0.05.
                    if(aZoneMeteo == "H3")
                        return -0.15;
                    else if(aZoneMeteo == "H2B")
                        return 0.0;
                    else if(aZoneMeteo == "H2A")
                        return -0.1;
                    else if(aZoneMeteo == "H2C")
                        return -0.15;
                    else if(aZoneMeteo == "H1B")
                        return 0.05;
                    else if(aZoneMeteo == "H1C")
                        return 0.05;
                    else if(aZoneMeteo == "H1A")
                        return 0.05;
                    else if(aZoneMeteo == "H2D")
                        return -0.10;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else if(aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
                {
                    // Between 400 m and 800 m, H2B and H2A share 0.2 for this usage.
                    if(aZoneMeteo == "H3")
                        return -0.1;
                    else if(aZoneMeteo == "H2B")
                        return 0.2;
                    else if(aZoneMeteo == "H2A")
                        return 0.2;
                    else if(aZoneMeteo == "H2C")
                        return 0.05;
                    else if(aZoneMeteo == "H1B")
                        return 0.4;
                    else if(aZoneMeteo == "H1C")
                        return 0.35;
                    else if(aZoneMeteo == "H1A")
                        return 0.35;
                    else if(aZoneMeteo == "H2D")
                        return 0.05;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else if(aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                {
                    // Above 800 m the non-residential values top out at 0.65 (H1B), lower than
                    // Logement's 0.85.
                    if(aZoneMeteo == "H3")
                        return 0.15;
                    else if(aZoneMeteo == "H2B")
                        return 0.5;
                    else if(aZoneMeteo == "H2A")
                        return 0.45;
                    else if(aZoneMeteo == "H2C")
                        return 0.3;
                    else if(aZoneMeteo == "H1B")
                        return 0.65;
                    else if(aZoneMeteo == "H1C")
                        return 0.55;
                    else if(aZoneMeteo == "H1A")
                        return 0.55;
                    else if(aZoneMeteo == "H2D")
                        return 0.3;
                    else
                        throw new InputDataException("Zone météo inconnue");
                }
                else
                    throw new InputDataException("Classe d'altitude inconnue");
            }
            else
                throw new InputDataException("Usage inconnue");
        }

        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            if(aRT_Usage == RT_Usage.Logement)
            {
                // Uses the same 0.4 ratio formula as GetM_BCombles, with the same behaviour when
                // the group area is zero.
                return 0.4 * aS_combles / aSREF_Groupe;
            }
            else if(aRT_Usage == RT_Usage.Logement_Non_Residentiel)   
                return 0.0;
            else
                throw new InputDataException("Usage inconnue");
        }

        /// <summary>
        /// Both usages are continuous piecewise-linear in the mean dwelling surface, divided by the
        /// Cep,nr maximum passed in.
        /// </summary>
        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            if (aRT_Usage == RT_Usage.Logement)
            {
                if (aSmoy_logement <= 100)
                {
                    // Reaches 49.5 - 55 = -5.5 at 100, where the next band starts.
                    return (49.5 - 0.55 * aSmoy_logement) / aCep_nr_MaxMoyen;
                }
                else if (aSmoy_logement > 100 && aSmoy_logement <= 150)
                {
                        // Runs from -5.5 at 100 to 14.5 - 30 = -15.5 at 150.
                        return (14.5 - 0.2 * aSmoy_logement) / aCep_nr_MaxMoyen;
                }
                else
                {
                        // Constant above 150.
                        return -15.5 / aCep_nr_MaxMoyen;
                }
            }
            else if (aRT_Usage == RT_Usage.Logement_Non_Residentiel)
            {
                if (aSmoy_logement <= 40)
                {
                    
                        // Falls from 45 at zero to 5 at 40.
                        return (45 - 1 * aSmoy_logement) / aCep_nr_MaxMoyen;
                }
            else if (aSmoy_logement > 40 && aSmoy_logement <= 80)
                {
                    // Runs from 5 at 40 to -5 at 80 and crosses zero at 60 (15 - 15).
                    return (15 - 0.25*aSmoy_logement)/aCep_nr_MaxMoyen;
                }
                else if (aSmoy_logement > 80 && aSmoy_logement <= 120)
                {
                        // Runs from -5 at 80 to 3 - 12 = -9 at 120, matching the constant band.
                        return (3 - 0.1 * aSmoy_logement) / aCep_nr_MaxMoyen;
                }
                else
                {
                        // Constant -9 above 120.
                        return -9 / aCep_nr_MaxMoyen;
                }
            }
            else
                throw new InputDataException("Usage inconnue");
        }


        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage)
        {
            if(aRT_Usage == RT_Usage.Logement)
            {
               return 0;
            }
            else if(aRT_Usage == RT_Usage.Logement_Non_Residentiel)
            {
                if(aSREF_Batiment_usage_zone <= 1300)
                {
                    // Falls to 13 - 13 = 0 at 1300, so it joins the zero band above. For example,
                    // 300 with a maximum of 70 gives 10/70 ≈ 0.143.
                    return (13.0 - 0.01 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
                }
                else
                {
                    return 0;
                }
            }
            else
                throw new InputDataException("Usage inconnue");
        }

        /// <summary>
        /// This method does not branch on usage, and the usage argument is not read.
        /// </summary>
        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            if(aE_Categorie_CE == E_Categorie_CE.CE1)
            {
                return 0;
            }
            else if(aE_Categorie_CE == E_Categorie_CE.CE2)
            {
                // Only CE2 zones H3 and H2D get 0.1; an unknown zone string gives 0 here without
                // an exception.
                if(aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                    return 0.1;
                else return 0;
            }
            else
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas renseignée au niveau du groupe");
        }

        /// <summary>
        /// Uses half the steps of GetM_BAlt (0, 0.2, 0.4). The category argument is not read.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)        
        {

            if (aE_Classe_Altitude == E_Classe_Altitude.Inferieure_a_400m)                
                return 0;                
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)                
                return 0.2;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)                
                return 0.4;                
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");            
        }


       
        /// <summary>
        /// Maps the group's heat and cooling network carbon contents to a bonus of 0.3, 0.2, 0.1 or
        /// 0, averaging the two bonuses when both networks are present.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double differenceReseauCh = 0;
            double differenceReseauFr = 0;
            double gesReseauMax = 0;

            // Wood energy returns 0.3 immediately, so the network flags and contents are never
            // read.
            if(aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                gesReseauMax = 0.3;
                return gesReseauMax;
            }
            else
            {
                // Conversion des valeurs kgCO2eq/kWhEP --> gCO2eq/kWhEP
                double convertedContenuCO2ReseauCh = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch*1000;
                // The same conversion is applied to the cooling network content, so both use the
                // same bands.
                double convertedContenuCO2ReseauFr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr*1000;
                // When both networks are present each one gets its own band and the result is
                // their mean.
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui
                && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
                {
                    // The bands overlap at their edges, and the first test that matches wins, so
                    // exact limits take the larger bonus: 50 gives 0.3, 100 gives 0.2 and 150
                    // gives 0.1. A NaN content matches no band and leaves the bonus at 0.
                    if (convertedContenuCO2ReseauCh <= 50) differenceReseauCh = 0.3;
                    else if (50 <= convertedContenuCO2ReseauCh && convertedContenuCO2ReseauCh <= 100) differenceReseauCh = 0.2;
                    else if (100 <= convertedContenuCO2ReseauCh && convertedContenuCO2ReseauCh <= 150) differenceReseauCh = 0.1;
                    else if (150 <= convertedContenuCO2ReseauCh) differenceReseauCh = 0;

                    if (convertedContenuCO2ReseauFr <= 50) differenceReseauFr = 0.3;
                    else if (50 <= convertedContenuCO2ReseauFr && convertedContenuCO2ReseauFr <= 100) differenceReseauFr = 0.2;
                    else if (100 <= convertedContenuCO2ReseauFr && convertedContenuCO2ReseauFr <= 150) differenceReseauFr = 0.1;
                    else if (150 <= convertedContenuCO2ReseauFr) differenceReseauFr = 0;

                    // For example, a heat content of 0.04 kg (40 g) gives 0.3 and a cooling
                    // content of 0.12 kg (120 g) gives 0.1, so the mean is 0.2.
                    gesReseauMax = (differenceReseauCh + differenceReseauFr) / 2;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui)
                {
                    // With only the heat network, its band is the result.
                    if (convertedContenuCO2ReseauCh <= 50) gesReseauMax = 0.3;
                    else if (50 <= convertedContenuCO2ReseauCh && convertedContenuCO2ReseauCh <= 100) gesReseauMax = 0.2;
                    else if (100 <= convertedContenuCO2ReseauCh && convertedContenuCO2ReseauCh <= 150) gesReseauMax = 0.1;
                    else if (150 <= convertedContenuCO2ReseauCh) gesReseauMax = 0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
                {
                    // With only the cooling network, its band is the result.
                    if (convertedContenuCO2ReseauFr <= 50) gesReseauMax = 0.3;
                    else if (50 <= convertedContenuCO2ReseauFr && convertedContenuCO2ReseauFr <= 100) gesReseauMax = 0.2;
                    else if (100 <= convertedContenuCO2ReseauFr && convertedContenuCO2ReseauFr <= 150) gesReseauMax = 0.1;
                    else if (150 <= convertedContenuCO2ReseauFr) gesReseauMax = 0;
                }
                else
                {
                    // Without any network there is no bonus.
                    gesReseauMax = 0.0;
                }

                return gesReseauMax;
     
            }

        }
    
        /// <summary>
        /// NaN is returned instead of a number. Every comparison with NaN is false, including ==,
        /// so a caller can detect this value only with double.IsNaN.
        /// </summary>
        public override double Q4PaSurf_Defaut()
        {
            return double.NaN;
        }

        /// <summary>
        /// Fixed to Rouvrable for every residential typology; it takes no input.
        /// </summary>
        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Rouvrable;
        }     

    }
}
