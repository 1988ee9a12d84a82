/*
 * Supplies the fixed parameters that the tertiary calculation reads for one hotel night-time zone.
 * These cover lighting factors and reference values per room type, constant Bbio and Cep mean
 * maxima, climate and altitude modulations, the CE1/CE2 type modulation and a greenhouse-gas
 * modulation driven by wood energy and heat or cold networks. The constructor fills the shared
 * m_C1 and m_EIref tables under each room type's enum name, and getC1 and getEiref read them back
 * with the same key, so the keys and the lookups must stay in step. The other overrides depend
 * only on their arguments or return constants, and they throw InputDataException for unknown
 * climate zones, altitude classes or CE categories.
 */
using System;

namespace RE2020.Typologie
{
    internal class Typologie_Hotel_1s_2s_Nuit : Typologie_Tertiaire
    {
        /// <summary>
        /// Est le type de zone Hotel_1s
        /// </summary>
        public Typologie_Hotel_1s_2s_Nuit() : base()
        {
            // The tables are written after base() has run, so they must already exist by then.
            // Each of the four room types gets one five-entry factor array and one reference
            // value, stored under the string form of its enum value.
            Entree.Ecl.E_Locaux_Hotel_1etoile_Nuit l_E_Locaux_Hotel_1etoile_Nuit = Entree.Ecl.E_Locaux_Hotel_1etoile_Nuit.Chambre;

            // getC1 indexes this array by the integer value of Gest_Ecl. Index 0 gives 1 and the
            // higher indices give smaller factors; for a bedroom these are 0.8, 0.75, 0.7 and 0.6.
            m_C1[l_E_Locaux_Hotel_1etoile_Nuit.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
			m_EIref[l_E_Locaux_Hotel_1etoile_Nuit.ToString()] = 100;
            

			l_E_Locaux_Hotel_1etoile_Nuit = Entree.Ecl.E_Locaux_Hotel_1etoile_Nuit.Circulation;
			m_C1[l_E_Locaux_Hotel_1etoile_Nuit.ToString()] = new double[] { 1, 0.6, 0.55, 0.5, 0.4 };
			m_EIref[l_E_Locaux_Hotel_1etoile_Nuit.ToString()] = 300;
            

			l_E_Locaux_Hotel_1etoile_Nuit = Entree.Ecl.E_Locaux_Hotel_1etoile_Nuit.Hall_accueil;
			m_C1[l_E_Locaux_Hotel_1etoile_Nuit.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
			m_EIref[l_E_Locaux_Hotel_1etoile_Nuit.ToString()] = 200;
            

			l_E_Locaux_Hotel_1etoile_Nuit = Entree.Ecl.E_Locaux_Hotel_1etoile_Nuit.Local_technique;
			// For technical rooms the factor falls much further than for the other three room
			// types, down to 0.02 at index 4.
			m_C1[l_E_Locaux_Hotel_1etoile_Nuit.ToString()] = new double[] { 1, 0.06, 0.05, 0.04, 0.02 };
			m_EIref[l_E_Locaux_Hotel_1etoile_Nuit.ToString()] = 200;
            
        }

        /// <summary>
        /// Ignores its argument and always returns false for this zone type.
        /// </summary>
        public override bool getDelta_trav_surv(Boolean aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Finds the room type's array by its enum name, then takes the entry at the integer value
        /// of Gest_Ecl. For example, a Circulation room with Gest_Ecl equal to 3 gives 0.5. The
        /// room type must be one of the four registered in the constructor, and Gest_Ecl must
        /// convert to 0 through 4 because each array holds five entries.
        /// </summary>
        public override double getC1(Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            return ((double[])m_C1[aRTLocal.Locaux_Hotel_1etoile_Nuit.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Returns the value stored by the constructor for the room type, for example 300 for
        /// Circulation; the key is built the same way as when it was stored.
        /// </summary>
        public override double getEiref(Entree.Ecl.RT_Data_Eclairage aRTLocal)
        {
            return (double)m_EIref[aRTLocal.Locaux_Hotel_1etoile_Nuit.ToString()];
        }

        /// <summary>
        /// Constant for this zone type: 4 here, against 2 in the day-time hotel classes.
        /// </summary>
        public override double Get_Nb_Bouchon()
        {
            return 4;
        }

        public override double Get_Rat_Douche_Bain()
        {
            return 0.9;
        }

        /// <summary>
        /// Both mean maxima are constants that ignore the usage argument: 63 for Bbio here and 75
        /// for Cep below.
        /// </summary>
        public override double GetBbio_MaxMoyen(Extensions.RT_Usage aRT_Usage)
        {
            return 63;
        }

        /// <summary>
        /// Two-level lookup: the altitude class is tested first, then the climate zone code is
        /// compared exactly and case-sensitively. For example, Classe_2 with "H1B" gives 0.50. The
        /// usage argument is not read. A code outside the eight listed throws InputDataException
        /// inside its altitude branch, and an altitude class outside the three handled throws as
        /// well.
        /// </summary>
        public override double GetM_BGeo(string aZoneMeteo, Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, Extensions.RT_Usage aRT_Usage)
        {
            // "SO_Micl_Bgeo"
            if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_1)
            {
                if (aZoneMeteo == "H3") return -0.10;
                if (aZoneMeteo == "H2B") return 0.00;
                if (aZoneMeteo == "H2A") return -0.10;
                if (aZoneMeteo == "H2C") return -0.10;
                if (aZoneMeteo == "H1B") return 0.20;
                if (aZoneMeteo == "H1C") return 0.15;
                if (aZoneMeteo == "H1A") return 0.10;
                if (aZoneMeteo == "H2D") return 0.00;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_2)
            {
                if (aZoneMeteo == "H3") return -0.05;
                if (aZoneMeteo == "H2B") return 0.30;
                if (aZoneMeteo == "H2A") return 0.20;
                if (aZoneMeteo == "H2C") return 0.10;
                if (aZoneMeteo == "H1B") return 0.50;
                if (aZoneMeteo == "H1C") return 0.45;
                if (aZoneMeteo == "H1A") return 0.40;
                if (aZoneMeteo == "H2D") return 0.20;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_3)
            {
                if (aZoneMeteo == "H3") return 0.15;
                if (aZoneMeteo == "H2B") return 0.65;
                if (aZoneMeteo == "H2A") return 0.60;
                if (aZoneMeteo == "H2C") return 0.40;
                if (aZoneMeteo == "H1B") return 0.85;
                if (aZoneMeteo == "H1C") return 0.75;
                if (aZoneMeteo == "H1A") return 0.80;
                if (aZoneMeteo == "H2D") return 0.40;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                throw new Extensions.InputDataException("Classe d'altitude inconnue");
            }

        }

        /// <summary>
        /// The modulation rises with altitude class: 0.0, then 0.1, then 0.2. The CE category
        /// argument is not read, and any other class throws InputDataException.
        /// </summary>
        public override double GetM_BAlt(Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            // "Microclimat_Balt"
            if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_1) return 0.0;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_2) return 0.1;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_3) return 0.2;
            else throw new Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Retourne le type de caclul manuel pour le Rouv 
        /// </summary>
        /// <returns>TERTIAIRE_CAS_PARTICULIER_9</returns>
        public override Extensions.RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return Extensions.RT_Type_Calcul_Rouv_Manuel.TERTIAIRE_CAS_PARTICULIER_9;
        }

        public override double GetCep_MaxMoyen(Extensions.RT_Usage aRT_Usage)
        {
            return 75;

        }

        /// <summary>
        /// CE1 gives 2 and CE2 gives 2.2. Any other category throws, so the caller must have set
        /// one of the two before asking for the type modulation.
        /// </summary>
        public override double GetM_CType(Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            //Chap 5.3.1
            if (aE_Categorie_Ce == Entree.Bat.E_Categorie_CE.CE1)
                return 2;

            if (aE_Categorie_Ce == Entree.Bat.E_Categorie_CE.CE2)
                return 2.2;

            throw new Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same structure and error handling as GetM_BGeo, but with its own table. For example,
        /// Classe_1 with "H2D" gives -0.15 here, against 0.00 in GetM_BGeo.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, Extensions.RT_Usage aRT_Usage)
        {
            // "Microclimat_Cgeo" 
            if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_1)
            {
                if (aZoneMeteo == "H3") return -0.20;
                if (aZoneMeteo == "H2B") return 0.00;
                if (aZoneMeteo == "H2A") return -0.05;
                if (aZoneMeteo == "H2C") return -0.10;
                if (aZoneMeteo == "H1B") return 0.15;
                if (aZoneMeteo == "H1C") return 0.10;
                if (aZoneMeteo == "H1A") return 0.10;
                if (aZoneMeteo == "H2D") return -0.15;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_2)
            {
                if (aZoneMeteo == "H3") return -0.10;
                if (aZoneMeteo == "H2B") return 0.30;
                if (aZoneMeteo == "H2A") return 0.15;
                if (aZoneMeteo == "H2C") return 0.05;
                if (aZoneMeteo == "H1B") return 0.50;
                if (aZoneMeteo == "H1C") return 0.40;
                if (aZoneMeteo == "H1A") return 0.40;
                if (aZoneMeteo == "H2D") return 0.00;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_3)
            {
                if (aZoneMeteo == "H3") return 0.15;
                if (aZoneMeteo == "H2B") return 0.60;
                if (aZoneMeteo == "H2A") return 0.55;
                if (aZoneMeteo == "H2C") return 0.35;
                if (aZoneMeteo == "H1B") return 0.85;
                if (aZoneMeteo == "H1C") return 0.75;
                if (aZoneMeteo == "H1A") return 0.75;
                if (aZoneMeteo == "H2D") return 0.25;

                throw new Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                throw new Extensions.InputDataException("Classe d'altitude inconnue");
            }
        }

        /// <summary>
        /// Same values and error case as GetM_BAlt; the CE category is not read.
        /// </summary>
        public override double GetM_CAlt(Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            // "Microclimat_Calt"
            if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_1) return 0.0;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_2) return 0.1;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Classe_3) return 0.2;
            else throw new Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");

        }

        /// <summary>
        /// Wood energy takes priority and fixes the result at 0.3, whatever the network connections
        /// are. Otherwise each network CO2 content is scaled and mapped to a step: up to 50 gives
        /// 0.30, up to 100 gives 0.20, up to 150 gives 0.10 and above 150 gives 0. The step taken
        /// depends on which networks are connected.
        /// </summary>
        public override double GetM_CGes(Entree.Bat.RT_Data_Groupe aRT_Data_Groupe)
        {
            // All three start at 0. If a CO2 value is NaN, every comparison below is false and its
            // step keeps this 0.
            double lDelta_t_ECS_CH = 0.0;
            double lDelta_t_ECS_FR = 0.0;
            double lM_CGes = 0.0;

            if (aRT_Data_Groupe.Bois_Energie == Extensions.RT_Oui_Non.Oui)
                lM_CGes = 0.3;
            else
            {
                // The thresholds apply to the values after multiplying by 1000; for example, 0.12
                // becomes 120 and falls in the 0.10 band.
                double lValeur_mCO2_ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
                double lValeur_mCO2_fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

                if (aRT_Data_Groupe.Is_Reseau_Ch == Entree.Bat.E_Is_Reseau_Ch.Raccord_a_un_reseau_Chaud_urbain && aRT_Data_Groupe.Is_Reseau_Fr == Entree.Bat.E_Is_Reseau_Fr.Raccord_a_un_reseau_Froid_urbain)
                {
                    // The first matching branch wins, so a boundary value belongs to the lower
                    // band: exactly 50 gives 0.30 and exactly 100 gives 0.20.
                    if (lValeur_mCO2_ch <= 50) lDelta_t_ECS_CH = 0.30;
                    else if (50 <= lValeur_mCO2_ch && lValeur_mCO2_ch <= 100) lDelta_t_ECS_CH = 0.20;
                    else if (100 <= lValeur_mCO2_ch && lValeur_mCO2_ch <= 150) lDelta_t_ECS_CH = 0.10;
                    else if (150 <= lValeur_mCO2_ch) lDelta_t_ECS_CH = 0.0;

                    if (lValeur_mCO2_fr <= 50) lDelta_t_ECS_FR = 0.30;
                    else if (50 <= lValeur_mCO2_fr && lValeur_mCO2_fr <= 100) lDelta_t_ECS_FR = 0.20;
                    else if (100 <= lValeur_mCO2_fr && lValeur_mCO2_fr <= 150) lDelta_t_ECS_FR = 0.10;
                    else if (150 <= lValeur_mCO2_fr) lDelta_t_ECS_FR = 0.0;

                    // When both networks are connected the two steps are averaged. For example,
                    // heat at 40 (0.30) and cold at 120 (0.10) give 0.20.
                    lM_CGes = (lDelta_t_ECS_CH + lDelta_t_ECS_FR) / 2;
                }
                else if (aRT_Data_Groupe.Is_Reseau_Ch == Entree.Bat.E_Is_Reseau_Ch.Raccord_a_un_reseau_Chaud_urbain)
                {
                    // Only the heat network is connected, so its step is the result.
                    if (lValeur_mCO2_ch <= 50) lM_CGes = 0.30;
                    else if (50 <= lValeur_mCO2_ch && lValeur_mCO2_ch <= 100) lM_CGes = 0.20;
                    else if (100 <= lValeur_mCO2_ch && lValeur_mCO2_ch <= 150) lM_CGes = 0.10;
                    else if (150 <= lValeur_mCO2_ch) lM_CGes = 0.0;

                }
                else if (aRT_Data_Groupe.Is_Reseau_Fr == Entree.Bat.E_Is_Reseau_Fr.Raccord_a_un_reseau_Froid_urbain)
                {
                    // Only the cold network is connected, so its step is the result.
                    if (lValeur_mCO2_fr <= 50) lM_CGes = 0.30;
                    else if (50 <= lValeur_mCO2_fr && lValeur_mCO2_fr <= 100) lM_CGes = 0.20;
                    else if (100 <= lValeur_mCO2_fr && lValeur_mCO2_fr <= 150) lM_CGes = 0.10;
                    else if (150 <= lValeur_mCO2_fr) lM_CGes = 0.0;
                }
                else lM_CGes = 0;
            }

            return lM_CGes;
        }


        /// <summary>
        /// Ignores all its arguments and returns 0 for this zone type.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, Entree.Bat.E_Categorie_CE aE_Categorie_Ce)
        {
            return 0.0;
        }

        /// <summary>
        /// Constant 1.1, the same value returned by the two day-time hotel classes.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_SHONRT ()
        {
            return 1.1;
        }


    }

}
