/*
 * Supplies the gymnasium constants that the shared tertiary calculation asks for: per-room
 * lighting tables filled in the constructor, and fixed or table-driven modulation terms for the
 * Bbio and Cep ceilings. Lighting values are looked up by the room type's enum name, so an entry
 * must have been stored under that name before getC1 or getEiref can return it. The Bbio and Cep
 * modulators branch on altitude class, climate zone string and CE category, and any combination
 * outside the listed cases raises InputDataException instead of returning a default. GetM_CGes
 * turns declared wood energy and heating or cooling network CO2 contents into one adjustment.
 */
using RE2020.Extensions;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Entree.Bat;


namespace RE2020.Typologie
{
    /// <summary>
    /// Each override returns a gymnasium value in place of the Typologie_Tertiaire one; members not
    /// overridden keep the base behaviour.
    /// </summary>
    class Typologie_Gymnase : Typologie_Tertiaire
    {

        /// <summary>
        /// Fills m_C1 and m_EIref with one entry per room type, keyed by the enum value's
        /// ToString() name, which is the same key getC1 and getEiref build from RT_Data_Eclairage.
        /// </summary>
        public Typologie_Gymnase()
        {

            // One local is reused for every room type; each block first reassigns it, then writes
            // both tables under its name.
            E_Locaux_Gymnase aLocauxGymnase = E_Locaux_Gymnase.Autre_salle;

            // Five C1 factors indexed by the lighting-management value cast to int, so position 0
            // is used when Gest_Ecl is 0 and position 4 when it is 4; for example a value of 2
            // gives 0.75 here.
            m_C1[aLocauxGymnase.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            // Reference value for this room type, read back by getEiref.
            m_EIref[aLocauxGymnase.ToString()] = 100d;

            aLocauxGymnase = E_Locaux_Gymnase.Salle_de_sport;

            m_C1[aLocauxGymnase.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[aLocauxGymnase.ToString()] = 300d;

            aLocauxGymnase = E_Locaux_Gymnase.Dojo;

            // Dojo factors drop steeply after index 0: index 1 yields 0.06, against 0.9 for
            // Salle_de_sport.
            m_C1[aLocauxGymnase.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
            m_EIref[aLocauxGymnase.ToString()] = 200d;

            aLocauxGymnase = E_Locaux_Gymnase.Local_association;

            m_C1[aLocauxGymnase.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aLocauxGymnase.ToString()] = 200d;
        }


        /// <summary>
        /// Returns false for any argument.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav) { return false; }

        //----------------------------------------------------------- Eclairage -------------------------------------
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Two-step lookup: the room type's name selects the five-entry array stored by the
            // constructor, then Gest_Ecl cast to int selects the factor; an int outside 0 to 4
            // raises IndexOutOfRangeException.
            return ((double[])m_C1[aRTLocal.Locaux_Gymnase.ToString()])[(int)aRTLocal.Gest_Ecl];
        }
        //----------------------------------------------------------- Eclairage -------------------------------------
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Returns the constructor's value for the room type, e.g. 300 for Salle_de_sport.
            return (double)m_EIref[aRTLocal.Locaux_Gymnase.ToString()];

        }

        //----------------------------------------------------- Vecs -------------------------------------
        public override double Get_Nb_Bouchon() { return 2; }

        //----------------------------------------------------- Vecs -------------------------------------
        public override double Get_Rat_Douche_Bain() { return 0.9; }

        //----------------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            // Constant Bbio average ceiling, whatever the usage passed in.
            return 63;
        }



        //----------------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {

            // Outer branch on altitude class, inner on climate zone; zones are matched by exact,
            // case-sensitive string equality, so "h3" or a null zone falls through to the
            // exception closing the block.
            if (aE_Classe_Altitude == E_Classe_Altitude.Strictement_inferieur_400m)
            {
                // Below 400 m the H1 zones raise the term (H1B 0.2), H3, H2A and H2C lower it by
                // 0.1, and H2B and H2D leave it at 0.
                if (aZoneMeteo == "H3") return -0.1;
                if (aZoneMeteo == "H2B") return 0;
                if (aZoneMeteo == "H2A") return -0.1;
                if (aZoneMeteo == "H2C") return -0.1;
                if (aZoneMeteo == "H1B") return 0.2;
                if (aZoneMeteo == "H1C") return 0.15;
                if (aZoneMeteo == "H1A") return 0.1;
                if (aZoneMeteo == "H2D") return 0;
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
            {
                // Between 400 and 800 m every zone gets a larger value than below 400 m, e.g. H2B
                // goes from 0 to 0.3.
                if (aZoneMeteo == "H3") return -0.05;
                if (aZoneMeteo == "H2B") return 0.3;
                if (aZoneMeteo == "H2A") return 0.2;
                if (aZoneMeteo == "H2C") return 0.1;
                if (aZoneMeteo == "H1B") return 0.5;
                if (aZoneMeteo == "H1C") return 0.45;
                if (aZoneMeteo == "H1A") return 0.4;
                if (aZoneMeteo == "H2D") return 0.2;
                throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur_800m)
            {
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

            // Reached only when the altitude class matches none of the three branches.
            throw new InputDataException("Classe d'altitude inconnue");

        }

        //------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Below 400 m the altitude term is 0 for every category.
            if (aE_Classe_Altitude == E_Classe_Altitude.Strictement_inferieur_400m) return 0;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
            {
                // CE1 gets the larger value; any other category, CE2 included, takes the else
                // branch.
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.3;
                else return 0.1;
            }
            if (aE_Classe_Altitude == E_Classe_Altitude.Superieur_800m)
            {
                if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 0.5;
                else return 0.3;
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
            // Only CE1 (2.4) and CE2 (3) are accepted; any other value falls through to the
            // exception.
            if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 2.4;
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2) return 3;

            throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");

        }

        //------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Same altitude-then-zone structure as GetM_BGeo with its own values, e.g. H3 below
            // 400 m gives -0.2 here against -0.1 there.
            if (aE_Classe_Altitude == E_Classe_Altitude.Strictement_inferieur_400m)
            {
                if (aZoneMeteo == "H3") return -0.2;
                if (aZoneMeteo == "H2B") return 0;
                if (aZoneMeteo == "H2A") return -0.05;
                if (aZoneMeteo == "H2C") return -0.1;
                if (aZoneMeteo == "H1B") return 0.15;
                if (aZoneMeteo == "H1C") return 0.1;
                if (aZoneMeteo == "H1A") return 0.1;
                if (aZoneMeteo == "H2D") return -0.15;
                throw new InputDataException("Zone météo inconnue");

            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m)
            {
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
            else if (aE_Classe_Altitude == E_Classe_Altitude.Superieur_800m)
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

        //------------------------------------------------- CEP/Bbio -------------------------------------
        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // The value depends only on the altitude class; the CE category does not change it,
            // unlike GetM_BAlt.
            if (aE_Classe_Altitude == E_Classe_Altitude.Strictement_inferieur_400m) return 0;
            if (aE_Classe_Altitude == E_Classe_Altitude.Entre_400m_et_800m) return 0.1;
            if (aE_Classe_Altitude == E_Classe_Altitude.Superieur_800m) return 0.3;

            throw new InputDataException("L'altitude rentrée n'est pas reconnue.");

        }




        //----------------------------------------------------- CEP/Cep_nr_max -------------------------------------
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            // ACh and AFr hold per-network scores used only when both networks are declared;
            // ABoisEnergie is the value returned.
            double ACh = 0;
            double AFr = 0;
            double ABoisEnergie = 0;


            // ef,c
            if (aRT_Data_Groupe.Bois_Energie == RT_Oui_Non.OUI) ABoisEnergie = 0.15;
            else
            {
                // CO2 contents are scaled by 1000 before comparison with the 50, 100 and 150
                // thresholds; e.g. 0.08 becomes 80 and scores 0.1.
                double ACO2CH = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double ACO2Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;
                // Only when both a heating and a cooling network are declared are two scores
                // averaged; otherwise the single declared network decides.
                if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.OUI && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.OUI)
                {
                    // Calcul CH
                    if (ACO2CH <= 50) ACh = 0.15;
                    else if (50 <= ACO2CH && ACO2CH <= 100) ACh = 0.1;
                    else if (100 <= ACO2CH && ACO2CH <= 150) ACh = 0.05;
                    else if (150 <= ACO2CH) ACh = 0;

                    // Thresholds are tested in order, so a boundary value takes the higher score:
                    // exactly 50 gives 0.15, exactly 100 gives 0.1, exactly 150 gives 0.05, above
                    // 150 gives 0.
                    if (ACO2Fr <= 50) AFr = 0.15;
                    else if (50 <= ACO2Fr && ACO2Fr <= 100) AFr = 0.1;
                    else if (100 <= ACO2Fr && ACO2Fr <= 150) AFr = 0.05;
                    else if (150 <= ACO2Fr) AFr = 0;

                    // Example: heating at 40 scores 0.15, cooling at 120 scores 0.05, giving (0.15
                    // + 0.05) / 2 = 0.1.
                    ABoisEnergie = (ACh + AFr) / 2;
                }
                else
                {
                    // At most one network is declared from here on; the heating one is checked
                    // first.
                    if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.OUI)
                    {
                        if (ACO2CH <= 50) ABoisEnergie = 0.15;
                        else if (50 <= ACO2CH && ACO2CH <= 100) ABoisEnergie = 0.1;
                        else if (100 <= ACO2CH && ACO2CH <= 150) ABoisEnergie = 0.05;
                        else if (150 <= ACO2CH) ABoisEnergie = 0;
                    }
                    else
                    {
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
            // The result lies between 0 and 0.15, the top value reached with wood energy or a
            // network at or below 50.
            return ABoisEnergie;

        }



        //----------------------------------------------------- Bbio -------------------------------------
        public override double Get_Coefficient_Multiplicatif_SHONRT() { return 1.1; }

        //----------------------------------------------------- Bbio -------------------------------------
        public override double Q4PaSurf_Defaut() { return 3; }


    }
}
