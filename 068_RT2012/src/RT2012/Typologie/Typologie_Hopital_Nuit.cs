/*
 * Supplies the lighting tables and coefficients for one tertiary typology. The constructor fills
 * the inherited m_C1 and m_EIref tables, keyed by room-kind name, and getC1 and getEiref read them
 * back for a lighting entry. The other overrides map a CE1/CE2 category, a zone string, an
 * altitude class or a group's network data to fixed numbers. Several of them throw
 * InputDataException on a value they do not list. Apart from those two tables, every override
 * reads only its arguments, so once the object is built the overrides can be called in any order.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    class Typologie_Hopital_Nuit : Typologie_Tertiaire
    {
        /// <summary>
        /// Runs the base constructor first, which must leave m_C1 and m_EIref ready to index. It
        /// then registers eight room kinds, each with a five-value C1 row and an EIref number,
        /// keyed by the enum member's ToString name so that getC1 and getEiref find them with the
        /// same key.
        /// </summary>
        public Typologie_Hopital_Nuit()
            : base()
        {
            E_Locaux_Hopital_partie_nuit E_Local;
            E_Local = E_Locaux_Hopital_partie_nuit.Chambre;
            // An array with an initializer needs a constant size equal to its element count, so
            // m_Tableau_C1_Size is a constant 5. Each position is a C1 value picked later by the
            // integer value of Gest_Ecl, and position 0 holds 1 in every row.
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 1, 1, 1, 1 };
            m_EIref[E_Local.ToString()] = 500;
            E_Local = E_Locaux_Hopital_partie_nuit.Douches_Collectives;
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 1, 1, 1, 1 };
            m_EIref[E_Local.ToString()] = 200;

            E_Local = E_Locaux_Hopital_partie_nuit.Sanitaires_Collectifs;
            // In a decreasing row, higher Gest_Ecl values give smaller C1: for this kind, integer
            // value 2 gives 0.65 and 4 gives 0.5.
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Local.ToString()] = 200;

            E_Local = E_Locaux_Hopital_partie_nuit.Soin_Et_offices;
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Local.ToString()] = 200;

            E_Local = E_Locaux_Hopital_partie_nuit.Circulation_Accueil;
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 1, 1, 1, 1 };
            m_EIref[E_Local.ToString()] = 500;

            E_Local = E_Locaux_Hopital_partie_nuit.Salle_Attente_Urgence_Consultation;
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[E_Local.ToString()] = 500;

            E_Local = E_Locaux_Hopital_partie_nuit.Bureau;
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 1, 1, 1, 1 };
            m_EIref[E_Local.ToString()] = 500;

            E_Local = E_Locaux_Hopital_partie_nuit.Aire_De_Production;
            m_C1[E_Local.ToString()] = new double[m_Tableau_C1_Size] { 1, 1, 0.95, 0.9, 0.8 };
            m_EIref[E_Local.ToString()] = 500;

        }

        /// <summary>
        /// Ignores its argument and always returns false for this typology.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }
        /// <summary>
        /// Looks up the C1 row by the room kind's name, then indexes it with Gest_Ecl cast to int,
        /// so a value outside 0 to 4 throws IndexOutOfRangeException. Example:
        /// Salle_Attente_Urgence_Consultation with Gest_Ecl at integer 3 gives 0.8.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Hopital_partie_nuit.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        /// <summary>
        /// Returns the EIref set in the constructor, e.g. 500 for Chambre and 200 for
        /// Douches_Collectives.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Hopital_partie_nuit.ToString()];
        }

        /// <summary>
        /// Fixed at 2, independent of any input.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 2;
        }
        /// <summary>
        /// CE1 gives 230 and CE2 gives 270; any other category value throws InputDataException
        /// instead of falling back to a default.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT2012.Entree.Bat.E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 230.0;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 270.0;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        /// <summary>
        /// Picks a factor from one of two eight-zone tables by exact, case-sensitive string match,
        /// so an unlisted string such as "h1a" throws InputDataException. Only CE1 selects the
        /// first table, so every other category value, not only CE2, uses the second. Example: CE1
        /// with "H1B" gives 1.2, CE2 with "H2D" gives 1.1.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Every path that returns assigns this variable first, so the initial 0 is never
            // returned.
            double M_BGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H3")
                    M_BGeo = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H1B")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H1C")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    M_BGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H3")
                    M_BGeo = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            return M_BGeo;
        }

        /// <summary>
        /// The two lower altitude classes give 0 and 0.1 whatever the category. For
        /// Superieure_a_800m, CE1 gives 0.3 and any other category 0.2. An unlisted class throws
        /// InputDataException.
        /// </summary>
        public override double GetM_BAlt(Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.3;
                else
                    return 0.2;
            }
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Returns 0 for every input; no argument affects the result.
        /// </summary>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return (0.0);
        }

        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }

        /// <summary>
        /// Constant 50, independent of category or zone.
        /// </summary>
        public override double GetCep_MaxMoyen()
        {
            return 50.0;
        }
        /// <summary>
        /// CE1 gives 5.4, CE2 gives 6.6, and any other category throws InputDataException.
        /// </summary>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                return 5.4;
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                return 6.6;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same structure as GetM_BGeo with its own values: CE1 selects the first table, every
        /// other category the second, and unknown zone strings throw. Example: CE1 with "H3" gives
        /// 0.9, CE2 with "H1C" gives 1.1.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double M_CGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H1B")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H1C")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2A")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H3")
                    M_CGeo = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H1B")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H1C")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2B")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2C")
                    M_CGeo = 1.0;
                else if (aZoneMeteo == "H2D")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H3")
                    M_CGeo = 1.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            return M_CGeo;
        }

        /// <summary>
        /// The category argument is not read: both lower classes give 0, Superieure_a_800m gives
        /// 0.1, and anything else throws InputDataException.
        /// </summary>
        public override double GetM_CAlt(RT2012.Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == RT2012.Entree.Eex.E_Classe_Altitude.Superieure_a_800m)
                return 0.1;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Bois_Energie set to Oui wins outright with 0.15. Otherwise each connected network's CO2
        /// content is graded 0.15, 0.10, 0.05 or 0, and when both networks are connected the two
        /// grades are averaged. With neither network connected the result is 0.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // MCges_Ch and MCges_Fr are filled only when both networks are connected; every branch
            // leaves the result in MCges_Other.
            double MCges = 0, MCges_Ch = 0, MCges_Fr = 0, MCges_Other = 0;

            if (aRT_Data_Groupe.Bois_Energie == RT2012.Extensions.RT_Oui_Non.Oui)
                MCges_Other = 0.15;
            else// NON
            {

                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // The bands share their boundaries, but the first true test wins. So a content
                    // of exactly 50 gives 0.15, exactly 100 gives 0.10 and exactly 150 gives 0.05,
                    // and only values above 150 reach 0.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        MCges_Ch = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        MCges_Ch = 0.10;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        MCges_Ch = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        MCges_Ch = 0.0;

                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                        MCges_Fr = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                        MCges_Fr = 0.10;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                        MCges_Fr = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        MCges_Fr = 0.0;
                    // Plain average of the two grades. Example: a heating content of 80 grades
                    // 0.10 and a cooling content of 160 grades 0, so the factor is 0.05.
                    MCges_Other = (MCges_Ch + MCges_Fr) / 2;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur || aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    // Exactly one network is connected here, so the other network's content is
                    // never read; the bands and boundary rule are the same as above.
                    if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                    {
                        if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                            MCges_Other = 0.15;
                        else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                            MCges_Other = 0.10;
                        else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                            MCges_Other = 0.05;
                        else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                            MCges_Other = 0.0;
                    }
                    else
                    {
                        if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                            MCges_Other = 0.15;
                        else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                            MCges_Other = 0.10;
                        else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                            MCges_Other = 0.05;
                        else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                            MCges_Other = 0.0;
                    }
                }
                else MCges_Other = 0.0;
            }
            MCges = MCges_Other;

            return (MCges);
        }

        /// <summary>
        /// Returns 0 for every input.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return (0.0);
        }


        /// <summary>
        /// Constant 1.1 for this typology.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.1;
        }



    }
}
