/*
 * Supplies the tertiary calculation with fixed coefficients for the Creche_Garderie_Pouponieres
 * room types. The constructor fills two base-class tables once, keyed by room enum name: a
 * five-value C1 row per room and a reference illumination value. getC1 and getEiref read those
 * tables for a lighting input, so they depend on the constructor having registered the room. The
 * other overrides either return constants or choose a value from the CE1/CE2 category, weather
 * zone string, altitude class, surface or the group's heat and cold network data. Unrecognised
 * category, zone or altitude values raise InputDataException, which stops the calculation with a
 * French message.
 */
using System;
using RT2012.Entree;
using RT2012.Entree.Bat;
using RT2012.Extensions;
using RT2012.Entree.Eex;
using RT2012.Entree.Ecl;

namespace RT2012.Typologie
{
    /// <summary>
    /// Overrides the per-typology hooks of Typologie_Tertiaire; in this class only the constructor
    /// writes the inherited m_C1 and m_EIref tables, and every other method reads only its
    /// arguments or those tables.
    /// </summary>
    class Typologie_Creche_Guarderie : Typologie_Tertiaire
    {
        public Typologie_Creche_Guarderie()
        {
            // Registers six room types. Each C1 row has five entries indexed by the
            // lighting-management mode's integer value, and index 0 is 1 in every row. A room type
            // added to the enum needs both an m_C1 and an m_EIref entry under the same key, or the
            // getters below find nothing for it.
            E_Locaux_Creche_Garderie_Pouponieres l_Locaux;
            l_Locaux = E_Locaux_Creche_Garderie_Pouponieres.Circulation_Accueil;
            // Keys are the enum member names from ToString, the same call getC1 and getEiref use,
            // so renaming a member keeps lookups consistent only if the row is re-registered under
            // the new name.
            m_C1[l_Locaux.ToString()] = new double[] { 1, 0.95, 0.9, 0.85, 0.75 };
            m_EIref[l_Locaux.ToString()] = 300;

            l_Locaux = E_Locaux_Creche_Garderie_Pouponieres.Bureau;
            m_C1[l_Locaux.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[l_Locaux.ToString()] = 300;

            l_Locaux = E_Locaux_Creche_Garderie_Pouponieres.Salle_De_Jeu;
            m_C1[l_Locaux.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[l_Locaux.ToString()] = 500;


            l_Locaux = E_Locaux_Creche_Garderie_Pouponieres.Sanitaire_Vestiaire;
            m_C1[l_Locaux.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[l_Locaux.ToString()] = 500;

            l_Locaux = E_Locaux_Creche_Garderie_Pouponieres.Salle_De_Reunion;
            m_C1[l_Locaux.ToString()] = new double[] { 1, 0.6, 0.55, 0.5, 0.4 };
            m_EIref[l_Locaux.ToString()] = 100;

            l_Locaux = E_Locaux_Creche_Garderie_Pouponieres.Repos;
            m_C1[l_Locaux.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[l_Locaux.ToString()] = 200;
        }

        /// <summary>
        /// Builds a new three-element array on every call, so a caller that modifies the result
        /// does not affect later calls.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new double[] { 0.9, 0.8, 0.8 };
        }

        /// <summary>
        /// Constant for this typology, whatever group data is passed.
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Finds the room's row by enum name, then indexes it with Gest_Ecl cast to int; e.g.
            // Salle_De_Jeu with a mode whose value is 3 gives 0.8. A mode value outside 0–4 throws
            // IndexOutOfRangeException because every row has exactly five entries.
            return ((double[])m_C1[aRTLocal.Locaux_Creche_Garderie_Pouponieres.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Uses the same key as getC1, so both values describe the same room; e.g.
            // Salle_De_Reunion gives the 100 registered in the constructor.
            return (double)m_EIref[aRTLocal.Locaux_Creche_Garderie_Pouponieres.ToString()];
        }

        /// <summary>
        /// Returns false whatever flag is passed.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override Double Get_Nb_Bouchon()
        {
            return 2;
        }

        public override double Get_Rat_Douche_Bain()
        {
            return 0.5;
        }

        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Only CE1 (100) and CE2 (125) are accepted; any other category value raises
            // InputDataException.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 100;

            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 125;

            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double l_Result = 0;
            // CE1 selects the first table, and every other category value falls into the second
            // table instead of throwing, unlike GetBbio_MaxMoyen. Zones are matched by exact,
            // case-sensitive string equality, so "h3" or a null zone passes every test and reaches
            // the InputDataException.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H3")
                    l_Result = 0.8;
                else if (aZoneMeteo == "H2B")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2A")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2C")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H1B")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H1C")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H1A")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2D")
                    l_Result = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                // Second table, e.g. H2D gives 1.2 here against 0.9 under CE1, and H3 gives 1.1
                // against 0.8.
                if (aZoneMeteo == "H3")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2B")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2A")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2C")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H1B")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H1C")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H1A")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2D")
                    l_Result = 1.2;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return l_Result;
        }

        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The result comes from the altitude class alone: 0, 0.2 or 0.5 for the three known
            // classes, with the same value for CE1 and CE2.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.2;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.5;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Always 0 for this typology, whatever the inputs.
            return 0;
        }

        public override double GetCep_MaxMoyen()
        {
            return 50;
        }

        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 1.7, CE2 gives 2, and any other value throws with a message naming MCtype.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 1.7;

            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 2;

            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double l_Result = 0;

            // Same structure as GetM_BGeo but with its own values, e.g. H3 gives 0.9 under CE1 and
            // 1.0 otherwise; here too, any category other than CE1 uses the second table.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H3")
                    l_Result = 0.9;
                else if (aZoneMeteo == "H2B")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2A")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2C")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H1B")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H1C")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H1A")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2D")
                    l_Result = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H3")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2B")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2A")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2C")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H1B")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H1C")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H1A")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2D")
                    l_Result = 1.1;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return l_Result;
        }

        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Altitude bands give 0, 0.1 or 0.2, half or less of the GetM_BAlt values for the same
            // class.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // Définition des coefficient sur les consommation d'énergie primaire
            double CoeefCepRes_Reseau_Chauffage = 0,
                    CoeefCepRes_Reseau_Frigo = 0;

            double CoeefCepRes_Histo = 0;
            Boolean l_ReUnCh = false;
            Boolean l_ReUnFr = false;

            // The CO2 content of a network is turned into a coefficient by bands: at most 50 gives
            // 0.30, up to 100 gives 0.20, up to 150 gives 0.10, above 150 gives 0. Each boundary
            // goes to the lower band because its ≤ test comes first, so exactly 100 gives 0.20 and
            // exactly 150 gives 0.10.
            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                l_ReUnCh = true;

            if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                l_ReUnFr = true;

            // Both networks connected: each is banded on its own and the two are averaged, e.g.
            // heat content 40 (0.30) and cold content 120 (0.10) give 0.20.
            if (l_ReUnCh == true && l_ReUnFr == true)
            {
                //Coefficient sur la RE1 Chauffage
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    CoeefCepRes_Reseau_Chauffage = 0.30;
                else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                    CoeefCepRes_Reseau_Chauffage = 0.20;
                else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                    CoeefCepRes_Reseau_Chauffage = 0.10;
                else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    CoeefCepRes_Reseau_Chauffage = 0.0;

                // Coefficient sur la RE1 Frigo
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    CoeefCepRes_Reseau_Frigo = 0.30;
                else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                    CoeefCepRes_Reseau_Frigo = 0.20;
                else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                    CoeefCepRes_Reseau_Frigo = 0.10;
                else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    CoeefCepRes_Reseau_Frigo = 0.0;

                // On prend la moyenne        
                CoeefCepRes_Histo = (CoeefCepRes_Reseau_Chauffage + CoeefCepRes_Reseau_Frigo) / 2;
            }
            else
            {
                // At most one network is connected here. Heat is tested first; if neither is
                // connected, the result is 0.
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        CoeefCepRes_Histo = 0.30;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        CoeefCepRes_Histo = 0.20;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        CoeefCepRes_Histo = 0.10;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        CoeefCepRes_Histo = 0.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                        CoeefCepRes_Histo = 0.30;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                        CoeefCepRes_Histo = 0.20;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                        CoeefCepRes_Histo = 0.10;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        CoeefCepRes_Histo = 0.0;
                }
                else
                {
                    CoeefCepRes_Histo = 0.0;
                }
            }
            return CoeefCepRes_Histo;
        }

        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Below 500 the result falls linearly and reaches 0 exactly at 500, so the cut-off
            // adds no jump: CE1 with 200 gives 0.25 − 0.1 = 0.15.
            double l_Shon_Limite = 500;

            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aShonRt_Zone < l_Shon_Limite)
                    return 0.25 - 0.0005 * aShonRt_Zone;
                else
                    return 0.0;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                // CE2 uses a steeper line that also ends at 0 at 500, e.g. 200 gives 0.55 − 0.22 =
                // 0.33. Any category other than CE1 or CE2 throws.
                if (aShonRt_Zone < l_Shon_Limite)
                    return 0.55 - 0.0011 * aShonRt_Zone;
                else
                    return 0.0;
            }
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul de Mcsurf.");
        }

        public override Double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Constant for this typology; the other typology shown here returns 1.1.
            return 1.2;
        }
        
    }
}
