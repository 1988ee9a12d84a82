/*
 * Supplies the day-hospital constants used by the shared tertiary calculation: lighting C1 factors
 * and reference values per room type, stored in the constructor and read back by room-type name,
 * plus Bbio and Cep ceilings and their modulation terms. Geographic and altitude modulators select
 * by altitude class, then by climate zone string or CE category, and throw InputDataException on
 * any case not listed. GetM_CGes reduces declared wood energy and heating or cooling network CO2
 * contents to one adjustment between 0 and 0.15, and GetM_CSurf contributes 0 for this use.
 */
using RE2020.Extensions;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Entree.Bat;
using RE2020.Entree.Cli;


namespace RE2020.Typologie
{
    /// <summary>
    /// Each override returns a day-hospital value in place of the Typologie_Tertiaire one; members
    /// not overridden keep the base behaviour.
    /// </summary>
    class Typologie_Hopital_Jour : Typologie_Tertiaire
    {
        /// <summary>
        /// Registers seven room types, each with a five-factor C1 array and a reference value,
        /// keyed by the enum's ToString() name so the lookups in getC1 and getEiref find them.
        /// </summary>
        public Typologie_Hopital_Jour() {

            // Reused local: each block reassigns it before writing both tables under its name.
            E_Locaux_Hopital_partie_jour aLocauxHopital = E_Locaux_Hopital_partie_jour.Stockage_local_medical_eventuel;

            m_C1[aLocauxHopital.ToString()] = new double[] { 1, 1, 0.95, 0.9, 0.8 };
            // Reference value 500 for storage, therapy, reception and pharmacy rooms; 200 for the
            // other three.
            m_EIref[aLocauxHopital.ToString()] = 500d;
            
            aLocauxHopital = E_Locaux_Hopital_partie_jour.Consult_Softs_bureaux;

            // All five factors are 1, so the lighting-management value leaves C1 unchanged for
            // these rooms; the same holds for therapy rooms below.
            m_C1[aLocauxHopital.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[aLocauxHopital.ToString()] = 200d;

            aLocauxHopital = E_Locaux_Hopital_partie_jour.Circulation;

            // Circulation, sanitary and pharmacy rooms share the table 1, 0.7, 0.65, 0.6, 0.5, so
            // index 3 gives 0.6 for each.
            m_C1[aLocauxHopital.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aLocauxHopital.ToString()] = 200d;
            
            aLocauxHopital = E_Locaux_Hopital_partie_jour.Sanitaire;

            m_C1[aLocauxHopital.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aLocauxHopital.ToString()] = 200d;

            aLocauxHopital = E_Locaux_Hopital_partie_jour.Salle_activites_therap_soins_specifiques;

            m_C1[aLocauxHopital.ToString()] = new double[] { 1, 1, 1, 1, 1 };
            m_EIref[aLocauxHopital.ToString()] = 500d;

            aLocauxHopital = E_Locaux_Hopital_partie_jour.Acceuil_attente_offices_repas;

            m_C1[aLocauxHopital.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[aLocauxHopital.ToString()] = 500d;

            aLocauxHopital = E_Locaux_Hopital_partie_jour.Local_pharmacie_dispensaire_infirmerie;

            m_C1[aLocauxHopital.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aLocauxHopital.ToString()] = 500d;


        }
        

        /// <summary>
        /// Returns false for any argument.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav) { return false; }

        //----------------------------------------------------------- Eclairage -------------------------------------
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Looks up by Locaux_Hopital_partie_jour; Gest_Ecl cast to int picks one of five
            // factors, so an int outside 0 to 4 raises IndexOutOfRangeException. Example:
            // Acceuil_attente_offices_repas with Gest_Ecl 2 gives 0.85.
            return ((double[])m_C1[aRTLocal.Locaux_Hopital_partie_jour.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        //----------------------------------------------------------- Eclairage -------------------------------------
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {

            // Returns the constructor's value for the room type, e.g. 200 for Circulation.
            return (double)m_EIref[aRTLocal.Locaux_Hopital_partie_jour.ToString()];

        }

        //----------------------------------------------------- Vecs -------------------------------------
        public override double Get_Nb_Bouchon() { return 2; }

        //----------------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Constant Bbio average ceiling, whatever the usage passed in.
            return 63;
        }
        
        //----------------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            
            // Zones are matched by exact, case-sensitive equality inside each altitude branch; an
            // unlisted or null zone reaches the exception closing that branch.
            if (aE_Classe_Altitude == E_Classe_Altitude.Strictement_inferieur_400m) {
                // Below 400 m, H1B is highest at 0.2 and H3, H2A and H2C lowest at -0.1.
                if (aZoneMeteo == "H3") return -0.1 ;
                if (aZoneMeteo == "H2B") return 0 ;
                if (aZoneMeteo == "H2A") return -0.1 ;
                if (aZoneMeteo == "H2C") return -0.1 ;
                if (aZoneMeteo == "H1B") return 0.2 ;
                if (aZoneMeteo == "H1C") return 0.15 ;
                if (aZoneMeteo == "H1A") return 0.1 ;
                if (aZoneMeteo == "H2D") return 0 ;
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m){
                // The space after the minus sign changes nothing: the value is -0.05.
                if (aZoneMeteo == "H3") return - 0.05;
                if (aZoneMeteo == "H2B") return 0.3;
                if (aZoneMeteo == "H2A") return 0.2;
                if (aZoneMeteo == "H2C") return 0.1;
                if (aZoneMeteo == "H1B") return 0.5;
                if (aZoneMeteo == "H1C") return 0.45;
                if (aZoneMeteo == "H1A") return 0.4;
                if (aZoneMeteo == "H2D") return 0.2;
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur_800m) {
                // Above 800 m the values run from 0.15 for H3 to 0.85 for H1B.
                if (aZoneMeteo == "H3") return 0.15;
                if (aZoneMeteo == "H2B") return 0.65;
                if (aZoneMeteo == "H2A") return 0.6;
                if (aZoneMeteo == "H2C") return 0.4;
                if (aZoneMeteo == "H1B") return 0.85;
                if (aZoneMeteo == "H1C") return 0.75;
                if (aZoneMeteo == "H1A") return 0.8;
                if (aZoneMeteo == "H2D") return 0.4;
                throw new InputDataException("Zone météo inconnue");
            }

            // Reached only for an altitude class outside the three branches.
            throw new InputDataException("Classe d'altitude inconnue");

        }

        //------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude,E_Categorie_CE aE_Categorie_Ce)
        {
            // Below 400 m there is no altitude term whatever the category.
            if (aE_Classe_Altitude == E_Classe_Altitude.Strictement_inferieur_400m) return 0;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m){
                // Between 400 and 800 m CE1 gets 0.3 and any other category 0.1.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.3;
                else return 0.1;
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Superieur_800m){
                // Above 800 m CE1 gets 0.5 and any other category 0.2.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.5;
                else return 0.2;
            }

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        //----------------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Constant Cep average ceiling, whatever the usage passed in.
            return 75;
        }

        //------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // CE1 gives 2.6 and CE2 3.8; any other category value raises the exception.
            if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 2.6;
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2) return 3.8;

            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");

        }

        //------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Cep geographic term with the same altitude-then-zone structure as GetM_BGeo but its
            // own table: below 400 m, H3 gives -0.2 here against -0.1 there.
            if (aE_Classe_Altitude == E_Classe_Altitude.Strictement_inferieur_400m) {
                if (aZoneMeteo == "H3" ) return -0.2;
                if (aZoneMeteo == "H2B") return 0;
                if (aZoneMeteo == "H2A") return -0.05;
                if (aZoneMeteo == "H2C") return -0.1;
                if (aZoneMeteo == "H1B") return 0.15;
                if (aZoneMeteo == "H1C") return 0.1;
                if (aZoneMeteo == "H1A") return 0.1;
                if (aZoneMeteo == "H2D") return -0.15;
                throw new InputDataException("Zone météo inconnue");

            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m) {
                if (aZoneMeteo == "H3") return -0.1;
                if (aZoneMeteo == "H2B") return 0.3;
                if (aZoneMeteo == "H2A") return 0.15;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H1B") return 0.5;
                if (aZoneMeteo == "H1C") return 0.4;
                if (aZoneMeteo == "H1A") return 0.4;
                if (aZoneMeteo == "H2D") return 0;
                throw new InputDataException("Zone météo inconnue");

            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur_800m) {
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

        //------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Unlike GetM_BAlt, CE1 gets 0.2 between 400 and 800 m and 0.4 above 800 m, against
            // 0.3 and 0.5 there.
            if (aE_Classe_Altitude == E_Classe_Altitude.Strictement_inferieur_400m) return 0;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m){
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.2;
                else return 0.1;
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Superieur_800m){
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.4;
                else return 0.2;
            }
            
            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        //----------------------------------------------------- CEP/Cep_nr_max -------------------------------------
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // Per-network scores, combined only when both networks are declared; ABoisEnergie
            // carries the result.
            double ACh = 0;
            double AFr = 0;
            double ABoisEnergie = 0;


            // ef,c
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.OUI) ABoisEnergie = 0.15;
            else
            {
                // Contents are multiplied by 1000 before the 50, 100 and 150 thresholds; 0.12
                // becomes 120 and scores 0.05.
                double ACO2CH = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double ACO2Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;
                // Both networks declared: the two scores are averaged; otherwise the single
                // declared network decides, the heating one checked first.
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.OUI && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.OUI)
                {
                    // Calcul CH
                    if (ACO2CH <= 50) ACh = 0.15;
                    else if (50 <= ACO2CH && ACO2CH <= 100) ACh = 0.1;
                    else if (100 <= ACO2CH && ACO2CH <= 150) ACh = 0.05;
                    else if (150 <= ACO2CH) ACh = 0;

                    // Ordered tests give a boundary value the higher score: exactly 100 yields
                    // 0.1, not 0.05.
                    if (ACO2Fr <= 50) AFr = 0.15;
                    else if (50 <= ACO2Fr && ACO2Fr <= 100) AFr = 0.1;
                    else if (100 <= ACO2Fr && ACO2Fr <= 150) AFr = 0.05;
                    else if (150 <= ACO2Fr) AFr = 0;

                    // Example: heating at 160 scores 0, cooling at 30 scores 0.15, giving (0 +
                    // 0.15) / 2 = 0.075.
                    ABoisEnergie = (ACh + AFr) / 2;
                }
                else
                {
                    if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.OUI)
                    {
                        if (ACO2CH <= 50) ABoisEnergie = 0.15;
                        else if (50 <= ACO2CH && ACO2CH <= 100) ABoisEnergie = 0.1;
                        else if (100 <= ACO2CH && ACO2CH <= 150) ABoisEnergie = 0.05;
                        else if (150 <= ACO2CH) ABoisEnergie = 0;
                    }
                    else
                    {
                        // Cooling network alone: its score becomes the result directly.
                        if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.OUI)
                        {
                            if (ACO2Fr <= 50) ABoisEnergie = 0.15;
                            else if (50 <= ACO2Fr && ACO2Fr <= 100) ABoisEnergie = 0.1;
                            else if (100 <= ACO2Fr && ACO2Fr <= 150) ABoisEnergie = 0.05;
                            else if (150 <= ACO2Fr) ABoisEnergie = 0;
                        }
                        else
                        {
                            // No wood energy and no network gives 0.
                            ABoisEnergie = 0;
                        }
                    }

                }

            }
            // The result lies between 0 and 0.15.
            return ABoisEnergie;

        }


        //----------------------------------------------------- Cep_nr_max -------------------------------------
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
          // No surface modulation for this use, whatever the type value, reference area, dwelling
          // count or category passed in.
          return 0;        
        }
        
        //----------------------------------------------------- Bbio -------------------------------------
        public override double Get_Coefficient_Multiplicatif_SHONRT() { return 1.1; }

    }





}
