/*
 * Supplies fixed coefficients for changing-room buildings to the shared Typologie_Tertiaire
 * machinery, in the same pattern as the university typology. The constructor fills the inherited
 * m_C1 and m_EIref tables for the three E_Locaux_Vestiaires members, keyed by their names. getC1
 * and getEiref read those tables back from a lighting record's Locaux_Vestiaires and Gest_Ecl
 * values. The other overrides return constants or table values chosen by altitude class, climate
 * zone, CE category, reference area, or the group's biomass and network CO2 data, and throw
 * InputDataException outside those tables. GetM_Bilan and GetProdEnR_Ref3 are not overridden here,
 * so those answers come from the base class.
 */
using STD;
using RE2020.Entree;
using System;
using Objet = System.Object;
using RE2020.Entree.Dv;
using RE2020.Entree.Eeclaira;
using RE2020.Entree.Ecl;
using RE2020.Entree.Bat;
using RE2020.Entree.Cfg;
using RE2020.Entree.Com;
using RE2020.Entree.Eau_ECS;
using RE2020.Entree.Eau_Util;
using RE2020.Entree.EGxs;
using RE2020.Entree.Eenv;
using RE2020.Entree.Enr;
using RE2020.Entree.Ens;
using RE2020.Entree.Eex;
using RE2020.Entree.Equip_Cui;
using RE2020.Entree.Equip_Lav;
using RE2020.Entree.Equip_Spe;
using RE2020.Entree.Equip_Spe_Car;
using RE2020.Entree.Equip_Spe_Ele;
using RE2020.Resultat;
using RE2020.Entree.Mur;
using RE2020.Entree.Pann;
using RE2020.Entree.Pors;
using RE2020.Entree.Rdiv;
using RE2020.Entree.Regr;
using RE2020.Entree.Simtest;
using RE2020.Entree.T_Echelle;
using RE2020.Entree.Utilic;
using RE2020.Entree.Veg;
using RE2020.Entree.Vent;
using RE2020.Entree.Verj;
using RE2020.Entree.Vitr;
using RE2020.Entree.Zcl;
using CSTB.RT.Algorithmes.Coeff;
using RE2020.Simulation;
using RE2020.RT2020ReglesSaisie;
using RE2020.InputV105;
using RE2020;
using RE2020.Stockage;
using RE2020.StockageCalcul;
using RE2020.Stockage.Resultat;
using RE2020.Extensions;
using RE2020.InputV105.Ens;
using RE2020.InputV105.EF_GES;
namespace RE2020.Typologie
{
    class Typologie_Vestiaires : Typologie_Tertiaire
    {
        /// <summary>
        /// Both changing-room types share the same C1 array and an EIref of 200.0, while
        /// circulations get a gentler array and 100.0. Example: Circulations with a management mode
        /// of integer value 4 makes getC1 return 0.6.
        /// </summary>
        public Typologie_Vestiaires()
        {
            // Remplissage de C1
            // Remplissage de EIref
            
            E_Locaux_Vestiaires locauxUniversite = E_Locaux_Vestiaires.Vestiaires_Collectifs;
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[locauxUniversite.ToString()] = 200.0;
            
            locauxUniversite = E_Locaux_Vestiaires.Vestiaires_Individuel;
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[locauxUniversite.ToString()] = 200.0;
            
            locauxUniversite = E_Locaux_Vestiaires.Circulations;
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[locauxUniversite.ToString()] = 100.0;
            
 
        }

        /// <summary>
        /// Ignores its argument and always returns true, the opposite of the university typology.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return true;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The key comes from Locaux_Vestiaires, so only the three local types filled in the
            // constructor have an entry. The Gest_Ecl integer value must lie between 0 and 4 to
            // index the five-entry arrays.
            return ((double[])m_C1[aRTLocal.Locaux_Vestiaires.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Reads the EIref stored under the same Locaux_Vestiaires name; example: either
            // changing-room type gives 200.0.
            return (double)m_EIref[aRTLocal.Locaux_Vestiaires.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 2.0;
        }

        /// <summary>
        /// Returns a fixed ratio of 0.9, against 0.0 in the university typology.
        /// </summary>
        public override double Get_Rat_Douche_Bain()
        {
            return 0.9;
        }

        public override double GetBbio_MaxMoyen(Extensions.RT_Usage aRT_Usage)
        {
            return 63.0;
        }

        /// <summary>
        /// Holds the same values as the university typology's GetM_BGeo table. An unknown zone or
        /// altitude class throws InputDataException. Example: Haute with "H2A" gives 0.60.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Basse)
            {
                if (aZoneMeteo == "H3") return -0.10;
                if (aZoneMeteo == "H2B") return 0.00;
                if (aZoneMeteo == "H2A") return -0.10;
                if (aZoneMeteo == "H2C") return -0.10;
                if (aZoneMeteo == "H1B") return 0.20;
                if (aZoneMeteo == "H1C") return 0.15;
                if (aZoneMeteo == "H1A") return 0.10;
                if (aZoneMeteo == "H2D") return 0.00;
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Moyenne)
            {
                if (aZoneMeteo == "H3") return -0.05;
                if (aZoneMeteo == "H2B") return 0.30;
                if (aZoneMeteo == "H2A") return 0.20;
                if (aZoneMeteo == "H2C") return 0.10;
                if (aZoneMeteo == "H1B") return 0.50;
                if (aZoneMeteo == "H1C") return 0.45;
                if (aZoneMeteo == "H1A") return 0.40;
                if (aZoneMeteo == "H2D") return 0.20;
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Haute)
            {
                if (aZoneMeteo == "H3") return 0.15;
                if (aZoneMeteo == "H2B") return 0.65;
                if (aZoneMeteo == "H2A") return 0.60;
                if (aZoneMeteo == "H2C") return 0.40;
                if (aZoneMeteo == "H1B") return 0.85;
                if (aZoneMeteo == "H1C") return 0.75;
                if (aZoneMeteo == "H1A") return 0.80;
                if (aZoneMeteo == "H2D") return 0.40;
                throw new InputDataException("Zone météo inconnue");
            }
            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Basse gives 0.0. At Moyenne and Haute, CE1 gets the higher figure and any other category
        /// the lower one. Example: Moyenne with CE2 gives 0.2, and Haute with CE1 gives 0.8.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Basse)
            {
                return 0.0;
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Moyenne)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.4; 
                return 0.2;   
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Haute)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.8; 
                return 0.5;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetCep_MaxMoyen(Extensions.RT_Usage aRT_Usage)
        {
            return 75.0;
        }

        /// <summary>
        /// Only CE1 (1.1) and CE2 (1.2) are accepted; any other category throws.
        /// </summary>
        public override double GetM_CType(Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.CE1)
            {
                return 1.1;
            }
            if (aE_Categorie_Ce == E_Categorie_CE.CE2)
            {
                return 1.2;                
            }
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Holds the same values as the university typology's GetM_CGeo table. Example: Moyenne
        /// with "H2C" gives 0.05, and an unlisted zone throws.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Basse)
            {
                if (aZoneMeteo == "H3") return -0.20;
                if (aZoneMeteo == "H2B") return 0.00;
                if (aZoneMeteo == "H2A") return -0.05;
                if (aZoneMeteo == "H2C") return -0.10;
                if (aZoneMeteo == "H1B") return 0.15;
                if (aZoneMeteo == "H1C") return 0.10;
                if (aZoneMeteo == "H1A") return 0.10;
                if (aZoneMeteo == "H2D") return -0.15;
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Moyenne)
            {
                if (aZoneMeteo == "H3") return -0.1;
                if (aZoneMeteo == "H2B") return 0.3;
                if (aZoneMeteo == "H2A") return 0.15;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H1B") return 0.5;
                if (aZoneMeteo == "H1C") return 0.4;
                if (aZoneMeteo == "H1A") return 0.4;
                if (aZoneMeteo == "H2D") return 0.0;
                throw new InputDataException("Zone météo inconnue");
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Haute)
            {
                if (aZoneMeteo == "H3") return 0.15;
                if (aZoneMeteo == "H2B") return 0.6;
                if (aZoneMeteo == "H2A") return 0.55;
                if (aZoneMeteo == "H2C") return 0.35;
                if (aZoneMeteo == "H1B") return 0.85;
                if (aZoneMeteo == "H1C") return 0.75;
                if (aZoneMeteo == "H1A") return 0.75;
                if (aZoneMeteo == "H2D") return 0.25;
                throw new InputDataException("Zone météo inconnue");
            }
            throw new InputDataException("Classe d'altitude inconnue");
        }

        /// <summary>
        /// Depends only on the altitude class; the category argument is never read. So Moyenne
        /// gives 0.2 and Haute gives 0.5 for both CE1 and CE2, and an unknown class throws.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Basse)
            {
                return 0.0;
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Moyenne)
            {
                return 0.2;               
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Haute)
            {
                return 0.5;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Follows the university version with every band value doubled. Biomass gives 0.3
        /// outright. Otherwise a network content up to 50 gives 0.3, up to 100 gives 0.2, up to 150
        /// gives 0.1, and above 150 gives 0.0, with each boundary value taking the first matching
        /// band.
        /// </summary>
        public override double GetM_CGes(Entree.Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            double MCgesCh = 0.0;
            double MCgesFr = 0.0;
            double MCges = 0.0;
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                //Si presence d'une biomasse 
                // MCges = 0.3/ presence biomasse
                MCges = 0.3;
            }
            else
            {
                // Scaled by 1000 for comparison with the gram thresholds below; example: 0.12
                // becomes 120 and lands in the 0.1 band.
                double contenuChauffage_gCO2eq = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000.0;
                double contenuFroid_gCO2eq = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000.0;

                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Is_Reseau && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Is_Reseau)
                {
                    //1. RECHERCHE MCGES CHAUFFAGE
                    if (contenuChauffage_gCO2eq <= 50) MCgesCh = 0.3;
                    else if (50 <= contenuChauffage_gCO2eq && contenuChauffage_gCO2eq <= 100) MCgesCh = 0.2;
                    else if (100 <= contenuChauffage_gCO2eq && contenuChauffage_gCO2eq <= 150) MCgesCh = 0.1;
                    else if (150 <= contenuChauffage_gCO2eq) MCgesCh = 0.0;
                    
                    //2. RECHERCHE MCGES FROID
                    if (contenuFroid_gCO2eq <= 50) MCgesFr = 0.3;
                    else if (50 <= contenuFroid_gCO2eq && contenuFroid_gCO2eq <= 100) MCgesFr = 0.2;
                    else if (100 <= contenuFroid_gCO2eq && contenuFroid_gCO2eq <= 150) MCgesFr = 0.1;
                    else if (150 <= contenuFroid_gCO2eq) MCgesFr = 0.0;
                    
                    // Averaging example: heating at 90 gives 0.2 and cooling at 160 gives 0.0, so
                    // the result is 0.1.
                    MCges = (MCgesCh + MCgesFr) / 2.0;
                }

                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Is_Reseau)
                {
                    //1. RECHERCHE MCGES CHAUFFAGE
                    if (contenuChauffage_gCO2eq <= 50) MCges = 0.3;
                    else if (50 <= contenuChauffage_gCO2eq && contenuChauffage_gCO2eq <= 100) MCges = 0.2;
                    else if (100 <= contenuChauffage_gCO2eq && contenuChauffage_gCO2eq <= 150) MCges = 0.1;
                    else if (150 <= contenuChauffage_gCO2eq) MCges = 0.0;
                }

                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Is_Reseau)
                {
                    //2. RECHERCHE MCGES FROID
                    if (contenuFroid_gCO2eq <= 50) MCges = 0.3;
                    else if (50 <= contenuFroid_gCO2eq && contenuFroid_gCO2eq <= 100) MCges = 0.2;
                    else if (100 <= contenuFroid_gCO2eq && contenuFroid_gCO2eq <= 150) MCges = 0.1;
                    else if (150 <= contenuFroid_gCO2eq) MCges = 0.0;
                }

                else MCges = 0.0;
            }
            return MCges;
        }

        /// <summary>
        /// A falling piecewise-linear function of the zone's reference area, reaching 0.0 at 2000
        /// and staying 0.0 above it. aMCtype, aNbLogement and the category are not read. The two
        /// lines meet at 1000, where both give 0.3, so the result has no jump there.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aSREF_Zone <= 1000.0) 
            {
                // Example: an area of 500 gives -0.55 + 1.4 = 0.85, and an area of 0 gives 1.4.
                return -0.0011 * aSREF_Zone + 1.4; 
            }
            else if (aSREF_Zone > 1000.0 && aSREF_Zone <= 2000.0) 
            {
                // Example: an area of 1500 gives -0.45 + 0.6 = 0.15, and an area of 2000 gives
                // exactly 0.0.
                return -0.0003 * aSREF_Zone + 0.6;
            }
            return 0.0; 
        }

        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.1;
        }

        /// <summary>
        /// Returns a fixed default of 3.0; the university typology does not override this method.
        /// </summary>
        public override double Q4PaSurf_Defaut()
        {
            return 3.0;
        }

    }
}
