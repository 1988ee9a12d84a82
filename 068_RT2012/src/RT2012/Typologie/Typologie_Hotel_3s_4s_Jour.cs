/*
 * Supplies the fixed regulatory constants for the typology whose rooms are listed by
 * E_Locaux_Hotel_3_ou_4etoiles_Jour. The constructor fills the inherited m_C1 and m_EIref tables
 * with a five-entry C1 row and an EIref value for each room, keyed by the room enum's ToString
 * name. getC1 and getEiref later read these values back from an RT_Data_Eclairage using the same
 * key. The remaining overrides are lookups that map a CE1/CE2 category, a climate zone string or
 * an altitude class to a constant, and they throw InputDataException when a value is outside their
 * table. None of the shown overrides writes to the tables, so once the object is constructed they
 * can be called in any order.
 */
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Entree.Bat;

namespace RT2012.Typologie
{
    /// <summary>
    /// Classe gérant les caractéristiques liées à la typologie Hotel
    /// </summary>
    class Typologie_Hotel_3s_4s_Jour : Typologie_Tertiaire
    {
        #region Constructeur

        /// <summary>
        /// Initialise les propriétés de la typologie Hotel.
        /// </summary>
        public Typologie_Hotel_3s_4s_Jour()
        {
            # region Dictionnaires à utiliser pour le passage du chemin à la ligne 2 pour E_Locaux_Hotel_3_ou_4etoiles_Jour
            // Liste C1 exigence 1.1.1
            E_Locaux_Hotel_3_ou_4etoiles_Jour TypeLocal = E_Locaux_Hotel_3_ou_4etoiles_Jour.Accueil_Circulation;
            // Each C1 row holds five factors, and getC1 picks one of them by the integer value of
            // Gest_Ecl, so position 0, which is always 1.0 here, is used when that value is 0.
            // Example: Accueil_Circulation with Gest_Ecl at value 2 gives 0.85. A room that gets
            // no entry here makes getC1 and getEiref fail for that room.
            m_C1[TypeLocal.ToString()] = new double[5] { 1.0, 0.9, 0.85, 0.8, 0.7 };
            // EIref is stored under the same key as C1, so both tables must gain and lose rooms
            // together.
            m_EIref[TypeLocal.ToString()] = 500.0;
            // One variable is reused for every room, so each pair of writes must follow its own
            // assignment or its values land under the previous room's key.
            TypeLocal = E_Locaux_Hotel_3_ou_4etoiles_Jour.Bureau_Standard;
            m_C1[TypeLocal.ToString()] = new double[5] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[TypeLocal.ToString()] = 200.0;
            TypeLocal = E_Locaux_Hotel_3_ou_4etoiles_Jour.Sanitaires_Collectifs;
            m_C1[TypeLocal.ToString()] = new double[5] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[TypeLocal.ToString()] = 100.0;
            TypeLocal = E_Locaux_Hotel_3_ou_4etoiles_Jour.Bar;
            // Bar and Salle_A_Manger keep 1.0 in every position, so for these rooms the Gest_Ecl
            // choice never changes C1.
            m_C1[TypeLocal.ToString()] = new double[5] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[TypeLocal.ToString()] = 200.0;
            TypeLocal = E_Locaux_Hotel_3_ou_4etoiles_Jour.Salle_A_Manger;
            m_C1[TypeLocal.ToString()] = new double[5] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[TypeLocal.ToString()] = 200.0;
            TypeLocal = E_Locaux_Hotel_3_ou_4etoiles_Jour.Seminaire_Reunion;
            m_C1[TypeLocal.ToString()] = new double[5] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            // Seminaire_Reunion shares the EIref of 500.0 with Accueil_Circulation, the highest
            // value in this table.
            m_EIref[TypeLocal.ToString()] = 500.0;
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
            // The argument is not read, and this typology answers false in every case.
            return false;
        }

        /// <summary>
        /// Donne C1
        /// </summary>
        /// <param name="aRTLocal"></param>
        /// <returns></returns>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The key is the ToString name of Locaux_Hotel_3_ou_4etoiles_Jour, which matches how
            // the constructor stored it. (int)Gest_Ecl must lie in 0..4 because the row has five
            // entries; any other value makes the array index throw IndexOutOfRangeException.
            return ((double[])m_C1[aRTLocal.Locaux_Hotel_3_ou_4etoiles_Jour.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Donne Eiref
        /// </summary>
        /// <param name="aRTLocal"></param>
        /// <returns></returns>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Reads EIref under the same ToString key that getC1 uses. Example: Bar returns 200.0.
            return (double)m_EIref[aRTLocal.Locaux_Hotel_3_ou_4etoiles_Jour.ToString()];
        }

        /// <summary>
        /// Donne le nombre de bouchons définissant les limites de chaque classe d'efficacité
        /// </summary>
        /// <returns></returns>
        public override double Get_Nb_Bouchon()
        {
            // Returns 2.0 for this typology, with no dependence on any input.
            return 2.0;
        }

        /// <summary>
        /// Donne la valeur Bbio_max_moyen
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Only CE1 (110.0) and CE2 (165.0) are accepted; any other value of the enum raises
            // InputDataException instead of falling back to a default.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 110.0;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 165.0;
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
            // The starting value of 0.0 never reaches the caller, because each zone branch below
            // either assigns a value or throws.
            double aM_BGeo = 0.0;

            // CE1 selects the first table, and every other category value, not only CE2, takes the
            // second table, so this method never rejects the category itself.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Zone names are compared exactly and case-sensitively with ==, so a null, a
                // lower-case or an unlisted zone string throws InputDataException. Example: CE1 in
                // H1B gives 1.3, the highest value in this table.
                if (aZoneMeteo == "H1A")
                    aM_BGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    aM_BGeo = 1.3;
                else if (aZoneMeteo == "H1C")
                    aM_BGeo = 1.2;
                else if (aZoneMeteo == "H2A")
                    aM_BGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    aM_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    aM_BGeo = 0.9;
                else if (aZoneMeteo == "H2D")
                    aM_BGeo = 0.9;
                else if (aZoneMeteo == "H3")
                    aM_BGeo = 0.8;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                // In the second table H2D gives 1.2, against 0.9 under CE1, and H3 gives 0.9.
                if (aZoneMeteo == "H1A")
                    aM_BGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    aM_BGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    aM_BGeo = 1.2;
                else if (aZoneMeteo == "H2A")
                    aM_BGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    aM_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    aM_BGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    aM_BGeo = 1.2;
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
            // The category argument is not read. Altitude alone decides the result, which steps
            // 0.0, 0.1 and 0.2 from the lowest class up; any other enum value throws.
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
            // Returns 0.0 for every input, and none of the four parameters is read.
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
            // Fixed at 50.0, whatever the category, zone or altitude.
            return 50.0;
        }

        /// <summary>
        /// Donne la valeur Mctype
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Uses the same CE1/CE2 gate as GetBbio_MaxMoyen: CE1 gives 3.0, CE2 gives 4.1, and
            // any other value raises InputDataException.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 3.0;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 4.1;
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

            // As in GetM_BGeo, CE1 selects the first table and every other category value selects
            // the second.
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
                // In the second table every zone lies between 0.9 and 1.1: H1B and H1C give 1.1,
                // H3 gives 0.9, and the rest give 1.0.
                if (aZoneMeteo == "H1A")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H1B")
                    aM_CGeo = 1.1;
                else if (aZoneMeteo == "H1C")
                    aM_CGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    aM_CGeo = 1.0;
                else if (aZoneMeteo == "H3")
                    aM_CGeo = 0.9;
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
            // Uses the same altitude steps as GetM_BAlt, and again the category argument is not
            // read.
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
            // Returns 0.0 whatever the group data, so the network settings have no effect on this
            // value for this typology.
            return 0.0;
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
            // Returns 0.0 for every input, like GetM_BSurf.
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
            // Constant 1.1, whatever the project data.
            return 1.1;
        }
        #endregion Autres


        #endregion


    }
}
