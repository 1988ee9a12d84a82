/*
 * Supplies the fixed coefficients another tertiary building type feeds into the lighting, Bbio and
 * Cep calculations, by overriding the getters of Typologie_Tertiaire. The constructor registers
 * four room kinds in the inherited m_C1 and m_EIref tables, keyed by room-kind name, and getC1 and
 * getEiref read them back for the room kind and lighting-management value of an RT_Data_Eclairage.
 * Each other method returns a constant or chooses a value from the CE1/CE2 category, weather-zone
 * code, altitude class, floor area or network data. Here the altitude term depends on the
 * category, the Bbio and Cep surface terms fall linearly with area up to 2000 and then stay at
 * zero, and wood energy short-circuits the CO2 term.
 */
namespace RT2012.Typologie
{
    using RT2012.Entree.Bat;
    using RT2012.Entree.Ecl;
    using RT2012.Entree.Eex;
    using RT2012.Extensions;

    internal class Typologie_Gymnase_Municipal : Typologie_Tertiaire
    {
        /// <summary>
        /// Each room kind of E_Locaux_Etablissement_Sportif_Municipal_Prive gets a five-entry C1
        /// array indexed by the lighting-management value and one EIref value; only these four
        /// kinds can be looked up later.
        /// </summary>
        public Typologie_Gymnase_Municipal()
        {
            E_Locaux_Etablissement_Sportif_Municipal_Prive loc = E_Locaux_Etablissement_Sportif_Municipal_Prive.Salle_De_Sport;
            this.m_C1[loc.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            this.m_EIref[loc.ToString()] = 300d;

            loc = E_Locaux_Etablissement_Sportif_Municipal_Prive.Circulation_Accueil;
            // The first two entries are both 1, so the two lowest Gest_Ecl values give no
            // reduction for this room kind.
            this.m_C1[loc.ToString()] = new double[] { 1, 1, 0.95, 0.9, 0.8 };
            this.m_EIref[loc.ToString()] = 150d;

            loc = E_Locaux_Etablissement_Sportif_Municipal_Prive.Sanitaires_Collectifs;
            this.m_C1[loc.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[loc.ToString()] = 200d;

            loc = E_Locaux_Etablissement_Sportif_Municipal_Prive.Douches_Collectives;
            this.m_C1[loc.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            this.m_EIref[loc.ToString()] = 200d;
        }

        #region Eclairage

        /// <summary>
        /// The argument is ignored and the answer is always true for this building type.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return true;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The sports room kind of aRTLocal chooses the array and Gest_Ecl cast to int chooses
            // the entry; for example Salle_De_Sport with Gest_Ecl equal to 3 gives 0.8. An integer
            // value outside 0 to 4 raises IndexOutOfRangeException.
            return ((double[])this.m_C1[aRTLocal.Locaux_Etablissement_Sportif_Municipal_Prive.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Same key as getC1; for example Salle_De_Sport gives 300 and Circulation_Accueil
            // gives 150.
            return (double)this.m_EIref[aRTLocal.Locaux_Etablissement_Sportif_Municipal_Prive.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        #endregion Eclairage

        #region bbio

        /// <summary>
        /// CE1 gives 100 and CE2 gives 120; any other category value throws, so the category has to
        /// be set first.
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1) return 100;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2) return 120;
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
        }

        /// <summary>
        /// Any category other than CE1 takes the second table rather than throwing. Zones are
        /// matched by exact, case-sensitive string equality, and a null or unknown code throws
        /// InputDataException.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double M_BGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    M_BGeo = 1.3;
                else if (aZoneMeteo == "H1C")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H2A")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    M_BGeo = 1;
                else if (aZoneMeteo == "H2C")
                    M_BGeo = 1;
                else if (aZoneMeteo == "H2D")
                    M_BGeo = 0.9;
                else if (aZoneMeteo == "H3")
                    M_BGeo = 0.8;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    M_BGeo = 1;
                else if (aZoneMeteo == "H1B")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    M_BGeo = 1.2;
                else if (aZoneMeteo == "H2A")
                    M_BGeo = 1;
                else if (aZoneMeteo == "H2B")
                    M_BGeo = 1;
                else if (aZoneMeteo == "H2C")
                    M_BGeo = 1;
                else if (aZoneMeteo == "H2D")
                    M_BGeo = 1.1;
                else if (aZoneMeteo == "H3")
                    M_BGeo = 1;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return M_BGeo;
        }

        /// <summary>
        /// Unlike the Cep altitude term, this one depends on the category: CE1 gets 0.3 or 0.5, and
        /// every other category value gets the lower 0.1 or 0.3.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) return 0;

            #region 400 METRES

            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.3;
                else
                    return 0.1;
            }

            #endregion

            #region 800 METRES

            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
                    return 0.5;
                else
                    return 0.3;
            }

            #endregion

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// A piecewise linear term of the zone's area; aBbio_MaxMoyen and aNbLogement are not used.
        /// Negative areas are not checked and simply extend the first line.
        /// </summary>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            #region CE1_196_OU_236_KWH_M_SHON_RT

            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                // CE1 example: 500 gives -0.0008 × 500 + 0.8 = 0.4, and 1000 gives exactly 0, so
                // the line meets the zero beyond it.
                if (aShonRt_Zone <= 1000)
                    return -0.0008 * aShonRt_Zone + 0.8;
                else
                    return 0;
            }

            #endregion

            #region  CE2_181_OU_221_KWH_M_SHON_RT

            // Any category other than CE1 reaches here. The two lines meet at 1000, where both
            // give 0.4, and the second reaches 0 at 2000; for example 1500 gives -0.6 + 0.8 = 0.2.
            if (aShonRt_Zone <= 1000)
                return -0.0014 * aShonRt_Zone + 1.8;
            else if (aShonRt_Zone <= 2000 && aShonRt_Zone > 1000)
                return -0.0004 * aShonRt_Zone + 0.8;
            else
                return 0;

            #endregion CE2_181_OU_221_KWH_M_SHON_RT
        }

        #endregion bbio

        #region cep

        public override double GetCep_MaxMoyen()
        {
            return 50;
        }

        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1) return 2.4;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2) return 3;
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Every non-CE1 category takes the second table; a null or unknown zone code throws.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double M_CGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H1A")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    M_CGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    M_CGeo = 1;
                else if (aZoneMeteo == "H2C")
                    M_CGeo = 1;
                else if (aZoneMeteo == "H2D")
                    M_CGeo = 0.9;
                else if (aZoneMeteo == "H3")
                    M_CGeo = 0.8;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                if (aZoneMeteo == "H1A")
                    M_CGeo = 1;
                else if (aZoneMeteo == "H1B")
                    M_CGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    M_CGeo = 1.1;
                else if (aZoneMeteo == "H2A")
                    M_CGeo = 1;
                else if (aZoneMeteo == "H2B")
                    M_CGeo = 1;
                else if (aZoneMeteo == "H2C")
                    M_CGeo = 1;
                else if (aZoneMeteo == "H2D")
                    M_CGeo = 1;
                else if (aZoneMeteo == "H3")
                    M_CGeo = 0.9;
                else
                    throw new InputDataException("Zone météo inconnue");
            }

            return M_CGeo;
        }

        /// <summary>
        /// Page 114 de la RT : Gymnase
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // The category is not used; the three altitude classes give 0, 0.1 and 0.3, and any
            // other value throws.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus) return 0;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus) return 0.1;
            if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m) return 0.3;

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Returns 0.15 for wood energy; otherwise derives the term from network CO2 content in
        /// bands of 0.15, 0.1, 0.05 and 0, averaging the heat and cold values when both networks
        /// are connected.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double seuil1 = 0;
            double seuil2 = 0;
            double ret = 0;

            // Wood energy wins over any network data: when Bois_Energie is Oui, neither network
            // nor its CO2 content is read.
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
                return 0.15;
            else
            {
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    #region Calcul des termes effectifs
                    // The bands share their end points, but the first test that matches wins, so
                    // exactly 50 gives 0.15 and exactly 150 gives 0.05.
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        seuil1 = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        seuil1 = 0.1;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        seuil1 = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        seuil1 = 0;

                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                        seuil2 = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                        seuil2 = 0.1;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                        seuil2 = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        seuil2 = 0;
                    #endregion

                    // Example: heat network at 40 gives 0.15 and cold network at 160 gives 0, so
                    // the result is (0.15 + 0) / 2 = 0.075.
                    ret = (seuil1 + seuil2) / 2;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    #region Calcul des termes effectifs
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                        ret = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                        ret = 0.1;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                        ret = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                        ret = 0;
                    #endregion
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    #region Calcul des termes effectifs
                    if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                        ret = 0.15;
                    else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                        ret = 0.1;
                    else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                        ret = 0.05;
                    else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                        ret = 0;
                    #endregion
                }
                else
                {
                    // Neither network is connected and wood energy is not selected, so the term is
                    // 0.
                    ret = 0;
                }

                return ret;
            }
        }

        /// <summary>
        /// Only the area is used; category, aMCtype and dwelling count are ignored. Example: 500
        /// gives -0.55 + 1.4 = 0.85, while an area of 0 gives 1.4.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            // Both lines give 0.3 at 1000, so the value does not jump there, and the second
            // reaches 0 at 2000.
            if (aShonRt_Zone <= 1000)
                return -0.0011 * aShonRt_Zone + 1.4;
            else if (aShonRt_Zone > 1000 && aShonRt_Zone <= 2000)
                return -0.0003 * aShonRt_Zone + 0.6;
            else
                return 0;
        }

        #endregion cep

        /// <summary>
        /// A fixed factor of 1.1 for this building type, independent of any input.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.1;
        }

        /// <summary>
        /// A fixed default of 3.0 for this building type.
        /// </summary>
        public override double Q4PaSurf_Defaut()
        {
            return 3.0;
        }
    }
}
