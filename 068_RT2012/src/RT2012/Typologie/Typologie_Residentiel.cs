/*
 * Abstract base for housing types that fixes the values single and collective housing share. These
 * are flat lighting factors, a five-point list for the C2 lighting factor, CE1/CE2 base Bbio and
 * Cep coefficients, climate-zone and altitude modulations, and a network or wood-energy bonus. The
 * two subclasses add the area- and occupancy-dependent parts, such as the surface modulations and
 * the occupant estimate. Every override here depends only on its arguments. GetBbio_MaxMoyen and
 * GetM_CType throw InputDataException when the category is neither CE1 nor CE2, while the zone and
 * altitude methods take the category but do not read it.
 */
using System.Collections.Generic;

using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Entree.Ecl;
using RT2012.Extensions;
using RT2012.Entree;
using RT2012.Math_GARTARA;

namespace RT2012.Typologie
{
    abstract class Typologie_Residentiel : Typologie_Base
    {

        public Typologie_Residentiel()
            : base()
        {
        }

        #region public RT_Eclairage

        /// <summary>
        /// Housing uses one lighting factor, 0.9, for every entry, with a reference value of 0,
        /// unlike the per-room tables of Typologie_Primaire. The argument is not read.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRT)
        {
            return 0.9;
        }

        public override double getEiref(RT_Data_Eclairage aRT)
        {
            return 0;
        }

        ~Typologie_Residentiel()
        {
            //destructor
        }

        #endregion

        #region C2 Residentiel
        /// <summary>
        /// Builds a fresh list of five labelled points on each call: A (0, 1), B (100, 1), G (200,
        /// 0.05), J (2800, 0) and Jprime (3000, 0), in ascending order of the first number. The
        /// lighting argument is not read, so every housing zone gets the same points.
        /// </summary>
        public override List<COMETH_Point> getPointsForC2(RT_Data_Eclairage aRT_Eclairage)
        {
            List<COMETH_Point> aList = new List<COMETH_Point>();
            aList.Add(new COMETH_Point("A", 0, 1));
            aList.Add(new COMETH_Point("B", 100, 1));
            aList.Add(new COMETH_Point("G", 200, 0.05));
            aList.Add(new COMETH_Point("J", 2800, 0));
            aList.Add(new COMETH_Point("Jprime", 3000, 0));
            return aList;
        }

        #endregion

        #region Base Coefficient Method
        #region BBio
        /// <summary>
        /// Gives the housing Bbio ceiling: 60 for CE1 and 80 for CE2, lower than the primary
        /// school's 75 and 105. An unset category throws.
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 60;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 80;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
            }

        }

        /// <summary>
        /// A single table serves all categories, unlike the primary-school version, and the
        /// category argument is not read. Zone names must match exactly: e.g. H1B gives 1.4, while
        /// an unknown or differently cased name throws.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aZoneMeteo == "H3") // bleu
            {
                return 0.7;
            }
            else if (aZoneMeteo == "H2B")// vert
            {
                return 1f;
            }
            else if (aZoneMeteo == "H2A")// jaune
            {
                return 1.1;
            }
            else if (aZoneMeteo == "H2C")// violet
            {
                return 0.9;
            }
            else if (aZoneMeteo == "H1B")// marron
            {
                return 1.4;
            }
            else if (aZoneMeteo == "H1C")// orange
            {
                return 1.2;
            }
            else if (aZoneMeteo == "H1A") // rouge
            {
                return 1.2;
            }
            else if (aZoneMeteo == "H2D")// rose
            {
                return 0.8;
            }
            else
            {
                throw new InputDataException("Zone météo inconnue");
            }

        }

        /// <summary>
        /// The housing altitude steps are 0, 0.3 and 0.6, three times the primary-school steps, and
        /// the category is not read.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                return 0.3;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                return 0.6;
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }


        public override double Get_Rat_Douche_Bain()
        {
            return 0.8;
        }
        #endregion
        #region Cep
        #region MC*
        /// <summary>
        /// Gives a Cep type factor of 1 for CE1 and 1.2 for CE2; an unset category throws.
        /// </summary>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 1;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 1.2;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// Uses the same eight zones as GetM_BGeo with Cep values, e.g. H3 gives 0.8 and H1B gives
        /// 1.3. Any other name throws.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {


            if (aZoneMeteo == "H3") // bleu
            {
                return 0.8;
            }
            else if (aZoneMeteo == "H2B")// vert
            {
                return 1.0;
            }
            else if (aZoneMeteo == "H2A")// jaune
            {
                return 1.1;
            }
            else if (aZoneMeteo == "H2C")// violet
            {
                return 0.9;
            }
            else if (aZoneMeteo == "H1B")// marron
            {
                return 1.3;
            }
            else if (aZoneMeteo == "H1C")// orange
            {
                return 1.2;
            }
            else if (aZoneMeteo == "H1A") // rouge
            {
                return 1.2;
            }
            else if (aZoneMeteo == "H2D")// rose
            {
                return 0.9;
            }
            else
            {
                throw new InputDataException("Zone météo inconnue");
            }

        }

        /// <summary>
        /// The steps are 0, 0.2 and 0.4, and the category is not read.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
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
                return 0.4;
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }


        /// <summary>
        /// Wood energy takes priority: when Bois_Energie is Oui the result is the top value 0.3,
        /// and the networks are not examined. Otherwise the grading matches the primary-school
        /// method: CO2 content up to 50 gives 0.3, up to 100 gives 0.2, up to 150 gives 0.1, and
        /// above that 0. An end point such as 100 takes the earlier, higher value. When both
        /// networks are connected the two grades are averaged, e.g. 40 and 160 give (0.3 + 0)/2 =
        /// 0.15.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double aResCH = 0;
            double aResFR = 0;
            double aResSeul = 0;

            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
                aResSeul = 0.3;
            else
            {

                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        aResCH = 0.3;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        aResCH = 0.2;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        aResCH = 0.1;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        aResCH = 0.0;

                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                        aResFR = 0.3;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                        aResFR = 0.2;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                        aResFR = 0.1;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        aResFR = 0.0;

                    aResSeul = (aResCH + aResFR) / 2;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        aResSeul = 0.3;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        aResSeul = 0.2;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        aResSeul = 0.1;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        aResSeul = 0.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                        aResSeul = 0.3;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                        aResSeul = 0.2;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                        aResSeul = 0.1;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        aResSeul = 0.0;
                }
                else
                    aResSeul = 0.0;
            }

            return aResSeul;
        }
        #endregion
        /// <summary>
        /// Returns NaN rather than a number. Any arithmetic with it yields NaN and every comparison
        /// with it is false, so a caller has to test for it with double.IsNaN.
        /// </summary>
        public override double Q4PaSurf_Defaut()
        {
            return double.NaN;
        }

        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }
        #endregion
        #endregion
    }
}
