/*
 * Supplies the fixed values and modulation coefficients for a three- to five-star hotel in day
 * occupancy, as a Typologie_Tertiaire subclass called through the base type. The constructor
 * registers six locals in the inherited m_C1 and m_EIref tables, keyed by their
 * E_Locaux_Hotel_3_ou_4etoiles_Jour names. getC1 and getEiref then read those tables using the
 * local and management class held by an RT_Data_Eclairage. The remaining overrides keep no state
 * and return caps, zone and altitude tables, or category-dependent values. Unlike the night
 * typology, GetM_CGes returns zero for any group data.
 */
using System;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Classe concrète Typologie_Hotel_3s_4s_5s_Jour
    /// </summary>
    internal class Typologie_Hotel_3s_4s_5s_Jour : Typologie_Tertiaire
    {
        /// <summary>
        /// Constructeur (Implémente les coefficients et l'Eiref de référence)
        /// </summary>
        public Typologie_Hotel_3s_4s_5s_Jour()
        {
            /// Les coefficients étant toujours identiques, les voici dans l'ordre TB->B->A->Bof->Nul
            /// Coefficients C1
            /// Nota 1 : C1=1 TB dans le cas du calcul de Baie Min
            /// Nota 2 : C1=1 B dans le cas du calcul du rendement global de l'installation d'Eclairage
            double[] C1_Bureau_Standard = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            /// Eiref des locaux réglementaires Hotel 3 ou 4 étoiles Jour
            double Eiref_Bureau_Standard = 500;

            double[] C1_Accueil_Circulation = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            double Eiref_Accueil_Circulation = 100;

            double[] C1_SanitCollectifs = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            double Eiref_SanitCollectifs = 200;

            // Salle_A_Manger here, and Bar below, have C1 equal to 1 in all five classes, so the
            // chosen lighting-management class never changes their C1.
            double[] C1_SalleAManger = new double[] { 1, 1, 1, 1, 1 };
            double Eiref_SalleAManger = 200;

            double[] C1_SalleSeminaireReunion = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            double Eiref_SalleSeminaireReunion = 500;

            double[] C1_Bar = new double[] { 1, 1, 1, 1, 1 };
            double Eiref_Bar = 200;

            // Keys are the ToString names of E_Locaux_Hotel_3_ou_4etoiles_Jour values. The data
            // object must therefore carry a value of that same enum for getC1 and getEiref to find
            // an entry. Reassigning a key replaces its entry.
            m_C1[E_Locaux_Hotel_3_ou_4etoiles_Jour.Bureau_Standard.ToString()] = C1_Bureau_Standard;
            m_EIref[E_Locaux_Hotel_3_ou_4etoiles_Jour.Bureau_Standard.ToString()] = Eiref_Bureau_Standard;
            m_C1[E_Locaux_Hotel_3_ou_4etoiles_Jour.Accueil_Circulation.ToString()] = C1_Accueil_Circulation;
            m_EIref[E_Locaux_Hotel_3_ou_4etoiles_Jour.Accueil_Circulation.ToString()] = Eiref_Accueil_Circulation;
            m_C1[E_Locaux_Hotel_3_ou_4etoiles_Jour.Sanitaires_Collectifs.ToString()] = C1_SanitCollectifs;
            m_EIref[E_Locaux_Hotel_3_ou_4etoiles_Jour.Sanitaires_Collectifs.ToString()] = Eiref_SanitCollectifs;
            m_C1[E_Locaux_Hotel_3_ou_4etoiles_Jour.Salle_A_Manger.ToString()] = C1_SalleAManger;
            m_EIref[E_Locaux_Hotel_3_ou_4etoiles_Jour.Salle_A_Manger.ToString()] = Eiref_SalleAManger;
            m_C1[E_Locaux_Hotel_3_ou_4etoiles_Jour.Salle_Seminaire_Reunion.ToString()] = C1_SalleSeminaireReunion;
            m_EIref[E_Locaux_Hotel_3_ou_4etoiles_Jour.Salle_Seminaire_Reunion.ToString()] = Eiref_SalleSeminaireReunion;
            m_C1[E_Locaux_Hotel_3_ou_4etoiles_Jour.Bar.ToString()] = C1_Bar;
            m_EIref[E_Locaux_Hotel_3_ou_4etoiles_Jour.Bar.ToString()] = Eiref_Bar;
        }

        /// <summary>
        /// Retourne Faux (voir doc à jour 09/2016)
        /// </summary>
        /// <param name="aDelta_Trav"></param>
        /// <returns></returns>
        public override bool getDelta_trav_surv(bool aDelta_Trav) { return false; }

        /// <summary>
        /// Indexes the local's five-value C1 array with the integer value of Gest_Ecl. For example,
        /// Salle_Seminaire_Reunion with Gest_Ecl equal to 3 gives 0.7. An index outside 0 to 4
        /// throws IndexOutOfRangeException.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Hotel_3_ou_4etoiles_Jour.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Eiref en fonction du type de local
        /// </summary>
        /// <param name="aRTLocal"></param>
        /// <returns></returns>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Unboxes the stored double for the local's name; for example, Bureau_Standard gives
            // 500.
            return (double)m_EIref[aRTLocal.Locaux_Hotel_3_ou_4etoiles_Jour.ToString()];
        }
        /// <summary>
        /// Fixed count, independent of any input.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        /// <summary>
        /// Bbio_maxmoyen pour tous les niveaux d'exigences
        /// </summary>
        /// <param name="aRT_Usage"></param>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // aRT_Usage is not read, so the cap is 163 for every usage.
            return 163;
        }

        /// <summary>
        /// Attention aZoneMétéo doit etre au format H1A, H1B etc...
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // The altitude class picks the table, then the zone string must match one of the eight
            // codes exactly. Any other zone, including null, throws InputDataException, as does an
            // unknown altitude class. Only H2A (-0.1) and H2C (-0.05) below 400 m are negative.
            // H2D and H3 keep the same value in the two lower classes.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.05;
                    case "H1B": return 0.15;
                    case "H1C": return 0.2;
                    case "H2A": return -0.1;
                    case "H2B": return 0;
                    case "H2C": return -0.05;
                    case "H2D": return 0.25;
                    case "H3": return 0.1;

                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.25;
                    case "H1B": return 0.3;
                    case "H1C": return 0.3;
                    case "H2A": return 0.1;
                    case "H2B": return 0.15;
                    case "H2C": return 0.05;
                    case "H2D": return 0.25;
                    case "H3": return 0.1;

                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.45;
                    case "H1B": return 0.5;
                    case "H1C": return 0.45;
                    case "H2A": return 0.3;
                    case "H2B": return 0.35;
                    case "H2C": return 0.2;
                    case "H2D": return 0.3;
                    case "H3": return 0.15;

                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else throw new InputDataException("Classe d'altitude inconnue");
        }

        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0;
        }

        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            // Only Categorie_3 adds 0.3; other categories give zero, and the zone and noise
            // exposure are not read.
            if (Categorie_CE == E_Categorie_CE.Categorie_3)
            { return (double)0.3; }

            else return 0;
        }

        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Rises by 0.1 per altitude class, from 0 to 0.2, matching GetM_CAlt. The category is not
        /// read, and an unknown class throws.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) { return 0; }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus) { return 0.1; }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) { return 0.2; }
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }      

        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement,
            E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise,
            RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {

            // Category 1 without cooling, or cooled outside H3 and H2D, gets 1300. Cooled category
            // 1 in H3 or H2D gets 3300, category 2 gets 3400 and category 3 gets positive
            // infinity. Any other category, or category 1 with an Is_climatise other than Oui or
            // Non, reaches the throw below.
            if (
                    (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non)
                    || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D")
               )
                return 1300;
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
            {
                if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                    return 3300;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
                return 3400;
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
                return double.PositiveInfinity;

            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }      

        /// <summary>
        /// Fixed caps whatever the usage: 281 here and 234 for Cep,nr below.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 281;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 234;
        }

        /// <summary>
        /// Category 1 gets 3.0 and categories 2 and 3 share 4.1. Any other value throws
        /// InputDataException.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 3.0; }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2) { return 4.1; }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3) { return 4.1; }
            else throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Uses the same lookup order and failure rules as GetM_BGeo, with values between 0 and
        /// 0.25, none negative. The permit date and usage are not read.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.05;
                    case "H1B": return 0.1;
                    case "H1C": return 0.1;
                    case "H2A": return 0;
                    case "H2B": return 0;
                    case "H2C": return 0;
                    case "H2D": return 0.1;
                    case "H3": return 0.1;

                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.1;
                    case "H1B": return 0.15;
                    case "H1C": return 0.15;
                    case "H2A": return 0.05;
                    case "H2B": return 0.05;
                    case "H2C": return 0.05;
                    case "H2D": return 0.1;
                    case "H3": return 0.05;

                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.2;
                    case "H1B": return 0.25;
                    case "H1C": return 0.2;
                    case "H2A": return 0.15;
                    case "H2B": return 0.15;
                    case "H2C": return 0.1;
                    case "H2D": return 0.15;
                    case "H3": return 0.05;

                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else throw new InputDataException("Classe d'altitude inconnue");
        }

        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) { return 0; }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus) { return 0.1; }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) { return 0.2; }
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// The attic, average-surface, total-surface, category and height modulations of Cep,nr all
        /// return zero whatever their inputs.
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            return 0;
        }

        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Returns zero whatever the wood-energy flag and network CO2 contents, so no
        /// greenhouse-gas modulation applies here.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 0;
        }

        /// <summary>
        /// Returns zero whatever the MCtype, zone area, number of dwellings and category.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            return 0;
        }

        /// <summary>
        /// Fixed multiplier, returned whatever the project data.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        { return 1.10; }
    }
}
