/*
 * Supplies the primary-school values for the tertiary calculation: per-room lighting factors
 * loaded once in the constructor, plus category-, climate-zone- and altitude-dependent modulations
 * for the Bbio and Cep limits. The constructor fills the inherited m_C1 and m_EIref tables, keyed
 * by the room enum's name, and getC1 and getEiref read them back, so only the six room types
 * listed there can be looked up. GetBbio_MaxMoyen, GetM_CType and GetM_CSurf throw
 * InputDataException when the CE1/CE2 category is neither value. The two Geo methods send anything
 * but CE1 to their second table, and the altitude methods ignore the category.
 */
using System.Windows;

using RT2012.Entree;
using RT2012.Extensions;
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Entree.Ein;

namespace RT2012.Typologie
{
    class Typologie_Primaire : Typologie_Tertiaire
    {
        /// <summary>
        /// Each room type gets five C1 values, one per lighting-management level as later indexed
        /// by getC1, plus one reference value for getEiref. In every row the first value is 1 and
        /// the values fall as the index rises. The keys are the enum members' names, which is the
        /// same ToString form the lookups use.
        /// </summary>
        public Typologie_Primaire()
        {
            E_Locaux_Enseignement_Primaire aLocaux_Locaux_Enseignement_Primaire = E_Locaux_Enseignement_Primaire.Salle_De_Classe;
            m_C1[aLocaux_Locaux_Enseignement_Primaire.ToString()] = new double[] { 1, 0.95, 0.9, 0.85, 0.75 }; m_EIref[aLocaux_Locaux_Enseignement_Primaire.ToString()] = 300.0;
            aLocaux_Locaux_Enseignement_Primaire = E_Locaux_Enseignement_Primaire.Salle_De_Reunion;
            m_C1[aLocaux_Locaux_Enseignement_Primaire.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 }; m_EIref[aLocaux_Locaux_Enseignement_Primaire.ToString()] = 500.0;
            aLocaux_Locaux_Enseignement_Primaire = E_Locaux_Enseignement_Primaire.Bureau;
            m_C1[aLocaux_Locaux_Enseignement_Primaire.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 }; m_EIref[aLocaux_Locaux_Enseignement_Primaire.ToString()] = 300.0;
            aLocaux_Locaux_Enseignement_Primaire = E_Locaux_Enseignement_Primaire.Salle_De_Repos;
            m_C1[aLocaux_Locaux_Enseignement_Primaire.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 }; m_EIref[aLocaux_Locaux_Enseignement_Primaire.ToString()] = 300.0;
            aLocaux_Locaux_Enseignement_Primaire = E_Locaux_Enseignement_Primaire.Circulation_Accueil;
            m_C1[aLocaux_Locaux_Enseignement_Primaire.ToString()] = new double[] { 1, 0.6, 0.55, 0.5, 0.4 }; m_EIref[aLocaux_Locaux_Enseignement_Primaire.ToString()] = 100.0;
            aLocaux_Locaux_Enseignement_Primaire = E_Locaux_Enseignement_Primaire.Sanitaire_Vestiaire;
            m_C1[aLocaux_Locaux_Enseignement_Primaire.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 }; m_EIref[aLocaux_Locaux_Enseignement_Primaire.ToString()] = 200.0;
        }

        /// <summary>
        /// Returns three fixed factors, 0.9, 0.8 and 0.8, in a new array on each call, so a caller
        /// can change the array without affecting later calls.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new double[] { 0.9, 0.8, 0.8 };

        }

        /// <summary>
        /// Returns a fixed 20.0; the group argument is not read.
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            double aProdEnR_Ref = 20.0;

            return aProdEnR_Ref;
        }

        /// <summary>
        /// Always returns false for this building type, whatever is passed in. The
        /// collective-housing override returns its argument, and the single-house one always
        /// returns true.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Finds the row by the local's room name, then picks the entry at the integer value of
        /// Gest_Ecl. That value must lie in 0–4, since any other index throws
        /// IndexOutOfRangeException. Example: a meeting room at management level 2 gives 0.85.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return (m_C1[aRTLocal.Locaux_Enseignement_Primaire.ToString()] as double[])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Returns the single reference value stored for the room, e.g. 500 for a meeting room and
        /// 100 for circulation.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Enseignement_Primaire.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 2; //Constante
        }

        /// <summary>
        /// Gives the base Bbio ceiling by category: 75 for CE1 and 105 for CE2. Any other value,
        /// such as an unset category, throws instead of falling back to a default.
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 75;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 105;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
            }
        }

        /// <summary>
        /// There are two climate-zone tables: one for CE1 and one for every other category value,
        /// so unlike GetBbio_MaxMoyen an unset category does not throw here. The zone must equal
        /// one of eight exact, case-sensitive strings, and anything else throws. Example: H2D gives
        /// 0.9 for CE1 but 1.4 otherwise.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double aM_BGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H3") // bleu
                {
                    aM_BGeo = 0.7;
                }
                else if (aZoneMeteo == "H2B")// vert
                {
                    aM_BGeo = 1f;
                }
                else if (aZoneMeteo == "H2A")// jaune
                {
                    aM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H2C")// violet
                {
                    aM_BGeo = 0.9;
                }
                else if (aZoneMeteo == "H1B")// marron
                {
                    aM_BGeo = 1.3;
                }
                else if (aZoneMeteo == "H1C")// orange
                {
                    aM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H1A") // rouge
                {
                    aM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H2D")// rose
                {
                    aM_BGeo = 0.9;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else //2012
            {

                if (aZoneMeteo == "H3") // bleu
                {
                    aM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H2B")// vert
                {
                    aM_BGeo = 1f;
                }
                else if (aZoneMeteo == "H2A")// jaune
                {
                    aM_BGeo = 1.1;
                }
                else if (aZoneMeteo == "H2C")// violet
                {
                    aM_BGeo = 1f;
                }
                else if (aZoneMeteo == "H1B")// marron
                {
                    aM_BGeo = 1.2;
                }
                else if (aZoneMeteo == "H1C")// orange
                {
                    aM_BGeo = 1.2;
                }
                else if (aZoneMeteo == "H1A") // rouge
                {
                    aM_BGeo = 1f;
                }
                else if (aZoneMeteo == "H2D")// rose
                {
                    aM_BGeo = 1.4;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }

            }
            return aM_BGeo;
        }

        /// <summary>
        /// The category argument is not read. Only the three altitude classes are accepted, giving
        /// 0, 0.1 and 0.2, and any other enum value throws.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0.0;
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
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0.0;
        }

        public override double GetCep_MaxMoyen()
        {
            return 50;
        }

        /// <summary>
        /// CE2 raises the Cep type factor from 2 to 2.8, and an unset category throws.
        /// </summary>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 2;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 2.8;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// This has the same structure as GetM_BGeo with different numbers: CE1 against every other
        /// value, eight exact zone names, and a throw for an unknown zone. Example: H3 gives 0.8
        /// for CE1 and 1.1 otherwise.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double aM_CGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H3") // bleu
                {
                    aM_CGeo = 0.8;
                }
                else if (aZoneMeteo == "H2B")// vert
                {
                    aM_CGeo = 1f;
                }
                else if (aZoneMeteo == "H2A")// jaune
                {
                    aM_CGeo = 1.1;
                }
                else if (aZoneMeteo == "H2C")// violet
                {
                    aM_CGeo = 1f;
                }
                else if (aZoneMeteo == "H1B")// marron
                {
                    aM_CGeo = 1.2;
                }
                else if (aZoneMeteo == "H1C")// orange
                {
                    aM_CGeo = 1f;
                }
                else if (aZoneMeteo == "H1A") // rouge
                {
                    aM_CGeo = 1.1;
                }
                else if (aZoneMeteo == "H2D")// rose
                {
                    aM_CGeo = 0.9;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else //2012
            {

                if (aZoneMeteo == "H3") // bleu
                {
                    aM_CGeo = 1.1;
                }
                else if (aZoneMeteo == "H2B")// vert
                {
                    aM_CGeo = 1f;
                }
                else if (aZoneMeteo == "H2A")// jaune
                {
                    aM_CGeo = 1f;
                }
                else if (aZoneMeteo == "H2C")// violet
                {
                    aM_CGeo = 1f;
                }
                else if (aZoneMeteo == "H1B")// marron
                {
                    aM_CGeo = 1.1;
                }
                else if (aZoneMeteo == "H1C")// orange
                {
                    aM_CGeo = 1.1;
                }
                else if (aZoneMeteo == "H1A") // rouge
                {
                    aM_CGeo = 1f;
                }
                else if (aZoneMeteo == "H2D")// rose
                {
                    aM_CGeo = 1.2;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }

            }
            return aM_CGeo;
        }

        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0.0;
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
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// Gives a bonus for a connection to a heat and/or cold network, graded by the network's
        /// CO2 content: up to 50 gives 0.3, up to 100 gives 0.2, up to 150 gives 0.1, and above 150
        /// gives 0. The ranges share their end points, but the first matching test wins, so exactly
        /// 50 gives 0.3 and exactly 100 gives 0.2. With both networks the two grades are averaged,
        /// e.g. heat 80 and cold 120 give (0.2 + 0.1)/2 = 0.15. With neither network the result is
        /// 0.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double aResCH = 0;
            double aResFR = 0;
            double aResSeul = 0;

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

            return aResSeul;
        }

        /// <summary>
        /// For CE1 the value falls linearly with the zone's total area, not an average per
        /// dwelling, and reaches 0 at 500: 200 gives 0.45 − 0.18 = 0.27, and 500 or more gives 0.
        /// It is not divided by aMCtype, and aNbLogement is not read. CE2 gives 0, and any other
        /// value throws.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double SeuilMax = 500;

            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aShonRt_Zone < SeuilMax)
                    return 0.45 - 0.0009 * aShonRt_Zone;//Mcsurf

                else
                    return 0;

            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 0;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul de Mcsurf.");
            }
        }

        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.1;
        }
    }
}
