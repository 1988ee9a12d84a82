/*
 * Provides the crèche values behind the overrides of Typologie_Tertiaire: lighting tables per room
 * type, fixed ceilings and ratios, and modulation terms for climate, altitude, carbon content and
 * surface. The constructor fills the inherited m_C1 and m_EIref tables, keyed by the room enum's
 * name, and getC1 and getEiref read them back. Lookups therefore resolve only for the six room
 * types registered there. The geographic and altitude methods are nested if/else tables that throw
 * InputDataException for any zone string or class outside the listed ones. GetM_CGes maps network
 * CO2 content to a bonus in 0.1 steps and averages the two bonuses when both networks are present.
 */
using RE2020.Entree.Bat;
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Extensions;

namespace RE2020.Typologie
{
    /// <summary>
    /// Classe utilisée pour calculer la consommation des crèches
    /// </summary>
    class Typologie_Creche_Guarderie : Typologie_Tertiaire
    {
        /// <summary>
        /// Each room type gets a five-entry C1 array and a reference value in m_EIref. The array is
        /// later indexed by the lighting management value cast to int. Entry 0 is 1 in every array,
        /// so index 0 applies no reduction.
        /// </summary>
        public Typologie_Creche_Guarderie()
        {
            //Donne l'indice du facteur de l'usage
            E_Locaux_Creche_Garderie_Pouponieres aELocal_enum = E_Locaux_Creche_Garderie_Pouponieres.Bureau;

            //Donne l'indice du facteur de l'usage
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 0.95, 0.90, 0.85, 0.75 };
            m_EIref[aELocal_enum.ToString()] = 300;

            // Keys are enum member names taken through ToString(), matching the ToString() lookups
            // in getC1 and getEiref. Renaming an enum member therefore changes both the stored key
            // and the looked-up key together.
            aELocal_enum = E_Locaux_Creche_Garderie_Pouponieres.Circulation;
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[aELocal_enum.ToString()] = 300;

            aELocal_enum = E_Locaux_Creche_Garderie_Pouponieres.Exterieur;
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 0.9, 0.85, 0.8, 0.7 };
            m_EIref[aELocal_enum.ToString()] = 500;

            aELocal_enum = E_Locaux_Creche_Garderie_Pouponieres.Locaux_Technique;
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 0.8, 0.75, 0.7, 0.6 };
            m_EIref[aELocal_enum.ToString()] = 500;

            aELocal_enum = E_Locaux_Creche_Garderie_Pouponieres.Restauration;
            // Restauration has the steepest C1 curve in this class, falling to 0.4 at index 4.
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 0.6, 0.55, 0.5, 0.4 };
            m_EIref[aELocal_enum.ToString()] = 100;

            aELocal_enum = E_Locaux_Creche_Garderie_Pouponieres.Salle_Cours;
            m_C1[aELocal_enum.ToString()] = new double[] { 1, 0.7, 0.65, 0.6, 0.5 };
            m_EIref[aELocal_enum.ToString()] = 200;
        }

        /// <summary>
        /// Retourne le tableau des multiplicateurs bbio pour usage 1, 2, 3
        /// </summary>
        /// <returns>Tableau double[3]</returns>
        public override double[] GetM_Bilan()
        {
            // Always a three-entry array in the fixed order usage 1, 2, 3, so callers must index
            // it with 0 to 2.
            return new double[] { 0.9, 0.8, 0.8 };
        }

        /// <summary>
        /// Retourne la valeur de production Enr de référence Ref3, en kWhep/m2Shon.an
        /// </summary>
        /// <param name="aRT_Data_Groupe"></param>
        /// <returns></returns>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe) => 20;

        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            // Two lookups: the room enum name selects the C1 array, then Gest_Ecl cast to int
            // selects the entry, which must lie in 0 to 4. For example, Bureau with Gest_Ecl equal
            // to int 2 gives 0.90.
            return ((double[])m_C1[aRTLocal.Locaux_Creche_Garderie_Pouponieres.ToString()])[(int)(aRTLocal.Gest_Ecl)];
        }

        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            // Reads the reference value registered in the constructor: 500 for Exterieur and
            // Locaux_Technique, 300 for Bureau and Circulation, 200 for Salle_Cours and 100 for
            // Restauration.
            return (double)m_EIref[aRTLocal.Locaux_Creche_Garderie_Pouponieres.ToString()];
        }

        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            // The argument is ignored; this typology answers false in every case.
            return false;
        }

        public override double Get_Nb_Bouchon()
        {
            return 2;
        }

        public override double Get_Rat_Douche_Bain()
        {
            return 0.5;
        }

        public override double GetBbio_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 63;
        }

        public override double GetM_BGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            // Two-level table: altitude class first, then an exact, case-sensitive comparison of
            // the zone string. A null or unlisted zone reaches the throw. For example, class B
            // with "H1C" returns 0.45.
            if (aE_Classe_Altitude == E_Classe_Altitude.A)
            {
                if (aZoneMeteo == "H3") return -0.10;
                else if (aZoneMeteo == "H2B") return 0.00;
                else if (aZoneMeteo == "H2A") return -0.10;
                else if (aZoneMeteo == "H2C") return -0.10;
                else if (aZoneMeteo == "H1B") return 0.20;
                else if (aZoneMeteo == "H1C") return 0.15;
                else if (aZoneMeteo == "H1A") return 0.10;
                else if (aZoneMeteo == "H2D") return 0.00;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.B)
            {
                if (aZoneMeteo == "H3") return -0.05;
                else if (aZoneMeteo == "H2B") return 0.30;
                else if (aZoneMeteo == "H2A") return 0.20;
                else if (aZoneMeteo == "H2C") return 0.10;
                else if (aZoneMeteo == "H1B") return 0.50;
                else if (aZoneMeteo == "H1C") return 0.45;
                else if (aZoneMeteo == "H1A") return 0.40;
                else if (aZoneMeteo == "H2D") return 0.20;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.C)
            {
                if (aZoneMeteo == "H3") return 0.15;
                else if (aZoneMeteo == "H2B") return 0.65;
                else if (aZoneMeteo == "H2A") return 0.60;
                else if (aZoneMeteo == "H2C") return 0.40;
                else if (aZoneMeteo == "H1B") return 0.85;
                else if (aZoneMeteo == "H1C") return 0.75;
                else if (aZoneMeteo == "H1A") return 0.80;
                else if (aZoneMeteo == "H2D") return 0.40;
                else throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                // Reached for any altitude value other than A, B or C, such as an undefined
                // integer cast to the enum.
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }

        public override double GetM_BAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // Steps depend on the altitude class alone; the CE category argument has no effect
            // here.
            if (aE_Classe_Altitude == E_Classe_Altitude.A) return 0.00;
            else if (aE_Classe_Altitude == E_Classe_Altitude.B) return 0.20;
            else if (aE_Classe_Altitude == E_Classe_Altitude.C) return 0.50;
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
        {
            return 75;
        }

        public override double GetM_CType(E_Categorie_CE aE_Categorie_Ce)
        {
            // Only CE1 and CE2 are accepted; any other category value throws rather than
            // defaulting.
            if (aE_Categorie_Ce == E_Categorie_CE.CE1) return 1.7;
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2) return 2.0;
            else throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
        }

        /// <summary>
        /// Same shape as GetM_BGeo but with its own values. Several class A zones give negative
        /// terms, for example "H3" returns -0.20.
        /// </summary>
        public override double GetM_CGeo(string aZoneMeteo, E_Classe_Altitude aE_Classe_Altitude, RT_Usage aRT_Usage)
        {
            if (aE_Classe_Altitude == E_Classe_Altitude.A)
            {
                if (aZoneMeteo == "H3") return -0.20;
                else if (aZoneMeteo == "H2B") return 0.00;
                else if (aZoneMeteo == "H2A") return -0.05;
                else if (aZoneMeteo == "H2C") return -0.10;
                else if (aZoneMeteo == "H1B") return 0.15;
                else if (aZoneMeteo == "H1C") return 0.10;
                else if (aZoneMeteo == "H1A") return 0.10;
                else if (aZoneMeteo == "H2D") return -0.15;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.B)
            {
                if (aZoneMeteo == "H3") return -0.10;
                else if (aZoneMeteo == "H2B") return 0.30;
                else if (aZoneMeteo == "H2A") return 0.15;
                else if (aZoneMeteo == "H2C") return 0.05;
                else if (aZoneMeteo == "H1B") return 0.50;
                else if (aZoneMeteo == "H1C") return 0.40;
                else if (aZoneMeteo == "H1A") return 0.40;
                else if (aZoneMeteo == "H2D") return 0.00;
                else throw new InputDataException("Zone météo inconnue");
            }
            else if (aE_Classe_Altitude == E_Classe_Altitude.C)
            {
                if (aZoneMeteo == "H3") return 0.15;
                else if (aZoneMeteo == "H2B") return 0.60;
                else if (aZoneMeteo == "H2A") return 0.55;
                else if (aZoneMeteo == "H2C") return 0.35;
                else if (aZoneMeteo == "H1B") return 0.85;
                else if (aZoneMeteo == "H1C") return 0.75;
                else if (aZoneMeteo == "H1A") return 0.75;
                else if (aZoneMeteo == "H2D") return 0.25;
                else throw new InputDataException("Zone météo inconnue");
            }
            else
            {
                throw new InputDataException("Classe d'altitude inconnue");
            }
        }

        public override double GetM_CAlt(E_Classe_Altitude aE_Classe_Altitude, E_Categorie_CE aE_Categorie_Ce)
        {
            // These steps are smaller than those of GetM_BAlt and, like them, do not depend on the
            // category.
            if (aE_Classe_Altitude == E_Classe_Altitude.A) return 0.00;
            else if (aE_Classe_Altitude == E_Classe_Altitude.B) return 0.10;
            else if (aE_Classe_Altitude == E_Classe_Altitude.C) return 0.20;
            else throw new InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double mCGen2 = 0;
            double mCGen3 = 0;
            double mCGen = 0;

            // Both contents are multiplied by 1000 before being compared with the 50, 100 and 150
            // thresholds, so a stored 0.08 is tested as 80.
            double ContenuCO2_Reseau_Ch = aRT_Data_Groupe.Contenu_CO2_Reseau_Ch * 1000;
            double ContenuCO2_Reseau_Fr = aRT_Data_Groupe.Contenu_CO2_Reseau_Fr * 1000;

            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
            {
                // Bands are tested in order, so a value exactly on a boundary takes the higher
                // bonus: 50 gives 0.3, 100 gives 0.2 and 150 gives 0.1. Anything above 150 gives
                // 0. A NaN content fails every comparison and leaves the initial 0.
                if (ContenuCO2_Reseau_Ch <= 50) mCGen2 = 0.3;
                else if (50 <= ContenuCO2_Reseau_Ch && ContenuCO2_Reseau_Ch <= 100) mCGen2 = 0.2;
                else if (100 <= ContenuCO2_Reseau_Ch && ContenuCO2_Reseau_Ch <= 150) mCGen2 = 0.1;
                else if (150 <= ContenuCO2_Reseau_Ch) mCGen2 = 0.0;

                if (ContenuCO2_Reseau_Fr <= 50) mCGen3 = 0.3;
                else if (50 <= ContenuCO2_Reseau_Fr && ContenuCO2_Reseau_Fr <= 100) mCGen3 = 0.2;
                else if (100 <= ContenuCO2_Reseau_Fr && ContenuCO2_Reseau_Fr <= 150) mCGen3 = 0.1;
                else if (150 <= ContenuCO2_Reseau_Fr) mCGen3 = 0.0;

                // With both networks present, the two bonuses are averaged: Ch at 80 gives 0.2 and
                // Fr at 40 gives 0.3, so the result is 0.25.
                mCGen = (mCGen2 + mCGen3) / 2.0;

            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Oui)
            {
                if (ContenuCO2_Reseau_Ch <= 50) mCGen = 0.3;
                else if (50 <= ContenuCO2_Reseau_Ch && ContenuCO2_Reseau_Ch <= 100) mCGen = 0.2;
                else if (100 <= ContenuCO2_Reseau_Ch && ContenuCO2_Reseau_Ch <= 150) mCGen = 0.1;
                else if (150 <= ContenuCO2_Reseau_Ch) mCGen = 0.0;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Oui)
            {
                if (ContenuCO2_Reseau_Fr <= 50) mCGen = 0.3;
                else if (50 <= ContenuCO2_Reseau_Fr && ContenuCO2_Reseau_Fr <= 100) mCGen = 0.2;
                else if (100 <= ContenuCO2_Reseau_Fr && ContenuCO2_Reseau_Fr <= 150) mCGen = 0.1;
                else if (150 <= ContenuCO2_Reseau_Fr) mCGen = 0.0;
            }
            else
            {
                // With no network declared, no bonus is granted.
                mCGen = 0.0;
            }

            return mCGen;
        }

        public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
        {
            // Below 500 the term shrinks linearly and reaches exactly 0 at 500, so the switch to 0
            // at and above 500 causes no jump. For example, at 200, CE1 gives 0.25 - 0.1 = 0.15
            // and CE2 gives 0.55 - 0.22 = 0.33. Only aSREF_Zone and the category affect the
            // result.
            double pSurfaceMax = 500;
            if (aE_Categorie_Ce == E_Categorie_CE.CE1)
            {
                if (aSREF_Zone < pSurfaceMax) return 0.25 - 0.0005 * aSREF_Zone;
                else return 0;
            }
            else if (aE_Categorie_Ce == E_Categorie_CE.CE2)
            {
                if (aSREF_Zone < pSurfaceMax) return 0.55 - 0.0011 * aSREF_Zone;
                else return 0;
            }
            else throw new InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul de Mcsurf.");

        }

        public override double Get_Coefficient_Multiplicatif_SHONRT() => 1.2;
    }
}
