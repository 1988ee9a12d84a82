/*
 * Supplies the fixed values for this restaurant typology through the Typologie_Tertiaire
 * overrides: lighting coefficients and reference values per local, reference maxima, and
 * modulation terms selected by altitude class, weather zone and category. The constructor fills
 * the inherited m_C1 and m_EIref tables under the name of each E_Locaux_Restaurant_1_Repas_5_7
 * value, and getC1 and getEiref rebuild that name from the data record to read them back. The
 * other methods keep no state. They return constants or look values up, and many ignore some of
 * their parameters. An altitude class or zone missing from a table raises InputDataException.
 */
using System;

namespace RE2020.Services.Typologie
{
    internal class Typologie_Restaurant_Scolaire_1_Repas_jour_5_7 : Typologie_Tertiaire
    {
        /// <summary>
        /// Keys come from the enum's ToString() text, matching how getC1 and getEiref build them,
        /// so a local without an entry here cannot be looked up later. Each C1 array has five slots
        /// indexed by (int)Gest_Ecl and must stay aligned with that enum's numeric values.
        /// </summary>
        public Typologie_Restaurant_Scolaire_1_Repas_jour_5_7()
        {
            E_Locaux_Restaurant_1_Repas_5_7 documentNomChamp = E_Locaux_Restaurant_1_Repas_5_7.Salle_De_Restaurant;
            this.m_C1[documentNomChamp.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            this.m_EIref[documentNomChamp.ToString()] = 200.0;

            documentNomChamp = E_Locaux_Restaurant_1_Repas_5_7.Cuisine;
            this.m_C1[documentNomChamp.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            this.m_EIref[documentNomChamp.ToString()] = 200.0;

            documentNomChamp = E_Locaux_Restaurant_1_Repas_5_7.Service;
            // Only Service varies with the mode, falling from 1 at index 0 to 0.02 at index 4; the
            // other two locals use 1 throughout.
            this.m_C1[documentNomChamp.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            this.m_EIref[documentNomChamp.ToString()] = 200.0;
        }

        /// <summary>
        /// The argument is ignored and false is returned for this typology in every case.
        /// </summary>
        public override bool getDelta_trav_surv( bool aDelta_Trav)
        {
            return false;
        }
        /// <summary>
        /// Selects the local's five-value array, then the slot at the mode's integer value; Service
        /// with mode value 3 yields 0.04. A mode value outside 0..4 throws
        /// IndexOutOfRangeException, and an unregistered local has no array to read.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])this.m_C1[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Each of the three registered locals yields 200.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)this.m_EIref[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()];
        }

        /// <summary>
        /// Fixed value for this typology; aRT_Usage plays no part.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 76;
        }

        /// <summary>
        /// Picks the altitude class, then tests the zone against eight exact, case-sensitive
        /// strings, each returning immediately. A zone not in the list, or null, falls through to
        /// InputDataException, as does an unlisted altitude class. For example, "H1A" gives 0.15 in
        /// Entre_0m_et_400m_inclus and 0.65 in Superieure_a_800m.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if(aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.15; }
                if (aZoneMeteo == "H1B") { return 0.20; }
                if (aZoneMeteo == "H1C") { return 0.15; }
                if (aZoneMeteo == "H2A") { return -0.05; }
                if (aZoneMeteo == "H2B") { return 0; }
                if (aZoneMeteo == "H2C") { return -0.05; }
                if (aZoneMeteo == "H2D") { return 0.10; }
                if (aZoneMeteo == "H3") { return 0.10; }
                else { throw new InputDataException("Zone météo inconnue"); }
            }
            else if(aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.35; }
                if (aZoneMeteo == "H1B") { return 0.40; }
                if (aZoneMeteo == "H1C") { return 0.35; }
                if (aZoneMeteo == "H2A") { return 0.20; }
                if (aZoneMeteo == "H2B") { return 0.25; }
                if (aZoneMeteo == "H2C") { return 0.10; }
                if (aZoneMeteo == "H2D") { return 0.20; }
                if (aZoneMeteo == "H3") { return 0.10; }
                else { throw new InputDataException("Zone météo inconnue"); }
            }
            else if(aE_Classe_Altitude== E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") { return 0.65; }
                if (aZoneMeteo == "H1B") { return 0.65; }
                if (aZoneMeteo == "H1C") { return 0.60; }
                if (aZoneMeteo == "H2A") { return 0.50; }
                if (aZoneMeteo == "H2B") { return 0.55; }
                if (aZoneMeteo == "H2C") { return 0.35; }
                if (aZoneMeteo == "H2D") { return 0.35; }
                if (aZoneMeteo == "H3") { return 0.25; }
                else { throw new InputDataException("Zone météo inconnue"); }

            }
            else { throw new InputDataException("Classe d'altitude inconnue"); }
        }

        /// <summary>
        /// Each modulation from here through GetM_BHsp is zero for this typology and reads none of
        /// its inputs.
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
        /// Entre_400m_et_800m_inclus gives 0.2 whatever the category. Only in Superieure_a_800m
        /// does the category matter: Categorie_1 gives 0.5, and any other value, unset or
        /// unrecognised ones included, gives 0.4 without error.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
               return 0.2;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                {
                    return 0.5;
                }
                else
                {
                    return 0.4;
                }
            }
            else 
            { 
                throw new InputDataException("L'altitude rentrée n'est pas reconnue."); 
            }
        }

        /// <summary>
        /// Categorie_1 with Is_climatise Non, or Oui in a zone other than H3 or H2D, yields 40.
        /// Categorie_1 with Oui in H3 or H2D yields 170, Categorie_2 also yields 170, and
        /// Categorie_3 yields positive infinity. aSmoy_logement, aRT_Usage and Is_Surelevation_Clim
        /// are not consulted.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non) || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D"))
            {
                return 40;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
            {
                if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                {
                    return 170;
                }
            }
            // Categorie_1 with an Is_climatise value other than Oui or Non skips both tests above.
            // It then fails these checks too and reaches the exception, as an unknown category
            // does.
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                return 170;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
            {
                return double.PositiveInfinity;
            }
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }

        /// <summary>
        /// Constant here and in GetCep_nr_MaxMoyen; the usage argument is not read.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 251;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 119;
        }

        /// <summary>
        /// Categorie_2 and Categorie_3 both map to 2.2. Any other value throws here, unlike the
        /// altitude modulations, which accept it.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                return 1.7;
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
        /// Uses the same altitude-then-zone lookup as GetM_BGeo with its own values, several of
        /// them negative: "H3" gives -0.15 in Entre_0m_et_400m_inclus but 0.10 in
        /// Superieure_a_800m. aRT_Usage and date_depot_PC are ignored, and unlisted zones or
        /// classes throw InputDataException.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, System.DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.10; }
                if (aZoneMeteo == "H1B") { return 0.10; }
                if (aZoneMeteo == "H1C") { return 0.05; }
                if (aZoneMeteo == "H2A") { return 0; }
                if (aZoneMeteo == "H2B") { return 0; }
                if (aZoneMeteo == "H2C") { return -0.05; }
                if (aZoneMeteo == "H2D") { return -0.05; }
                if (aZoneMeteo == "H3") { return -0.15; }
                else { throw new InputDataException("Zone météo inconnue"); }
            }
            else if(aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") { return 0.25; }
                if (aZoneMeteo == "H1B") { return 0.25; }
                if (aZoneMeteo == "H1C") { return 0.20; }
                if (aZoneMeteo == "H2A") { return 0.2; }
                if (aZoneMeteo == "H2B") { return 0.2; }
                if (aZoneMeteo == "H2C") { return 0.1; }
                if (aZoneMeteo == "H2D") { return 0.05; }
                if (aZoneMeteo == "H3") { return -0.05; }
                else { throw new InputDataException("Zone météo inconnue"); }

            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") { return 0.45; }
                if (aZoneMeteo == "H1B") { return 0.45; }
                if (aZoneMeteo == "H1C") { return 0.40; }
                if (aZoneMeteo == "H2A") { return 0.35; }
                if (aZoneMeteo == "H2B") { return 0.40; }
                if (aZoneMeteo == "H2C") { return 0.25; }
                if (aZoneMeteo == "H2D") { return 0.20; }
                if (aZoneMeteo == "H3") { return 0.10; }
                else { throw new InputDataException("Zone météo inconnue"); }
            }
            else { throw new InputDataException("Classe d'altitude inconnue"); }
        }

        /// <summary>
        /// Unlike GetM_BAlt, Entre_400m_et_800m_inclus depends on the category here: Categorie_1
        /// gets 0.1 and any other value 0. In Superieure_a_800m the values are 0.2 and 0.1.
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
        /// From here through GetM_CSurf, every modulation is zero for this typology and none reads
        /// its arguments.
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
        /// Fixed multiplier of 1.2, taking no input.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.2;
        }
    }

}
