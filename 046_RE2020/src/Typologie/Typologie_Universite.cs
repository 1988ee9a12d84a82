/*
 * Supplies fixed coefficients for university buildings to the shared Typologie_Tertiaire
 * machinery. The constructor fills the inherited m_C1 and m_EIref tables once per instance, keyed
 * by the name of each E_Locaux_Universite member. getC1 and getEiref later read those tables back,
 * using the local type and lighting management mode of a lighting record, so any local type read
 * there must have been filled here. The other overrides are plain lookups: constants, or tables
 * chosen by altitude class, climate zone string, CE category, or the group's biomass and network
 * CO2 data. Values outside those tables make them throw InputDataException.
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
    class Typologie_Universite : Typologie_Tertiaire
    {
        /// <summary>
        /// Each local type gets a five-entry C1 array, whose first entry is 1.0 and whose position
        /// is picked later by the lighting management mode, plus one EIref value. Keys are built
        /// with ToString() on the enum member, so getC1 and getEiref must build the key the same
        /// way to find the entry.
        /// </summary>
        public Typologie_Universite()
        {
            // Remplissage de C1
            // Remplissage de EIref
            
            E_Locaux_Universite locauxUniversite = E_Locaux_Universite.Bureaux_Enseignants_Individuel;
            // Example: for individual teaching offices, a management mode whose integer value is 3
            // makes getC1 return 0.8, and getEiref returns 500.0.
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[locauxUniversite.ToString()] = 500.0;
            
            locauxUniversite = E_Locaux_Universite.Bureaux_Administratifs;
            // Administrative offices have the steepest reduction after small rooms; example: mode
            // value 2 gives 0.55, and EIref is 100.0.
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.6, 0.55, 0.5, 0.4 };
            m_EIref[locauxUniversite.ToString()] = 100.0;
            
            locauxUniversite = E_Locaux_Universite.Bureaux_Enseignants_Collectif;
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.95, 0.9, 0.85, 0.75 };
            m_EIref[locauxUniversite.ToString()] = 300.0;
            
            locauxUniversite = E_Locaux_Universite.Bureau_par_desk;
            // Bureau_par_desk and Bureau_globAl_pour_les_tertiaires carry the same C1 array, but
            // their EIref differs: 500.0 here and 300.0 for the next entry.
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[locauxUniversite.ToString()] = 500.0;
            
            locauxUniversite = E_Locaux_Universite.Bureau_globAl_pour_les_tertiaires;
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[locauxUniversite.ToString()] = 300.0;
            
            locauxUniversite = E_Locaux_Universite.RdC_et_Salle_vide;
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.95, 0.9, 0.85, 0.75 };
            m_EIref[locauxUniversite.ToString()] = 300.0;
            
            locauxUniversite = E_Locaux_Universite.Salle_d_enseignement;
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[locauxUniversite.ToString()] = 300.0;
            
            locauxUniversite = E_Locaux_Universite.Salle_de_documentation;
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[locauxUniversite.ToString()] = 200.0;
            
            locauxUniversite = E_Locaux_Universite.Petit_locaux;
            m_C1[locauxUniversite.ToString()] = new double[] { 1.0, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[locauxUniversite.ToString()] = 200.0;
 
        }

        /// <summary>
        /// A new array is built on each call, so a caller that changes its elements does not alter
        /// what later calls return.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new double[] {0.9, 0.8, 0.8};
        }

        /// <summary>
        /// The group argument is not read, so every group of this typology gets 20.0.
        /// </summary>
        public override double GetProdEnR_Ref3(Entree.Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20.0;
        }

        /// <summary>
        /// The incoming flag is ignored and false is always returned.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // The table entry is cast to double[] and indexed by the integer value of Gest_Ecl, so
            // that value must lie between 0 and 4 to stay inside the five-entry arrays. The key is
            // the Locaux_Universite name, so only the nine local types filled in the constructor
            // have an entry.
            return ((double[])m_C1[aRTLocal.Locaux_Universite.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Returns the EIref stored by the constructor under the same Locaux_Universite name
            // that getC1 uses.
            return (double)m_EIref[aRTLocal.Locaux_Universite.ToString()];
        }

        public override double Get_Nb_Bouchon()
        {
            return 3.0;
        }

        public override double Get_Rat_Douche_Bain()
        {
            return 0.0;
        }

        /// <summary>
        /// The usage argument does not affect the result; every usage gets 63.0.
        /// </summary>
        public override double GetBbio_MaxMoyen(Extensions.RT_Usage aRT_Usage)
        {
            return 63.0;
        }

        /// <summary>
        /// The outer tests pick the altitude class, and the inner ones make an exact,
        /// case-sensitive match against eight zone strings. An unmatched zone within a known class
        /// throws at once, and a class matching none of the three blocks throws at the end.
        /// Example: Moyenne with "H1B" gives 0.50.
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
        /// Basse always gives 0.0. At Moyenne and Haute only CE1 raises the value, and any other
        /// category, CE2 included, gets the lower figure. Example: Haute with CE1 gives 0.50, and
        /// Haute with CE2 gives 0.1.
        /// </summary>
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Basse)
            {
                return 0.0;
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Moyenne)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.30;
                return 0.0;
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Haute)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.50; 
                return 0.1;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetCep_MaxMoyen(Extensions.RT_Usage aRT_Usage)
        {
            return 75.0;
        }

        /// <summary>
        /// Only CE1 and CE2 are accepted; any other category throws instead of falling back to a
        /// default.
        /// </summary>
        public override double GetM_CType(Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Categorie_Ce == E_Categorie_CE.CE1)
            {
                return 1.30;
            }
            if (aE_Categorie_Ce == E_Categorie_CE.CE2)
            {
                return 1.60;                
            }
            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Has the same lookup shape as GetM_BGeo, with its own values. Example: Basse with "H2D"
        /// gives -0.15, and Haute with "H3" gives 0.15.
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
        /// Every recognised altitude class returns 0.0, so the result never depends on the
        /// category. The method's only other effect is to throw for an unrecognised class.
        /// </summary>
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.Basse)
            {
                return 0.0;
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Moyenne)
            {
                return 0.0;               
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Haute)
            {
                return 0.0;
            }
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Biomass takes priority: when Bois_Energie is Oui the result is 0.15 whatever networks
        /// are present. Otherwise each connected network's content is banded: up to 50 gives 0.15,
        /// above 50 up to 100 gives 0.1, above 100 up to 150 gives 0.05, and above 150 gives 0.0. A
        /// value exactly on a boundary, such as 100, takes the first band that matches, here 0.1.
        /// </summary>
        public override double GetM_CGes(Entree.Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            double MCgesCh = 0.0;
            double MCgesFr = 0.0;
            double MCges = 0.0;
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.Oui)
            {
                //Si presence d'une biomasse 
                // MCges = 0.15/ presence biomasse
                MCges = 0.15;
            }
            else
            {
                // The stored contents are scaled by 1000 so they can be compared with thresholds
                // in the gram units the variable names give. Example: 0.08 becomes 80 and falls in
                // the 0.1 band.
                double contenuChauffage_gCO2eq = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000.0;
                double contenuFroid_gCO2eq = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000.0;

                // Both networks present is tested first, so the heating-only and cooling-only
                // branches below are reached only when exactly one network is connected.
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Is_Reseau && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Is_Reseau)
                {
                    //1. RECHERCHE MCGES CHAUFFAGE
                    if (contenuChauffage_gCO2eq <= 50) MCgesCh = 0.15;
                    else if (50 <= contenuChauffage_gCO2eq && contenuChauffage_gCO2eq <= 100) MCgesCh = 0.1;
                    else if (100 <= contenuChauffage_gCO2eq && contenuChauffage_gCO2eq <= 150) MCgesCh = 0.05;
                    else if (150 <= contenuChauffage_gCO2eq) MCgesCh = 0.0;
                    
                    //2. RECHERCHE MCGES FROID
                    if (contenuFroid_gCO2eq <= 50) MCgesFr = 0.15;
                    else if (50 <= contenuFroid_gCO2eq && contenuFroid_gCO2eq <= 100) MCgesFr = 0.1;
                    else if (100 <= contenuFroid_gCO2eq && contenuFroid_gCO2eq <= 150) MCgesFr = 0.05;
                    else if (150 <= contenuFroid_gCO2eq) MCgesFr = 0.0;
                    
                    // With both networks the two band values are averaged. Example: heating at 40
                    // gives 0.15 and cooling at 120 gives 0.05, so the result is 0.10.
                    MCges = (MCgesCh + MCgesFr) / 2.0;
                }

                else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Is_Reseau)
                {
                    //1. RECHERCHE MCGES CHAUFFAGE
                    if (contenuChauffage_gCO2eq <= 50) MCges = 0.15;
                    else if (50 <= contenuChauffage_gCO2eq && contenuChauffage_gCO2eq <= 100) MCges = 0.1;
                    else if (100 <= contenuChauffage_gCO2eq && contenuChauffage_gCO2eq <= 150) MCges = 0.05;
                    else if (150 <= contenuChauffage_gCO2eq) MCges = 0.0;
                }

                else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Is_Reseau)
                {
                    //2. RECHERCHE MCGES FROID
                    if (contenuFroid_gCO2eq <= 50) MCges = 0.15;
                    else if (50 <= contenuFroid_gCO2eq && contenuFroid_gCO2eq <= 100) MCges = 0.1;
                    else if (100 <= contenuFroid_gCO2eq && contenuFroid_gCO2eq <= 150) MCges = 0.05;
                    else if (150 <= contenuFroid_gCO2eq) MCges = 0.0;
                }

                else MCges = 0.0;
            }
            // With no biomass and no network the result stays 0.0. Otherwise it is the single band
            // value or the average of two.
            return MCges;
        }

        /// <summary>
        /// All arguments are ignored; this typology applies no surface modulation, whatever the
        /// zone area or category.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            return 0.0;
        }

        /// <summary>
        /// Fixed at 1.2 for this typology, compared with 1.1 in the changing-room typology.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT()
        {
            return 1.2;
        }
    }
}
