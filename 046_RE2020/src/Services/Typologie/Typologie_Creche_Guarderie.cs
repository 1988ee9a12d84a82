/*
 * Holds the fixed coefficients and lookup tables for the Typologie_Creche_Guarderie building type.
 * The constructor fills the inherited m_C1 and m_EIref tables with six room types keyed by
 * E_Locaux_Creche_Garderie_Pouponieres names, and getC1 and getEiref read them back for an
 * RT_Data_Eclairage. The other overrides return constants or pick values through ordered
 * conditionals on weather zone, altitude class, E_Categorie_CE category, zone area or heat and
 * cold network CO2 content. Unhandled zone, altitude or category values raise InputDataException,
 * and GetM_CSurf also rejects category 3. No state changes after construction.
 */
using System;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Derives directly from Typologie_Tertiaire rather than Typologie_Commerces, so it defines its
    /// own Get_Nb_Bouchon.
    /// </summary>
    class Typologie_Creche_Guarderie : Typologie_Tertiaire
    {
        /// <summary>
        /// Each room's five factors start at 1 and fall across the lighting-management indexes.
        /// References are 300 for play and rest rooms, 500 for office and meeting rooms, 100 for
        /// circulation and reception, and 200 for sanitary and changing rooms. Example: Bureau at
        /// index 3 gives 0.8.
        /// </summary>
        public Typologie_Creche_Guarderie()
        {
            m_C1[E_Locaux_Creche_Garderie_Pouponieres.Salle_De_Jeu.ToString()] = new double[] { 1, 0.95, 0.90, 0.85, 0.75 };
            m_EIref[E_Locaux_Creche_Garderie_Pouponieres.Salle_De_Jeu.ToString()] = 300;

            m_C1[E_Locaux_Creche_Garderie_Pouponieres.Repos.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[E_Locaux_Creche_Garderie_Pouponieres.Repos.ToString()] = 300;

            m_C1[E_Locaux_Creche_Garderie_Pouponieres.Bureau.ToString()] = new double[] { 1, 0.90, 0.85, 0.8, 0.7 };
            m_EIref[E_Locaux_Creche_Garderie_Pouponieres.Bureau.ToString()] = 500;

            m_C1[E_Locaux_Creche_Garderie_Pouponieres.Salle_De_Reunion.ToString()] = new double[] { 1, 0.80, 0.75, 0.7, 0.6 };
            m_EIref[E_Locaux_Creche_Garderie_Pouponieres.Salle_De_Reunion.ToString()] = 500;

            m_C1[E_Locaux_Creche_Garderie_Pouponieres.Circulation_Accueil.ToString()] = new double[] { 1, 0.6, 0.55, 0.5, 0.4 };
            m_EIref[E_Locaux_Creche_Garderie_Pouponieres.Circulation_Accueil.ToString()] = 100;

            m_C1[E_Locaux_Creche_Garderie_Pouponieres.Sanitaire_Vestiaires.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[E_Locaux_Creche_Garderie_Pouponieres.Sanitaire_Vestiaires.ToString()] = 200;
        }
        #region Méthodes Implémentées
        /// <summary>
        /// Builds a new three-entry array on each call, so a caller that edits its copy does not
        /// change later results.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new double[] { 0.9, 0.8, 0.8 };
        }

        /// <summary>
        /// Constant 20 whatever group data is passed.
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20;
        }

        /// <summary>
        /// Same two-step lookup as the shop typology: room name, then the integer value of
        /// Gest_Ecl, which must be 0 to 4. Example: Repos at index 4 gives 0.6, and
        /// Circulation_Accueil at index 1 gives 0.6.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Creche_Garderie_Pouponieres.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Returns the reference stored for the room name, such as 500 for Bureau or 100 for
        /// Circulation_Accueil.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Creche_Garderie_Pouponieres.ToString()];
        }

        /// <summary>
        /// Returns false whatever flag is passed in.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Returns 2, the same value Typologie_Commerces supplies, because this class does not
        /// inherit from it.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        /// <summary>
        /// Constant 0.5 for this typology.
        /// </summary>
        public override double Get_Rat_Douche_Bain()
        {
            return 0.5;
        }

        /// <summary>
        /// Constant 139 for any usage.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 139;
        }

        /// <summary>
        /// Altitude class first, then exact, case-sensitive zone matching. An unknown altitude
        /// throws before the zone is checked, and an unknown or null zone throws inside any
        /// altitude branch. Values generally rise with altitude, for example H1B goes 0.15, 0.3,
        /// 0.5 across the three classes.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A")
                    return 0.1;
                else if (aZoneMeteo == "H1B")
                    return 0.15;
                else if (aZoneMeteo == "H1C")
                    return 0.1;
                else if (aZoneMeteo == "H2A")
                    return 0;
                else if (aZoneMeteo == "H2B")
                    return 0;
                else if (aZoneMeteo == "H2C")
                    return -0.1;
                else if (aZoneMeteo == "H2D")
                    return 0.1;
                else if (aZoneMeteo == "H3")
                    return 0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A")
                    return 0.25;
                else if (aZoneMeteo == "H1B")
                    return 0.3;
                else if (aZoneMeteo == "H1C")
                    return 0.25;
                else if (aZoneMeteo == "H2A")
                    return 0.15;
                else if (aZoneMeteo == "H2B")
                    return 0.2;
                else if (aZoneMeteo == "H2C")
                    return 0.05;
                else if (aZoneMeteo == "H2D")
                    return 0.1;
                else if (aZoneMeteo == "H3")
                    return 0.05;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A")
                    return 0.45;
                else if (aZoneMeteo == "H1B")
                    return 0.5;
                else if (aZoneMeteo == "H1C")
                    return 0.4;
                else if (aZoneMeteo == "H2A")
                    return 0.4;
                else if (aZoneMeteo == "H2B")
                    return 0.4;
                else if (aZoneMeteo == "H2C")
                    return 0.25;
                else if (aZoneMeteo == "H2D")
                    return 0.25;
                else if (aZoneMeteo == "H3")
                    return 0.15;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
                throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Returns 0.0 for any input, as do GetM_BSurf_moy, GetM_BSurf_tot and GetM_BHsp below.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0.0;
        }

        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Category 3 picks a per-zone value from 0.05 in H1A up to 0.3 in H3. Other categories
        /// return 0.0 before the zone is examined, so an unknown zone throws only in category 3.
        /// </summary>
        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            if (Categorie_CE == E_Categorie_CE.Categorie_3)
            {
                if (aZoneMeteo == "H1A")
                    return 0.05;
                else if (aZoneMeteo == "H1B")
                    return 0.1;
                else if (aZoneMeteo == "H1C")
                    return 0.15;
                else if (aZoneMeteo == "H2A")
                    return 0.1;
                else if (aZoneMeteo == "H2B")
                    return 0.15;
                else if (aZoneMeteo == "H2C")
                    return 0.2;
                else if (aZoneMeteo == "H2D")
                    return 0.25;
                else if (aZoneMeteo == "H3")
                    return 0.3;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
                return 0.0;
        }

        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Depends on altitude class alone: 0.0, 0.2 and 0.5, whatever the category; an
        /// unrecognised class throws.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0.0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.2;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
                return 0.5;
            else
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Tested in order. Category 1 gives 550 unless it is climatised in H3 or H2D, which gives
        /// 1600. Category 2 also gives 1600, and category 3 gives positive infinity, above every
        /// finite value. Example: category 1, Is_climatise Non, zone H3 gives 550, because the
        /// first condition needs no zone check when Non. A category 1 Is_climatise that is neither
        /// Oui nor Non, or any other category, throws.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non)
                || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui
                && (aZoneMeteo != "H3" && aZoneMeteo != "H2D")))
                return 550;
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui
                && (aZoneMeteo == "H3" || aZoneMeteo == "H2D"))
                return 1600;
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
                return 1600;
            else if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
                return double.PositiveInfinity;
            else
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }

        /// <summary>
        /// Constant 182 for any usage; GetCep_nr_MaxMoyen below returns 150.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 182;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 150;

        }

        /// <summary>
        /// Category 1 gives 1.7, categories 2 and 3 share 2, and anything else throws.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                return 1.7;
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
                return 2;
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
                return 2;
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same altitude-then-zone structure and exceptions as GetM_BGeo, with its own table.
        /// Example: H3 gives −0.05, 0.0 and 0.15 across the three altitude classes.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A")
                    return 0.1;
                else if (aZoneMeteo == "H1B")
                    return 0.1;
                else if (aZoneMeteo == "H1C")
                    return 0.1;
                else if (aZoneMeteo == "H2A")
                    return 0;
                else if (aZoneMeteo == "H2B")
                    return 0;
                else if (aZoneMeteo == "H2C")
                    return -0.05;
                else if (aZoneMeteo == "H2D")
                    return 0.05;
                else if (aZoneMeteo == "H3")
                    return -0.05;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A")
                    return 0.25;
                else if (aZoneMeteo == "H1B")
                    return 0.25;
                else if (aZoneMeteo == "H1C")
                    return 0.25;
                else if (aZoneMeteo == "H2A")
                    return 0.2;
                else if (aZoneMeteo == "H2B")
                    return 0.2;
                else if (aZoneMeteo == "H2C")
                    return 0.1;
                else if (aZoneMeteo == "H2D")
                    return 0.1;
                else if (aZoneMeteo == "H3")
                    return 0.0;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A")
                    return 0.45;
                else if (aZoneMeteo == "H1B")
                    return 0.4;
                else if (aZoneMeteo == "H1C")
                    return 0.4;
                else if (aZoneMeteo == "H2A")
                    return 0.35;
                else if (aZoneMeteo == "H2B")
                    return 0.35;
                else if (aZoneMeteo == "H2C")
                    return 0.25;
                else if (aZoneMeteo == "H2D")
                    return 0.25;
                else if (aZoneMeteo == "H3")
                    return 0.15;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
                throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Rises with altitude alone: 0.0, 0.1 and 0.2, for every category.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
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
        /// Returns 0.0 for any input, as do GetM_CSurf_moy, GetM_CSurf_tot and GetM_CHsp below.
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0.0;
        }

        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            return 0;
        }

        /// <summary>
        /// Category 3 looks the zone up, from 0.0 in H1A and H2A to 0.25 in H3. Other categories
        /// return 0 without checking the zone, so an unknown zone throws only in category 3.
        /// </summary>
        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            if (aE_Categorie_CE == E_Categorie_CE.Categorie_3)
            {
                if (aZoneMeteo == "H1A")
                    return 0.0;
                else if (aZoneMeteo == "H1B")
                    return 0.05;
                else if (aZoneMeteo == "H1C")
                    return 0.05;
                else if (aZoneMeteo == "H2A")
                    return 0.0;
                else if (aZoneMeteo == "H2B")
                    return 0.05;
                else if (aZoneMeteo == "H2C")
                    return 0.05;
                else if (aZoneMeteo == "H2D")
                    return 0.2;
                else if (aZoneMeteo == "H3")
                    return 0.25;
                else
                    throw new InputDataException("Zone météo inconnue");
            }
            else
                return 0;
        }

        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Both network contents are multiplied by 1000 before banding. Up to 50 gives 0.30, up to
        /// 100 gives 0.20, up to 150 gives 0.10, and above that 0. Bands are tested in order, so
        /// exactly 50 or 100 takes the earlier, higher band. A zone on neither network gets 0.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double m_CGes_ch = 0;
            double m_CGes_fr = 0;
            double m_CGes = 0;
            double contenu_CO2_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
            double contenu_CO2_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

            // The both-networks case has to be tested first: the heat-only branch below would also
            // match a zone on both networks and leave the cold network out.
            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                if (contenu_CO2_Ch <= 50)
                    m_CGes_ch = 0.30;
                else if (50 <= contenu_CO2_Ch && contenu_CO2_Ch <= 100)
                    m_CGes_ch = 0.20;
                else if (100 <= contenu_CO2_Ch && contenu_CO2_Ch <= 150)
                    m_CGes_ch = 0.10;
                else if (150 <= contenu_CO2_Ch)
                    m_CGes_ch = 0.0;

                if (contenu_CO2_Fr <= 50)
                    m_CGes_fr = 0.30;
                else if (50 <= contenu_CO2_Fr && contenu_CO2_Fr <= 100)
                    m_CGes_fr = 0.20;
                else if (100 <= contenu_CO2_Fr && contenu_CO2_Fr <= 150)
                    m_CGes_fr = 0.10;
                else if (150 <= contenu_CO2_Fr)
                    m_CGes_fr = 0.0;

                // Averages the two bands. Example: heat 0.04 becomes 40 and gives 0.30, cold 0.12
                // becomes 120 and gives 0.10, so the result is 0.20. Two networks both at 50 or
                // less still give 0.30, the same as a single one.
                m_CGes = (m_CGes_ch + m_CGes_fr) / 2;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
            {
                if (contenu_CO2_Ch <= 50)
                    m_CGes = 0.30;
                else if (50 <= contenu_CO2_Ch && contenu_CO2_Ch <= 100)
                    m_CGes = 0.20;
                else if (100 <= contenu_CO2_Ch && contenu_CO2_Ch <= 150)
                    m_CGes = 0.10;
                else if (150 <= contenu_CO2_Ch)
                    m_CGes = 0.0;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                if (contenu_CO2_Fr <= 50)
                    m_CGes = 0.30;
                else if (50 <= contenu_CO2_Fr && contenu_CO2_Fr <= 100)
                    m_CGes = 0.20;
                else if (100 <= contenu_CO2_Fr && contenu_CO2_Fr <= 150)
                    m_CGes = 0.10;
                else if (150 <= contenu_CO2_Fr)
                    m_CGes = 0.0;
            }
            else
                m_CGes = 0;
            // A connected network whose content is NaN fails every band test and leaves the value
            // at 0.
            return m_CGes;
        }

        /// <summary>
        /// Category 1 gives 0.25 − 0.0005·S and category 2 gives 0.55 − 0.0011·S for zones under
        /// 500. Both reach exactly 0 at 500, so the strict comparison makes no difference there.
        /// Example: S = 200 gives 0.15 for category 1 and 0.33 for category 2. Category 3 throws
        /// here, although GetM_CType accepts it.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            double SREF_LIMITE = 500;

            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                if (aSREF_Zone < SREF_LIMITE)
                    return 0.25 - 0.0005 * aSREF_Zone;
                else
                    return 0.0;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
            {
                if (aSREF_Zone < SREF_LIMITE)
                    return 0.55 - 0.0011 * aSREF_Zone;
                else
                    return 0.0;
            }
            else
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul de Mcsurf.");
        }

        /// <summary>
        /// Fixed multiplier of 1.2 for this typology.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.2;
        }
        #endregion
    }
}
