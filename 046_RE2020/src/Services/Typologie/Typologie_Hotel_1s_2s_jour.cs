/*
 * Supplies the lighting tables and the fixed or tabulated values of another Typologie_Tertiaire
 * subtype. The constructor fills the inherited m_C1 and m_EIref maps for four
 * E_Locaux_Hotel_1_ou_2etoiles_Jour locals, keyed by enum member name. getC1 and getEiref read
 * them back with the same key, so lookups depend on the constructor having run. The other
 * overrides keep no state: they are constants, nested switches on altitude class and zone string,
 * or switches on category. Compared with Typologie_Hopital_Nuit, GetM_BBruit varies with category,
 * GetM_BAlt ignores category, GetM_CGes returns 0 in every case, and Get_DH_max returns positive
 * infinity for Categorie_3.
 */
using System;


namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Hôtel1&2étoiles-Jour
    /// </summary>
    class Typologie_Hotel_1s_2s_jour : Typologie_Tertiaire
    {
        /// <summary>
        /// Constructeur pour remplir m_C1 & m_EiRef
        /// </summary>
        public Typologie_Hotel_1s_2s_jour()
        {
            // Only four locals get entries; a value of this enum that has no entry here has no row
            // for getC1 or getEiref to read.
            E_Locaux_Hotel_1_ou_2etoiles_Jour local;

            local = E_Locaux_Hotel_1_ou_2etoiles_Jour.Bureau_Standard;
            // Five C1 factors indexed by (int)Gest_Ecl in getC1; here index 0 gives 1 and index 4
            // gives 0.6.
            m_C1[local.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[local.ToString()] = 500;

            local = E_Locaux_Hotel_1_ou_2etoiles_Jour.Accueil_Circulation;
            m_C1[local.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 }; 
            m_EIref[local.ToString()] = 100;

            local = E_Locaux_Hotel_1_ou_2etoiles_Jour.Sanitaires_Collectifs;
            m_C1[local.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 }; 
            m_EIref[local.ToString()] = 200;

            local = E_Locaux_Hotel_1_ou_2etoiles_Jour.Salle_A_Manger;
            // A row of all 1 makes C1 independent of the lighting management value for this local.
            m_C1[local.ToString()] = new double[] { 1, 1, 1, 1, 1 }; 
            m_EIref[local.ToString()] = 200;

        }
        /// <summary>
        /// Aucune zone considérée déltrav/delouvert
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // Ignores its argument and returns false for every input.
            return false;
        }

        /// <summary>
        /// Déterminer le C1 qui s'applique au local en fonction de GESTION de l'éclairage
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The row is chosen by the local's enum name and the element by (int)Gest_Ecl, which
            // must be 0 to 4; for example Sanitaires_Collectifs with Gest_Ecl equal to 3 yields
            // 0.6.
            return ((double[])m_C1[aRTLocal.Locaux_Hotel_1_ou_2etoiles_Jour.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Déterminer le Eiref en fonction du type de local
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Returns the constructor's value for the local, for example 100 for
            // Accueil_Circulation.
            return (double)m_EIref[aRTLocal.Locaux_Hotel_1_ou_2etoiles_Jour.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Usage ignored; every usage gets 134.
            return 134;
        }

        /// <summary>
        /// m_BGeo
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // The altitude class selects the zone table, and the zone string must then match
            // exactly; aRT_Usage is not read. For example Entre_0m_et_400m_inclus with H2D returns
            // 0.35.
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.1;
                        case "H1B":
                            return 0.15;
                        case "H1C":
                            return 0.25;

                        case "H2A":
                            // Negative entry, so the result can be below zero.
                            return -0.10;
                        case "H2B":
                            return 0;
                        case "H2C":
                            return 0;
                        case "H2D":
                            return 0.35;

                        case "H3":
                            return 0.25;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                case E_Classe_Altitude.Entre_400m_et_800m_inclus:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.25;
                        case "H1B":
                            return 0.30;
                        case "H1C":
                            return 0.35;

                        case "H2A":
                            return 0.05;
                        case "H2B":
                            return 0.15;
                        case "H2C":
                            return 0.05;
                        case "H2D":
                            return 0.30;

                        case "H3":
                            return 0.15;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                case E_Classe_Altitude.Superieure_a_800m:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.45;
                        case "H1B":
                            return 0.55;
                        case "H1C":
                            return 0.50;

                        case "H2A":
                            return 0.30;
                        case "H2B":
                            return 0.35;
                        case "H2C":
                            return 0.20;
                        case "H2D":
                            return 0.35;

                        case "H3":
                            return 0.15;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                default:

                    throw new InputDataException("Classe d'altitude inconnue");

            }
        }

        /// <summary>
        /// m_BCombles
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            // Returns 0 whatever the arguments, as do the two surface corrections and GetM_BHsp
            // below.
            return 0;
        }

        /// <summary>
        /// m_BSurf_moy
        /// </summary>
        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// m_BSurf_tot
        /// </summary>
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            // Only Categorie_3 gets 0.3; every other category, including values outside the enum,
            // gets 0, and the zone and noise exposure are not read.
            switch (Categorie_CE)
            {
                case E_Categorie_CE.Categorie_3:
                    return 0.3;

                default:
                    return 0;
            }
        }

        public override Double GetM_BHsp(Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, Double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // The category argument is never read: above 800 m every category gets 0.2.
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                    return 0;

                case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                    return 0.1;

                case E_Classe_Altitude.Superieure_a_800m:
                    return 0.2;

                default:

                    throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            // Tested in order: Categorie_1 without air conditioning, or with it outside H3 and
            // H2D, gives 1300; air-conditioned Categorie_1 in H3 or H2D gives 3300; Categorie_2
            // gives 3400.
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && ((Is_climatise == RT_Oui_Non.Non) || ((Is_climatise == RT_Oui_Non.Oui) && (aZoneMeteo != "H3" && aZoneMeteo != "H2D"))))
            {
                        return 1300;
            }
            

            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Oui))
            {
                if (aZoneMeteo == "H3" || aZoneMeteo == "H2D")
                {
                        return 3300;
                }
            }

                if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
                {
                    return 3400;
                }

            // Categorie_3 gets positive infinity, so any finite value compared with it is smaller;
            // a Categorie_1 input with Is_climatise neither Oui nor Non skips every branch and
            // throws.
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
            {
                    return Double.PositiveInfinity;
            }
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }

        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Usage ignored; GetCep_nr_MaxMoyen below is likewise fixed at 235.
            return 252;
        }

        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 235;
        }

        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // Categorie_2 and Categorie_3 share 4, Categorie_1 gets 3.3, and any other value
            // throws.
            switch (aE_Categorie_Ce)
            {
                case E_Categorie_CE.Categorie_1:
                    return 3.3;

                case E_Categorie_CE.Categorie_2:
                    return 4;

                case E_Categorie_CE.Categorie_3:
                    return 4;

                default:
                    throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// m_CGeo
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            // Same altitude-then-zone lookup with its own values; date_depot_PC and aRT_Usage are
            // not read. For example Superieure_a_800m with H2B returns 0.15.
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.05;
                        case "H1B":
                            return 0.10;
                        case "H1C":
                            return 0.10;

                        case "H2A":
                            // The only negative value in this table.
                            return -0.05;
                        case "H2B":
                            return 0;
                        case "H2C":
                            return 0.05;
                        case "H2D":
                            return 0.15;

                        case "H3":
                            return 0.10;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                case E_Classe_Altitude.Entre_400m_et_800m_inclus:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.10;
                        case "H1B":
                            return 0.15;
                        case "H1C":
                            return 0.15;

                        case "H2A":
                            return 0;
                        case "H2B":
                            return 0.05;
                        case "H2C":
                            return 0.05;
                        case "H2D":
                            return 0.15;

                        case "H3":
                            return 0.10;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                case E_Classe_Altitude.Superieure_a_800m:

                    switch (aZoneMeteo)
                    {
                        case "H1A":
                            return 0.20;
                        case "H1B":
                            return 0.20;
                        case "H1C":
                            return 0.20;

                        case "H2A":
                            return 0.10;
                        case "H2B":
                            return 0.15;
                        case "H2C":
                            return 0.10;
                        case "H2D":
                            return 0.15;

                        case "H3":
                            return 0.05;

                        default:
                            throw new InputDataException("Zone météo inconnue");
                    }

                default:

                    throw new InputDataException("Classe d'altitude inconnue");

            }
        }

        /// <summary>
        /// m_CAlt
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // The category argument is not read; the three classes give 0, 0.1 and 0.2 in order of
            // rising altitude.
            switch (aE_Classe_Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                    return 0;

                case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                    return 0.1;

                case E_Classe_Altitude.Superieure_a_800m:
                    return 0.2;

                default:

                    throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }

        /// <summary>
        /// m_CCombles
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            // Returns 0 whatever the arguments, as do the other C-side surface, category, height
            // and GES corrections and GetM_CSurf below.
            return 0;
        }

        /// <summary>
        /// m_CSurf_moy
        /// </summary>
        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        /// <summary>
        /// m_CSurf_tot
        /// </summary>
        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            return 0;
        }

        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            return 0;
        }

        public override Double GetM_CHsp(Double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, Double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 0;
        }

        /// <summary>
        /// m_CSurf
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            return 0;
        }

        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.1;
        }
    }
}
