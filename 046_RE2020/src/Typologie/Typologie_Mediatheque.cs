/*
 * Supplies the values that a media library contributes to the tertiary calculation. Its
 * constructor registers seven room kinds in the inherited C1 and reference lighting tables, keyed
 * by enum name, and getC1 and getEiref read them back from a lighting record's room kind and
 * management mode. The other overrides return constants or choose modulations by climate zone,
 * altitude class and CE category, throwing InputDataException outside their tables. GetM_BGeo,
 * GetM_CGeo and GetM_CGes hold the same values and logic as the hospital night typology, while
 * GetM_BAlt, GetM_CAlt, GetM_CType and several constants differ.
 */
using RE2020.Entree.Bat;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Extensions;
using RE2020.Extensions.Resources;

namespace RE2020.Typologie
{
    /// <summary>
    /// Every result is a constant, a branch result or an entry that the constructor wrote into the
    /// inherited tables.
    /// </summary>
    class Typologie_Mediatheque : Typologie_Tertiaire
    {
        /// <summary>
        /// A room kind that is not registered here has no entry, so getC1 or getEiref for it cannot
        /// read a value.
        /// </summary>
        public Typologie_Mediatheque() : base()
        {
            E_Locaux_Mediatheque e_Locaux = E_Locaux_Mediatheque.Accueil;
            // Slot 0 is 1.0 for every room kind; the integer value of the management mode picks
            // the slot, and here index 4 gives 0.6.
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            // Lowest reference value of this typology; most other room kinds use 200.0 to 500.0.
            m_EIref[e_Locaux.ToString()] = 100.0;

            e_Locaux = E_Locaux_Mediatheque.Circulation;
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[e_Locaux.ToString()] = 500.0;

            e_Locaux = E_Locaux_Mediatheque.Magasinage;
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[e_Locaux.ToString()] = 200.0;

            e_Locaux = E_Locaux_Mediatheque.Reserves;
            // The steepest drop: any index from 1 up cuts C1 to between 0.06 and 0.02, versus 1.0
            // at index 0.
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[e_Locaux.ToString()] = 200.0;

            e_Locaux = E_Locaux_Mediatheque.Sanitaires;
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[e_Locaux.ToString()] = 300.0;

            e_Locaux = E_Locaux_Mediatheque.Sanitaires_public;
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[e_Locaux.ToString()] = 500.0;

            e_Locaux = E_Locaux_Mediatheque.Services_sanitaires_personnels;
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[e_Locaux.ToString()] = 300.0;
        }

        // PRODoNRJ_5 & 6 7 et 10 et 11 [facteur de bilan p2->5]
        public override double[] GetM_Bilan()
        {
            // A new three-entry array is built on each call, so a caller that changes it does not
            // affect later calls.
            return new double[] { 0.9, 0.8, 0.8 };
        }

        // PRODpPV_2.1.1 et PRODoITE_1.2 et PRODoITE_2.1 et PRODoITE_3.1 et PRODpKV_2.1.1 p49
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            // Fixed value; aRT_Data_Groupe is not read.
            return 20.0;
        }

        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // Ignores aDelta_Trav and returns false.
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Example: Reserves with a mode value of 1 yields 0.06. A mode value above 4 reads
            // past the five-entry array and throws IndexOutOfRangeException.
            return ((double[])m_C1[aRTLocal.Locaux_Mediatheque.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Unboxes the constructor's value, e.g. 500.0 for Circulation or 100.0 for Accueil.
            return (double)m_EIref[aRTLocal.Locaux_Mediatheque.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            // Fixed count, one more than the hospital night typology.
            return 3;
        }

        public override double Get_Rat_Douche_Bain()
        {
            // Returns 0.0 on every call.
            return 0.0;
        }

        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Same value for every usage; aRT_Usage is not read.
            return 63;
        }

        /// <summary>
        /// The altitude class selects a block of eight exact, case-sensitive zone strings. An
        /// unlisted zone or an altitude class other than the three tested throws
        /// InputDataException.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_A_400m)
            {
                if (aZoneMeteo == "H3") return -0.1;
                else if (aZoneMeteo == "H2B") return 0.0;
                else if (aZoneMeteo == "H2A") return -0.1;
                else if (aZoneMeteo == "H2C") return -0.1;
                else if (aZoneMeteo == "H1B") return 0.2;
                else if (aZoneMeteo == "H1C") return 0.15;
                else if (aZoneMeteo == "H1A") return 0.1;
                else if (aZoneMeteo == "H2D") return 0.0;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_400_800m)
            {
                if (aZoneMeteo == "H3") return -0.05;
                else if (aZoneMeteo == "H2B") return 0.3;
                else if (aZoneMeteo == "H2A") return 0.2;
                else if (aZoneMeteo == "H2C") return 0.1;
                else if (aZoneMeteo == "H1B") return 0.5;
                else if (aZoneMeteo == "H1C") return 0.45;
                else if (aZoneMeteo == "H1A") return 0.4;
                else if (aZoneMeteo == "H2D") return 0.2;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_800_2000m)
            {
                if (aZoneMeteo == "H3") return 0.15;
                else if (aZoneMeteo == "H2B") return 0.65;
                else if (aZoneMeteo == "H2A") return 0.6;
                else if (aZoneMeteo == "H2C") return 0.4;
                else if (aZoneMeteo == "H1B") return 0.85;
                else if (aZoneMeteo == "H1C") return 0.75;
                else if (aZoneMeteo == "H1A") return 0.8;
                else if (aZoneMeteo == "H2D") return 0.4;
                else throw new InputDataException("Zone météo inconnue");
            }
            else throw new InputDataException("Classe d'altitude inconnue");

        }

        /// <summary>
        /// Unlike the hospital, the category matters from 400 m upward, and any value other than
        /// CE1 takes the second branch without error.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_A_400m)
            {
                return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_400_800m)
            {
                // CE1 gives 0.3; any other category gives 0.0.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.3;
                else return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_800_2000m)
            {
                // CE1 gives 0.5; any other category gives 0.1.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.5;
                else return 0.1;
            }
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Same value for every usage; aRT_Usage is not read.
            return 75.0;
        }

        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // Only CE1 (1.3) and CE2 (1.6) are accepted; any other value throws.
            if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 1.3;
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2) return 1.6;
            else throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same values and error cases as the hospital's GetM_CGeo; e.g. H1A between 400 and 800 m
        /// gives 0.4.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_A_400m)
            {
                if (aZoneMeteo == "H3") return -0.2;
                else if (aZoneMeteo == "H2B") return 0.0;
                else if (aZoneMeteo == "H2A") return -0.05;
                else if (aZoneMeteo == "H2C") return -0.1;
                else if (aZoneMeteo == "H1B") return 0.15;
                else if (aZoneMeteo == "H1C") return 0.1;
                else if (aZoneMeteo == "H1A") return 0.1;
                else if (aZoneMeteo == "H2D") return -0.15;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_400_800m)
            {
                if (aZoneMeteo == "H3") return -0.1;
                else if (aZoneMeteo == "H2B") return 0.3;
                else if (aZoneMeteo == "H2A") return 0.15;
                else if (aZoneMeteo == "H2C") return 0.05;
                else if (aZoneMeteo == "H1B") return 0.5;
                else if (aZoneMeteo == "H1C") return 0.4;
                else if (aZoneMeteo == "H1A") return 0.4;
                else if (aZoneMeteo == "H2D") return 0.0;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_800_2000m)
            {
                if (aZoneMeteo == "H3") return 0.15;
                else if (aZoneMeteo == "H2B") return 0.6;
                else if (aZoneMeteo == "H2A") return 0.55;
                else if (aZoneMeteo == "H2C") return 0.35;
                else if (aZoneMeteo == "H1B") return 0.85;
                else if (aZoneMeteo == "H1C") return 0.75;
                else if (aZoneMeteo == "H1A") return 0.75;
                else if (aZoneMeteo == "H2D") return 0.25;
                else throw new InputDataException("Zone météo inconnue");
            }
            else { throw new InputDataException("Classe d'altitude inconnue"); }
        }

        /// <summary>
        /// All three known classes give 0.0, so the only effect of this method is to reject an
        /// unknown altitude class.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_A_400m)
            {
                return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_400_800m)
            {
                return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_800_2000m)
            {
                return 0.0;
            }
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Wood energy gives 0.15; otherwise the network CO2 bands score each network present, and
        /// the two scores are averaged when both networks are present.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double is_CO2_Ch = 0.0;
            double is_CO2_Fr = 0.0;
            double lRes = 0.0;

            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                lRes = 0.15;
            }
            else
            {

                // Scaled by 1000 before being compared with the 50, 100 and 150 thresholds.
                double lCo2_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;// Conversion USER ALT
                double lCo2_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;// Conversion USER ALT

                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
                {
                    // Tested in order, so the boundaries 50, 100 and 150 give 0.15, 0.1 and 0.05
                    // respectively, and values above 150 give 0.0.
                    if (lCo2_Ch <= 50.0) is_CO2_Ch = 0.15;
                    else if (50.0 <= lCo2_Ch && lCo2_Ch <= 100.0) is_CO2_Ch = 0.1;
                    else if (100.0 <= lCo2_Ch && lCo2_Ch <= 150.0) is_CO2_Ch = 0.05;
                    else if (150.0 <= lCo2_Ch) is_CO2_Ch = 0.0;

                    if (lCo2_Fr <= 50.0) is_CO2_Fr = 0.15;
                    else if (50.0 <= lCo2_Fr && lCo2_Fr <= 100.0) is_CO2_Fr = 0.1;
                    else if (100.0 <= lCo2_Fr && lCo2_Fr <= 150.0) is_CO2_Fr = 0.05;
                    else if (150.0 <= lCo2_Fr) is_CO2_Fr = 0.0;
                    // Example: heating at 0.16 becomes 160 and scores 0.0; cooling at 0.03 becomes
                    // 30 and scores 0.15; the average is 0.075.
                    lRes = (is_CO2_Ch + is_CO2_Fr) / 2.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui)
                {
                    // Heating network only: its band value is returned unhalved.
                    if (lCo2_Ch <= 50.0) lRes = 0.15;
                    else if (50.0 <= lCo2_Ch && lCo2_Ch <= 100.0) lRes = 0.1;
                    else if (100.0 <= lCo2_Ch && lCo2_Ch <= 150.0) lRes = 0.05;
                    else if (150.0 <= lCo2_Ch) lRes = 0.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
                {
                    // Cooling network only, with the same bands.
                    if (lCo2_Fr <= 50.0) lRes = 0.15;
                    else if (50.0 <= lCo2_Fr && lCo2_Fr <= 100.0) lRes = 0.1;
                    else if (100.0 <= lCo2_Fr && lCo2_Fr <= 150.0) lRes = 0.05;
                    else if (150.0 <= lCo2_Fr) lRes = 0;
                }
                else
                    lRes = 0.0;
            }

            // Stays 0.0 when there is neither wood energy nor any network.
            return lRes;
        }

        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            // Returns 0.0 whatever the arguments.
            return 0.0;
        }

        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            // Fixed multiplier, higher than the hospital night typology's 1.1.
            return 1.2;
        }
    }
}
