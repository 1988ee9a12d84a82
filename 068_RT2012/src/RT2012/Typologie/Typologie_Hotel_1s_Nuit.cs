/*
 * Supplies the constants of the Hotel_1etoile_Nuit typology to the shared Typologie_Tertiaire
 * calculations: lighting coefficients per local type, and the factors that feed the regulatory
 * maxima. The constructor fills the inherited maps m_C1 and m_EIref, keyed by the ToString() name
 * of each E_Locaux_Hotel_1etoile_Nuit value. getC1 and getEiref later read those maps back using
 * the local type carried by an RT_Data_Eclairage, so both sides must use that same enum. The other
 * overrides are stateless lookups, and the zone and altitude lookups throw InputDataException for
 * values they do not list.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using System;
using RT2012.Entree.Ecl;

namespace RT2012.Typologie
{
    /// <summary>
    /// Declares no fields of its own; its only state is the entries the constructor adds to the
    /// inherited m_C1 and m_EIref.
    /// </summary>
    internal class Typologie_Hotel_1s_Nuit : Typologie_Tertiaire
    {
        public Typologie_Hotel_1s_Nuit() : base()
        {
            E_Locaux_Hotel_1etoile_Nuit aLocaux;

            // Keys are enum names rather than enum values, which is why getC1 and getEiref call
            // ToString() on the stored local type before looking it up.
            aLocaux = E_Locaux_Hotel_1etoile_Nuit.Chambre;
            // Holds five coefficients, picked in getC1 by the integer value of Gest_Ecl; position
            // 0 is 1.0 for every local type here. Example: a Chambre with Gest_Ecl at integer 3
            // gives 0.5.
            m_C1[aLocaux.ToString()] = new double[] { 1.0, 0.6, 0.55, 0.5, 0.4 };
            m_EIref[aLocaux.ToString()] = 300.0;

            aLocaux = E_Locaux_Hotel_1etoile_Nuit.Sanitaires_Collectifs;
            m_C1[aLocaux.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aLocaux.ToString()] = 200.0;

            aLocaux = E_Locaux_Hotel_1etoile_Nuit.Service;
            // Past position 0, Service falls far below the other rows: position 1 gives 0.06,
            // against 0.6 for Chambre.
            m_C1[aLocaux.ToString()] = new double[] { 1.0, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[aLocaux.ToString()] = 200.0;

            aLocaux = E_Locaux_Hotel_1etoile_Nuit.Circulation;
            m_C1[aLocaux.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[aLocaux.ToString()] = 100.0;
        }


        /// <summary>
        /// Ignores aDelta_Trav and returns false for every input.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Fetches the five-entry array stored under the local type's name and indexes it with
        /// Gest_Ecl cast to int. An integer outside 0 to 4 throws IndexOutOfRangeException at the
        /// array access. Example: Circulation with Gest_Ecl at 1 returns 0.8.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((Double[])m_C1[aRTLocal.Locaux_Hotel_1etoile_Nuit.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        /// <summary>
        /// Returns the reference value the constructor stored under the local type's name, e.g.
        /// 100.0 for Circulation; only the four local types set there have entries.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Hotel_1etoile_Nuit.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 4.0;
        }

        #region Exigences règlementaires

        /// <summary>
        /// Gives 75.0 for CE1 and 85.0 for CE2; any other value, such as an unset category, throws
        /// instead of falling back to a default.
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 75.0;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 85.0;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }
        /// <summary>
        /// Holds two eight-zone tables chosen by category. CE1 takes the first table, and every
        /// other category value, unset included, takes the second, so unlike GetBbio_MaxMoyen this
        /// method does not reject a missing category. Example: H2D gives 0.9 under CE1 and 1.2
        /// otherwise.
        /// </summary>
        public override double GetM_BGeo(String aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double lRes = 0.0;

            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // Zones are matched by exact, case-sensitive string equality, so "h1a" or a null
                // zone reaches the final else and throws.
                if (aZoneMeteo == "H1A")
                    lRes = 1.1;
                else if (aZoneMeteo == "H1B")
                    lRes = 1.3;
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
                    lRes = 1.0;
                else if (aZoneMeteo == "H1B")
                    lRes = 1.2;
                else if (aZoneMeteo == "H1C")
                    lRes = 1.2;
                else if (aZoneMeteo == "H2A")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2B")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2C")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2D")
                    lRes = 1.2;
                else if (aZoneMeteo == "H3")
                    lRes = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return lRes;
        }
        /// <summary>
        /// The category argument is never read; only the altitude class sets the result: 0.0, 0.1
        /// or 0.2.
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
        /// Returns 0.0 whatever the arguments are, so the surface term adds nothing for this
        /// typology.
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
        /// Takes no category, unlike GetM_CType, which returns 2.0 or 2.2 depending on it.
        /// </summary>
        public override double GetCep_MaxMoyen()
        {
            return 50.0;
        }
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 2.0;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 2.2;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }
        /// <summary>
        /// Uses the same layout as GetM_BGeo with its own values. Non-CE1 categories take the
        /// second table, where H2D gives 1.0 instead of 0.9.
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
                    lRes = 1.1;
                else if (aZoneMeteo == "H1B")
                    lRes = 1.2;
                else if (aZoneMeteo == "H1C")
                    lRes = 1.1;
                else if (aZoneMeteo == "H2A")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2B")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2C")
                    lRes = 1.0;
                else if (aZoneMeteo == "H2D")
                    lRes = 1.0;
                else if (aZoneMeteo == "H3")
                    lRes = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return lRes;
        }
        /// <summary>
        /// Like GetM_BAlt, ignores the category and steps only by altitude class.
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
        /// Grades the group's energy sources into one value. Wood energy gives 0.3 outright.
        /// Otherwise, each connected heat or cold network is graded by its CO2 content as 0.3, 0.2,
        /// 0.1 or 0.0, and when both networks are connected the two grades are averaged.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            Double lImpactReseauCh = 0.0;
            Double lImpactReseauFr = 0.0;
            Double lImpactEnCours = 0.0;

            // Tested first, so network data is ignored whenever Bois_Energie is Oui.
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                lImpactEnCours = 0.3;
            }
            else
            {
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // The ranges share their bounds and the first match wins: exactly 50.0 gives
                    // 0.3, 100.0 gives 0.2, 150.0 gives 0.1, and anything above 150.0 gives 0.0.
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

                    // Example: a heat content of 40 grades 0.3 and a cold content of 120 grades
                    // 0.1, so the result is (0.3 + 0.1) / 2 = 0.2.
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
            

            // A NaN CO2 content fails every comparison and leaves the initial 0.0, the same result
            // as an unconnected group.
            return lImpactEnCours;
        }
        /// <summary>
        /// Returns 0.0 and reads none of its arguments.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, Int32 aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0.0;
        }


        #region Multiplicateur de surface
        /// <summary>
        /// Fixed multiplier of 1.1, independent of any input.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface() { return 1.1; }

        #endregion
        #endregion
    }
}
