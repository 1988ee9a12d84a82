/*
 * Supplies the constants and lookup tables that the night part of a hospital contributes to the
 * tertiary calculation. The constructor fills two inherited tables, a five-entry C1 array and a
 * reference value per room kind, each keyed by the room kind's enum name. getC1 and getEiref read
 * those entries back using the room kind and lighting management mode of a lighting record. The
 * other overrides either return fixed numbers or pick a modulation from nested branches on climate
 * zone string, altitude class and CE category, throwing InputDataException outside their tables.
 * GetM_CGes scores the CO2 content of the heating and cooling networks.
 */
using RE2020.Entree.Bat;
using RE2020.Entree.Eth;
using RE2020.Extensions.Resources;
using RE2020.Extensions;
using RE2020.Entree.Climatiser;
using RE2020.Entree.Eex;
using RE2020.Entree.Eha;
using RE2020.Entree.Ecs;
using RE2020.Entree.Ecl;
using RE2020.Entree.Veg;
using RE2020.Entree.Parois;
using RE2020.Entree.Gep;
using RE2020.Entree.MurRideauAbs;
using RE2020.Entree.Enr_PV;

namespace RE2020.Typologie
{
    /// <summary>
    /// Every value this class returns is either a constant, a branch result or an entry it wrote
    /// into the inherited tables in its constructor, so it keeps no other state.
    /// </summary>
    class Typologie_Hopital_Nuit : Typologie_Tertiaire
    {
        /// <summary>
        /// Each room kind gets an entry in both tables under its enum name, the same string getC1
        /// and getEiref build from the lighting record, so a room kind that is not registered here
        /// has no entry to read back.
        /// </summary>
        public Typologie_Hopital_Nuit() : base()
        {
            // The one local is reused for every room kind; only its ToString name is stored, as
            // the key.
            E_Locaux_Hopital_partie_nuit e_Locaux = E_Locaux_Hopital_partie_nuit.Autres_locaux;
            // The five slots are indexed by the integer value of the lighting management mode in
            // getC1; slot 0 is 1.0 for every room kind here, and in this row every slot is 1.0, so
            // the mode has no effect.
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[e_Locaux.ToString()] = 500.0;

            e_Locaux = E_Locaux_Hopital_partie_nuit.Bureaux;
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[e_Locaux.ToString()] = 200.0;

            e_Locaux = E_Locaux_Hopital_partie_nuit.Chambre;
            // Here C1 falls from 1.0 to 0.5 as the management index rises from 0 to 4; for
            // example, index 2 gives 0.65.
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[e_Locaux.ToString()] = 200.0;

            e_Locaux = E_Locaux_Hopital_partie_nuit.Consultation1;
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[e_Locaux.ToString()] = 200.0;

            e_Locaux = E_Locaux_Hopital_partie_nuit.Couloir;
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[e_Locaux.ToString()] = 500.0;

            e_Locaux = E_Locaux_Hopital_partie_nuit.Hall_accueil;
            // A smaller drop than for rooms: index 4 still gives 0.7.
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[e_Locaux.ToString()] = 500.0;

            e_Locaux = E_Locaux_Hopital_partie_nuit.Sanitaires;
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[e_Locaux.ToString()] = 500.0;

            e_Locaux = E_Locaux_Hopital_partie_nuit.Sanitaires_public;
            m_C1[e_Locaux.ToString()] = new double[] { 1.0, 1.0, 0.95, 0.9, 0.8 };
            m_EIref[e_Locaux.ToString()] = 500.0;
        }

        /// <summary>
        /// Ignores aDelta_Trav and returns false for this typology.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Finds the array by room kind name, then indexes it with (int)Gest_Ecl; for example,
            // Chambre with a mode value of 3 yields 0.6. A mode value outside 0–4 reads past the
            // five-entry array and throws IndexOutOfRangeException.
            return ((double[])m_C1[aRTLocal.Locaux_Hopital_partie_nuit.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Unboxes the value stored by the constructor, e.g. 500.0 for Couloir or 200.0 for
            // Bureaux.
            return (double)m_EIref[aRTLocal.Locaux_Hopital_partie_nuit.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            // Fixed count, independent of any building data.
            return 2;
        }

        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Same value for every usage; aRT_Usage is not read.
            return 63;
        }

        /// <summary>
        /// The altitude class selects one block of eight zone values, and aRT_Usage is not read. An
        /// altitude class other than the three tested throws InputDataException, as does an
        /// unlisted zone inside a block.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Tableau 45 p87
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_A_400m)
            {
                // Zones are compared as exact, case-sensitive strings, so "h3" or "H3 " falls
                // through to the exception; for example, H1B below 400 m gives 0.2.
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
                // Same eight zones, with higher values; H1B gives 0.5 here.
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
                // Highest class; H1B reaches 0.85, and H3 is the only zone below 0.4.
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
        /// The category only matters in the highest altitude class; an unknown altitude class
        /// throws.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Tableau 46 p87
            if (aE_Classe_Altitude == E_Classe_Altitude.Classe_A_400m)
            {
                return 0.0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_400_800m)
            {
                return 0.1;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Classe_800_2000m)
            {
                // CE1 gives 0.3. Any other category gives 0.2 without error, including one that is
                // neither CE1 nor CE2, whereas GetM_CType throws for such a value.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.3;
                else return 0.2;
            }
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            // Fixed mode for this typology, returned without looking at any input.
            return RT_Type_Calcul_Rouv_Manuel.Batiment_tertiaire_activites_nuit;
        }

        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Same value for every usage; aRT_Usage is not read.
            return 75.0;
        }

        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // Only CE1 and CE2 are accepted; any other value throws, with a message asking the
            // user to set the category.
            if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 5.4;
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2) return 6.6;
            else throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same branch structure and error cases as GetM_BGeo, with its own values; e.g. H2D below
        /// 400 m gives -0.15.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Tableau 53 p110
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
        /// aE_Categorie_Ce is not read; only the highest class adds 0.1, and an unknown class
        /// throws.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Tableau 54 p110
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
                return 0.1;
            }
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// The result lies between 0.0 and 0.15. Wood energy gives the maximum outright; otherwise
        /// each network present is scored by its CO2 content, and the two scores are averaged when
        /// both networks are present.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double is_CO2_Ch = 0.0;
            double is_CO2_Fr = 0.0;
            double lRes = 0.0;

            // Checked first, so when wood energy is Oui the network flags and CO2 values are never
            // read.
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                lRes = 0.15;
            }
            else
            {

                // Scaled by 1000 so that the value can be compared with the 50, 100 and 150
                // thresholds below.
                double lCo2_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;// Conversion USER ALT
                double lCo2_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;// Conversion USER ALT

                // Both networks present: each is scored separately and then averaged.
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
                {
                        // Bands are tested in order, so a shared boundary goes to the earlier
                        // band: 50 gives 0.15, 100 gives 0.1, 150 gives 0.05, and anything above
                        // 150 gives 0.0. Negative values fall in the first band.
                        if (lCo2_Ch <= 50.0) is_CO2_Ch = 0.15;
                        else if (50.0 <= lCo2_Ch && lCo2_Ch <= 100.0) is_CO2_Ch = 0.1;
                        else if (100.0 <= lCo2_Ch && lCo2_Ch <= 150.0) is_CO2_Ch = 0.05;
                        else if (150.0 <= lCo2_Ch) is_CO2_Ch = 0.0;
                         
                        if (lCo2_Fr <= 50.0) is_CO2_Fr = 0.15;
                        else if (50.0 <= lCo2_Fr && lCo2_Fr <= 100.0) is_CO2_Fr = 0.1;
                        else if (100.0 <= lCo2_Fr && lCo2_Fr <= 150.0) is_CO2_Fr = 0.05;
                        else if (150.0 <= lCo2_Fr) is_CO2_Fr = 0.0;
                        // Example: a heating content of 0.04 becomes 40 and scores 0.15; a cooling
                        // content of 0.12 becomes 120 and scores 0.05; the result is (0.15 + 0.05)
                        // / 2 = 0.1.
                        lRes = (is_CO2_Ch + is_CO2_Fr) / 2.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui)
                {
                        // Heating network only: its band value is the result itself, not halved.
                        if (lCo2_Ch <= 50.0) lRes = 0.15;
                        else if (50.0 <= lCo2_Ch && lCo2_Ch <= 100.0) lRes = 0.1;
                        else if (100.0 <= lCo2_Ch && lCo2_Ch <= 150.0) lRes = 0.05;
                        else if (150.0 <= lCo2_Ch) lRes = 0.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
                {
                        // Cooling network only, with the same bands and no averaging.
                        if (lCo2_Fr <= 50.0) lRes = 0.15;
                        else if (50.0 <= lCo2_Fr && lCo2_Fr <= 100.0) lRes = 0.1;
                        else if (100.0 <= lCo2_Fr && lCo2_Fr <= 150.0) lRes = 0.05;
                        else if (150.0 <= lCo2_Fr) lRes = 0;
                }
                else
                    lRes = 0.0;
            }

            // Stays at 0.0 when no wood energy and no network is present.
            return lRes;
        }

        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            // Returns 0.0 whatever the arguments.
            return 0.0;
        }

        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            // Fixed multiplier for this typology.
            return 1.1;
        }
    }
}
