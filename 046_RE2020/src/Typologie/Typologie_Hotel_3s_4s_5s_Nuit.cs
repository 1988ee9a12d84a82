/*
 * Supplies the fixed per-type coefficients of one hotel typology as overrides of
 * Typologie_Tertiaire. The constructor fills the inherited m_C1 and m_EIref tables for four room
 * types. The lighting overrides then read those tables back by the room enum's name, which works
 * because C# always runs the constructor before any instance method. The other methods keep no
 * state and can be called in any order. They either return constants, pick a value from nested
 * if/else tables keyed by altitude class, climate-zone string and CE category, or derive a
 * modulation from network CO2 content. Input outside their tables raises InputDataException rather
 * than falling back to a default.
 */
using RE2020.Bibliotheque;
using RE2020.Extensions;

using RE2020.Entree;
using RentaRo_Lib;

using Ecl = RE2020.Entree.Ecl;
using Bat = RE2020.Entree.Bat;
using Eex = RE2020.Entree.Eex;

namespace RE2020.Typologie
{
    internal class Typologie_Hotel_3s_4s_5s_Nuit : Typologie_Tertiaire
    {
        public Typologie_Hotel_3s_4s_5s_Nuit()
        {
            #region Dictionnaires

            // Each entry is keyed by the enum member's ToString() name, so renaming an enum member
            // changes the key; getC1 and getEiref rebuild the same key from aRTLocal to find the
            // entry again.
            Ecl.E_Locaux_Hotel_3etoile_Nuit cle = Ecl.E_Locaux_Hotel_3etoile_Nuit.Chambre_h_cons;

            // getC1 indexes these five factors with (int)Gest_Ecl, so the row length fixes the
            // usable range of that cast to 0..4, and every row must keep the same column order.
            m_C1[cle.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[cle.ToString()] = 100;

            //Circulations
            cle = Ecl.E_Locaux_Hotel_3etoile_Nuit.Circulations_h_cons;
            m_C1[cle.ToString()] = new double[] { 1, 0.6, 0.55, 0.5, 0.4 };
            m_EIref[cle.ToString()] = 300;

            cle = Ecl.E_Locaux_Hotel_3etoile_Nuit.Tisanerie;
            m_C1[cle.ToString()] = new double[] { 1, 1, 0.95, 0.9, 0.8 };
            m_EIref[cle.ToString()] = 150;

            cle = Ecl.E_Locaux_Hotel_3etoile_Nuit.Chaufferie_local_technique;
            m_C1[cle.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[cle.ToString()] = 200;

            #endregion
        }        

        #region Implémentation des méthodes de l'interface

        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // Returns false whatever aDelta_Trav holds.
            return false;
        }

        /// <summary>
        /// Picks the C1 row by the hotel room enum's name and the column by the lighting management
        /// mode. For example, Chambre_h_cons with (int)Gest_Ecl = 2 gives 0.75, and
        /// Circulations_h_cons with 4 gives 0.4. Only the four room types set in the constructor
        /// have rows here, and a mode value outside 0..4 falls off the array.
        /// </summary>
        public override double getC1(Ecl.RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Hotel_3etoile_Nuit.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        public override double getEiref(Ecl.RT_Data_Eclairage aRTLocal)
        {
            // Returns the reference figure for the same room key, e.g. 300 for
            // Circulations_h_cons; the lighting mode plays no part here.
            return (double)m_EIref[aRTLocal.Locaux_Hotel_3etoile_Nuit.ToString()];
        }
        public override double Get_Nb_Bouchon()
        {
            return 4d;
        }
        public override double Get_Rat_Douche_Bain()
        {
            return 0.9;
        }
        /// <summary>
        /// The result does not depend on aRT_Usage: every usage of this typology gets 63.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 63d;
        }

        /// <summary>
        /// Chooses the altitude class first and the climate zone second, e.g. Sup_400_Inf_800 with
        /// "H1B" gives 0.5. The zone must equal one of the eight codes exactly, case included,
        /// because == on strings is an ordinal comparison; aRT_Usage does not affect the result.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, Eex.E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {

            if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Inf_400)
            {
                if (aZoneMeteo == "H3")
                    return -0.1;
                else if (aZoneMeteo == "H2B")
                    return 0;
                else if (aZoneMeteo == "H2A")
                    return -0.1;
                else if (aZoneMeteo == "H2C")
                    return -0.1;
                else if (aZoneMeteo == "H1B")
                    return 0.2;
                else if (aZoneMeteo == "H1C")
                    return 0.15;
                else if (aZoneMeteo == "H1A")
                    return 0.1;
                else if (aZoneMeteo == "H2D")
                    return 0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_400_Inf_800)
            {
                if (aZoneMeteo == "H3")
                    return -0.05;
                else if (aZoneMeteo == "H2B")
                    return 0.3;
                else if (aZoneMeteo == "H2A")
                    return 0.2;
                else if (aZoneMeteo == "H2C")
                    return 0.1;
                else if (aZoneMeteo == "H1B")
                    return 0.5;
                else if (aZoneMeteo == "H1C")
                    return 0.45;
                else if (aZoneMeteo == "H1A")
                    return 0.4;
                else if (aZoneMeteo == "H2D")
                    return 0.2;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_800)
            {
                if (aZoneMeteo == "H3")
                    return 0.15;
                else if (aZoneMeteo == "H2B")
                    return 0.65;
                else if (aZoneMeteo == "H2A")
                    return 0.6;
                else if (aZoneMeteo == "H2C")
                    return 0.4;
                else if (aZoneMeteo == "H1B")
                    return 0.85;
                else if (aZoneMeteo == "H1C")
                    return 0.75;
                else if (aZoneMeteo == "H1A")
                    return 0.8;
                else if (aZoneMeteo == "H2D")
                    return 0.4;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                // Reached by any altitude enum value other than the three handled above, such as
                // an undefined integer cast to the enum.
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }

        /// <summary>
        /// Steps 0, 0.1 and 0.2 with the altitude class; the CE category does not change the
        /// result.
        /// </summary>
        public override double GetM_BAlt(Eex.E_Classe_Altitude aE_Classe_Altitude, Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Inf_400)
                return 0;
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_400_Inf_800)
                return 0.1;
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_800)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Maison_individuelle;
        }
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 75d;
        }
        /// <summary>
        /// Only Cat_1 and Cat_2 are accepted here; any other value, Cat_3_Simple_serv included,
        /// raises InputDataException.
        /// </summary>
        public override double GetM_CType(Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == Bat.E_Categorie_CE.Cat_1)
                return 2.2;
            else if (aE_Categorie_Ce == Bat.E_Categorie_CE.Cat_2)
                return 2.5;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }
        /// <summary>
        /// Same altitude-then-zone lookup as GetM_BGeo, but with its own values: Inf_400 with "H2D"
        /// gives -0.15 here and 0 there, so the two tables must be edited separately.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, Eex.E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage) {

            if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Inf_400)
            {
                if (aZoneMeteo == "H3")
                    return -0.2;
                else if (aZoneMeteo == "H2B")
                    return 0;
                else if (aZoneMeteo == "H2A")
                    return -0.05;
                else if (aZoneMeteo == "H2C")
                    return -0.1;
                else if (aZoneMeteo == "H1B")
                    return 0.15;
                else if (aZoneMeteo == "H1C")
                    return 0.1;
                else if (aZoneMeteo == "H1A")
                    return 0.1;
                else if (aZoneMeteo == "H2D")
                    return -0.15;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_400_Inf_800)
            {
                if (aZoneMeteo == "H3")
                    return -0.1;
                else if (aZoneMeteo == "H2B")
                    return 0.3;
                else if (aZoneMeteo == "H2A")
                    return 0.15;
                else if (aZoneMeteo == "H2C")
                    return 0.05;
                else if (aZoneMeteo == "H1B")
                    return 0.5;
                else if (aZoneMeteo == "H1C")
                    return 0.4;
                else if (aZoneMeteo == "H1A")
                    return 0.4;
                else if (aZoneMeteo == "H2D")
                    return 0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_800)
            {
                if (aZoneMeteo == "H3")
                    return 0.15;
                else if (aZoneMeteo == "H2B")
                    return 0.6;
                else if (aZoneMeteo == "H2A")
                    return 0.55;
                else if (aZoneMeteo == "H2C")
                    return 0.35;
                else if (aZoneMeteo == "H1B")
                    return 0.85;
                else if (aZoneMeteo == "H1C")
                    return 0.75;
                else if (aZoneMeteo == "H1A")
                    return 0.75;
                else if (aZoneMeteo == "H2D")
                    return 0.25;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }
        public override double GetM_CAlt(Eex.E_Classe_Altitude aE_Classe_Altitude, Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Inf_400)
                return 0;
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_400_Inf_800)
                return 0.1;
            else if (aE_Classe_Altitude == Eex.E_Classe_Altitude.Sup_800)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
        /// <summary>
        /// Wood energy wins outright with 0.3. Otherwise each connected network's CO2 content is
        /// scaled by 1000 and banded into 0.3, 0.2, 0.1 or 0, and the two bands are averaged when
        /// both networks are connected. With neither a network nor wood energy the result is 0.
        /// </summary>
        public override double GetM_CGes(Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            double m_cges_ch = 0;
            double m_cges_fr = 0;
            double m_cges = 0;

            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui) m_cges = 0.3;
            else
            {
                // The bands below compare against 50, 100 and 150, so the stored content is
                // multiplied by 1000 first; e.g. 0.08 becomes 80 and lands in the 0.2 band.
                double contenu_co2_chaud_CSTB = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double contenu_co2_froid_CSTB = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

                if (aRT_Data_Groupe.Is_Reseau_Ch == Bat.E_Is_Reseau_Ch.Oui && aRT_Data_Groupe.Is_Reseau_Fr == Bat.E_Is_Reseau_Fr.Oui)
                {
                    // Adjacent bands share their edges and the first true test wins, so exactly 50
                    // gives 0.3, 100 gives 0.2 and 150 gives 0.1. A NaN content matches no test
                    // and leaves the value at 0.
                    if (contenu_co2_chaud_CSTB <= 50) m_cges_ch = 0.3;
                    else if (50 <= contenu_co2_chaud_CSTB && contenu_co2_chaud_CSTB <= 100) m_cges_ch = 0.2;
                    else if (100 <= contenu_co2_chaud_CSTB && contenu_co2_chaud_CSTB <= 150) m_cges_ch = 0.1;
                    else if (150 <= contenu_co2_chaud_CSTB) m_cges_ch = 0;

                    if (contenu_co2_froid_CSTB <= 50) m_cges_fr = 0.3;
                    else if (50 <= contenu_co2_froid_CSTB && contenu_co2_froid_CSTB <= 100) m_cges_fr = 0.2;
                    else if (100 <= contenu_co2_froid_CSTB && contenu_co2_froid_CSTB <= 150) m_cges_fr = 0.1;
                    else if (150 <= contenu_co2_froid_CSTB) m_cges_fr = 0;

                    // Plain mean of the two bands: heat 0.04 (scaled to 40) gives 0.3 and cold
                    // 0.12 (scaled to 120) gives 0.1, so the result is 0.2.
                    m_cges = (m_cges_ch + m_cges_fr) / 2;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == Bat.E_Is_Reseau_Ch.Oui)
                {
                    // Only the heat network is connected, so its band is the result with no
                    // averaging.
                    if (contenu_co2_chaud_CSTB <= 50) m_cges = 0.3;
                    else if (50 <= contenu_co2_chaud_CSTB && contenu_co2_chaud_CSTB <= 100) m_cges = 0.2;
                    else if (100 <= contenu_co2_chaud_CSTB && contenu_co2_chaud_CSTB <= 150) m_cges = 0.1;
                    else if (150 <= contenu_co2_chaud_CSTB) m_cges = 0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == Bat.E_Is_Reseau_Fr.Oui)
                {
                    if (contenu_co2_froid_CSTB <= 50) m_cges = 0.3;
                    else if (50 <= contenu_co2_froid_CSTB && contenu_co2_froid_CSTB <= 100) m_cges = 0.2;
                    else if (100 <= contenu_co2_froid_CSTB && contenu_co2_froid_CSTB <= 150) m_cges = 0.1;
                    else if (150 <= contenu_co2_froid_CSTB) m_cges = 0;
                }
                else m_cges = 0;
            }

            return m_cges;
        }

        /// <summary>
        /// Surface modulation is 0 for this typology whatever the inputs.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            return 0;
        }
        
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.1;
        }
        #endregion
    }
}
