/*
 * Supplies the constants of the Hotel_2etoile_Nuit typology to the shared Typologie_Tertiaire
 * calculations: lighting coefficients per local type, and the factors that feed the regulatory
 * maxima. The constructor writes the inherited maps m_C1 and m_EIref under the ToString() name of
 * each E_Locaux_Hotel_2etoile_Nuit value. getC1 and getEiref read those maps back through the
 * local type held on an RT_Data_Eclairage, so both must use that enum. The remaining overrides are
 * stateless lookups, and the zone and altitude lookups throw InputDataException for values outside
 * their lists.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using System;
using RT2012.Entree.Ecl;

namespace RT2012.Typologie
{
    /// <summary>
    /// Declares no fields of its own; its state is only what the constructor puts into the
    /// inherited m_C1 and m_EIref.
    /// </summary>
    internal class Typologie_Hotel_2s_Nuit : Typologie_Tertiaire
    {
        public Typologie_Hotel_2s_Nuit() : base()
        {
            E_Locaux_Hotel_2etoile_Nuit aLocaux;

            // Entries are stored under the enum's name, so lookups must also go through
            // ToString(), as getC1 and getEiref do.
            aLocaux = E_Locaux_Hotel_2etoile_Nuit.Chambre;
            // Holds five coefficients indexed by the integer value of Gest_Ecl, with 1.0 at
            // position 0. Example: a Chambre with Gest_Ecl at integer 4 gives 0.4.
            m_C1[aLocaux.ToString()] = new double[] { 1.0, 0.6, 0.55, 0.5, 0.4 };
            m_EIref[aLocaux.ToString()] = 300.0;

            aLocaux = E_Locaux_Hotel_2etoile_Nuit.Sanitaires_Collectifs;
            m_C1[aLocaux.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aLocaux.ToString()] = 200.0;

            aLocaux = E_Locaux_Hotel_2etoile_Nuit.Service;
            // Service stays near zero after position 0, e.g. 0.02 at position 4.
            m_C1[aLocaux.ToString()] = new double[] { 1.0, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[aLocaux.ToString()] = 200.0;

            aLocaux = E_Locaux_Hotel_2etoile_Nuit.Circulation;
            m_C1[aLocaux.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[aLocaux.ToString()] = 100.0;
        }


        /// <summary>
        /// Returns false for every aDelta_Trav.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Looks up the array by the local type's name and indexes it with Gest_Ecl cast to int; an
        /// integer outside 0 to 4 throws IndexOutOfRangeException. Example: Sanitaires_Collectifs
        /// with Gest_Ecl at 2 returns 0.65.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((Double[])m_C1[aRTLocal.Locaux_Hotel_2etoile_Nuit.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        /// <summary>
        /// Returns the value the constructor stored for the local type's name, e.g. 300.0 for
        /// Chambre; only the four local types set there have one.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Hotel_2etoile_Nuit.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 4.0;
        }

        #region Exigences règlementaires

        /// <summary>
        /// Gives 95.0 for CE1 and 100.0 for CE2, and throws for any other value, including an unset
        /// category.
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 95.0;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 100.0;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }
        /// <summary>
        /// Holds two eight-zone tables. CE1 selects the first, and every other category value,
        /// unset included, selects the second, so no missing-category error is raised here.
        /// Example: H3 gives 0.7 under CE1 and 0.9 otherwise.
        /// </summary>
        public override double GetM_BGeo(String aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double lRes = 0.0;

            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Comparison is exact and case-sensitive; a null or differently cased zone falls
                // to the final else and throws.
                if (aZoneMeteo == "H1A")
                    lRes = 1.2;
                else if (aZoneMeteo == "H1B")
                    lRes = 1.3;
                else if (aZoneMeteo == "H1C")
                    lRes = 1.2;
                else if (aZoneMeteo == "H2A")
                    lRes = 1.1;
                else if (aZoneMeteo == "H2B")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2C")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2D")
                    lRes = 0.9;
                else if (aZoneMeteo == "H3")
                    lRes = 0.7;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    lRes = 1.2;
                else if (aZoneMeteo == "H1B")
                    lRes = 1.3;
                else if (aZoneMeteo == "H1C")
                    lRes = 1.2;
                else if (aZoneMeteo == "H2A")
                    lRes = 1.1;
                else if (aZoneMeteo == "H2B")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2C")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2D")
                    lRes = 1.1;
                else if (aZoneMeteo == "H3")
                    lRes = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return lRes;
        }
        /// <summary>
        /// Never reads the category; returns 0.0, 0.1 or 0.2 by altitude class alone.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
        /// <summary>
        /// Returns 0.0 and ignores every argument, so the surface term is nil for this typology.
        /// </summary>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, Int32 aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0.0;
        }


        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }


        /// <summary>
        /// Does not depend on category, while GetM_CType returns 2.6 or 2.7 according to it.
        /// </summary>
        public override double GetCep_MaxMoyen()
        {
            return 50.0;
        }
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 2.6;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 2.7;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }
        /// <summary>
        /// Uses the same structure as GetM_BGeo with separate values. Non-CE1 categories use the
        /// second table, where H2D gives 1.1 instead of 0.9 under CE1.
        /// </summary>
        public override double GetM_CGeo(String aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double lRes = 0.0;

            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                    lRes = 1.1;
                else if (aZoneMeteo == "H1B")
                    lRes = 1.2;
                else if (aZoneMeteo == "H1C")
                    lRes = 1.1;
                else if (aZoneMeteo == "H2A")
                    lRes = 1.1;
                else if (aZoneMeteo == "H2B")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2C")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2D")
                    lRes = 0.9;
                else if (aZoneMeteo == "H3")
                    lRes = 0.8;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    lRes = 1.2;
                else if (aZoneMeteo == "H1B")
                    lRes = 1.3;
                else if (aZoneMeteo == "H1C")
                    lRes = 1.2;
                else if (aZoneMeteo == "H2A")
                    lRes = 1.1;
                else if (aZoneMeteo == "H2B")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2C")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2D")
                    lRes = 1.1;
                else if (aZoneMeteo == "H3")
                    lRes = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return lRes;
        }
        /// <summary>
        /// Ignores the category and steps only by altitude class, exactly as GetM_BAlt does.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.2;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }
        /// <summary>
        /// Turns the group's energy supply into one value. Wood energy alone yields 0.3. Otherwise,
        /// each connected network is graded 0.3, 0.2, 0.1 or 0.0 by CO2 content, and the two grades
        /// are averaged when heat and cold are both connected.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            Double lImpactReseauCh = 0.0;
            Double lImpactReseauFr = 0.0;
            Double lImpactEnCours = 0.0;

            // Checked before any network test, so a wood-energy group never consults its CO2
            // contents.
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                lImpactEnCours = 0.3;
            }
            else
            {
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // The bounds overlap and the first true branch wins: 50.0 grades 0.3, 100.0
                    // grades 0.2, 150.0 grades 0.1, and above 150.0 grades 0.0.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50.0)
                        lImpactReseauCh = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100.0)
                        lImpactReseauCh = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150.0)
                        lImpactReseauCh = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        lImpactReseauCh = 0.0;

                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50.0)
                        lImpactReseauFr = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100.0)
                        lImpactReseauFr = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150.0)
                        lImpactReseauFr = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        lImpactReseauFr = 0.0;

                    // Example: a heat content of 100 grades 0.2 and a cold content of 160 grades
                    // 0.0, so the result is (0.2 + 0.0) / 2 = 0.1.
                    lImpactEnCours = (lImpactReseauCh + lImpactReseauFr) / 2;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50.0)
                        lImpactEnCours = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100.0)
                        lImpactEnCours = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150.0)
                        lImpactEnCours = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        lImpactEnCours = 0.0;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50.0)
                        lImpactEnCours = 0.3;
                    else if (50.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100.0)
                        lImpactEnCours = 0.2;
                    else if (100.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150.0)
                        lImpactEnCours = 0.1;
                    else if (150.0 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        lImpactEnCours = 0.0;
                }
                else
                    lImpactEnCours = 0.0;
            }
            

            // A NaN content matches no branch and returns the initial 0.0, as an unconnected group
            // does.
            return lImpactEnCours;
        }
        /// <summary>
        /// Returns 0.0 regardless of its arguments.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, Int32 aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0.0;
        }


        #region Multiplicateur de surface
        /// <summary>
        /// Fixed multiplier of 1.1, whatever the input.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface() { return 1.1; }

        #endregion
        #endregion
    }
}
