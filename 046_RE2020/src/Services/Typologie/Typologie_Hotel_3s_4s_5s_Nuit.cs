/*
 * Overrides the base tertiary typology's lookups with fixed values for one building typology, so
 * callers query it like any other Typologie_Tertiaire subclass. The constructor fills the
 * inherited m_C1 and m_EIref tables under the name of each local type, and getC1 and getEiref read
 * them back, so those two work only after construction and only for the four local types
 * registered there. The other overrides return constants or small decision tables keyed on weather
 * zone, altitude class, constraint category or surface, and several throw InputDataException for
 * values outside their tables. GetM_CGes reads the group's wood-energy and network fields and
 * turns them into one banded result.
 */
using System;

namespace RE2020.Services.Typologie
{
    internal class Typologie_Hotel_3s_4s_5s_Nuit : Typologie_Tertiaire
    {
        public Typologie_Hotel_3s_4s_5s_Nuit()
        {
            // Each local type is stored under its enum name as a string, the same key getC1 and
            // getEiref build from the local's enum field, so renaming either side breaks the
            // lookup. Each C1 array has five entries, indexed by the lighting management value
            // cast to int, and index 0 is 1.0 for every type here.
            var sTypeLocaux = E_Locaux_Hotel_3etoile_Nuit.Circulation;
            m_C1[sTypeLocaux.ToString()] = new[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[sTypeLocaux.ToString()] = 100.0;
            sTypeLocaux = E_Locaux_Hotel_3etoile_Nuit.Chambre;
            m_C1[sTypeLocaux.ToString()] = new[] { 1.0, 0.6, 0.55, 0.5, 0.4 };
            m_EIref[sTypeLocaux.ToString()] = 70.0;
            sTypeLocaux = E_Locaux_Hotel_3etoile_Nuit.Sanitaires_Collectifs;
            m_C1[sTypeLocaux.ToString()] = new[] { 1.0, 1.0, 0.95, 0.9, 0.8 };
            m_EIref[sTypeLocaux.ToString()] = 150.0;
            sTypeLocaux = E_Locaux_Hotel_3etoile_Nuit.Service;
            m_C1[sTypeLocaux.ToString()] = new[] { 1.0, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[sTypeLocaux.ToString()] = 200.0;
        }

        /// <summary>
        /// Ignores aDelta_Trav and returns false on every call.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Picks the row for the local's hotel local type, then the column given by Gest_Ecl cast
        /// to int. A cast value outside 0 to 4 raises IndexOutOfRangeException, and a local type
        /// not registered in the constructor has no row. Example: Chambre with Gest_Ecl cast to 2
        /// yields 0.55.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            double aGestEcl = ((double[])m_C1[aRTLocal.Locaux_Hotel_3etoile_Nuit.ToString()])[((int)aRTLocal.Gest_Ecl)];
            return aGestEcl;
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Interpolating the enum produces the same text as ToString, so this key matches the
            // ones written in the constructor. Example: Circulation returns 100.0.
            var aTypeLocal = $"{aRTLocal.Locaux_Hotel_3etoile_Nuit}";
            double aEiref = ((double) m_EIref[aTypeLocal]);
            return aEiref;
        }
        /// <summary>
        /// Fixed count that does not depend on any building data.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 4;
        }

        public override double Get_Rat_Douche_Bain()
        {
            return 0.90;
        }


        /// <summary>
        /// The same value is returned for every usage passed in.
        /// </summary>
        public override Double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 76.0;
        }
        /// <summary>
        /// Selects a table by altitude class first, then a value by weather zone, and zones that
        /// share a value are grouped as fall-through cases. Any zone string other than the eight
        /// listed throws InputDataException, including null or the same code in another letter
        /// case. Any altitude class outside the three handled also throws. Example: H2C below 400 m
        /// gives -0.1, while H2C above 800 m gives 0.4.
        /// </summary>
        public override Double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A":
                        return 0.15;
                    case "H1B":
                    case "H1C":
                        return 0.20;
                    case "H2A":
                    case "H2B":
                        return 0;
                    case "H2C":
                        return -0.1;
                    case "H2D":
                        return 0;
                    case "H3":
                        return -0.15;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A":
                    case "H1B":
                        return 0.45;
                    case "H1C":
                        return 0.4;
                    case "H2A":
                        return 0.25;
                    case "H2B":
                        return 0.3;
                    case "H2C":
                    case "H2D":
                        return 0.15;
                    case "H3":
                        return -0.05;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                switch (aZoneMeteo)
                {
                    case "H1A":
                    case "H1B":
                        return 0.75;
                    case "H1C":
                        return 0.65;
                    case "H2A":
                    case "H2B":
                        return 0.6;
                    case "H2C":
                    case "H2D":
                        return 0.4;
                    case "H3":
                        return 0.15;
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
        public override Double GetM_BSurf_tot(Double aBbio_MaxMoyen, Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0.0;
        }
        /// <summary>
        /// Only the constraint category decides the result. Categorie_3 gives 0.05, and every other
        /// category, including unrecognised ones, gives 0. Zone and noise exposure do not change
        /// it.
        /// </summary>
        public override Double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {

            if (Categorie_CE == E_Categorie_CE.Categorie_3)
            {
                return 0.05;

            }
            return 0.0;
        }

        public override Double GetM_BHsp(Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, Double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0.0;
        }
        /// <summary>
        /// Maps the three altitude classes to 0, 0.1 and 0.2 without looking at the category, and
        /// any other class throws.
        /// </summary>
        public override Double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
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


        /// <summary>
        /// The caller receives the same enum value for this typology every time.
        /// </summary>
        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }

        /// <summary>
        /// The tests run in order. Categorie_1 gives 300 when not climatised in any zone, or when
        /// climatised outside H3 and H2D. Climatised Categorie_1 in H3 or H2D gives 700.
        /// Categorie_2 gives 1000 whatever the other inputs. Categorie_3 gives positive infinity,
        /// so every finite value compares below it. A Categorie_1 call whose Is_climatise is
        /// neither Oui nor Non, or any other category, reaches the throw. aSmoy_logement, aRT_Usage
        /// and Is_Surelevation_Clim do not affect the result.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, Double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {

            // HO
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non)
                || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D")
                )
            {
                return 300;
            }
            // HCLIM
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && (aZoneMeteo == "H3" || aZoneMeteo == "H2D"))
            {
                return 700;
            }
            // HPOL1
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                return 1000;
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
            return 138.0;
        }
        public override Double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 118.0;
        }
        /// <summary>
        /// Categorie_1 gets 2.2 while Categorie_2 and Categorie_3 share 2.5. Any other category
        /// throws with a message asking for the category to be set.
        /// </summary>
        public override Double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                return 2.2;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
            {
                return 2.5;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
            {
                return 2.5;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// Uses the same two-level lookup as GetM_BGeo, with its own values and one case per zone.
        /// date_depot_PC and aRT_Usage are not read. Example: H1B between 400 and 800 m gives 0.25.
        /// </summary>
        public override Double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A":
                        return 0.10;
                    case "H1B":
                        return 0.10;
                    case "H1C":
                        return 0.10;
                    case "H2A":
                        return 0;
                    case "H2B":
                        return 0;
                    case "H2C":
                        return 0;
                    case "H2D":
                        return 0.05;
                    case "H3":
                        return 0;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A":
                        return 0.20;
                    case "H1B":
                        return 0.25;
                    case "H1C":
                        return 0.20;
                    case "H2A":
                        return 0.10;
                    case "H2B":
                        return 0.15;
                    case "H2C":
                        return 0.10;
                    case "H2D":
                        return 0.15;
                    case "H3":
                        return 0.05;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                switch (aZoneMeteo)
                {
                    case "H1A":
                        return 0.35;
                    case "H1B":
                        return 0.35;
                    case "H1C":
                        return 0.35;
                    case "H2A":
                        return 0.25;
                    case "H2B":
                        return 0.25;
                    case "H2C":
                        return 0.20;
                    case "H2D":
                        return 0.25;
                    case "H3":
                        return 0.10;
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
        /// Returns the same three values as GetM_BAlt, and the category argument is not read.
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
        /// Up to 1000 the value falls linearly and reaches zero exactly at 1000, since 0.081 * 1000
        /// equals 81, so it joins the 0 returned for larger surfaces without a jump. Example: a
        /// surface of 500 with aCep_nr_MaxMoyen 118 gives (81 - 40.5) / 118 ≈ 0.343. A zero divisor
        /// yields infinity or NaN under double arithmetic rather than an exception. The network
        /// type and classification arguments are not read.
        /// </summary>
        public override Double GetM_CSurf_tot(Double aCep_nr_MaxMoyen, Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            double CmaxMoyen = 81;
            if (aSREF_Batiment_usage_zone <= 1000.0)
            {
                return (CmaxMoyen - 0.081 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
            }
            else
                return 0.0;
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
        /// Setting wood energy to Oui returns 0.3 before any network data is read. Otherwise each
        /// network's content is multiplied by 1000 and banded: at most 50 gives 0.3, up to 100
        /// gives 0.2, up to 150 gives 0.1, and above 150 gives 0. Because the tests run in order, a
        /// boundary value such as exactly 100 takes the higher band, 0.2. With both networks
        /// connected the two bands are averaged, with one only its band counts, and with neither
        /// the result is 0.
        /// </summary>
        public override Double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double aResu_Ch = 0;
            double aResu_Fr = 0;
            double aResultat = 0;

            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                aResultat = 0.3;
            }
            else
            {
                // Both contents are scaled here even when only one network, or neither, is
                // connected.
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

                    // Example: a heat content of 0.04 scales to 40 and bands to 0.3, and a cold
                    // content of 0.12 scales to 120 and bands to 0.1, so the average is 0.2.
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
            }
            return aResultat;
        }

        public override Double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            return 0;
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
