/*
 * Supplies the figures for a medicalised residence that the shared tertiary calculation asks for:
 * lighting coefficients per room type, the maximum averages for Bbio, Cep and Cep_nr, the DH_max
 * ceiling, and the modulation terms by weather zone, altitude class, external-constraint category
 * and network emissions. The constructor fills the inherited m_C1 and m_EIref tables once, keyed
 * by room enum names, and getC1 and getEiref read them back through the record's residence room
 * field. Everything else is a stateless constant or lookup that follows the gymnasium typology's
 * decision shapes with its own numbers, and it also fixes a manual calculation type and a zero
 * GetM_CSurf.
 */
using System;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Keeps all its state in the inherited m_C1 and m_EIref tables. Besides the hooks shared with
    /// the gymnasium class, it also overrides GetType_Calcul_Rouv_Manuel and GetM_CSurf.
    /// </summary>
    class Typologie_Residence_Medicalisee : Typologie_Tertiaire
    {
        /// <summary>
        /// Registers six room types, keyed by enum member name for the two lighting getters.
        /// Circulation_Accueil and Chambre carry all-ones C1 rows, so Gest_Ecl never changes their
        /// coefficient. Bureau_Standard and Salle_Commune share the highest EIref, 500, and Chambre
        /// has the lowest, 70.
        /// </summary>
        public Typologie_Residence_Medicalisee()
        {
            E_Locaux_Residence_Medicalisee locaux;
            locaux = E_Locaux_Residence_Medicalisee.Bureau_Standard;
            m_C1[locaux.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[locaux.ToString()] = 500;
            locaux = E_Locaux_Residence_Medicalisee.Circulation_Accueil;
            m_C1[locaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[locaux.ToString()] = 200;
            locaux = E_Locaux_Residence_Medicalisee.Chambre;
            m_C1[locaux.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[locaux.ToString()] = 70;
            locaux = E_Locaux_Residence_Medicalisee.Sanitaires_Collectifs;
            m_C1[locaux.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[locaux.ToString()] = 200;
            locaux = E_Locaux_Residence_Medicalisee.Service;
            // Service falls from 1 to 0.06 as soon as the index leaves 0, the same row as the
            // gymnasium's Local_service.
            m_C1[locaux.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[locaux.ToString()] = 200;
            locaux = E_Locaux_Residence_Medicalisee.Salle_Commune;
            m_C1[locaux.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[locaux.ToString()] = 500;
        }
        /// <summary>
        /// Returns false whatever aDelta_Trav holds, the opposite of the gymnasium override.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }
        /// <summary>
        /// Reads the record's Locaux_Residence_Medicalisee field, not the gymnasium one, then
        /// indexes the row by Gest_Ecl cast to int, which must lie from 0 to 4. Example:
        /// Sanitaires_Collectifs at index 3 gives 0.6, while Chambre gives 1 at any index.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Residence_Medicalisee.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        /// <summary>
        /// Returns the constructor's value for the residence room, for example 70 for Chambre and
        /// 500 for Salle_Commune; Gest_Ecl is not read.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Residence_Medicalisee.ToString()];
        }
        public override double Get_Nb_Bouchon()
        {
            //Nombre des bouchons par verre double 
            //D’après les logements lits  du projet de recomandations professionnel THERMIQUE-Règles Th-BCE 2012 
            const double andouble = 2;
            return andouble;
        }
        public override double Get_Rat_Douche_Bain()
        {
            //Ratio douche et bain 
            //D’après les logements lits  du projet de recomandations professionnel THERMIQUE-Règles Th-BCE 2012 
            const double rat = 0.9;
            return rat;
        }
        /// <summary>
        /// Returns 174 for every usage; aRT_Usage is not read.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            //d'après fiche voir excel
            const double Bbio_MaxMoyen = 174;
            return Bbio_MaxMoyen;
        }
        /// <summary>
        /// The altitude class selects the block, then an exact, case-sensitive match on the zone
        /// string selects the value. An unlisted or null zone, or an altitude class other than the
        /// three tested, throws InputDataException. Most zones rise with altitude: H1B gives 0.15,
        /// 0.30 and 0.50 across the three classes. H3 stays at -0.05 in the two lower classes and
        /// only reaches 0.05 above 800 m. aRT_Usage is not read.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                //const double H1A < 400m = 0.1
                if (aZoneMeteo == "H1A")
                {
                    return 0.1;
                }
                //const double H1B < 400m = 0.15
                else if (aZoneMeteo == "H1B")
                {
                    return 0.15;
                }
                //const double H1C < 400m = 0.15
                else if (aZoneMeteo == "H1C")
                {
                    return 0.15;
                }
                //const double H2A < 400m = -0.05
                else if (aZoneMeteo == "H2A")
                {
                    return -0.05;
                }
                //const double H2B < 400m = 0.00
                else if (aZoneMeteo == "H2B")
                {
                    return 0;
                }
                //const double H2C < 400m = -0.05
                else if (aZoneMeteo == "H2C")
                {
                    return -0.05;
                }
                //const double H2D < 400m = 0.05
                else if (aZoneMeteo == "H2D")
                {
                    return 0.05;
                }
                //const double H3 < 400m = -0.05
                else if (aZoneMeteo == "H3")
                {
                    return -0.05;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                //const double H1A de 400 à 800 = 0.25
                if (aZoneMeteo == "H1A")
                {
                    return 0.25;
                }
                //const double H1B de 400 à 800 = 0.30
                else if (aZoneMeteo == "H1B")
                {
                    return 0.30;
                }
                //const double H1C de 400 à 800 = 0.25
                else if (aZoneMeteo == "H1C")
                {
                    return 0.25;
                }
                //const double H2A de 400 à 800 = 0.15
                else if (aZoneMeteo == "H2A")
                {
                    return 0.15;
                }
                //const double H2B de 400 à 800 = 0.15
                else if (aZoneMeteo == "H2B")
                {
                    return 0.15;
                }
                //const double H2C de 400 à 800 = 0.10
                else if (aZoneMeteo == "H2C")
                {
                    return 0.10;
                }
                //const double H2D de 400 à 800 = 0.10
                else if (aZoneMeteo == "H2D")
                {
                    return 0.10;
                }
                //const double H3 de 400 à 800 = -0.05
                else if (aZoneMeteo == "H3")
                {
                    return -0.05;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                //const double H1A > 800m = 0.45
                if (aZoneMeteo == "H1A")
                {
                    return 0.45;
                }
                //const double H1B > 800m = 0.50
                else if (aZoneMeteo == "H1B")
                {
                    return 0.50;
                }
                //const double H1C > 800m = 0.45
                else if (aZoneMeteo == "H1C")
                {
                    return 0.45;
                }
                //const double H2A > 800m = 0.30
                else if (aZoneMeteo == "H2A")
                {
                    return 0.30;
                }
                //const double H2B > 800m = 0.35
                else if (aZoneMeteo == "H2B")
                {
                    return 0.35;
                }
                //const double H2C > 800m = 0.25
                else if (aZoneMeteo == "H2C")
                {
                    return 0.25;
                }
                //const double H2D > 800m = 0.20
                else if (aZoneMeteo == "H2D")
                {
                    return 0.20;
                }
                //const double H3 > 800m = 0.05
                else if (aZoneMeteo == "H3")
                {
                    return 0.05;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else
            {
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }
        /// <summary>
        /// Attic modulation is fixed at 0 and its arguments are not read; the surface, noise and
        /// ceiling-height terms below are also 0.
        /// </summary>
        public override double GetM_BCombles(double aSREF_Groupe, RT_Usage aRT_Usage, double aS_combles)
        {
            const double M_BCombles = 0;
            return M_BCombles;
        }
        public override double GetM_BSurf_moy(double aBbio_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            const double M_BSurf_moy = 0;
            return M_BSurf_moy;
        }
        public override double GetM_BSurf_tot(double aBbio_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            const double M_BSurf_tot = 0;
            return M_BSurf_tot;
        }
        public override double GetM_BBruit(string aZoneMeteo, RT_Niveau_Exposition_Bruit Exp_BR_Groupe, RT_Usage aRT_Usage, E_Categorie_CE Categorie_CE)
        {
            const double M_BBruit = 0;
            return M_BBruit;
        }
        public override double GetM_BHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            const double M_BHsp = 0;
            return M_BHsp;
        }
        /// <summary>
        /// Gives 0 up to 400 m and 0.1 from 400 to 800 m for every category. Only above 800 m does
        /// the category count, with 0.3 for Categorie_1 and 0.2 for any other value.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                const double M_BAlt = 0;
                return M_BAlt;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                const double M_BAlt = 0.1;
                return M_BAlt;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) 
                {
                    const double M_BAlt = 0.3;
                    return M_BAlt;
                }
                else
                {
                    const double M_BAlt = 0.2;
                    return M_BAlt;
                }
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }
        /// <summary>
        /// Same decision shape as the gymnasium version, with smaller ceilings. Categorie_1 returns
        /// 900 unless it is air-conditioned in H3 or H2D, which returns 2400. Categorie_2 returns
        /// 2600 regardless of zone and flag, and any other category, such as Categorie_3, throws.
        /// An unrecognised zone string for an air-conditioned Categorie_1 passes both inequality
        /// tests and returns 900. The remaining three arguments are not read.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            //Hotel/Res Second/FJT/CiteU SANS EtbSanitaire Clim H1a H1b H1c H2a H2b H2c H2d
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non) || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D"))
            {
                double DH_max = 900;
                return DH_max;
            }
            else if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui))
            {
                if (aZoneMeteo == "H3" || aZoneMeteo == "H2D") 
                {
                
                    //Hotel/Res Second/FJT/CiteU SANS EtbSanitaire CLim H3 H2D
                    double DH_max = 2400;
                    return DH_max;
                }
            }

            //Hotel/Res Second/FJT/CiteU SANS EtbSanitaire 
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                double DH_max = 2600;
                return DH_max;
            }
            else
            {
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
            }
        }
        /// <summary>
        /// Returns one fixed RT_Type_Calcul_Rouv_Manuel member for every call; the gymnasium class
        /// leaves this method to its base.
        /// </summary>
        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }
        /// <summary>
        /// Returns 252 for every usage; aRT_Usage is not read.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            //Cep_max_moyen = 252 en kWhep/m²/an
            const double Cep_MaxMoyen = 252;
            return Cep_MaxMoyen;
        }
        /// <summary>
        /// Returns 190 for every usage, a different figure from the 174 returned by
        /// GetBbio_MaxMoyen.
        /// </summary>
        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Cep_non_renouvelable_max_moyen = 190 en kWhep/m²/an
            const double Cep_nr_MaxMoyen = 190;
            return Cep_nr_MaxMoyen;
        }
        /// <summary>
        /// Categorie_1 gets 2.20, while Categorie_2 and Categorie_3 share 2.40. Any other value
        /// throws InputDataException.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                const double MCtype = 2.20;
                return MCtype;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
            {
                const double MCtype = 2.40;
                return MCtype;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
            {
                const double MCtype = 2.4;
                return MCtype;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
            }
        }
        /// <summary>
        /// Uses the same altitude-then-zone lookup, exact string matching and exceptions as
        /// GetM_BGeo, with its own values. date_depot_PC and aRT_Usage are not read. Example: H1C
        /// gives 0.05 below 400 m, 0.20 from 400 to 800 m and 0.35 above 800 m. H2A and H2B share 0
        /// below 400 m and 0.15 from 400 to 800 m, but differ above 800 m at 0.30 and 0.35.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                //src="RE2020\bin\Debug\net5.0\data\RE2020_F30c_Table 17 (p39)_Hotel_Residence secondaire_FJT_CiteU sans etablissement sanitaire_CEP max_inf-400m.jpg" alt="RE2020_F30c_Table 17 (p39)_Hotel_Residence secondaire_FJT_CiteU sans etablissement sanitaire_CEP max_inf-400m">
                //const double H1A < 400m = 0.10
                if (aZoneMeteo == "H1A")
                {
                    return 0.10;
                }
                //const double H1B
                else if (aZoneMeteo == "H1B")
                {
                    return 0.10;
                }
                //const double H1C
                else if (aZoneMeteo == "H1C")
                {
                    return 0.05;
                }
                //const double H2A
                else if (aZoneMeteo == "H2A")
                {
                    return 0;
                }
                //const double H2B
                else if (aZoneMeteo == "H2B")
                {
                    return 0;
                }
                //const double H2C
                else if (aZoneMeteo == "H2C")
                {
                    return -0.05;
                }
                //const double H2D
                else if (aZoneMeteo == "H2D")
                {
                    return 0;
                }
                //const double H3
                else if (aZoneMeteo == "H3")
                {
                    return -0.05;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                //const double H1A de 400 à 800 = 0.25
                if (aZoneMeteo == "H1A")
                {
                    return 0.25;
                }
                //const double H1B
                else if (aZoneMeteo == "H1B")
                {
                    return 0.25;
                }
                //const double H1C
                else if (aZoneMeteo == "H1C")
                {
                    return 0.20;
                }
                //const double H2A
                else if (aZoneMeteo == "H2A")
                {
                    return 0.15;
                }
                //const double H2B
                else if (aZoneMeteo == "H2B")
                {
                    return 0.15;
                }
                //const double H2C
                else if (aZoneMeteo == "H2C")
                {
                    return 0.10;
                }
                //const double H2D
                else if (aZoneMeteo == "H2D")
                {
                    return 0.10;
                }
                //const double H3
                else if (aZoneMeteo == "H3")
                {
                    return -0.05;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                //const double H1A > 800m = 0.40
                if (aZoneMeteo == "H1A")
                {
                    return 0.40;
                }
                //const double H1B
                else if (aZoneMeteo == "H1B")
                {
                    return 0.40;
                }
                //const double H1C
                else if (aZoneMeteo == "H1C")
                {
                    return 0.35;
                }
                //const double H2A
                else if (aZoneMeteo == "H2A")
                {
                    return 0.30;
                }
                //const double H2B
                else if (aZoneMeteo == "H2B")
                {
                    return 0.35;
                }
                //const double H2C
                else if (aZoneMeteo == "H2C")
                {
                    return 0.20;
                }
                //const double H2D
                else if (aZoneMeteo == "H2D")
                {
                    return 0.25;
                }
                //const double H3
                else if (aZoneMeteo == "H3")
                {
                    return 0.10;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else
            {
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }
        /// <summary>
        /// Unlike the gymnasium's GetM_CAlt, the category counts in both upper classes: Categorie_1
        /// gets 0.2 from 400 to 800 m and 0.3 above, and any other category gets 0.1 and 0.2. Up to
        /// 400 m the result is 0 for all categories.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                const double M_CAlt = 0;
                return M_CAlt;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                {
                    const double M_CAlt = 0.2;
                    return M_CAlt;
                }
                else
                {
                    const double M_CAlt = 0.1;
                    return M_CAlt;
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                {
                    const double M_CAlt = 0.3;
                    return M_CAlt;
                }
                else
                {
                    const double M_CAlt = 0.2;
                    return M_CAlt;
                }
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }
        /// <summary>
        ///ler Hotel et Res secondaires ; FJT ; CiteU ; Res medicalisee
        /// </summary>
        public override double GetM_CCombles(double aSREF_Groupe, double aS_combles, RT_Usage aRT_Usage)
        {
            const double M_CCombles = 0;
            return M_CCombles;
        }
        public override double GetM_CSurf_moy(double aCep_nr_MaxMoyen, double aSmoy_logement, RT_Usage aRT_Usage)
        {
            const double M_CSurf_moy = 0;
            return M_CSurf_moy;
        }
        public override double GetM_CSurf_tot(double aCep_nr_MaxMoyen, double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, DateTime date_depot_PC, RT_TypesReseauUrbain aType_Reseau, RT_Oui_Non aIs_Reseau_Classe)
        {
            const double M_CSurf_tot = 0;
            return M_CSurf_tot;
        }
        public override double GetM_CCat(string aZoneMeteo, E_Categorie_CE aE_Categorie_CE, RT_Usage aRT_Usage) 
        {
            const double M_CCat = 0;
            return M_CCat;
        }
        public override double GetM_CHsp(double aSREF_Batiment_usage_zone, RT_Usage aRT_Usage, double aHSPmoy_Batiment_usage_zone, DateTime date_depot_PC)
        {
            const double M_CHsp = 0;
            return M_CHsp;
        }
        /// <summary>
        /// Uses the same banding and averaging as the gymnasium GetM_CGes, with every modulation
        /// doubled. Wood energy returns 0.30 outright. Otherwise the CO2 content is multiplied by
        /// 1000 and the bands give 0.30 up to 50, 0.20 above 50 to 100, 0.10 above 100 to 150 and 0
        /// above 150. A zone on both networks takes the mean of the two band values.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            //Logement Individuel//Collectif ; Hotel et Res secondaires ; FJT ; CiteU ; Res medicalisee 
            double Lim1 = 0;
            double Lim2 = 0;
            double M_CGes = 0;

            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                //Cas Bois-Energie
                M_CGes = 0.30;
            }
            else
            {
                //Covertit contenu CO2 en g pour comparaison avec courbe d'interpolation en g
                double CO2_Reseau_Ch_g = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double CO2_Reseau_Fr_g = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;
                if ((aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur) && (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid))
                {
                    // Edge values take the earlier, larger band because the first matching test
                    // wins: exactly 50 gives 0.30 and exactly 150 gives 0.10. A NaN content
                    // matches nothing and leaves Lim1 at 0.
                    if (CO2_Reseau_Ch_g <= 50)
                    {
                        Lim1 = 0.30;
                    }
                    else if (50 <= CO2_Reseau_Ch_g && CO2_Reseau_Ch_g <= 100)
                    {
                        Lim1 = 0.20;
                    }
                    else if (100 <= CO2_Reseau_Ch_g && CO2_Reseau_Ch_g <= 150)
                    {
                        Lim1 = 0.10;
                    }
                    else if (150 <= CO2_Reseau_Ch_g)
                    {
                        Lim1 = 0;
                    }

                    if (CO2_Reseau_Fr_g <= 50)
                    {
                        Lim2 = 0.30;
                    }
                    else if (50 <= CO2_Reseau_Fr_g && CO2_Reseau_Fr_g <= 100)
                    {
                        Lim2 = 0.20;
                    }
                    else if (100 <= CO2_Reseau_Fr_g && CO2_Reseau_Fr_g <= 150)
                    {
                        Lim2 = 0.10;
                    }
                    else if (150 <= CO2_Reseau_Fr_g)
                    {
                        Lim2 = 0;
                    }
                    // Example: a heat content of 0.06 gives 60 g and Lim1 0.20, and a cold content
                    // of 0.12 gives 120 g and Lim2 0.10, so M_CGes is (0.20 + 0.10) / 2 = 0.15.
                    M_CGes = (Lim1 + Lim2) / 2; ;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    if (CO2_Reseau_Ch_g <= 50)
                    {
                        M_CGes = 0.30;
                    }
                    else if (50 <= CO2_Reseau_Ch_g && CO2_Reseau_Ch_g <= 100)
                    {
                        M_CGes = 0.20;
                    }
                    else if (100 <= CO2_Reseau_Ch_g && CO2_Reseau_Ch_g <= 150)
                    {
                        M_CGes = 0.10;
                    }
                    else if (150 <= CO2_Reseau_Ch_g)
                    {
                        M_CGes = 0;
                    }
                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
                {
                    if (CO2_Reseau_Fr_g <= 50)
                    {
                        M_CGes = 0.30;
                    }
                    else if (50 <= CO2_Reseau_Fr_g && CO2_Reseau_Fr_g <= 100)
                    {
                        M_CGes = 0.20;
                    }
                    else if (100 <= CO2_Reseau_Fr_g && CO2_Reseau_Fr_g <= 150)
                    {
                        M_CGes = 0.10;
                    }
                    else if (150 <= CO2_Reseau_Fr_g)
                    {
                        M_CGes = 0;
                    }
                }
                else
                {
                    M_CGes = 0;
                }
            }
            return M_CGes;
        }

        /// <summary>
        /// The surface modulation is fixed at 0; aMCtype, aSREF_Zone, aNbLogement and the category
        /// are not read.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            //M_CSurf = Coefficient surfacique du Bcep max
            //Voir fichier excel
            const double M_CSurf = 0;
            return M_CSurf;
        }

        /// <summary>
        /// Returns a fixed 1.10 multiplier, the same value as the gymnasium typology.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            //Hôtel et Résidence secondaire; FJT; CiteU; Res medicalisee
            //Article A172-3 VII, VIII
            const double Ratio = 1.10;
            return Ratio;
        }
    }
}
