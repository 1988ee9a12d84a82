/*
 * Supplies the gymnasium figures that the shared tertiary calculation asks for: lighting
 * coefficients per room type, the maximum averages for Bbio, Cep and Cep_nr, the DH_max ceiling,
 * and the modulation terms that shift them by weather zone, altitude class, external-constraint
 * category and heating or cooling network emissions. The constructor fills the inherited m_C1 and
 * m_EIref tables once, keyed by the room enum member's name, and getC1 and getEiref read them back
 * for a lighting record. Every other override is a stateless constant or lookup. The zone and
 * altitude tables raise InputDataException for a value they do not list rather than returning a
 * default.
 */
using System;

namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Adds no fields of its own, so the only state is the two inherited tables that the
    /// constructor writes and the two lighting getters read.
    /// </summary>
    class Typologie_Gymnase_municipal_scolaire : Typologie_Tertiaire
    {
        /// <summary>
        /// Registers a five-entry C1 row and an EIref value for each of five room types, keyed by
        /// the enum member's name. getC1 and getEiref build the same key from the record, so a room
        /// type must be registered here before either getter can serve it.
        /// </summary>
        public Typologie_Gymnase_municipal_scolaire()
        {
            E_Locaux_Gymnase_municipal_scolaire locaux;
            locaux = E_Locaux_Gymnase_municipal_scolaire.Circulation_Accueil;
            // Entry 0 is 1 in every row, so index 0 leaves the coefficient unchanged, while higher
            // indices apply steadily smaller factors, here from 0.8 down to 0.6.
            m_C1[locaux.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[locaux.ToString()] = 100;
            locaux = E_Locaux_Gymnase_municipal_scolaire.Salle_De_Sport;
            // Salle_De_Sport carries the largest EIref of this typology, 300, against 100 to 200
            // for the other rooms.
            m_C1[locaux.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[locaux.ToString()] = 300;
            locaux = E_Locaux_Gymnase_municipal_scolaire.Local_service;
            // Local_service falls from 1 at index 0 to 0.06 at index 1, far below the other rows
            // at the same index.
            m_C1[locaux.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[locaux.ToString()] = 200;
            locaux = E_Locaux_Gymnase_municipal_scolaire.Sanitaires_Vestiaire;
            m_C1[locaux.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[locaux.ToString()] = 200;
            locaux = E_Locaux_Gymnase_municipal_scolaire.Douches_Collectives;
            m_C1[locaux.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[locaux.ToString()] = 200;
        }
        /// <summary>
        /// Ignores aDelta_Trav and always answers true for this typology; the medicalised residence
        /// override answers false.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
           return true;
        }
        /// <summary>
        /// Finds the row by the record's Locaux_Gymnase_municipal_scolaire name, then takes the
        /// entry at Gest_Ecl cast to int, so that value must lie from 0 to 4. Example:
        /// Salle_De_Sport with Gest_Ecl cast to 2 gives 0.85, and Sanitaires_Vestiaire with 4 gives
        /// 0.5. No other room field of the record is read.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Gymnase_municipal_scolaire.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        /// <summary>
        /// Returns the constructor's value for the record's gymnasium room, for example 300 for
        /// Salle_De_Sport. Gest_Ecl plays no part in this lookup.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Gymnase_municipal_scolaire.ToString()];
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
            //D’après les logements lits do projet de recomandations professionnel THERMIQUE-Règles Th-BCE 2012 
            const double rat = 0.9;
            return rat;
        }

        /// <summary>
        /// Returns 94 for every usage; aRT_Usage is not read.
        /// </summary>
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            //d'après fiche voir excel
            const double Bbio_MaxMoyen = 94;
            return Bbio_MaxMoyen;
        }

        /// <summary>
        /// The altitude class chooses one of three blocks, then the zone string chooses the value
        /// inside it. Matching uses exact, case-sensitive string equality, so a lower-case or
        /// padded zone matches nothing. An unlisted or null zone throws InputDataException, and so
        /// does an altitude class other than the three tested. Example: H2D gives 0.55 below 400 m,
        /// 0.40 from 400 to 800 m and 0.25 above 800 m. aRT_Usage is not read.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                //const double H1A < 400m = 0
                if (aZoneMeteo == "H1A")
                {
                    return 0;
                }
                //const double H1B < 400m = 0.10
                else if (aZoneMeteo == "H1B")
                {
                    return 0.10;
                }
                //const double H1C < 400m = 0.25
                else if (aZoneMeteo == "H1C")
                {
                    return 0.25;
                }
                //const double H2A < 400m = -0.15
                else if (aZoneMeteo == "H2A")
                {
                    return -0.15;
                }
                //const double H2B < 400m = 0.00
                else if (aZoneMeteo == "H2B")
                {
                    return 0;
                }
                //const double H2C < 400m = 0.10
                else if (aZoneMeteo == "H2C")
                {
                    return 0.10;
                }
                //const double H2D < 400m = 0.55
                else if (aZoneMeteo == "H2D")
                {
                    return 0.55;
                }
                //const double H3 < 400m = 0.55
                else if (aZoneMeteo == "H3")
                {
                    return 0.55;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                //const double H1A de 400 à 800 = 0.00
                if (aZoneMeteo == "H1A")
                {
                    return 0;
                }
                //const double H1B de 400 à 800 = 0.05
                else if (aZoneMeteo == "H1B")
                {
                    return 0.05;
                }
                //const double H1C de 400 à 800 = 0.15
                else if (aZoneMeteo == "H1C")
                {
                    return 0.15;
                }
                //const double H2A de 400 à 800 = -0.15
                else if (aZoneMeteo == "H2A")
                {
                    return -0.15;
                }
                //const double H2B de 400 à 800 = -0.05
                else if (aZoneMeteo == "H2B")
                {
                    return -0.05;
                }
                //const double H2C de 400 à 800 = -0.05
                else if (aZoneMeteo == "H2C")
                {
                    return -0.05;
                }
                //const double H2D de 400 à 800 = 0.40
                else if (aZoneMeteo == "H2D")
                {
                    return 0.4;
                }
                //const double H3 de 400 à 800 = 0.30
                else if (aZoneMeteo == "H3")
                {
                    return 0.3;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                //const double H1A > 800m = 0.05
                if (aZoneMeteo == "H1A")
                {
                    return 0.05;
                }
                //const double H1B > 800m = 0.10
                else if (aZoneMeteo == "H1B")
                {
                    return 0.10;
                }
                //const double H1C > 800m = 0.15
                else if (aZoneMeteo == "H1C")
                {
                    return 0.15;
                }
                //const double H2A > 800m = -0.05
                else if (aZoneMeteo == "H2A")
                {
                    return -0.05;
                }
                //const double H2B > 800m = 0.00
                else if (aZoneMeteo == "H2B")
                {
                    return 0;
                }
                //const double H2C > 800m = -0.05
                else if (aZoneMeteo == "H2C")
                {
                    return -0.05;
                }
                //const double H2D > 800m = 0.25
                else if (aZoneMeteo == "H2D")
                {
                    return 0.25;
                }
                //const double H3 > 800m = 0.15
                else if (aZoneMeteo == "H3")
                {
                    return 0.15;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else
            {
                // Reached only when the enum holds a value other than the three altitude classes
                // tested above.
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }

        /// <summary>
        /// The attic modulation is fixed at 0 for this typology and none of its arguments is read.
        /// The surface, noise and ceiling-height terms that follow are 0 in the same way.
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
        /// Gives 0 up to 400 m. Above that height Categorie_1 takes the larger value, 0.3 from 400
        /// to 800 m and 0.5 above 800 m. Any other category, Categorie_3 included, falls to the
        /// else branch and gets 0.1 or 0.3.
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
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
                {
                    const double M_BAlt = 0.3;
                    return M_BAlt;
                }
                else
                {
                    const double M_BAlt = 0.1;
                    return M_BAlt;
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1) 
                {
                    const double M_BAlt = 0.5;
                    return M_BAlt;
                }
                else
                {
                    const double M_BAlt = 0.3;
                    return M_BAlt;
                } 
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }
        /// <summary>
        /// Picks the DH_max ceiling from category, air-conditioning flag and zone. Categorie_1
        /// returns 2000 unless it is air-conditioned in H3 or H2D, which returns 4600. Categorie_2
        /// returns 5000 whatever the zone and flag, and any other category, such as Categorie_3,
        /// throws. An unrecognised zone for an air-conditioned Categorie_1 passes both inequality
        /// tests and so gets 2000 rather than an exception. aSmoy_logement, aRT_Usage and
        /// Is_Surelevation_Clim are not read.
        /// </summary>
        public override double Get_DH_max(string aZoneMeteo, double aSmoy_logement, E_Categorie_CE categorie_1_2_groupe, RT_Oui_Non Is_climatise, RT_Usage aRT_Usage, RT_Oui_Non Is_Surelevation_Clim)
        {
            //ecole CE1  SANS Clim H1a H1b H1c H2a H2b H2c H2d
            if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Non) || (categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui && aZoneMeteo != "H3" && aZoneMeteo != "H2D"))
            {
                const double DH_max = 2000;
                return DH_max;
            }
            else if ((categorie_1_2_groupe == E_Categorie_CE.Categorie_1 && Is_climatise == RT_Oui_Non.Oui))
            {
                if (aZoneMeteo == "H3" || aZoneMeteo == "H2D") 
                {
                
                    //ecole CE1 CLim H3 H2D
                    const double DH_max = 4600;
                    return DH_max;
                }
            }
            //ecole CE2 SANS Clim
            if (categorie_1_2_groupe == E_Categorie_CE.Categorie_2)
            {
                const double DH_max = 5000;
                return DH_max;
            }
            else
            {
                throw new InputDataException("La catégorie de contraintes extérieures n'est pas reconnue.");
            }
        }

        /// <summary>
        /// Returns 116 for every usage; aRT_Usage is not read.
        /// </summary>
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            //Cep_max_moyen = 116 en kWhep/m²/an
            const double Cep_MaxMoyen = 116;
            return Cep_MaxMoyen;
        }

        /// <summary>
        /// Returns 94 for every usage, the same figure as GetBbio_MaxMoyen.
        /// </summary>
        public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
        {
            //Cep_non_renouvelable_max_moyen = 94 en kWhep/m²/an
            const double Cep_nr_MaxMoyen = 94;
            return Cep_nr_MaxMoyen;
        }
        /// <summary>
        /// Categorie_1 gets 2.40, while Categorie_2 and Categorie_3 share 3. Any other value throws
        /// InputDataException, unlike GetM_BAlt, whose else branch accepts every category that is
        /// not Categorie_1.
        /// </summary>
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.Categorie_1)
            {
                const double MCtype = 2.40;
                return MCtype;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_2)
            {
                const double MCtype = 3;
                return MCtype;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.Categorie_3)
            {
                const double MCtype = 3;
                return MCtype;
            }
            else
            {
                throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2/CE3 pour le calcul du MCtype maximum moyen.");
            }
        }
        /// <summary>
        /// Uses the same altitude-then-zone lookup, exact string matching and exceptions as
        /// GetM_BGeo, but with its own values. date_depot_PC and aRT_Usage are not read. Example:
        /// H2A gives -0.10 below 400 m, -0.05 from 400 to 800 m and 0.05 above 800 m. Several zones
        /// share a value within a block, such as H1B and H1C at 0.10 below 400 m.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage, DateTime date_depot_PC)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                //const double H1A < 400m = 0
                if (aZoneMeteo == "H1A")
                {
                    return 0;
                }
                //const double H1B
                else if (aZoneMeteo == "H1B")
                {
                    return 0.10;
                }
                //const double H1C
                else if (aZoneMeteo == "H1C")
                {
                    return 0.10;
                }
                //const double H2A
                else if (aZoneMeteo == "H2A")
                {
                    return -0.10;
                }
                //const double H2B
                else if (aZoneMeteo == "H2B")
                {
                    return 0;
                }
                //const double H2C
                else if (aZoneMeteo == "H2C")
                {
                    return 0.0;
                }
                //const double H2D
                else if (aZoneMeteo == "H2D")
                {
                    return 0.40;
                }
                //const double H3
                else if (aZoneMeteo == "H3")
                {
                    return 0.25;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                //const double H1A de 400 à 800 = 0.05
                if (aZoneMeteo == "H1A")
                {
                    return 0.05;
                }
                //const double H1B
                else if (aZoneMeteo == "H1B")
                {
                    return 0.1;
                }
                //const double H1C
                else if (aZoneMeteo == "H1C")
                {
                    return 0.05;
                }
                //const double H2A
                else if (aZoneMeteo == "H2A")
                {
                    return -0.05;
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
                    return 0.20;
                }
                //const double H3
                else if (aZoneMeteo == "H3")
                {
                    return 0.05;
                }
                else
                {
                    throw new InputDataException("Zone météo inconnue");
                }
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                //const double H1A > 800m = 0.1
                if (aZoneMeteo == "H1A")
                {
                    return 0.1;
                }
                //const double H1B
                else if (aZoneMeteo == "H1B")
                {
                    return 0.15;
                }
                //const double H1C
                else if (aZoneMeteo == "H1C")
                {
                    return 0.10;
                }
                //const double H2A
                else if (aZoneMeteo == "H2A")
                {
                    return 0.05;
                }
                //const double H2B
                else if (aZoneMeteo == "H2B")
                {
                    return 0.10;
                }
                //const double H2C
                else if (aZoneMeteo == "H2C")
                {
                    return 0;
                }
                //const double H2D
                else if (aZoneMeteo == "H2D")
                {
                    return 0.10;
                }
                //const double H3
                else if (aZoneMeteo == "H3")
                {
                    return 0;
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
        /// Unlike GetM_BAlt, the category is never read: the result is 0, 0.1 or 0.3 from the
        /// altitude class alone, and any other class throws.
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
                const double M_CAlt = 0.1;
                return M_CAlt;
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                const double M_CAlt = 0.3;
                return M_CAlt;
            }
            else
            {
                throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
            }
        }
        /// <summary>
        ///ler EnseignementPrimaire//Collectifs Sportif//CultureLoisir//ERP SAUF RestoCommercial//Etab.Sanitaire//Etab.Sanitaire sansHebergement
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
        /// Returns the emission modulation for Cep. If Bois_Energie is Oui, the result is 0.15 and
        /// no network data is read. Otherwise the CO2 content of each connected network is
        /// multiplied by 1000 and placed in a band: up to 50 gives 0.15, above 50 to 100 gives
        /// 0.10, above 100 to 150 gives 0.05, and above 150 gives 0. A zone on both a heat and a
        /// cold network gets the mean of the two band values.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {       
            //Logement Individuel//Collectif Sportif//CultureLoisir//ERP SAUF RestoCommercial//Etab.Sanitaire//Etab.Sanitaire sansHebergement
            double Lim1 = 0;
            double Lim2 = 0;
            double M_CGes = 0;

            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                //Cas Bois-Energie
                M_CGes = 0.15;
            }
            else
            {
                //Covertit contenu CO2 en g pour comparaison avec courbe d'interpolation en g
                double CO2_Reseau_Ch_g = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double CO2_Reseau_Fr_g = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;
                if ((aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur) && (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid))
                {
                    // The band tests share their edges at 50, 100 and 150, but the first test that
                    // matches wins, so an edge value takes the higher modulation; for example,
                    // exactly 100 gives 0.10, not 0.05. A NaN content matches no test and leaves
                    // Lim1 at 0.
                    if (CO2_Reseau_Ch_g <= 50)
                    {
                        Lim1 = 0.15;
                    }
                    else if (50 <= CO2_Reseau_Ch_g && CO2_Reseau_Ch_g <= 100)
                    {
                        Lim1 = 0.10;
                    }
                    else if (100 <= CO2_Reseau_Ch_g && CO2_Reseau_Ch_g <= 150)
                    {
                        Lim1 = 0.05;
                    }
                    else if (150 <= CO2_Reseau_Ch_g)
                    {
                        Lim1 = 0;
                    }

                    if (CO2_Reseau_Fr_g <= 50)
                    {
                        Lim2 = 0.15;
                    }
                    else if (50 <= CO2_Reseau_Fr_g && CO2_Reseau_Fr_g <= 100)
                    {
                        Lim2 = 0.10;
                    }
                    else if (100 <= CO2_Reseau_Fr_g && CO2_Reseau_Fr_g <= 150)
                    {
                        Lim2 = 0.05;
                    }
                    else if (150 <= CO2_Reseau_Fr_g)
                    {
                        Lim2 = 0;
                    }
                    // Example: a heat content of 0.04 gives 40 g and Lim1 0.15, and a cold content
                    // of 0.2 gives 200 g and Lim2 0, so the result is (0.15 + 0) / 2 = 0.075.
                    M_CGes = (Lim1 + Lim2) / 2; ;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
                {
                    if (CO2_Reseau_Ch_g <= 50)
                    {
                        M_CGes = 0.15;
                    }
                    else if (50 <= CO2_Reseau_Ch_g && CO2_Reseau_Ch_g <= 100)
                    {
                        M_CGes = 0.10;
                    }
                    else if (100 <= CO2_Reseau_Ch_g && CO2_Reseau_Ch_g <= 150)
                    {
                        M_CGes = 0.05;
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
                        M_CGes = 0.15;
                    }
                    else if (50 <= CO2_Reseau_Fr_g && CO2_Reseau_Fr_g <= 100)
                    {
                        M_CGes = 0.10;
                    }
                    else if (100 <= CO2_Reseau_Fr_g && CO2_Reseau_Fr_g <= 150)
                    {
                        M_CGes = 0.05;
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
        /// Returns the fixed 1.10 multiplier; no input is taken.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            //Autres bâtiments
            //Article A172-3 VII, VIII
            const double Ratio = 1.10;
            return Ratio;
        }
    }
}
