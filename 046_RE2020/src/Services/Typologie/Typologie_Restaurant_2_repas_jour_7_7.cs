/*
 * Supplies the fixed per-typology values that the Typologie_Tertiaire base exposes through
 * overrides: lighting coefficients per local, reference maxima, and modulation terms chosen from
 * altitude class, weather zone and category. The constructor fills the inherited m_C1 and m_EIref
 * tables, keyed by the name of each E_Locaux_Restaurant_2_Repas_jour_7_7 value, and getC1 and
 * getEiref read them back, so those two lookups work only for the three locals registered there.
 * The remaining methods touch no state and are constants or table lookups. Many ignore some or all
 * of their arguments, and the table lookups throw InputDataException for an altitude class or zone
 * they do not list.
 */
using System;

namespace RE2020.Services.Typologie
{
    internal class Typologie_Restaurant_2_repas_jour_7_7 : Typologie_Tertiaire
    {
        /// <summary>
        /// Each local is stored under its enum ToString() text, because getC1 and getEiref rebuild
        /// the key the same way from the data record. A local added to the enum without an entry
        /// here has nothing to be read. Each C1 array holds five values indexed by the lighting
        /// management mode cast to int, so an array must keep five entries in the order of that
        /// enum's numeric values.
        /// </summary>
        public Typologie_Restaurant_2_repas_jour_7_7()
        {
            E_Locaux_Restaurant_2_Repas_jour_7_7 documentNomChamp = E_Locaux_Restaurant_2_Repas_jour_7_7.Salle_De_Restaurant;
            this.m_C1[documentNomChamp.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            this.m_EIref[documentNomChamp.ToString()] = 200.0;

            documentNomChamp = E_Locaux_Restaurant_2_Repas_jour_7_7.Cuisine;
            this.m_C1[documentNomChamp.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            this.m_EIref[documentNomChamp.ToString()] = 200.0;

            documentNomChamp = E_Locaux_Restaurant_2_Repas_jour_7_7.Service;
            // Service is the only local whose coefficient varies with the mode: index 0 gives 1
            // and index 2 gives 0.05, while the two other locals give 1 for every mode.
            this.m_C1[documentNomChamp.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            this.m_EIref[documentNomChamp.ToString()] = 200.0;
            
        }

        /// <summary>
        /// aDelta_Trav is not read; the answer is false for this typology whatever is passed.
        /// </summary>
        public override bool getDelta_trav_surv( bool aDelta_Trav)
        {
            return false;
        }
        /// <summary>
        /// Fetches the five-value array for the record's local and picks the entry at
        /// (int)aRTLocal.Gest_Ecl. For a Service local with a mode value of 1 this returns 0.06. A
        /// mode value outside 0..4 throws IndexOutOfRangeException, and a local not registered in
        /// the constructor cannot be found.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])this.m_C1[aRTLocal.Locaux_Restaurant_2_Repas_jour_7_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Reads the reference value stored for the record's local; it is 200 for each of the three
        /// registered locals.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)this.m_EIref[aRTLocal.Locaux_Restaurant_2_Repas_jour_7_7.ToString()];
        }

        /// <summary>
        /// Constant for this typology; aRT_Usage is not read.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 206;
        }

        /// <summary>
        /// Branches on the altitude class first, then compares the zone string exactly and
        /// case-sensitively against eight codes. Each matching if returns at once, so only a zone
        /// outside that list reaches the final else and throws InputDataException; a null zone
        /// matches nothing and throws too. For example, "H2A" in Entre_0m_et_400m_inclus gives
        /// -0.05, while the same zone in Superieure_a_800m gives 0.25. aRT_Usage is not used.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.05; }
                if (aZoneMeteo == "H1B") { return 0.10; }
                if (aZoneMeteo == "H1C") { return 0.15; }
                if (aZoneMeteo == "H2A") { return -0.05; }
                if (aZoneMeteo == "H2B") { return 0; }
                if (aZoneMeteo == "H2C") { return 0; }
                if (aZoneMeteo == "H2D") { return 0.15; }
                if (aZoneMeteo == "H3") { return 0.10; }
                else { throw new InputDataException("Zone météo inconnue"); }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.20; }
                if (aZoneMeteo == "H1B") { return 0.25; }
                if (aZoneMeteo == "H1C") { return 0.25; }
                if (aZoneMeteo == "H2A") { return 0.10; }
                if (aZoneMeteo == "H2B") { return 0.15; }
                if (aZoneMeteo == "H2C") { return 0.05; }
                if (aZoneMeteo == "H2D") { return 0.20; }
                if (aZoneMeteo == "H3") { return 0.10; }
                else { throw new InputDataException("Zone météo inconnue"); }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") { return 0.35; }
                if (aZoneMeteo == "H1B") { return 0.40; }
                if (aZoneMeteo == "H1C") { return 0.35; }
                if (aZoneMeteo == "H2A") { return 0.25; }
                if (aZoneMeteo == "H2B") { return 0.30; }
                if (aZoneMeteo == "H2C") { return 0.15; }
                if (aZoneMeteo == "H2D") { return 0.25; }
                if (aZoneMeteo == "H3") { return 0.15; }
                else { throw new InputDataException("Zone météo inconnue"); }

            }
            else { throw new InputDataException("Classe d'altitude inconnue"); }
        }

        /// <summary>
        /// The combles, surface, noise and height modulations that follow all contribute zero for
        /// this typology, whatever arguments are passed.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0;
        }

        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, System.DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, System.DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            return 0;
        }


        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, System.DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Only Categorie_1 is tested. Any other category, including one that is unset or
        /// unrecognised, takes the else branch, so Superieure_a_800m with such a value gives 0.1
        /// instead of an error. By contrast, an altitude class outside the three listed throws
        /// InputDataException. For example, Entre_400m_et_800m_inclus with Categorie_2 gives 0.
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
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// Result by case: Categorie_1 with Is_climatise Non, or with Oui outside zones H3 and H2D,
        /// gives 1600. Categorie_1 with Oui in H3 or H2D gives 3500, Categorie_2 gives 3500, and
        /// Categorie_3 gives positive infinity. aSmoy_logement, aRT_Usage and Is_Surelevation_Clim
        /// are not read.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non) || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D"))
            {
                return 1600;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
            {
                if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                {
                    return 3500;
                }
            }
            // A Categorie_1 value whose Is_climatise is neither Oui nor Non passes both earlier
            // tests without returning. It then fails these checks as well and ends in the
            // exception below, just as an unrecognised category does.
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                return 3500;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
            {
                return double.PositiveInfinity;
            }
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }

        /// <summary>
        /// Both maxima for this typology, here and in GetCep_nr_MaxMoyen, are constants; aRT_Usage
        /// is not read.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 446;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 219;
        }

        /// <summary>
        /// Categorie_2 and Categorie_3 share 9.2. Unlike the altitude methods, this method throws
        /// for any value other than the three categories.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                return 6.6;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
            {
                return 9.2;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
            {
                return 9.2;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// Follows the same class-then-zone matching as GetM_BGeo but with its own table. aRT_Usage
        /// and date_depot_PC are ignored, so the result depends only on altitude class and zone;
        /// for example, "H1B" in Superieure_a_800m gives 0.20. An unlisted zone or class throws
        /// InputDataException.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, System.DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.05; }
                if (aZoneMeteo == "H1B") { return 0.10; }
                if (aZoneMeteo == "H1C") { return 0.05; }
                if (aZoneMeteo == "H2A") { return -0.05; }
                if (aZoneMeteo == "H2B") { return 0; }
                if (aZoneMeteo == "H2C") { return 0; }
                if (aZoneMeteo == "H2D") { return 0.15; }
                if (aZoneMeteo == "H3") { return 0.10; }
                else { throw new InputDataException("Zone météo inconnue"); }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.10; }
                if (aZoneMeteo == "H1B") { return 0.10; }
                if (aZoneMeteo == "H1C") { return 0.10; }
                if (aZoneMeteo == "H2A") { return 0.05; }
                if (aZoneMeteo == "H2B") { return 0.05; }
                if (aZoneMeteo == "H2C") { return 0.05; }
                if (aZoneMeteo == "H2D") { return 0.10; }
                if (aZoneMeteo == "H3") { return 0.05; }
                else { throw new InputDataException("Zone météo inconnue"); }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") { return 0.15; }
                if (aZoneMeteo == "H1B") { return 0.20; }
                if (aZoneMeteo == "H1C") { return 0.15; }
                if (aZoneMeteo == "H2A") { return 0.10; }
                if (aZoneMeteo == "H2B") { return 0.15; }
                if (aZoneMeteo == "H2C") { return 0.05; }
                if (aZoneMeteo == "H2D") { return 0.10; }
                if (aZoneMeteo == "H3") { return 0.05; }
                else { throw new InputDataException("Zone météo inconnue"); }

            }
            else { throw new InputDataException("Classe d'altitude inconnue"); }
        }

        /// <summary>
        /// Uses the same branching as GetM_BAlt with smaller values: Categorie_1 gets 0.1 in
        /// Entre_400m_et_800m_inclus and 0.2 in Superieure_a_800m, and every other category gets 0
        /// and 0.1.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                {
                    return 0.1;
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
                    return 0.2;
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
        /// The combles, surface, category, height and GES modulations from here to GetM_CSurf all
        /// return zero for this typology and read none of their arguments.
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, System.DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            return 0;
        }

        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, System.DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 0;
        }

        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            return 0;
        }

        /// <summary>
        /// Fixed multiplier of 1.2 that needs no input.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.2;
        }
    }

}
