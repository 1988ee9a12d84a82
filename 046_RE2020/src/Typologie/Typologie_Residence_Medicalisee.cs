/*
 * Provides the medicalised-residence values behind the overrides of Typologie_Tertiaire, following
 * the crèche pattern: the constructor fills m_C1 and m_EIref by room enum name, and getC1 and
 * getEiref read them back. The climate terms use the same zone-by-altitude tables as the crèche
 * class. The altitude terms here, however, also depend on the CE1/CE2 category. GetM_CGes grants
 * the full 0.3 bonus outright when wood energy is declared and otherwise falls back to the network
 * CO2 bands. GetM_CSurf contributes nothing, and GetType_Calcul_Rouv_Manuel selects the
 * manual-opening calculation mode.
 */
using RE2020.Entree.Bat;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Extensions;

namespace RE2020.Typologie
{
    /// <summary>
    /// Classe utilisée pour calculer la consommation des Résidences médicalisées
    /// </summary>
    class Typologie_Residence_Medicalisee : Typologie_Tertiaire
    {
        /// <summary>
        /// Registers six room types. Each C1 array has five entries indexed by the lighting
        /// management value cast to int, and entry 0 is 1 in every array.
        /// </summary>
        public Typologie_Residence_Medicalisee()
        {
            //Donne l'indice du facteur de l'usage
            E_Locaux_Residence_Medicalisee aELocal_enum = E_Locaux_Residence_Medicalisee.Bureau;

            m_C1[aELocal_enum.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[aELocal_enum.ToString()] = 500;

            aELocal_enum = E_Locaux_Residence_Medicalisee.Circulation;
            // Circulation and Exterieur hold 1 in every slot, so the lighting management setting
            // never changes their C1.
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 1.0, 1.0, 1.0, 1.0 };
            m_EIref[aELocal_enum.ToString()] = 200;

            aELocal_enum = E_Locaux_Residence_Medicalisee.Exterieur;
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 1, 1.0, 1.0, 1.0 };
            m_EIref[aELocal_enum.ToString()] = 500;

            aELocal_enum = E_Locaux_Residence_Medicalisee.Locaux_Technique;
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aELocal_enum.ToString()] = 200;

            aELocal_enum = E_Locaux_Residence_Medicalisee.Nacelle;
            // Nacelle drops sharply after index 0, so any management level other than index 0
            // nearly cancels the factor; for example, index 1 gives 0.06.
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[aELocal_enum.ToString()] = 200;

            aELocal_enum = E_Locaux_Residence_Medicalisee.Prive;
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[aELocal_enum.ToString()] = 500;
        }

        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // The argument is ignored; the result is always false here.
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The lookup is keyed by Locaux_Residence_Medicalisee, not by the crèche room field,
            // so the lighting data must carry this residence room type. For example, Prive at
            // index 3 gives 0.7.
            return ((double[])m_C1[aRTLocal.Locaux_Residence_Medicalisee.ToString()])[(int)(aRTLocal.Gest_Ecl)];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Returns the value registered in the constructor: 500 for Bureau, Exterieur and
            // Prive, and 200 for the other three.
            return (double)m_EIref[aRTLocal.Locaux_Residence_Medicalisee.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        public override double Get_Rat_Douche_Bain()
        {
            return 0.9;
        }

        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 63;
        }

        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Same values as the crèche GetM_BGeo, looked up by altitude class and then by the
            // exact zone string. Unknown zones or classes throw InputDataException.
            if (aE_Classe_Altitude == E_Classe_Altitude.A)
            {
                if (aZoneMeteo == "H3") return -0.10;
                else if (aZoneMeteo == "H2B") return 0.00;
                else if (aZoneMeteo == "H2A") return -0.10;
                else if (aZoneMeteo == "H2C") return -0.10;
                else if (aZoneMeteo == "H1B") return 0.20;
                else if (aZoneMeteo == "H1C") return 0.15;
                else if (aZoneMeteo == "H1A") return 0.10;
                else if (aZoneMeteo == "H2D") return 0.00;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.B)
            {
                if (aZoneMeteo == "H3") return -0.05;
                else if (aZoneMeteo == "H2B") return 0.30;
                else if (aZoneMeteo == "H2A") return 0.20;
                else if (aZoneMeteo == "H2C") return 0.10;
                else if (aZoneMeteo == "H1B") return 0.50;
                else if (aZoneMeteo == "H1C") return 0.45;
                else if (aZoneMeteo == "H1A") return 0.40;
                else if (aZoneMeteo == "H2D") return 0.20;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.C)
            {
                if (aZoneMeteo == "H3") return 0.15;
                else if (aZoneMeteo == "H2B") return 0.65;
                else if (aZoneMeteo == "H2A") return 0.60;
                else if (aZoneMeteo == "H2C") return 0.40;
                else if (aZoneMeteo == "H1B") return 0.85;
                else if (aZoneMeteo == "H1C") return 0.75;
                else if (aZoneMeteo == "H1A") return 0.80;
                else if (aZoneMeteo == "H2D") return 0.40;
                else throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }

        /// <summary>
        /// Class C depends on the category: CE1 gives 0.30, and every other value, including an
        /// unset one, gives 0.20 without throwing, unlike GetM_CType.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.A) return 0.00;
            else if (aE_Classe_Altitude == E_Classe_Altitude.B) return 0.10;
            else if (aE_Classe_Altitude == E_Classe_Altitude.C)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.30;
                else return 0.20;
            }
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            // The same mode is returned whatever the input.
            return RT_Type_Calcul_Rouv_Manuel.Calcul_Rouvrante_Manuel;
        }

        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 75;
        }
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // Only CE1 and CE2 are accepted; other values throw.
            if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 2.2;
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2) return 2.4;
            else throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Same values as the crèche GetM_CGeo; for example, class C with "H2D" returns 0.25.
            if (aE_Classe_Altitude == E_Classe_Altitude.A)
            {
                if (aZoneMeteo == "H3") return -0.20;
                else if (aZoneMeteo == "H2B") return 0.00;
                else if (aZoneMeteo == "H2A") return -0.05;
                else if (aZoneMeteo == "H2C") return -0.10;
                else if (aZoneMeteo == "H1B") return 0.15;
                else if (aZoneMeteo == "H1C") return 0.10;
                else if (aZoneMeteo == "H1A") return 0.10;
                else if (aZoneMeteo == "H2D") return -0.15;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.B)
            {
                if (aZoneMeteo == "H3") return -0.10;
                else if (aZoneMeteo == "H2B") return 0.30;
                else if (aZoneMeteo == "H2A") return 0.15;
                else if (aZoneMeteo == "H2C") return 0.05;
                else if (aZoneMeteo == "H1B") return 0.50;
                else if (aZoneMeteo == "H1C") return 0.40;
                else if (aZoneMeteo == "H1A") return 0.40;
                else if (aZoneMeteo == "H2D") return 0.00;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.C)
            {
                if (aZoneMeteo == "H3") return 0.15;
                else if (aZoneMeteo == "H2B") return 0.60;
                else if (aZoneMeteo == "H2A") return 0.55;
                else if (aZoneMeteo == "H2C") return 0.35;
                else if (aZoneMeteo == "H1B") return 0.85;
                else if (aZoneMeteo == "H1C") return 0.75;
                else if (aZoneMeteo == "H1A") return 0.75;
                else if (aZoneMeteo == "H2D") return 0.25;
                else throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }

        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Both B and C split on the category, with CE1 getting the larger term. Non-CE1 values
            // fall to the else branch instead of throwing; for example, class B with CE2 gives
            // 0.10.
            if (aE_Classe_Altitude == E_Classe_Altitude.A) return 0.00;
            else if (aE_Classe_Altitude == E_Classe_Altitude.B)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.20;
                else return 0.10;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.C)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.30;
                else return 0.20;
            }
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double mCGen2 = 0;
            double mCGen3 = 0;
            double mCGen = 0;

            // Wood energy short-circuits the network checks and returns the top bonus of 0.3
            // whatever the CO2 contents.
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                mCGen = 0.3;
            }
            else
            {
                // The contents are scaled by 1000 before the threshold tests, so a stored 0.12
                // becomes 120 and falls in the 0.1 band.
                double ContenuCO2_Reseau_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double ContenuCO2_Reseau_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
                {
                    // Bands are checked in order, so a boundary value takes the higher bonus
                    // (exactly 100 gives 0.2). A NaN matches no band and leaves 0.
                    if (ContenuCO2_Reseau_Ch <= 50) mCGen2 = 0.3;
                    else if (50 <= ContenuCO2_Reseau_Ch && ContenuCO2_Reseau_Ch <= 100) mCGen2 = 0.2;
                    else if (100 <= ContenuCO2_Reseau_Ch && ContenuCO2_Reseau_Ch <= 150) mCGen2 = 0.1;
                    else if (150 <= ContenuCO2_Reseau_Ch) mCGen2 = 0.0;

                    if (ContenuCO2_Reseau_Fr <= 50) mCGen3 = 0.3;
                    else if (50 <= ContenuCO2_Reseau_Fr && ContenuCO2_Reseau_Fr <= 100) mCGen3 = 0.2;
                    else if (100 <= ContenuCO2_Reseau_Fr && ContenuCO2_Reseau_Fr <= 150) mCGen3 = 0.1;
                    else if (150 <= ContenuCO2_Reseau_Fr) mCGen3 = 0.0;

                    // With both networks present, the two bonuses are averaged; for example, 0.3
                    // and 0.0 give 0.15.
                    mCGen = (mCGen2 + mCGen3) / 2.0;

                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui)
                {
                    if (ContenuCO2_Reseau_Ch <= 50) mCGen = 0.3;
                    else if (50 <= ContenuCO2_Reseau_Ch && ContenuCO2_Reseau_Ch <= 100) mCGen = 0.2;
                    else if (100 <= ContenuCO2_Reseau_Ch && ContenuCO2_Reseau_Ch <= 150) mCGen = 0.1;
                    else if (150 <= ContenuCO2_Reseau_Ch) mCGen = 0.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
                {
                    if (ContenuCO2_Reseau_Fr <= 50) mCGen = 0.3;
                    else if (50 <= ContenuCO2_Reseau_Fr && ContenuCO2_Reseau_Fr <= 100) mCGen = 0.2;
                    else if (100 <= ContenuCO2_Reseau_Fr && ContenuCO2_Reseau_Fr <= 150) mCGen = 0.1;
                    else if (150 <= ContenuCO2_Reseau_Fr) mCGen = 0.0;
                }
                else
                {
                    // With no wood energy and no network, no bonus is granted.
                    mCGen = 0.0;
                }
            }

            return mCGen;
        }

        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            // No surface modulation applies to this typology; every argument is ignored.
            return 0;
        }

        /// <summary>
        /// Fixed factor of 1.1 here, against 1.2 for crèches.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT() => 1.1;
    }
}
