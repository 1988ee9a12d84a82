using System;
using RE2020;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Limit values for the Industrie 3/8 h, 7 j usage. No override here reads its RT_Usage
    /// argument, so an instance returns the same caps whatever usage is passed. The methods that
    /// return 0 switch off modulations that, by their own summaries, belong to other usages.
    /// </summary>
    internal class Typologie_Industrie_3_8h_7j_7 : Typologie_Tertiaire
    {
        /// <summary>
        /// Keys are enum member names as strings. getC1 and getEiref look them up with
        /// aRTLocal.Locaux_Industrie_3_8.ToString(), so a room type not registered here cannot be
        /// resolved, and renaming an enum member changes the key on both sides at once.
        /// </summary>
        public Typologie_Industrie_3_8h_7j_7() : base()
        {
            // Usage Industrie 3/8 h, 7 j
            E_Locaux_Industrie_3_8 localType1 = E_Locaux_Industrie_3_8.Bureau;
            // Each C1 row holds five entries indexed by (int)Gest_Ecl. Index 0 is always 1, so the
            // first management mode applies no reduction. Example: Bureau with Gest_Ecl cast to 2
            // gives 0.85.
            m_C1[localType1.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[localType1.ToString()] = 500.0;

            E_Locaux_Industrie_3_8 localType2 = E_Locaux_Industrie_3_8.Circulation_Accueil;
            m_C1[localType2.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[localType2.ToString()] = 100.0;

            E_Locaux_Industrie_3_8 localType3 = E_Locaux_Industrie_3_8.Production;
            // Production keeps 1 at every index, so lighting management never lowers its C1.
            m_C1[localType3.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[localType3.ToString()] = 300.0;

            E_Locaux_Industrie_3_8 localType4 = E_Locaux_Industrie_3_8.Sanitaires_Vestiaires;
            m_C1[localType4.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[localType4.ToString()] = 200.0;

            E_Locaux_Industrie_3_8 localType5 = E_Locaux_Industrie_3_8.Douches_Collectives;
            m_C1[localType5.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[localType5.ToString()] = 200.0;

            E_Locaux_Industrie_3_8 localType6 = E_Locaux_Industrie_3_8.Service;
            // Service falls to 0.06 as soon as the index leaves 0, far below every other room
            // type.
            m_C1[localType6.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[localType6.ToString()] = 200.0;
        }






        /// <summary>
        /// Renvoie mtrav_surv, le paramètre à appliquer sur les résultats de consommation des travaux en surveillance 
        /// en fonction de ce qui est entré dans les données d'entrée (Delta_Eclairage_Trav_Surv)
        /// </summary>
        /// <param name="aDelta_Trav"></param>
        /// <returns></returns>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // Always true; aDelta_Trav is not read.
            return true;
        }





        /// <summary>
        /// Fonction qui retourne C1, un paramètre forfaitaire de la gestion de l'éclairage, en fonction de la catégorie de
        /// l'éclairage (locaux / surveillance), du type de local et de la sur-catégorie de l'éclairage 
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The cast of Gest_Ecl is used directly as the array index, so it must lie between 0
            // and 4. Any other value throws IndexOutOfRangeException.
            return ((double[])m_C1[aRTLocal.Locaux_Industrie_3_8.ToString()])[(int)aRTLocal.Gest_Ecl];
        }







        /// <summary>
        /// Retourne Eiref, le besoin d'éclairage utile de référence en fonction du type de local
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Uses the same key as getC1, so both lookups depend on the constructor having
            // registered the room type.
            return (double)m_EIref[aRTLocal.Locaux_Industrie_3_8.ToString()];
        }







        /// <summary>
        /// Retourne le nombre de bouchons dans un bâtiment de l'usage Industrie 3/8 h, 7 j. Car les minimum 
        /// d'exigences ne concernent pas tous les tests d'infiltrométrie de la même manière. Ici, il y en a 2
        /// (l'infiltrométrie par surface de murs extérieurs et celle par mètre cube)
        /// </summary>
        /// <returns></returns>
        public override double Get_Nb_Bouchon()
        {
            // Two default airtightness checks, one per exterior wall area and one per cubic metre,
            // returned as a double.
            return 2;
        }





        /// <summary>
        /// Permet de retourner la valeur de Bbio_Max_Moyen_Tot, la valeur maximum moyenne sur le bâtiment 
        /// (en tenant compte de sa surface de référence) pour le besoin bioclimatique, en fonction de l'usage.
        /// </summary>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Fixed Bbio_Max_Moyen for this usage, whatever aRT_Usage holds.
            return 257;
        }






        /// <summary>
        /// Permet de repérer les différents cas en fonction du contexte géographique, de l'altitude et de l'usage du bâtiment, 
        /// puis de renvoyer la valeur associée de MBGeo, un paramètre intervenant dans le calcul de Bbio_Max
        /// </summary>
        /// <param name="E_Classe_Altitude.Entre_400m_et_800m_inclus"></param>
        /// <returns></returns>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Si l'altitude est inférieure ou égale à 400m (c'est-à-dire qu'on récupère la valeur par défaut renseignée par les 
            // rédacteurs de la RT 2012)
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                // Zone names are compared exactly and case-sensitively. "h1a", a padded name or
                // null matches nothing and reaches the throw rather than a default. The altitude
                // class is tested before the zone, so an unknown class throws even with a valid
                // zone.
                if (aZoneMeteo == "H1A") return 0.05;
                if (aZoneMeteo == "H1B") return 0.05;
                if (aZoneMeteo == "H1C") return 0.1;
                // H2A is the only negative entry in this row.
                if (aZoneMeteo == "H2A") return -0.05;
                if (aZoneMeteo == "H2B") return 0;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H2D") return 0.25;
                if (aZoneMeteo == "H3") return 0.25;
                throw new InputDataException("Zone météo inconnue");
            }
            // Sinon si l'altitude est comprise entre 400 et 800m inclus 
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") return 0.05;
                if (aZoneMeteo == "H1B") return 0.1;
                if (aZoneMeteo == "H1C") return 0.1;
                if (aZoneMeteo == "H2A") return 0;
                if (aZoneMeteo == "H2B") return 0.05;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H2D") return 0.2;
                if (aZoneMeteo == "H3") return 0.15;
                throw new InputDataException("Zone météo inconnue");
            }
            // Sinon si l'altitude est supérieure à 800m (exclus)
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") return 0.1;
                if (aZoneMeteo == "H1B") return 0.15;
                if (aZoneMeteo == "H1C") return 0.15;
                if (aZoneMeteo == "H2A") return 0.05;
                if (aZoneMeteo == "H2B") return 0.1;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H2D") return 0.2;
                if (aZoneMeteo == "H3") return 0.1;
                throw new InputDataException("Zone météo inconnue");
            }
            else
                throw new InputDataException("Classe d'altitude inconnue");
        }







        /// <summary>
        /// Valeur de MBCombles qui intervient dans le calcul du Bbio_Max_Moyen. Elle est de 0 pour tous les usages
        /// autre que résidentiel et dépend de l'usage de la zone
        /// </summary>
        /// <param name="aSREF_Groupe"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="aS_combles"></param>
        /// <returns></returns>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            // Constant 0; no argument is read.
            return 0;
        }







        /// <summary>
        /// Valeur de MBSurf_moy qui intervient dans le calcul du Bbio_Max_Moyen. Ce paramètre n'intervient que pour
        /// les logements et dépend de la date de depot du PC
        /// </summary>
        /// <returns></returns>
        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            // Constant 0; no argument, including the filing date, is read.
            return 0;
        }






        /// <summary>
        /// Etant donné que MBSurf_tot ne dépend pas ici de la date de depot du PC, renvoie la valeur de MBSurf_tot 
        /// en fonction de Bbio_Max_moyen et du SREF du bâtiment
        /// </summary>
        /// <param name="aBbio_MaxMoyen"></param>
        /// <param name="aSREF_Batiment_usage_zone"></param>
        /// <returns></returns>
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            // The bound is inclusive, but at exactly 5000 m² the numerator is 50 - 0.01 × 5000 =
            // 0. The result therefore meets the 0 returned for larger buildings with no jump.
            if (aSREF_Batiment_usage_zone <= 5000)
            {
                // Example: SREF 1000 with Bbio_MaxMoyen 257 gives (50 - 10) / 257 ≈ 0.156. A zero
                // aBbio_MaxMoyen gives infinity or NaN, not an exception, since this is double
                // division.
                return (50 - 0.01 * aSREF_Batiment_usage_zone) / aBbio_MaxMoyen;
            }
            return 0;
        }







        /// <summary>
        /// Valeur de MBBruit qui intervient dans le calcul du Bbio_Max_Moyen. Elle est de 0 pour tous les usages
        /// autre que résidentiel et dépend de la localisation géographique, du niveau d'exposition au bruit, de la catégorie 
        /// d'exposition CE du Groupe (c'est-à-dire le niveau de contraintes extérieures) et de l'usage de la zone
        /// </summary>
        /// <param name="aE_Niveau_Exposition_Bruit_Groupe"></param>
        /// <param name="aE_Categorie_Groupe"></param>
        /// <param name="aRT_Usage"></param>
        /// <returns></returns>
        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            // Constant 0; zone, noise exposure and category are not read.
            return 0;
        }







        /// <summary>
        /// Valeur de MBHsp qui intervient dans le calcul du Bbio_Max_Moyen. Elle est de 0 pour tous les usages
        /// autre que bureaux et dépend de la date de depot du PC, de la valeur du SREF du bâtiment et de la hauteur
        /// sous plafond moyenne dans le bâtiment
        /// </summary>
        /// <param name="aSREF_Batiment_usage_zone"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="aHSPmoy_Batiment_usage_zone"></param>
        /// <param name="date_depot_PC"></param>
        /// <returns></returns>
        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            // Constant 0; ceiling height and filing date are not read.
            return 0;
        }






        /// <summary>
        /// Renvoie MBAlt, une valeur intervenant dans le calcul du Bbio_Max_Moyen, qui dépend de l'altitude
        /// du bâtiment et surtout de sa catégorie d'exposition CE
        /// </summary>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aE_Categorie_Ce"></param>
        /// <returns></returns>
         public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude,  E_Categorie_CE aE_Categorie_Ce)
        {
            
            {
                // Si l'altitude est inférieure à 400m (valeur par defaut entrée par l'utilisateur dans le libellé de l'altitude)
                if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                {
                    // No altitude modulation in the default band, whatever the category.
                    return 0;
                }
                // Sinon si l'altitude est comprise entre 400 et 800m inclus 
                else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                {
                    // Only Categorie_1 gets 0.1 in this band. Categorie_2, Categorie_3 and any
                    // other value fall to 0 without the throw used for an unknown altitude.
                    if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    { 
                        return 0.1;
                    }
                    return 0;
                }
                // Sinon si l'altitude est supérieure à 800m (exclus)
                else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                {
                    // Above 800 m, every value other than Categorie_1 gets 0.1.
                    if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                        return 0.3;
                    return 0.1;
                }
                else
                    throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }




        /// <summary>
        /// Retourne DH_max (dégrés-heure maximales autorisées), la valeur maximale que peut prendre l'indicateur en fonction
        /// de la zone météo, du besoin de climatisation et de la valeur moyenne de SHON RT du bâtiment (Smoy_logement)
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aSmoy_logement"></param>
        /// <returns></returns>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            // Si pas de besoin en climatisation
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non) || 
                (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D"))
            {
                // Reached for Categorie_1 when not climatised, or when climatised outside H3 and
                // H2D. aSmoy_logement, aRT_Usage and Is_Surelevation_Clim are never read.
                return 3200;
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui)
            {
                // Only climatised Categorie_1 buildings in H3 or H2D get here, so this test always
                // holds once reached.
                if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                {
                    return 8000;
                }
            }
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                // Categorie_2 gets 8000 whatever the zone or cooling.
                return 8000;
            }
            // Categorie_3 ends here, as does Categorie_1 with Is_climatise neither Oui nor Non,
            // even though the message names only the category.
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }





        /// <summary>
        /// Renvoie Cep_nr_MaxMoyen, la valeur limite de consommation d'énergie primaire hors énergie renouvelable sur le bâtiment
        /// </summary>
        /// <param name="aRT_Usage"></param>
        /// <returns></returns>
        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Non-renewable primary energy cap. GetM_CSurf_tot divides by the value it is given.
            return 290;
        }




        /// <summary>
        /// Renvoie Cep_MaxMoyen, la valeur limite de consommation d'énergie primaire sur le bâtiment
        /// </summary>
        /// <param name="aRT_Usage"></param>
        /// <returns></returns>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Total primary energy cap, kept above the 290 non-renewable cap.
            return 365;
        }




        /// <summary>
        /// Renvoie MCType, une fonction de la catégorie de contraintes extérieures du Groupe (Categorie_Max_CE)
        /// </summary>
        /// <param name="aE_Categorie_Groupe">La catégorie d'exposition CE du Groupe</param>
        /// <returns></returns>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                // Categorie_2 and Categorie_3 share 8. Any other value throws.
                return 7;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
            {
                return 8;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
            {
                return 8;
            }
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }




        /// <summary>
        /// Valeur de MCGeo qui intervient dans le calcul du Cep_max_moyen. Elle dépend du lieu géographique du bâtiment
        /// et de son altitude
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Classe_Altitude"></param>
        /// <returns></returns>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            // Si l'altitude est inférieure à 400m (valeur par defaut entrée par l'utilisateur dans le libellé de l'altitude)
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                // Zone matching is the same as in GetM_BGeo: exact, case-sensitive, and null
                // reaches the throw. The values differ from MBGeo in several zones, so the two
                // tables cannot be shared.
                if (aZoneMeteo == "H1A") return 0.05;
                if (aZoneMeteo == "H1B") return 0.05;
                if (aZoneMeteo == "H1C") return 0.1;
                if (aZoneMeteo == "H2A") return -0.05;
                if (aZoneMeteo == "H2B") return 0;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H2D") return 0.15;
                if (aZoneMeteo == "H3") return 0.15;
                throw new InputDataException("Zone météo inconnue");
            }
            // Sinon si l'altitude est supérieure ou égale à 400 inclus et inférieure ou égale à 800m
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") return 0.05;
                if (aZoneMeteo == "H1B") return 0.05;
                if (aZoneMeteo == "H1C") return 0.1;
                if (aZoneMeteo == "H2A") return 0;
                if (aZoneMeteo == "H2B") return 0.05;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H2D") return 0.1;
                if (aZoneMeteo == "H3") return 0.1;
                throw new InputDataException("Zone météo inconnue");
            }
            // Sinon si l'altitude est supérieure à 800m (exclu)
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") return 0.1;
                if (aZoneMeteo == "H1B") return 0.15;
                if (aZoneMeteo == "H1C") return 0.15;
                if (aZoneMeteo == "H2A") return 0.05;
                if (aZoneMeteo == "H2B") return 0.1;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H2D") return 0.1;
                if (aZoneMeteo == "H3") return 0.05;
                throw new InputDataException("Zone météo inconnue");
            }
            else
                throw new InputDataException("Classe d'altitude inconnue");
        }




        /// <summary>
        /// Valeur de MCAlt qui intervient dans le calcul du Cep_max_moyen. Elle dépend du lieu géographique du bâtiment
        /// et de son altitude
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aE_Categorie_Ce"></param>
        /// <returns></returns>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Si l'altitude est inférieure à 400m (valeur par defaut entrée par l'utilisateur dans le libellé de l'altitude)
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                // 0 in the default band for every category.
                return 0;
            }
            // Sinon si l'altitude est supérieure ou égale à 400 inclus et inférieure ou égale à 800m
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                // The category is not read in this band, unlike GetM_BAlt.
                return 0.1;
            }
            // Sinon si l'altitude est supérieure à 800m (exclu)
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                // Above 800 m, only Categorie_1 gets 0.3; every other value gets 0.2.
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    return 0.3;
                return 0.2;
            }
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }





        /// <summary>
        /// Valeur de MCCombles qui intervient dans le calcul du Cep_max_moyen. Elle est de 0 pour tous les usages
        /// autre que résidentiel et dépend de l'usage de la zone
        /// </summary>
        /// <param name="aSREF_Groupe"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="aS_combles"></param>
        /// <returns></returns>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            // Constant 0; no argument is read.
            return 0;
        }





        /// <summary>
        /// Valeur de MCSurf_moy qui intervient dans le calcul du Cep_max_moyen. Ce paramètre n'intervient que pour
        /// les logements et dépend de la date de depot du PC
        /// </summary>
        /// <returns></returns>
        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            // Constant 0; no argument is read.
            return 0;
        }





        /// <summary>
        /// Etant donné que MCSurf_tot ne dépend pas ici de la date de depot du PC, renvoie la valeur de MCSurf_tot 
        /// en fonction de Bbio_Max_moyen et du SREF du bâtiment
        /// </summary>
        /// <param name="aBbio_MaxMoyen"></param>
        /// <param name="aSREF_Batiment_usage_zone"></param>
        /// <returns></returns>
        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau = RT_TypesReseauUrbain.Sans_Objet, RT_Oui_Non aIs_Reseau_Classe = RT_Oui_Non.Non)
        {
            // Inclusive at 5000, where 15 - 0.003 × 5000 = 0, so there is no jump. Example: SREF
            // 1000 with Cep_nr_MaxMoyen 290 gives (15 - 3) / 290 ≈ 0.041. The network type and
            // classification arguments are not read.
            if (aSREF_Batiment_usage_zone <= 5000)
                return (15 - 0.003 * aSREF_Batiment_usage_zone) / aCep_nr_MaxMoyen;
            return 0;
        }





        /// <summary>
        /// Valeur de MCCat qui intervient dans le calcul du Cep_max_moyen. Elle dépend de l'usage de la zone en
        /// fonction de la zone météo et de la catégorie d'exposition CE du Groupe
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_CE"></param>
        /// <param name="aRT_Usage"></param>
        /// <returns></returns>
        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            // Constant 0; zone and category are not read.
            return 0;
        }





        /// <summary>
        /// Valeur de MCHsp qui intervient dans le calcul du Cep_max_moyen. Elle est de 0 pour tous les usages
        /// autre que bureaux et dépend de la date de depot du PC, de la valeur du SREF du bâtiment et de la hauteur
        /// sous plafond moyenne dans le bâtiment
        /// </summary>
        /// <param name="aSREF_Batiment_usage_zone"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="aHSPmoy_Batiment_usage_zone"></param>
        /// <param name="date_depot_PC"></param>
        /// <returns></returns>
        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            // Constant 0; ceiling height and filing date are not read.
            return 0;
        }






        /// <summary>
        /// Renvoie MGes, une valeur intervennant dans le calcul du Cep_max_moyen qui dépend du Bois Energie et du réseau 
        /// de froid et de chaleur éventuels du bâtiment
        /// </summary>
        /// <param name="aRT_Data_Groupe"></param>
        /// <returns></returns>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // Wood energy is tested first, so it overrides any network and its CO2 content.
            double valeur1 = 0;
            double valeur2 = 0;
            double M_Ces = 0;

            // Cas où le bois énergie est renseigné alors M_Ges est de 0.3 d'office
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                M_Ces = 0.3;
            }
            else
            {
                // Contents are multiplied by 1000 before being compared with 50, 100 and 150.
                // Example: 0.08 becomes 80 and falls in the 0.2 band.
                double Contenu_CO2_Reseau_Ch_enPu = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double Contenu_CO2_Reseau_Fr_enPu = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

                // Cas où le bâtiment est desservi par un réseau de froid et de chaleur
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // Cas où le réseau de chaleur est vertueux alors valeur1 vaut 0.3
                    if (Contenu_CO2_Reseau_Ch_enPu <= 50)
                    {
                        // The bands share their bounds, and the first matching test wins. Exactly
                        // 50 gives 0.3, 100 gives 0.2 and 150 gives 0.1; only values above 150
                        // give 0.
                        valeur1 = 0.3;
                    }
                    else if (50 <= Contenu_CO2_Reseau_Ch_enPu && Contenu_CO2_Reseau_Ch_enPu <= 100)
                    {
                        valeur1 = 0.2;
                    }
                    else if (100 <= Contenu_CO2_Reseau_Ch_enPu && Contenu_CO2_Reseau_Ch_enPu <= 150)
                    {
                        valeur1 = 0.1;
                    }
                    else if (150 <= Contenu_CO2_Reseau_Ch_enPu)
                    {
                        valeur1 = 0;
                    }

                    // Cas où le réseau de froid est vertueux alors valeur2 vaut 0.3
                    if (Contenu_CO2_Reseau_Fr_enPu <= 50)
                    {
                        // Same bands for cold, then the two values are averaged. Example: heat 40
                        // gives 0.3, cold 120 gives 0.1, and the mean is 0.2.
                        valeur2 = 0.3;
                    }
                    else if (50 <= Contenu_CO2_Reseau_Fr_enPu && Contenu_CO2_Reseau_Fr_enPu <= 100)
                    {
                        valeur2 = 0.2;
                    }
                    else if (100 <= Contenu_CO2_Reseau_Fr_enPu && Contenu_CO2_Reseau_Fr_enPu <= 150)
                    {
                        valeur2 = 0.1;
                    }
                    else if (150 <= Contenu_CO2_Reseau_Fr_enPu)
                    {
                        valeur2 = 0;
                    }

                    // Le M_Ges est calculé en faisant la moyenne entre la valeur1 du réseau de chaleur et le valeur2 du réseau de froid
                    M_Ces = (valeur1 + valeur2) / 2;
                }
                // Cas où le bâtiment est juste desservi par un réseau de chaleur
                // de même s'il n'y a pas de réseau
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    // Cas où le réseau de chaleur est vertueux alors valeur1 vaut 0.3
                    if (Contenu_CO2_Reseau_Ch_enPu <= 50)
                    {
                        // A heat network alone uses the bands directly with no averaging; the cold
                        // content is not read.
                        M_Ces = 0.3;
                    }
                    else if (50 <= Contenu_CO2_Reseau_Ch_enPu && Contenu_CO2_Reseau_Ch_enPu <= 100)
                    {
                        M_Ces = 0.2;
                    }
                    else if (100 <= Contenu_CO2_Reseau_Ch_enPu && Contenu_CO2_Reseau_Ch_enPu <= 150)
                    {
                        M_Ces = 0.1;
                    }
                    else if (150 <= Contenu_CO2_Reseau_Ch_enPu)
                    {
                        M_Ces = 0;
                    }
                }
                // Cas où le bâtiment est juste desservi par un réseau de froid
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // Cas où le réseau de froid est vertueux alors valeur2 vaut 0.3
                    if (Contenu_CO2_Reseau_Fr_enPu <= 50)
                    {
                        // Reached only when no heat network is connected; the heat content is
                        // ignored.
                        M_Ces = 0.3;
                    }
                    else if (50 <= Contenu_CO2_Reseau_Fr_enPu && Contenu_CO2_Reseau_Fr_enPu <= 100)
                    {
                        M_Ces = 0.2;
                    }
                    else if (100 <= Contenu_CO2_Reseau_Fr_enPu && Contenu_CO2_Reseau_Fr_enPu <= 150)
                    {
                        M_Ces = 0.1;
                    }
                    else if (150 <= Contenu_CO2_Reseau_Fr_enPu)
                    {
                        M_Ces = 0;
                    }
                }
                else
                {
                    // With no wood energy and no network the result is 0, whatever the CO2 fields
                    // hold.
                    M_Ces = 0;
                }
            }
            return M_Ces;
        }


        /// <summary>
        /// Valeur de MCSurf qui intervient dans le calcul du Cep_max_moyen. Elle est de 0 pour tous les usages
        /// autre que résidentiel et dépend de l'usage de la zone
        /// </summary>
        /// <param name="aMCtype"></param>
        /// <param name="aSREF_Zone"></param>
        /// <param name="aNbLogement"></param>
        /// <param name="aE_Categorie_Ce"></param>
        /// <returns></returns>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            // Constant 0; no argument is read.
            return 0;
        }



        /// <summary>
        /// Permet de retourner "le parapluie de Smoy". Renvoie 1.1, il sert a rien mais bon il faut     
        ///     ''' bien l'implementer pour certains types d'usage.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            // Constant 1.1 with no input.
            return 1.1;
        }




        /// <summary>
        /// Retourne l'étanchéité par défaut à l'air du bâtiment pour le tertiaire
        /// </summary>
        /// <returns></returns>
        public override double Q4PaSurf_Defaut()
        {
            // Fixed default airtightness value of 3 for this usage.
            return 3;
        }
    }
}
