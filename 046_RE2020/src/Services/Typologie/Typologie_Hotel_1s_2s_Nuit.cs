/*
 * Supplies the fixed values and modulation coefficients for a one- or two-star hotel in night
 * occupancy, as a Typologie_Tertiaire subclass whose overrides are called through the base type.
 * The constructor fills the inherited m_C1 and m_EIref tables, keyed by the local's enum name.
 * getC1 and getEiref then read those tables using the local and lighting-management class carried
 * by an RT_Data_Eclairage. The other overrides keep no state: fixed caps, tables indexed by
 * altitude class and climate zone, values chosen by external-constraint category, and a
 * greenhouse-gas modulation derived from heating and cooling network data.
 */
using System;

namespace RE2020.Services.Typologie
{
    internal class Typologie_Hotel_1s_2s_Nuit : Typologie_Tertiaire
    {
        /// <summary>
        /// Constructeur de la typologie Hôtel 1* 2* Nuit
        /// </summary>
        public Typologie_Hotel_1s_2s_Nuit()
        {
            #region Valeurs des C1 et Eiref des locaux
            /// <summary>
            /// Les coefficients étant toujours identiques, les voici dans l'ordre TB->B->A->Bof->Nul
            /// Coefficients C1
            /// Nota 1 : C1=1 TB dans le cas du calcul de Baie Min
            /// Nota 2 : C1=1 B dans le cas du calcul du rendement global de l'installation d'Eclairage
            /// </summary>
            double[] C1_Circulation = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            /// Eiref des locaux réglementaires Hotel 1 ou 2 étoiles Nuit
            double Eiref_Circulation = 100;

            // Each C1 array must hold exactly five values, one per lighting-management class in
            // the order given above, because getC1 indexes it directly with the integer value of
            // Gest_Ecl. A shorter array would make the higher classes throw
            // IndexOutOfRangeException.
            double[] C1_Chambre = new double[] { 1, 0.6, 0.55, 0.5, 0.4 };
            double Eiref_Chambre = 70;

            double[] C1_SanitCollectifs = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            double Eiref_SanitCollectifs = 200;

            double[] C1_Service = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            double Eiref_Service = 200;

            // Keys are enum names produced by ToString, so getC1 and getEiref find an entry only
            // when they call ToString on a value of the same enum. Only these four locals are
            // registered. Assigning through the indexer replaces an entry already stored under the
            // same key rather than adding a second one.
            m_C1[E_Locaux_Hotel_1etoile_Nuit.Circulation.ToString()] = C1_Circulation;
            m_EIref[E_Locaux_Hotel_1etoile_Nuit.Circulation.ToString()] = Eiref_Circulation;
            m_C1[E_Locaux_Hotel_1etoile_Nuit.Chambre.ToString()] = C1_Chambre;
            m_EIref[E_Locaux_Hotel_1etoile_Nuit.Chambre.ToString()] = Eiref_Chambre;
            m_C1[E_Locaux_Hotel_1etoile_Nuit.Sanitaires_Collectifs.ToString()] = C1_SanitCollectifs;
            m_EIref[E_Locaux_Hotel_1etoile_Nuit.Sanitaires_Collectifs.ToString()] = Eiref_SanitCollectifs;
            m_C1[E_Locaux_Hotel_1etoile_Nuit.Service.ToString()] = C1_Service;
            m_EIref[E_Locaux_Hotel_1etoile_Nuit.Service.ToString()] = Eiref_Service;
            #endregion
        }

        /// <summary>
        /// Retourne Faux (voir doc à jour 09/2016)
        /// </summary>
        /// <param name="aDelta_Trav"></param>
        /// <returns></returns>
        public override bool getDelta_trav_surv(bool aDelta_Trav) { return false; }

        /// <summary>
        /// Looks up the C1 array of the local named by Locaux_Hotel_1etoile_Nuit and takes the
        /// entry at the integer value of Gest_Ecl. For example, a Chambre with Gest_Ecl equal to 2
        /// yields 0.55, while index 0 yields 1 for every local. The stored object is cast back to
        /// double[], so each key must hold an array.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Hotel_1etoile_Nuit.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Eiref en fonction du type de local
        /// </summary>
        /// <param name="aRTLocal"></param>
        /// <returns></returns>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Unboxes the Eiref stored for the local's name; the constructor stored doubles, so
            // the cast matches. For example, Sanitaires_Collectifs gives 200.
            return (double)m_EIref[aRTLocal.Locaux_Hotel_1etoile_Nuit.ToString()];
        }
        public override double Get_Nb_Bouchon()
        {
            return 4;
        }

        /// <summary>
        /// Ratio douche/bain
        /// </summary>
        public override double Get_Rat_Douche_Bain()
        {
            return 0.9;
        }

        /// <summary>
        /// Bbio_maxmoyen pour tous les niveaux d'exigences
        /// </summary>
        /// <param name="aRT_Usage"></param>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // aRT_Usage is not read, so the cap is 76 for every usage.
            return 76;
        }

        /// <summary>
        /// Attention aZoneMétéo doit etre au format H1A, H1B etc...
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // The altitude class is tested first and picks one of three zone tables. Within a
            // table the zone string must match one of the eight codes exactly, including case, so
            // "h1a" or a null zone reaches the default and throws InputDataException. An altitude
            // class outside the three handled also throws. aRT_Usage is not read.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.15;   
                    case "H1B": return 0.2;    
                    case "H1C": return 0.2;    
                    case "H2A": return 0;      
                    case "H2B": return 0;      
                    // Values can be negative, so this term can lower the result: H2C below 400 m
                    // gives -0.1 and H3 gives -0.15.
                    case "H2C": return -0.1;    
                    case "H2D": return 0;      
                    case "H3" : return -0.15;

                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                switch (aZoneMeteo)
                {
                    // Every zone's value rises with the altitude class; for example H1A goes from
                    // 0.15 to 0.45 to 0.75.
                    case "H1A": return 0.45;  
                    case "H1B": return 0.45;
                    case "H1C": return 0.4;
                    case "H2A": return 0.25;
                    case "H2B": return 0.3;
                    case "H2C": return 0.15;
                    case "H2D": return 0.15;
                    case "H3": return -0.05;
                
                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.75; 
                    case "H1B": return 0.8;
                    case "H1C": return 0.7;
                    case "H2A": return 0.6;
                    case "H2B": return 0.6;
                    case "H2C": return 0.4;
                    case "H2D": return 0.4;
                    case "H3": return 0.15;

                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Returns zero whatever the group and attic areas. The two surface modulations below and
        /// GetM_BHsp likewise ignore their arguments, including the permit date, and return zero.
        /// </summary>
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

        /// <summary>
        /// Only Categorie_3 adds 0.05; any other category gives zero. The zone and noise exposure
        /// level are not read.
        /// </summary>
        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            if (Categorie_CE == E_Categorie_CE.Categorie_3)
            { return (double)0.05; }
            else return 0;
        }

        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Rises by 0.1 per altitude class, from 0 to 0.2, and GetM_CAlt uses the same mapping. The
        /// category argument is not read, and a class outside the three throws InputDataException.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) { return 0; }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus) { return 0.1; }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) { return 0.2; }
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }       

        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }

        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement,
            E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise,
            RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {

            // Category 1 without cooling gets 300. Category 1 with cooling gets 300 outside H3 and
            // H2D and 700 inside them. Category 2 gets 1000, and category 3 gets positive
            // infinity, so any finite value stays under the cap. Smoy_logement, usage and
            // Is_Surelevation_Clim are not read.
            if (
                    (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non)
                    || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D")
               )
                return 300;
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
            {
                // This test is reached only when the zone is H3 or H2D, because every other cooled
                // category-1 case already returned 300 above.
                if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                    return 700;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
                return 1000;
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
                return double.PositiveInfinity;

            // Reached by any category other than the three handled, and by category 1 paired with
            // an Is_climatise value other than Oui or Non.
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }       

        /// <summary>
        /// Both Cep caps are fixed whatever the usage: 144 here and 121 for Cep,nr below.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 144;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 121;
        }

        /// <summary>
        /// Categories 2 and 3 share 2.2 while category 1 gets 2.0. An unset or unknown category
        /// throws InputDataException.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) { return 2.0; }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2) { return 2.2; }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3) { return 2.2; }
            else throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Uses the same lookup order and failure rules as GetM_BGeo, with its own values, none of
        /// them negative. For example, H2D below 400 m gives 0.05 while H2A to H2C give zero. The
        /// permit date and usage are not read.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.1;
                    case "H1B": return 0.1;
                    case "H1C": return 0.1;
                    case "H2A": return 0;
                    case "H2B": return 0;
                    case "H2C": return 0;
                    case "H2D": return 0.05;
                    case "H3": return 0;

                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.2;
                    case "H1B": return 0.25;
                    case "H1C": return 0.2;
                    case "H2A": return 0.1;
                    case "H2B": return 0.15;
                    case "H2C": return 0.1;
                    case "H2D": return 0.15;
                    case "H3": return 0.05;

                    default: throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                switch (aZoneMeteo)
                {
                    case "H1A": return 0.35;
                    case "H1B": return 0.35;
                    case "H1C": return 0.35;
                    case "H2A": return 0.25;
                    case "H2B": return 0.25;
                    case "H2C": return 0.2;
                    case "H2D": return 0.25;
                    case "H3": return 0.1;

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
        /// return zero whatever their inputs, including network type and permit date.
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
        /// When Bois_Energie is Oui the result is 0.3 at once and no network data is read.
        /// Otherwise each network's CO2 content is multiplied by 1000 and compared with bands at
        /// 50, 100 and 150. Because the tests run in order, a value exactly on a boundary takes the
        /// higher coefficient: 50 gives 0.3 and 100 gives 0.2.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double GesEc = 0;
            double GesEf = 0;
            double res = 0;
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                res = 0.3;
                return res;
            }
            // Calcul pour le réseau de chauffage
            double Contenu_CO2_Reseau_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
            double Contenu_CO2_Reseau_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;
            // For a zone connected to both networks, each content gets its own coefficient and the
            // result is their mean. For example, a heating content of 0.04 becomes 40 and gives
            // 0.3, and a cooling content of 0.12 becomes 120 and gives 0.1, so the result is 0.2.
            // A NaN content fails every comparison and leaves its coefficient at zero.
            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                if (Contenu_CO2_Reseau_Ch <= 50)
                    GesEc = 0.3;
                else if (50 <= Contenu_CO2_Reseau_Ch && Contenu_CO2_Reseau_Ch <= 100)
                    GesEc = 0.2;
                else if (100 <= Contenu_CO2_Reseau_Ch && Contenu_CO2_Reseau_Ch <= 150)
                    GesEc = 0.1;
                else if (150 <= Contenu_CO2_Reseau_Ch)
                    GesEc = 0;

                // Calcul pour le réseau de froid
                if (Contenu_CO2_Reseau_Fr <= 50)
                    GesEf = 0.3;
                else if (50 <= Contenu_CO2_Reseau_Fr && Contenu_CO2_Reseau_Fr <= 100)
                    GesEf = 0.2;
                else if (100 <= Contenu_CO2_Reseau_Fr && Contenu_CO2_Reseau_Fr <= 150)
                    GesEf = 0.1;
                else if (150 <= Contenu_CO2_Reseau_Fr)
                    GesEf = 0;

                // Moyenne des 2 
                res = (GesEc + GesEf) / 2;

            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
            {
                // Heating network only: the same bands apply to the heating content, and the
                // cooling content is ignored.
                if (Contenu_CO2_Reseau_Ch <= 50)
                    res = 0.3;
                else if (50 <= Contenu_CO2_Reseau_Ch && Contenu_CO2_Reseau_Ch <= 100)
                    res = 0.2;
                else if (100 <= Contenu_CO2_Reseau_Ch && Contenu_CO2_Reseau_Ch <= 150)
                    res = 0.1;
                else if (150 <= Contenu_CO2_Reseau_Ch)
                    res = 0;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                // Cooling network only: the bands apply to the cooling content alone.
                if (Contenu_CO2_Reseau_Fr <= 50)
                    res = 0.3;
                else if (50 <= Contenu_CO2_Reseau_Fr && Contenu_CO2_Reseau_Fr <= 100)
                    res = 0.2;
                else if (100 <= Contenu_CO2_Reseau_Fr && Contenu_CO2_Reseau_Fr <= 150)
                    res = 0.1;
                else if (150 <= Contenu_CO2_Reseau_Fr)
                    res = 0;
            }
            else // Pas de raccordement réseau
            {
                // With no network connection and no wood energy, the modulation is zero.
                res = 0;
            }

            return res;  // MCGES réf

        }

        /// <summary>
        /// Returns zero whatever the MCtype, area, number of dwellings and category.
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
