using System;
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    /// <summary>
    /// Classe des calculs liés aux tribunaux contenant les spécificitiés
    /// par rapport aux locaux tertiaires
    /// </summary>
    internal class Typologie_Tribunal : Typologie_Tertiaire
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public Typologie_Tribunal()
        {
            //---------------------------------------------
            // Coefficent de temporalité de l'éclairage
            //---------------------------------------------

            // TABLEAU 4 ET 5 DE L'ANNEXE **** Locaux fermés ****
            // TABLEAU 11 ET 12 DE L'ANNEXE **** Locaux d'activités ****

            // Hall et circulation 

            E_Locaux_Tribunal aLocaux_ERP = E_Locaux_Tribunal.Circulation;
            // Each C1 array holds one coefficient per lighting management mode and is indexed by
            // (int)Gest_Ecl in getC1, so it needs five entries in this order; a shorter array
            // makes getC1 throw IndexOutOfRangeException for the higher modes.
            m_C1[aLocaux_ERP.ToString()] = new double[] { 1,   0.9,  0.85,  0.8, 0.7};
            // EIref is stored as a double and read back with a cast in getEiref, so an int literal
            // here would be boxed as int and fail that unboxing cast.
            m_EIref[aLocaux_ERP.ToString()] = 500;

            // Hall principal

            aLocaux_ERP = E_Locaux_Tribunal.Attente_Gardee;
            // Every entry is 1, so the lighting management mode has no effect on the main hall.
            m_C1[aLocaux_ERP.ToString()] = new double[] {1,      1,     1,     1,  1};
            m_EIref[aLocaux_ERP.ToString()] = 300;

            // Bureaux

            aLocaux_ERP = E_Locaux_Tribunal.Bureau;
            m_C1[aLocaux_ERP.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[aLocaux_ERP.ToString()] = 500;

            // Pièces de consultations

            aLocaux_ERP = E_Locaux_Tribunal.Bibliotheque;
            m_C1[aLocaux_ERP.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[aLocaux_ERP.ToString()] = 500;

            // Salle d'audience

            aLocaux_ERP = E_Locaux_Tribunal.Audience_Correctionnelle;
            m_C1[aLocaux_ERP.ToString()] = new double[] { 1,     0.9,  0.85,  0.8, 0.7 };
            m_EIref[aLocaux_ERP.ToString()] = 500;

            // Salle de motivation

            aLocaux_ERP = E_Locaux_Tribunal.Accueil;
            m_C1[aLocaux_ERP.ToString()] = new double[] { 1,     0.9,  0.85,  0.8, 0.7 };
            m_EIref[aLocaux_ERP.ToString()] = 500;

            // Salle de détention

            aLocaux_ERP = E_Locaux_Tribunal.Audience_Civile;
            // The detention room uses lower coefficients than offices and the lowest reference
            // illuminance in this table, 100.
            m_C1[aLocaux_ERP.ToString()] = new double[] { 1,      0.8,    0.75,    0.7,  0.6 };
            m_EIref[aLocaux_ERP.ToString()] = 100;

            // Sanitaires

            aLocaux_ERP = E_Locaux_Tribunal.Sanitaires_Vestaires;
            // The sanitary coefficients drop sharply after the first mode: with mode index 1 the
            // time coefficient is 0.06 instead of 1.
            m_C1[aLocaux_ERP.ToString()] = new double[] { 1,    0.06,   0.05,   0.04, 0.02 };
            m_EIref[aLocaux_ERP.ToString()] = 200;

            // Salle de pratique

            aLocaux_ERP = E_Locaux_Tribunal.Service;
            m_C1[aLocaux_ERP.ToString()] = new double[] { 1,    0.7,    0.65,     0.6,  0.5 };
            m_EIref[aLocaux_ERP.ToString()] = 200;

        }

        /// <summary>
        /// Retourne la valeur du Delta Éclairage des tribunaux
        /// </summary>
        /// <returns></returns>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // Courts never apply the lighting delta, whatever aDelta_Trav says.
            return false;
        }

        /// <summary>
        /// Eiref des tribunaux
        /// </summary>
        /// <param name="aRTLocal"></param>
        public override double getEiref(Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
             // The key is the enum name from Locaux_Tribunal; a room type not registered in the
             // constructor finds no entry, and the cast to double then fails.
             return (double)m_EIref[aRTLocal.Locaux_Tribunal.ToString()];
        }

        /// <summary>
        /// Coefficient de temporalité des tribunaux
        /// </summary>
        /// <param name="aRTLocal"></param>
        public override double getC1(Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
             // Both the room type and Gest_Ecl must be set: the first selects the array, the
             // second the position in it, from 0 to 4.
             return ((double[])m_C1[aRTLocal.Locaux_Tribunal.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Retourne 
        /// - 2 : Nombre de bouchon par défaut pour le calcul de l'infiltrométrie
        /// </summary>
        /// <returns></returns>
        public override double Get_Nb_Bouchon()
        {
            // Default count used by the infiltration calculation for courts.
            return 2.0;
        }

        /// <summary>
        /// Retourne 
        /// - 120 W/SHONRT - Si le bâtiment est en CE1
        /// - 140 W/SHONRT - Si le bâtiment est en CE2
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Any category other than CE1 or CE2, including an unset value, raises
            // InputDataException instead of falling back to a default.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 0 + 120;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 0 + 140.0;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }
        /// <summary>
        /// Retourne
        /// - Le pourcentage géographique du bâtiment pour le calcul du Bbio Max
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BGeo(String aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // value starts at 0 but is always overwritten or the method throws, so 0 is never
            // returned.
            double value = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Zone names are compared exactly and case-sensitively, so "h1a" or a trailing
                // space is rejected as an unknown zone.
                if (aZoneMeteo == "H1A")
                    value = 1.1;
                else if (aZoneMeteo == "H1B")
                    value = 1.2;
                else if (aZoneMeteo == "H1C")
                    value = 1.2;
                else if (aZoneMeteo == "H2A")
                    value = 1.1;
                else if (aZoneMeteo == "H2B")
                    value = 1.0;
                else if (aZoneMeteo == "H2C")
                    value = 1.0;
                else if (aZoneMeteo == "H2D")
                    value = 1.0;
                else if (aZoneMeteo == "H3")
                    value = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                // CE2 shares the northern zone values with CE1 but differs in the south: H2D gives
                // 1.2 here against 1.0 in CE1.
                if (aZoneMeteo == "H1A")
                    value = 1.1;
                else if (aZoneMeteo == "H1B")
                    value = 1.2;
                else if (aZoneMeteo == "H1C")
                    value = 1.2;
                else if (aZoneMeteo == "H2A")
                    value = 1.0;
                else if (aZoneMeteo == "H2B")
                    value = 1.0;
                else if (aZoneMeteo == "H2C")
                    value = 1.1;
                else if (aZoneMeteo == "H2D")
                    value = 1.2;
                else if (aZoneMeteo == "H3")
                    value = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            return value;
        }
        /// <summary>
        /// Retourne
        /// - Le pourcentage altitudinale du bâtiment pour le calcul du Bbio Max
        /// </summary>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // For courts the altitude term ignores the CE1/CE2 category: 0, 0.2 or 0.4 by altitude
            // class.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.2;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.40;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
        /// <summary>
        /// Retourne 
        /// - La valeur de pondération "surface" du bâtiment pour le calcul du Bbio Max.
        /// </summary>
        /// <param name="aShonRt_Zone"></param>
        /// <param name="aNbLogement"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Courts have no surface weighting for Bbio Max, whatever the area or number of
            // dwellings.
            return 0.0;
        }


        /// <summary>
        /// Retourne 
        /// - 50 kWhep/m².an SHON RT- Le Cep maximum moyen
        /// </summary>
        /// <returns></returns>
        public override double GetCep_MaxMoyen()
        {
            return 50;
        }


        /// <summary>
        /// Retourne 
        /// - 2.4 pour le CE1
        /// - 3.2 pour le CE2
        /// - Le facteur de modulation de type de bâtiment (MCtype). 
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Example: a CE2 court gets a type factor of 3.2, against 2.4 for CE1.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                 return 2.4;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 3.2;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }


        /// <summary>
        /// Retourne
        /// - La rigueur géographique du bâtiment pour le calcul du Cep MAx
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CGeo(String aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Same zone lookup as the Bbio one, but with its own values; for example H1C gives 1.1
            // here against 1.2 for Bbio.
            double value = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                    value = 1.1;
                else if (aZoneMeteo == "H1B")
                    value = 1.2;
                else if (aZoneMeteo == "H1C")
                    value = 1.1;
                else if (aZoneMeteo == "H2A")
                    value = 1.1;
                else if (aZoneMeteo == "H2B")
                    value = 1.0;
                else if (aZoneMeteo == "H2C")
                    value = 1.0;
                else if (aZoneMeteo == "H2D")
                    value = 1.0;
                else if (aZoneMeteo == "H3")
                    value = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    value = 1.1;
                else if (aZoneMeteo == "H1B")
                    value = 1.2;
                else if (aZoneMeteo == "H1C")
                    value = 1.1;
                else if (aZoneMeteo == "H2A")
                    value = 1.1;
                else if (aZoneMeteo == "H2B")
                    value = 1.0;
                else if (aZoneMeteo == "H2C")
                    value = 1.0;
                else if (aZoneMeteo == "H2D")
                    value = 0.9;
                else if (aZoneMeteo == "H3")
                    value = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            return value;
        }
        /// <summary>
        /// Retourne 
        /// - La pondération altitudinale du bâtiment pour le calcul du Cep Max.
        /// </summary>
        /// <param name="aE_Classe_Altitude"></param>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The altitude values match GetM_BAlt for courts, and the category is ignored here as
            // well.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.2;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.40;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
        /// <summary>
        /// Retourne 
        /// - La valeur de pondération "GES" du bâtiment pour le calcul du Cep Max.
        /// </summary>
        /// <param name="aRT_Data_Groupe"></param>
        /// <returns></returns>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // Wood energy takes priority: when it is set, the heating and cooling network CO2
            // contents are not read at all.
            double valeur_Max_Ch = 0.0;
            double valeur_Max_Fr = 0.0;
            double value_Result = 0.0;
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
                value_Result = 0.15;
            else
            {
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur
                        && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // The bands overlap at 50, 100 and 150; the first matching branch wins, so 50
                    // gives 0.15, 100 gives 0.1 and 150 gives 0.05. Only values above 150 give 0.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        valeur_Max_Ch = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        valeur_Max_Ch = 0.1;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        valeur_Max_Ch = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        valeur_Max_Ch = 0.0;
                    // The cooling network uses the same bands as the heating network.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                        valeur_Max_Fr = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                        valeur_Max_Fr = 0.10;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                        valeur_Max_Fr = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        valeur_Max_Fr = 0;
                    // With both networks the result is the mean of the two bonuses; for example
                    // heating at 40 (0.15) and cooling at 120 (0.05) gives 0.1.
                    value_Result = (valeur_Max_Ch + valeur_Max_Fr) / 2;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        value_Result = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        value_Result = 0.1;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        value_Result = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        value_Result = 0.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                        value_Result = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                        value_Result = 0.10;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                        value_Result = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        value_Result = 0;
                }
                else
                    value_Result = 0;
            }
            // The result stays between 0 and 0.15, and it is 0 when there is neither wood energy
            // nor any network.
            return value_Result;
        }

        /// <summary>
        /// Retourne 
        /// - La valeur de pondération "surface" du bâtiment pour le calcul du Cep Max.
        /// </summary>
        /// <param name="aMCtype"></param>
        /// <param name="aShonRt_Zone"></param>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Courts have no surface weighting for Cep Max either.
            return 0.0;
        }


        /// <summary>
        /// Coefficient multiplicatif qui modifie une surface
        /// </summary>
        /// <returns></returns>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Courts use a factor of 1.2 to convert a surface.
            return 1.2;
        }

    }

}
