
using System;


namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Restaurant typology on the tertiary base. It has fixed Bbio, Cep and Cep,nr ceilings and
    /// tabulated climate-zone and altitude coefficients. It returns zero for every attic, surface,
    /// noise, ceiling-height and GES bonus.
    /// </summary>
    internal class Typologie_Restaurant_1_Repas_jour_5_7 : Typologie_Tertiaire
    {
        /// <summary>
        /// Registers lighting data for the three locals. Keys are the enum member names from
        /// ToString, so getC1 and getEiref find entries only for locals registered here. Renaming
        /// an enum member changes its key.
        /// </summary>
        public Typologie_Restaurant_1_Repas_jour_5_7()
        {
            E_Locaux_Restaurant_1_Repas_5_7 vLocal = E_Locaux_Restaurant_1_Repas_5_7.Salle_De_Restaurant;
            // One C1 factor per lighting-management value, read by that value's integer. The five
            // entries cover 0 to 4. The restaurant room and the kitchen stay at 1 for every
            // management mode.
            m_C1[vLocal.ToString()] = new double[] { 1, 1.00, 1.00, 1, 1 };
            m_EIref[vLocal.ToString()] = 200d;
            vLocal = E_Locaux_Restaurant_1_Repas_5_7.Cuisine;
            m_C1[vLocal.ToString()] = new double[] { 1, 1.00, 1.00, 1, 1 };
            m_EIref[vLocal.ToString()] = 200d;
            vLocal = E_Locaux_Restaurant_1_Repas_5_7.Service;
            // The service local falls from 1 at index 0 to 0.02 at index 4.
            m_C1[vLocal.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[vLocal.ToString()] = 200d;
        }
        /// <summary>
        /// Always false whatever the work flag, unlike collective housing, which passes the flag
        /// through.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The local comes from Locaux_Restaurant_1_Repas_5_7, so the lighting data must carry
            // that field for this typology. A Gest_Ecl whose integer value is outside 0 to 4
            // throws IndexOutOfRangeException.
            double[] delta = (double[])m_C1[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()];
            return delta[(int)aRTLocal.Gest_Ecl];

        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Every registered local has a reference of 200. The entries are written as double
            // literals to match this cast.
            double resultat = (double)m_EIref[aRTLocal.Locaux_Restaurant_1_Repas_5_7.ToString()];
            return resultat;
        }




        /// <summary>
        /// Calculer le bbio max moyen
        /// - Fonction de l'usage
        /// </summary>
        /// <param name="aRT_Usage"></param>
        /// <returns></returns>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Fixed at 100 for this typology, whatever the usage.
            return 100;
        }

        /// <summary>
        /// Calcul du bonus lié au renforcement des coefficients géographiques
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Classe_Altitude"></param>
        /// <returns></returns>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Looked up by altitude class, then by climate zone. Zone names must match exactly,
            // case included, and an unknown zone throws InputDataException. Values can be
            // negative: H2C below 400 m gives −0.05.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A") return 0.1;
                if (aZoneMeteo == "H1B") return 0.15;
                if (aZoneMeteo == "H1C") return 0.2;
                if (aZoneMeteo == "H2A") return 0;
                if (aZoneMeteo == "H2B") return 0;
                if (aZoneMeteo == "H2C") return -0.05;
                if (aZoneMeteo == "H2D") return 0.2;
                if (aZoneMeteo == "H3") return 0.1;
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") return 0.3;
                if (aZoneMeteo == "H1B") return 0.35;
                if (aZoneMeteo == "H1C") return 0.3;
                if (aZoneMeteo == "H2A") return 0.2;
                if (aZoneMeteo == "H2B") return 0.2;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H2D") return 0.2;
                if (aZoneMeteo == "H3") return 0.15;
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") return 0.55;
                if (aZoneMeteo == "H1B") return 0.55;
                if (aZoneMeteo == "H1C") return 0.5;
                if (aZoneMeteo == "H2A") return 0.45;
                if (aZoneMeteo == "H2B") return 0.45;
                if (aZoneMeteo == "H2C") return 0.25;
                if (aZoneMeteo == "H2D") return 0.3;
                if (aZoneMeteo == "H3") return 0.2;
                throw new InputDataException("Zone météo inconnue");
            }
            // Reached only for an altitude class outside the three handled above.
            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Bonus lié aux combles / Attique
        /// </summary>
        /// <param name="aSREF_Groupe"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="aS_combles"></param>
        /// <returns></returns>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            return 0;
        }

        /// <summary>
        /// Bonus de surface moyenne de logement.
        /// </summary>
        /// <param name="aBbio_MaxMoyen"></param>
        /// <param name="aSmoy_logement"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="date_depot_PC"></param>
        /// <returns></returns>
        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Bonus de surface totale.
        /// </summary>
        /// <param name="aBbio_MaxMoyen"></param>
        /// <param name="aSREF_Batiment_usage_zone"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="date_depot_PC"></param>
        /// <returns></returns>
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Bonus bruit
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="Exp_BR_Groupe"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="Categorie_CE"></param>
        /// <returns></returns>
        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            return 0;
        }

        /// <summary>
        /// Bonus Hsp lié à la réduction des consommations de chauffage et de refroidissement.
        /// </summary>
        /// <param name="aSREF_Batiment_usage_zone">Le SREF bâtiment pour usage de zone</param>
        /// <param name="aRT_Usage">L'usage de la zone</param>
        /// <param name="aHSPmoy_Batiment_usage_zone">La hauteur moyenne sous plafond du bâtiment pour usage de zone</param>
        /// <param name="date_depot_PC"></param>
        /// <returns></returns>
        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Below 400 m, no category gets anything. Between 400 and 800 m, only category 1 gets
            // 0.3. Above 800 m, category 1 gets 0.6 and every other category 0.2. Only the
            // altitude class is validated here; any category other than 1 takes the lower value.
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    return 0.3;
                else
                    return 0;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    return 0.6;
                else
                    return 0.2;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Retourne le degré-heures maximal selon les contraintes bioclimatiques et d'altitude du bâtiment
        /// </summary>
        /// <param name="aZoneMeteo">La zone météo de référence du bâtiment</param>
        /// <param name="aSmoy_logement">La surface moyenne d'un logement</param>
        /// <param name="categorie_1_2_groupe"></param>
        /// <param name="Is_climatise"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="Is_Surelevation_Clim"></param>
        /// <returns></returns>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            // The category 1 ceiling is 250. It rises to 650, the category 2 value, only for
            // air-conditioned buildings in H3 or H2D.
            if (((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Non))
                || ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Oui)
                    && (aZoneMeteo != "H3")
                    && (aZoneMeteo != "H2D"))
                )
            {
                return 250d;
            }
            else if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1) && (Is_climatise == RT_Oui_Non.Oui) && ((aZoneMeteo == "H3")
                                || (aZoneMeteo == "H2D")))
            {
                return 650d;
            }
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                return 650d;
            }
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_3)
            {
                // Positive infinity sets no ceiling, because every finite degree-hour value
                // compares below it.
                return Double.PositiveInfinity;
            }
            // Also reached for category 1 when Is_climatise is neither Oui nor Non.
            throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
        }

        /// <summary>
        /// Calcul du CEP max moyen du bâtiment en fonction de son usage
        /// </summary>
        /// <returns></returns>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Constant ceiling for this typology. Cep,nr below is likewise fixed, at 132.
            return 275;
        }

        /// <summary>
        /// Calcul du CEP,nr max moyen du bâtiment en fonction de son usage
        /// </summary>
        /// <returns></returns>
        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 132;
        }

        /// <summary>
        /// Calcul du MCtype en fonction des contraintes externes - Selon tertiaire
        /// </summary>
        /// <param name="aE_Categorie_Ce"></param>
        /// <returns></returns>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // Categories 2 and 3 share 5, and only category 1 is lower, at 3.6. Any other category
            // throws.
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                return 3.6;
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
                return 5;
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
                return 5;
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Calcul du bonus lié à la localisation géographique du bâtiment
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="date_depot_PC"></param>
        /// <returns></returns>
        /// <exception cref="InputDataException"></exception>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            // Same lookup and error rules as GetM_BGeo, with smaller values. H2C and H3 below 400
            // m are negative (−0.05).
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (aZoneMeteo == "H1A") return 0.1;
                if (aZoneMeteo == "H1B") return 0.1;
                if (aZoneMeteo == "H1C") return 0.05;
                if (aZoneMeteo == "H2A") return 0;
                if (aZoneMeteo == "H2B") return 0;
                if (aZoneMeteo == "H2C") return -0.05;
                if (aZoneMeteo == "H2D") return 0.05;
                if (aZoneMeteo == "H3") return -0.05;
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aZoneMeteo == "H1A") return 0.25;
                if (aZoneMeteo == "H1B") return 0.25;
                if (aZoneMeteo == "H1C") return 0.2;
                if (aZoneMeteo == "H2A") return 0.15;
                if (aZoneMeteo == "H2B") return 0.2;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H2D") return 0.1;
                if (aZoneMeteo == "H3") return 0;
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aZoneMeteo == "H1A") return 0.4;
                if (aZoneMeteo == "H1B") return 0.4;
                if (aZoneMeteo == "H1C") return 0.35;
                if (aZoneMeteo == "H2A") return 0.35;
                if (aZoneMeteo == "H2B") return 0.35;
                if (aZoneMeteo == "H2C") return 0.2;
                if (aZoneMeteo == "H2D") return 0.2;
                if (aZoneMeteo == "H3") return 0.05;
                throw new InputDataException("Zone météo inconnue");
            }
            throw new InputDataException("Classe d'altitude inconnue");
        }

        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Between 400 and 800 m, every category gets 0.1. Only above 800 m does category 1
            // (0.3) differ from the others (0.1).
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                    return 0.3;
                else
                    return 0.1;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");

        }

        /// <summary>
        /// Bonus lié aux combles / Attique
        /// </summary>
        /// <param name="aSREF_Groupe"></param>
        /// <param name="aS_combles"></param>
        /// <param name="aRT_Usage"></param>
        /// <returns></returns>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            return 0;
        }

        /// <summary>
        /// Bonus de surface moyenne de logement.
        /// </summary>
        /// <param name="aCep_nr_MaxMoyen"></param>
        /// <param name="aSmoy_logement"></param>
        /// <param name="aRT_Usage"></param>
        /// <returns></returns>
        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            return 0;
        }

        /// <summary>
        /// Bonus de surface totale.
        /// </summary>
        /// <param name="aCep_nr_MaxMoyen"></param>
        /// <param name="aSREF_Batiment_usage_zone"></param>
        /// <param name="aRT_Usage"></param>
        /// <param name="date_depot_PC"></param>
        /// <param name="aType_Reseau"></param>
        /// <param name="aIs_Reseau_Classe"></param>
        /// <returns></returns>
        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            return 0;
        }

        /// <summary>
        /// Bonus localisation en zone dégradée
        /// </summary>
        /// <param name="aZoneMeteo"></param>
        /// <param name="aE_Categorie_CE"></param>
        /// <param name="aRT_Usage"></param>
        /// <returns></returns>
        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage)
        {
            return 0;
        }

        /// <summary>
        /// Bonus Hsp lié à la réduction des consommations de chauffage et de refroidissement.
        /// Pour autoriser l'amélioration de leur performance énergétique, les bâtiments neufs peuvent avoir une hauteur sous plafond supérieure à la valeur de Hsp max (défini à l'article 18.10)
        /// </summary>
        /// <param name="aSREF_Batiment_usage_zone">Le SREF bâtiment pour usage de zone</param>
        /// <param name="aRT_Usage">L'usage de la zone</param>
        /// <param name="aHSPmoy_Batiment_usage_zone">La hauteur moyenne sous plafond du bâtiment pour usage de zone</param>
        /// <param name="date_depot_PC"></param>
        /// <returns></returns>
        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            return 0;
        }

        /// <summary>
        /// Calcul du bonus Bonification Impact GES du gestionnaire
        /// </summary>
        /// <param name="aRT_Data_Groupe"></param>
        /// <returns></returns>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 0;
        }

        /// <summary>
        /// Bonus RT Collectif - surface moyenne de logement
        /// </summary>
        /// <param name="aMCtype"></param>
        /// <param name="aSREF_Zone"></param>
        /// <param name="aNbLogement"></param>
        /// <param name="aE_Categorie_Ce"></param>
        /// <returns></returns>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            // Non applicable
            return 0;
        }

        /// <summary>
        /// Retourne le coefficient multiplicatif à appliquer à la surface hors logement pour obtenir la SHONRT
        /// </summary>
        /// <returns></returns>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            // Example: 500 m² outside dwellings gives 600 m² of SHONRT.
            return 1.2;
        }
    }
}
