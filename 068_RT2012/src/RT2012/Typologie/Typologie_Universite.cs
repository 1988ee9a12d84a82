using System;
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    /// <summary>
    /// Classe des calculs liés aux Universités contenant les spécificitiés par rapport aux locaux tertiaires
    /// </summary>
    internal class Typologie_Universite : Typologie_Tertiaire
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public Typologie_Universite()
        {
            //-----------------------------------------
            // Coefficent de temporalité de l'éclairage
            //-----------------------------------------

            // TABLEAU 4 ET 5 DE L'ANNEXE **** Locaux fermés ****
            // TABLEAU 11 ET 12 DE L'ANNEXE **** Locaux d'activités ****


            E_Locaux_Universite aLocaux_Universite = E_Locaux_Universite.Amphi_Conference;
            // Same layout as the court tables: five C1 coefficients indexed by (int)Gest_Ecl, and
            // an EIref stored as a double so that the cast in getEiref works.
            m_C1[aLocaux_Universite.ToString()] = new double[] { 1, 0.95, 0.9, 0.85, 0.75 };
            m_EIref[aLocaux_Universite.ToString()] = 300.0;

            // Banque
            aLocaux_Universite = E_Locaux_Universite.Salle_De_Classe;
            m_C1[aLocaux_Universite.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[aLocaux_Universite.ToString()] = 300.0;

            // Banque de direction
            aLocaux_Universite = E_Locaux_Universite.Salle_Enseignement_Informatique;
            m_C1[aLocaux_Universite.ToString()] = new double[] { 1, 0.95, 0.9, 0.85, 0.75 };
            m_EIref[aLocaux_Universite.ToString()] = 300.0;

            // Chambre
            aLocaux_Universite = E_Locaux_Universite.Centre_Documentation;
            m_C1[aLocaux_Universite.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            // A room type Chambre is in this table with a reference illuminance of 500, the same
            // as Commerce.
            m_EIref[aLocaux_Universite.ToString()] = 500.0;

            // Commerce
            aLocaux_Universite = E_Locaux_Universite.Bureau;
            m_C1[aLocaux_Universite.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[aLocaux_Universite.ToString()] = 500.0;

            // Loges
            aLocaux_Universite = E_Locaux_Universite.Salle_De_Reunion;
            m_C1[aLocaux_Universite.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[aLocaux_Universite.ToString()] = 300.0;

            // Circulation et ascenseur
            aLocaux_Universite = E_Locaux_Universite.Acces_Hall_Circulation;
            m_C1[aLocaux_Universite.ToString()] = new double[] { 1, 0.6, 0.55, 0.5, 0.4 };
            // Circulation uses both the lowest coefficients and the lowest illuminance, 100, in
            // this table.
            m_EIref[aLocaux_Universite.ToString()] = 100.0;

            // Sanitaire
            aLocaux_Universite = E_Locaux_Universite.Sanitaires_Collectifs;
            m_C1[aLocaux_Universite.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aLocaux_Universite.ToString()] = 200.0;
        }

        /// <summary>
        /// Retourne le tableau des pénalités de bilan pour,
        /// - Bilan sur le Bbio
        /// - Bilan sur le Cep
        /// - Bilan sur le Besoin chauff
        /// </summary>
        /// <returns></returns>
        public override double[] GetM_Bilan()
        {
            // The order is fixed: Bbio, then Cep, then heating need. Callers read the array by
            // position, so reordering it changes which result each value applies to.
            return new double[] { 0.9, 0.8, 0.8 };
        }

        /// <summary>
        /// Pour les universités la valeur minimum de la somme de la production PVPh et le SSC est 20
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            // Universities get a fixed value of 20 whatever the group data, which is not read.
            return 20;
        }

        /// <summary>
        /// Retourne la valeur du Delta Éclairage des Universités
        /// </summary>
        /// <returns></returns>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // As for courts, the lighting delta is never applied to universities.
            return false;
        }

        /// <summary>
        /// Coefficient temporalité des universités
        /// </summary>
        /// <param name="aRTLocal"></param>
        public override double getC1(Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
             // The key comes from Locaux_Universite; a court or other room type on the same
             // lighting entry is not looked up here, so it must be set to a registered university
             // room.
             return ((double[])m_C1[aRTLocal.Locaux_Universite.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        /// <summary>
        /// Eiref des universités
        /// </summary>
        /// <param name="aRTLocal"></param>
        public override double getEiref(Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
             // A room type with no entry here makes the unboxing cast to double fail.
             return (double)m_EIref[aRTLocal.Locaux_Universite.ToString()];
        }
        /// <summary>
        /// Retourne 
        /// - 55 W/SHON RT - Si le bâtiment est en CE1
        /// - 100 W/SHON RT - Si le bâtiment est en CE2
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Example: a CE1 university starts from a mean Bbio Max of 55, and a CE2 one from 100.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 0 + 55;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 0 + 100.0;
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
            // Unlike courts, CE2 gives higher values in the south: H3 is 1.2 for CE2 against 0.8
            // for CE1.
            double value = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Any zone outside H1A to H3, including null, raises InputDataException.
                if (aZoneMeteo == "H1A")
                    value = 1.1;
                else if (aZoneMeteo == "H1B")
                    value = 1.3;
                else if (aZoneMeteo == "H1C")
                    value = 1.2;
                else if (aZoneMeteo == "H2A")
                    value = 1.1;
                else if (aZoneMeteo == "H2B")
                    value = 1.0;
                else if (aZoneMeteo == "H2C")
                    value = 1.0;
                else if (aZoneMeteo == "H2D")
                    value = 0.9;
                else if (aZoneMeteo == "H3")
                    value = 0.8;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    value = 0.9;
                else if (aZoneMeteo == "H1B")
                    value = 1.1;
                else if (aZoneMeteo == "H1C")
                    value = 1.1;
                else if (aZoneMeteo == "H2A")
                    value = 0.9;
                else if (aZoneMeteo == "H2B")
                    value = 1.0;
                else if (aZoneMeteo == "H2C")
                    value = 1.0;
                else if (aZoneMeteo == "H2D")
                    value = 1.2;
                else if (aZoneMeteo == "H3")
                    value = 1.2;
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
            // Unlike courts, the altitude term depends on the category: between 400 and 799 m, CE1
            // gets 0.30 while CE2 gets 0.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.30;
                else
                    return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                // At 800 m or more, CE1 gets 0.50 and CE2 gets 0.1.
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.50;
                else
                    return 0.1;
            }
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
            // Universities have no surface weighting for Bbio Max.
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
        /// - 1.3 pour le CE1
        /// - 1.6 pour le CE2
        /// - Le facteur de modulation de type de bâtiment (MCtype). 
        /// </summary>
        /// <param name="aE_Categorie_Ce1_Ce2"></param>
        /// <returns></returns>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The type factors for universities are lower than for courts: 1.3 and 1.6 against 2.4
            // and 3.2.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 1.3;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 1.6;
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
            double value = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // A switch on a null string goes to default, so a missing zone throws like an
                // unknown one.
                switch (aZoneMeteo)
                {
                    case "H1A":
                        value = 1.1;
                        break;
                    case "H1B":
                        value = 1.1;
                        break;
                    case "H1C":
                        value = 1.0;
                        break;
                    case "H2A":
                        value = 1.0;
                        break;
                    case "H2B":
                        value = 1.0;
                        break;
                    case "H2C":
                        value = 0.9;
                        break;
                    case "H2D":
                        value = 0.9;
                        break;
                    case "H3":
                        value = 0.8;
                        break;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
            }
            else
            {
                // The CE2 Cep values differ from the CE1 ones mainly at the ends: H1A is lower,
                // H2D and H3 are higher.
                switch (aZoneMeteo)
                {
                    case "H1A":
                        value = 0.9;
                        break;
                    case "H1B":
                        value = 1.1;
                        break;
                    case "H1C":
                        value = 1.1;
                        break;
                    case "H2A":
                        value = 1.0;
                        break;
                    case "H2B":
                        value = 1.0;
                        break;
                    case "H2C":
                        value = 1.0;
                        break;
                    case "H2D":
                        value = 1.2;
                        break;
                    case "H3":
                        value = 1.2;
                        break;
                    default:
                        throw new InputDataException("Zone météo inconnue");
                }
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
            // Every valid altitude class gives 0, so altitude never raises the Cep Max of a
            // university; only an unrecognised class still throws.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.00;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.00;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.00;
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
            // Same CO2 bands as for courts: wood energy gives 0.15, the bands overlap at 50, 100
            // and 150 with the lower band winning, and two networks are averaged.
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
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        valeur_Max_Ch = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        valeur_Max_Ch = 0.1;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        valeur_Max_Ch = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        valeur_Max_Ch = 0.0;
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                        valeur_Max_Fr = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                        valeur_Max_Fr = 0.10;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                        valeur_Max_Fr = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        valeur_Max_Fr = 0;
                    // Example: heating at 60 (0.1) and cooling at 200 (0) gives 0.05.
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
            // Universities have no surface weighting for Cep Max.
            return 0.0;
        }


        /// <summary>
        /// Coefficient multiplicatif qui modifie une surface
        /// </summary>
        /// <returns></returns>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Universities use the same surface factor as courts, 1.2.
            return 1.2;
        }

    }

}
