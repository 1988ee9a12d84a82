/*
 * Supplies the tertiary calculation with fixed coefficients for the
 * Etablissement_Sanitaire_Avec_Hebergement room types. The constructor registers a C1 row and a
 * reference illumination value for each room under its enum name, and getC1 and getEiref read them
 * back for a lighting input. The remaining overrides return constants or choose values from the
 * CE1/CE2 category, weather zone string, altitude class and the group's wood-energy and network
 * data. Unrecognised category, zone or altitude values end in InputDataException. Unlike the
 * crèche typology, several altitude results and the GES coefficient also depend on the category or
 * on the wood-energy flag.
 */
using System;
using RT2012.Entree;
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Entree.Bat;
using RT2012.Extensions;


namespace RT2012.Typologie
{
    /// <summary>
    /// Only the constructor writes the inherited m_C1 and m_EIref tables; every getter depends on
    /// the room having been registered there.
    /// </summary>
    class Typologie_Etablissement_Sanitaire_Avec_Hebergement : Typologie_Tertiaire
    {
        public Typologie_Etablissement_Sanitaire_Avec_Hebergement()
        {
            // Registers five room types. Circulation_Accueil and Chambre have 1 in all five C1
            // entries, so the lighting-management mode never changes their C1. The other rows
            // start at 1 and fall as the mode index rises.
            E_Locaux_Etablissement_Sanitaire_Avec_Hebergement l_Locaux;
            l_Locaux = E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Circulation_Accueil;
            m_C1[l_Locaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[l_Locaux.ToString()] = 500;

            l_Locaux = E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Chambre;
            m_C1[l_Locaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[l_Locaux.ToString()] = 200;

            l_Locaux = E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Bureau;
            m_C1[l_Locaux.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[l_Locaux.ToString()] = 200;

            l_Locaux = E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Douches_Collectives;
            m_C1[l_Locaux.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[l_Locaux.ToString()] = 200;

            l_Locaux = E_Locaux_Etablissement_Sanitaire_Avec_Hebergement.Sanitaires_Collectifs;
            m_C1[l_Locaux.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[l_Locaux.ToString()] = 500;
        }

        /// <summary>
        /// Returns false whatever flag is passed.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Finds the row by the room's enum name and indexes it with Gest_Ecl cast to int: e.g.
            // Bureau with mode value 4 gives 0.5, and Chambre gives 1 in every mode. A mode value
            // outside 0–4 throws IndexOutOfRangeException.
            return ((double[])m_C1[aRTLocal.Locaux_Etablissement_Sanitaire_Avec_Hebergement.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Same key as getC1; e.g. Chambre gives 200 and Sanitaires_Collectifs gives 500.
            return (double)m_EIref[aRTLocal.Locaux_Etablissement_Sanitaire_Avec_Hebergement.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            // Constant for this typology.
            return 2;
        }

        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 115 and CE2 gives 140; any other category value raises InputDataException.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 115;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 140;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double l_Result = 0;

            // CE1 uses the first table, and every other category value uses the second table
            // rather than throwing. Zone strings are compared by exact, case-sensitive equality,
            // so a null or differently cased zone ends in the InputDataException.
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
                    l_Result = 1.3;
                else if (aZoneMeteo == "H1C")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H1A")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H2D")
                    l_Result = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                // Second table, e.g. H1B gives 1.3 in both tables while H3 moves from 0.9 to 1.0.
                if (aZoneMeteo == "H3")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2B")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2A")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2C")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H1B")
                    l_Result = 1.3;
                else if (aZoneMeteo == "H1C")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H1A")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2D")
                    l_Result = 1.1;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return l_Result;
        }

        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Below 800 m the category does not matter (0 or 0.1); above 800 m CE1 gives 0.3 and
            // any other category gives 0.2.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.3;
                else
                    return 0.2;
            }
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");

        }

        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Always 0 for this typology, whatever the inputs.
            return 0;
        }

        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            // Returns a fixed member of RT_Type_Calcul_Rouv_Manuel for this typology.
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }

        public override double GetCep_MaxMoyen()
        {
            // Constant for this typology.
            return 50;
        }

        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // CE1 gives 2.2, CE2 gives 2.4, and any other value throws with a message naming
            // MCtype.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 2.2;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 2.4;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double l_Result = 0;

            // Zones are tested in a different order than in GetM_BGeo, which does not affect the
            // result because each test is an exact match. Values differ from the Bbio table, e.g.
            // H3 under CE1 gives 0.8 here against 0.9 there.
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H1B")
                    l_Result = 1.3;
                else if (aZoneMeteo == "H1C")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H2A")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2B")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2C")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2D")
                    l_Result = 0.9;
                else if (aZoneMeteo == "H3")
                    l_Result = 0.8;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                // Every category other than CE1 lands here, e.g. H1B gives 1.2 and H3 gives 0.9.
                if (aZoneMeteo == "H1A")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H1B")
                    l_Result = 1.2;
                else if (aZoneMeteo == "H1C")
                    l_Result = 1.1;
                else if (aZoneMeteo == "H2A")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2B")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2C")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H2D")
                    l_Result = 1.0;
                else if (aZoneMeteo == "H3")
                    l_Result = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return l_Result;
        }

        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The lowest band is 0 for both categories; above it, CE1 gets 0.1 more than any other
            // category: 0.2 against 0.1 for 400–800 m, 0.3 against 0.2 above 800 m.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                return 0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.2;
                else
                    return 0.1;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.3;
                else
                    return 0.2;
            }
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");

        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {

            double CoeffCepRes_Reseau_Chauffage = 0,
                    CoeffCepRes_Reseau_Frigo = 0;

            double CoeefCepRes_Histo = 0;
            Boolean l_ReUnCh = false;
            Boolean l_ReUnFr = false;

            // Wood energy takes priority over the networks: with Bois_Energie set to Oui the
            // result is 0.3 even if a connected network's CO2 content would band to 0.
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
                CoeefCepRes_Histo = 0.3;

            else
            {
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                    l_ReUnCh = true;

                if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                    l_ReUnFr = true;

                // Both networks connected: each CO2 content is banded (at most 50 gives 0.30, up
                // to 100 gives 0.20, up to 150 gives 0.10, above gives 0), and the two are
                // averaged. For example, 90 and 160 give (0.20 + 0) / 2 = 0.10. Boundaries fall to
                // the lower band because the ≤ test comes first.
                if (l_ReUnCh == true && l_ReUnFr == true)
                {
                    //Coefficient sur la RE1 Chauffage
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        CoeffCepRes_Reseau_Chauffage = 0.30;

                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        CoeffCepRes_Reseau_Chauffage = 0.20;

                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        CoeffCepRes_Reseau_Chauffage = 0.10;

                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        CoeffCepRes_Reseau_Chauffage = 0.0;

                    // Coefficient sur la RE1 Frigo
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                        CoeffCepRes_Reseau_Frigo = 0.30;

                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                        CoeffCepRes_Reseau_Frigo = 0.20;

                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                        CoeffCepRes_Reseau_Frigo = 0.10;

                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        CoeffCepRes_Reseau_Frigo = 0.0;

                    // On prend la moyenne
                    CoeefCepRes_Histo = (CoeffCepRes_Reseau_Chauffage + CoeffCepRes_Reseau_Frigo) / 2;
                }

                else
                {
                    // A single connected network: heat is tested first, using the same bands.
                    if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                    {
                        //Coefficient sur la RE1 Chauffage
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
                        //Coefficient sur la RE1 Frigo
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
                        // No wood energy and no connected network: the coefficient is 0.
                        CoeefCepRes_Histo = 0.0;
                    }
                }

            }
            return CoeefCepRes_Histo;
        }

        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Always 0 for this typology, whatever the inputs.
            return 0;
        }

        public override Double Get_Coefficient_Multiplicatif_De_Surface()
        {
            // Constant for this typology; the crèche typology returns 1.2.
            return 1.1;
        }
        
    }
}
