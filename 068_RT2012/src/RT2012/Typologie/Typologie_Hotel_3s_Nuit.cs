/*
 * Supplies the fixed regulatory constants for the typology whose rooms are listed by
 * E_Locaux_Hotel_3etoile_Nuit. The constructor fills the inherited m_C1 and m_EIref tables, keyed
 * by the room enum's ToString name, and getC1 and getEiref read them back from an
 * RT_Data_Eclairage using the same key. Most of the other overrides map a CE1/CE2 category, a
 * climate zone string or an altitude class to a constant, and they raise InputDataException for
 * values outside their tables. GetM_CGes is the one computed value: it grades the CO2 content of
 * the heat and cold networks recorded on an RT_Data_Groupe into a coefficient between 0.0 and 0.3.
 */
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Entree.Bat;

namespace RT2012.Typologie
{
    /// <summary>
    /// Classe gérant les caractéristiques liées à la typologie Hôtel : 3 étoiles et parties communes, 4 étoiles ou supérieur
    /// </summary>
    class Typologie_Hotel_3s_Nuit : Typologie_Tertiaire
    {
        #region Attributs

        #endregion Attributs

        #region Propriétés
        #endregion Propriétés

        #region Constructeur

        /// <summary>
        /// Initialise les propriétés de la typologie hotel
        /// </summary>
        public Typologie_Hotel_3s_Nuit()
        {
            # region Dictionnaires à utiliser pour le passage du chemin à la ligne 2 pour E_Locaux_Hotel_3etoile_Nuit
            // Liste C1 exigence 1.1.1
            E_Locaux_Hotel_3etoile_Nuit TypeLocal = E_Locaux_Hotel_3etoile_Nuit.Sanitaires_Collectifs;
            // Each row holds five C1 factors, and getC1 picks one of them by the integer value of
            // Gest_Ecl; position 0 is always 1.0. Here Sanitaires_Collectifs gets an EIref of
            // 300.0, while the Jour typology gives 100.0 to a room of the same name.
            m_C1[TypeLocal.ToString()] = new double[5] { 1.0, 0.6, 0.55, 0.5, 0.4 };
            // Both tables must receive every room key, because getC1 and getEiref look up the same
            // key and fail when it is absent.
            m_EIref[TypeLocal.ToString()] = 300.0;
            // TypeLocal is reassigned before each pair of writes, so reordering these lines would
            // file values under the wrong room. Example: Chambre with Gest_Ecl at value 1 gives a
            // C1 of 0.7.
            TypeLocal = E_Locaux_Hotel_3etoile_Nuit.Chambre;
            m_C1[TypeLocal.ToString()] = new double[5] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[TypeLocal.ToString()] = 200.0;
            TypeLocal = E_Locaux_Hotel_3etoile_Nuit.Service;
            // For service rooms, every position after 0 drops steeply: 0.06, 0.05, 0.04 and 0.02. All the
            // other rooms stay at 0.4 or above.
            m_C1[TypeLocal.ToString()] = new double[5] { 1.0, 0.06, 0.05, 0.04, 0.02 };
            // Service keeps the same EIref as Chambre, 200.0, even though its C1 row is much
            // lower.
            m_EIref[TypeLocal.ToString()] = 200.0;
            TypeLocal = E_Locaux_Hotel_3etoile_Nuit.Circulation;
            // For Circulation, Gest_Ecl at value 4 gives a C1 of 0.6, and its EIref of 100.0 is
            // the lowest in this table.
            m_C1[TypeLocal.ToString()] = new double[5] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[TypeLocal.ToString()] = 100.0;
            #endregion
        }

        #endregion Constructeur

        #region Méthodes surchargées

        /// <summary>
        /// Indique si le calcul des locaux de travail à partir des surveillances
        /// </summary>
        /// <param name="aDelta_Trav">Est-ce que la locaux de travail</param>
        /// <returns>Résultat logique</returns>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // aDelta_Trav is not read, and the answer is false in every case.
            return false;
        }

        /// <summary>
        /// Donne C1
        /// </summary>
        /// <param name="aRTLocal"></param>
        /// <returns></returns>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The ToString name of Locaux_Hotel_3etoile_Nuit must match a key written by the
            // constructor, and (int)Gest_Ecl must lie in 0..4 or the array index throws
            // IndexOutOfRangeException. Example: Service with Gest_Ecl at value 3 returns 0.04.
            return ((double[])m_C1[aRTLocal.Locaux_Hotel_3etoile_Nuit.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Donne Eiref
        /// </summary>
        /// <param name="aRTLocal"></param>
        /// <returns></returns>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Uses the same key as getC1. Example: Sanitaires_Collectifs returns 300.0.
            return (double)m_EIref[aRTLocal.Locaux_Hotel_3etoile_Nuit.ToString()];
        }

        /// <summary>
        /// Donne le nombre de bouchons définissant les limites de chaque classe d'efficacité
        /// </summary>
        /// <returns></returns>
        public override double Get_Nb_Bouchon()
        {
            // Returns 4.0 here, twice the value the Jour typology returns.
            return 4.0;
        }

        /// <summary>
        /// Donne la valeur Bbio_max_moyen
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Only CE1 (75.0) and CE2 (85.0) are accepted; any other enum value raises
            // InputDataException.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 75.0;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 85.0;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        #region Besoin bioclimatique

        /// <summary>
        /// Donne la valeur Mbgéo
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {

            // The initial 0.0 never escapes, because each zone branch below either assigns a value
            // or throws.
            double aM_BGeo = 0.0;

            // CE1 selects the first table, and every other category value falls into the second,
            // so the category itself is never rejected here.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Zones are matched exactly and case-sensitively, so a null or an unlisted string
                // throws. Example: CE1 in H3 gives 0.7, the lowest value in either table.
                if (aZoneMeteo == "H1A")
                    aM_BGeo = 1.2;
                else if (aZoneMeteo == "H1B")
                    aM_BGeo = 1.3;
                else if (aZoneMeteo == "H1C")
                    aM_BGeo = 1.2;
                else if (aZoneMeteo == "H2A")
                    aM_BGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    aM_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    aM_BGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    aM_BGeo = 0.9;
                else if (aZoneMeteo == "H3")
                    aM_BGeo = 0.7;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                // In the second table H1B peaks at 1.2, and H2D gives 1.1 against 0.9 under CE1.
                if (aZoneMeteo == "H1A")
                    aM_BGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    aM_BGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    aM_BGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    aM_BGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    aM_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    aM_BGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    aM_BGeo = 1.1;
                else if (aZoneMeteo == "H3")
                    aM_BGeo = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return aM_BGeo;
        }

        /// <summary>
        /// Donne la valeur Mbalt
        /// </summary>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Altitude alone decides the result, 0.0, 0.1 or 0.2 from the lowest class up; the
            // category argument is not read.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Donne la valeur Mbsurf
        /// </summary>
        /// <param name="aBbio_MaxMoyen"></param>
        /// <param name="aShonRt_Zone"></param>
        /// <param name="aNbLogement"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Returns 0.0 for every input without reading the parameters.
            return 0.0;
        }
        #endregion Besoin bioclimatique

        #region Consommation conventionnelle
        /// <summary>
        /// Donne la valeur Cep maximum moyen
        /// </summary>
        /// <returns></returns>
        public override double GetCep_MaxMoyen()
        {
            // Fixed at 50.0, whatever the category or site.
            return 50.0;
        }

        /// <summary>
        /// Donne le type de calcul de Rouv
        /// </summary>
        /// <returns></returns>
        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            // Returns the same enum value on every call, which ties this typology to the
            // Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire mode of Rouv calculation.
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }

        /// <summary>
        /// Donne la valeur Mctype
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 2.2 and CE2 gives 2.5; any other value raises InputDataException.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 2.2;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 2.5;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Donne la valeur MCgéo
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double aM_CGeo = 0.0;

            // As in GetM_BGeo, any category other than CE1 uses the second table.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Zones are matched exactly; under CE1, H1B gives 1.2 and H3 gives 0.8.
                if (aZoneMeteo == "H1A")
                    aM_CGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    aM_CGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    aM_CGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    aM_CGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    aM_CGeo = 0.9;
                else if (aZoneMeteo == "H3")
                    aM_CGeo = 0.8;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                // In the second table H1B and H1C give 1.2, H1A gives 1.1, and every H2 zone and
                // H3 give 1.0.
                if (aZoneMeteo == "H1A")
                    aM_CGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    aM_CGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    aM_CGeo = 1.2;
                else if (aZoneMeteo == "H2A")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H3")
                    aM_CGeo = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return aM_CGeo;
        }

        /// <summary>
        /// Donne la valeur MCalt
        /// </summary>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Uses the same three altitude steps as GetM_BAlt and ignores the category.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Donne la valeur MCges
        /// </summary>
        /// <param name="aRT_Data_Groupe"></param>
        /// <returns></returns>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // Methode initiale (hors PREBAT)
            double aMCges_chauffage = 0.0;
            // The two partial grades start at 0.0 and keep that value in the two-network branch
            // when no band test holds, as happens with a NaN content.
            double aMCges_ECS = 0.0;
            double aMCges = 0.0;

            // When Bois_Energie is Oui, every other test is skipped and the result is 0.3,
            // whatever the network data.
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
                aMCges = 0.3;
            else
            {
                // The test for both networks must come first. If it were moved after the
                // single-network tests, a zone on both networks would be graded on its heat
                // network alone.
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    //NOTE Pour les réseaux classés urbains et industriels de production locale, jusqu’au 03/02/2017, y avait l’écart : 50 kg/hab/an CO2 pour le coef 0,3 ; 100 kg/hab/an CO2 pour  le coef 0,2 ; 150 kg/hab/an CO2 pour le coef 0,1 ; et  superieur a 150 Kg/hab/an CO2 pour le coef 0
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50.0)
                        aMCges_chauffage = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100.0)
                        aMCges_chauffage = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150.0)
                        aMCges_chauffage = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        aMCges_chauffage = 0.0;

                    // The cold network's content is graded on the same bands and stored in
                    // aMCges_ECS. The bands overlap at their edges, but the first matching test
                    // wins, so exactly 50.0 gives 0.3, exactly 100.0 gives 0.2 and exactly 150.0
                    // gives 0.1.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50.0)
                        aMCges_ECS = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100.0)
                        aMCges_ECS = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150.0)
                        aMCges_ECS = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        aMCges_ECS = 0.0;
                    // Averages the two grades. Example: a heat content of 80.0 gives 0.2 and a
                    // cold content of 120.0 gives 0.1, so the result is (0.2 + 0.1) / 2 = 0.15.
                    aMCges = (aMCges_chauffage + aMCges_ECS) / 2.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    // With a heat network only, its grade is the result directly. Example: a
                    // content of 40.0 gives 0.3. The final else is reached only when no comparison
                    // holds, as with NaN.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50.0)
                        aMCges = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100.0)
                        aMCges = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150.0)
                        aMCges = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        aMCges = 0.0;
                    else
                        aMCges = 0.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // With a cold network only, the content is graded the same way. Example: 160.0
                    // falls in the last band and gives 0.0.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50.0)
                        aMCges = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100.0)
                        aMCges = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150.0)
                        aMCges = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        aMCges = 0.0;
                    else
                        aMCges = 0.0;
                }
                else
                    aMCges = 0.0;
            }
            // In every branch the result lies between 0.0 and 0.3.
            return aMCges;
        }

        /// <summary>
        /// Donne la valeur MCsurf
        /// </summary>
        /// <param name="aMCtype"></param>
        /// <param name="aShonRt_Zone"></param>
        /// <param name="aNbLogement"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Returns 0.0 for every input.
            return 0.0;
        }
        #endregion Consommation conventionnelle

        #region Autres
        /// <summary>
        /// Donne le jeu de coefficient à utiliser pour prendre ne compte le surplus de besoin en chauffage dans les volumes non chauffés
        /// </summary>
        /// <returns></returns>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Constant 1.1, the same value the Jour typology returns.
            return 1.1;
        }
        #endregion Autres
        #endregion Méthodes

    }


}
