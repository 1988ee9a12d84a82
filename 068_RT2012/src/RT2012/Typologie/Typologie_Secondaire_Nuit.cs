/*
 * Supplies the fixed coefficients for the night-use, accommodation part of a secondary school to
 * the shared tertiary calculation. The constructor fills the inherited m_C1 and m_EIref tables for
 * four local types, keyed by enum name, and getC1 and getEiref read them back through the
 * RT_Data_Eclairage passed in. Every other override is a stateless lookup by CE1/CE2 category,
 * weather-zone string or altitude class, or a constant. This class also overrides the
 * manual-restart calculation type, and its surface modulations are zero.
 */
using System;
using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Ein;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    /// <summary>
    /// Typologie Ecole
    /// </summary>
    class Typologie_Secondaire_Nuit : Typologie_Tertiaire
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public Typologie_Secondaire_Nuit()
        {
            {
                // Each block stores a five-value C1 array, selected later by the integer value of
                // the lighting-management setting, and a reference illuminance. The key is the
                // enum name, which is the same key that getC1 and getEiref build.
                E_Locaux_Secondaire_Nuit tIndex = E_Locaux_Secondaire_Nuit.Douches_Collectives;
                this.m_C1[tIndex.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
                this.m_EIref[tIndex.ToString()] = 200.0;
            }
            {
                E_Locaux_Secondaire_Nuit tIndex = E_Locaux_Secondaire_Nuit.Chambre;
                this.m_C1[tIndex.ToString()] = new double[] { 1.0, 0.7, 0.65, 0.6, 0.5 };
                this.m_EIref[tIndex.ToString()] = 200.0;
            }
            {
                // Sanitary rooms use a curve ending at 0.6 and the lowest reference, 100.
                E_Locaux_Secondaire_Nuit tIndex = E_Locaux_Secondaire_Nuit.Sanitaires_Collectifs;
                this.m_C1[tIndex.ToString()] = new double[] { 1.0, 0.8, 0.75, 0.7, 0.6 };
                this.m_EIref[tIndex.ToString()] = 100.0;
            }
            {
                // Circulation has the steepest curve, ending at 0.4, and the highest reference
                // here, 300.
                E_Locaux_Secondaire_Nuit tIndex = E_Locaux_Secondaire_Nuit.Circulation;
                this.m_C1[tIndex.ToString()] = new double[] { 1.0, 0.6, 0.55, 0.5, 0.4 };
                this.m_EIref[tIndex.ToString()] = 300.0;
            }
        }

        /// <summary>
        /// A new array is created on each call, so edits by a caller do not leak into later calls.
        /// </summary>
        public override double[] GetM_Bilan()
        {
            return new Double[] { 0.9, 0.8, 0.8 };
        }



        /// <summary>
        /// The group argument is not read; the result is 20 for every group.
        /// </summary>
        public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
        {
            return 20;
        }

        /// <summary>
        /// Returns false whatever flag is passed in.
        /// </summary>
        public override bool getDelta_trav_surv(bool aDelta_Trav)
        {
            return false;
        }

        /// <summary>
        /// Finds the night-use local's array by enum name and indexes it with Gest_Ecl cast to int.
        /// Only integer values 0 to 4 fall inside the five-value arrays. Example: a bedroom whose
        /// setting has value 1 yields 0.7.
        /// </summary>
        public override double getC1(RT_Data_Eclairage aRTLocal)
        {
            return ((double[])this.m_C1[aRTLocal.Locaux_Secondaire_Nuit.ToString()])[(int)aRTLocal.Gest_Ecl];
        }

        /// <summary>
        /// Returns the registered reference, for instance 200 for a bedroom. The base
        /// getPointsForC2 uses it to place its breakpoints.
        /// </summary>
        public override double getEiref(RT_Data_Eclairage aRTLocal)
        {
            return (double)this.m_EIref[aRTLocal.Locaux_Secondaire_Nuit.ToString()];
        }

        /// <summary>
        /// Accepts only CE1 (60) and CE2 (90), and throws InputDataException for any other category
        /// value.
        /// </summary>
        public override double GetBbio_MaxMoyen(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 60;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 90;
            }
            else
            {
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du BBIO maximum moyen.");
            }
        }

        /// <summary>
        /// Exact, case-sensitive zone comparison, so a null or unlisted string throws. Any category
        /// that is not CE1 reads the second table, not only CE2.
        /// </summary>
        public override double GetM_BGeo(String aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double tMBGeo = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H3")
                    tMBGeo = 0.8;
                else if (aZoneMeteo == "H2B")
                    tMBGeo = 1;
                else if (aZoneMeteo == "H2A")
                    tMBGeo = 1.1;
                else if (aZoneMeteo == "H2C")
                    tMBGeo = 1.1;
                else if (aZoneMeteo == "H1B")
                    tMBGeo = 1.4;
                else if (aZoneMeteo == "H1C")
                    tMBGeo = 1.2;
                else if (aZoneMeteo == "H1A")
                    tMBGeo = 1.2;
                else if (aZoneMeteo == "H2D")
                    tMBGeo = 1;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                // Second table, for CE2 and any non-CE1 category. For example, H2A gives 0.9 here
                // against 1.1 in the CE1 table.
                if (aZoneMeteo == "H3")
                    tMBGeo = 1.1;
                else if (aZoneMeteo == "H2B")
                    tMBGeo = 1;
                else if (aZoneMeteo == "H2A")
                    tMBGeo = 0.9;
                else if (aZoneMeteo == "H2C")
                    tMBGeo = 1;
                else if (aZoneMeteo == "H1B")
                    tMBGeo = 1.2;
                else if (aZoneMeteo == "H1C")
                    tMBGeo = 1.2;
                else if (aZoneMeteo == "H1A")
                    tMBGeo = 1;
                else if (aZoneMeteo == "H2D")
                    tMBGeo = 1.2;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            return tMBGeo;
        }

        /// <summary>
        /// The category does not affect the result; the altitude classes give 0, 0.1 and 0.2.
        /// </summary>
        public override double GetM_BAlt(Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.1;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Superieure_a_800m)
                return 0.2;
            else
                throw new RT2012.Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// For this typology the Bbio surface modulation is zero for every input.
        /// </summary>
        public override double GetM_BSurf(double aBbio_MaxMoyen, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0;
        }

        /// <summary>
        /// Selects the manual-restart calculation type for this typology. The day-use typology does
        /// not override this method.
        /// </summary>
        public override RT_Type_Calcul_Rouv_Manuel GetType_Calcul_Rouv_Manuel()
        {
            return RT_Type_Calcul_Rouv_Manuel.Hotel_Res_Secondaire_FJT_CiteU_EtbSanitaire;
        }

        /// <summary>
        /// Constant maximum for this typology.
        /// </summary>
        public override double GetCep_MaxMoyen()
        {
            return 50;
        }

        /// <summary>
        /// Requires an explicit CE1 (1.8) or CE2 (2.1) and throws for any other category.
        /// </summary>
        public override double GetM_CType(E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                return 1.8;
            }
            else if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
            {
                return 2.1;
            }
            else
            {
                throw new RT2012.Extensions.InputDataException("Vous devez définir la valeur des catégories CE1/CE2 pour le calcul du MCtype maximum moyen.");
            }
        }

        /// <summary>
        /// Same lookup shape as GetM_BGeo with its own values. Null or unlisted zones throw, and
        /// non-CE1 categories take the second table.
        /// </summary>
        public override double GetM_CGeo(String aZoneMeteo, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            double tMCGeo_Proj = 0;
            if (aE_Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1)
            {
                if (aZoneMeteo == "H3")
                    tMCGeo_Proj = 0.8;
                else if (aZoneMeteo == "H2B")
                    tMCGeo_Proj = 1;
                else if (aZoneMeteo == "H2A")
                    tMCGeo_Proj = 1.1;
                else if (aZoneMeteo == "H2C")
                    tMCGeo_Proj = 1;
                else if (aZoneMeteo == "H1B")
                    tMCGeo_Proj = 1.3;
                else if (aZoneMeteo == "H1C")
                    tMCGeo_Proj = 1.2;
                else if (aZoneMeteo == "H1A")
                    tMCGeo_Proj = 1.2;
                else if (aZoneMeteo == "H2D")
                    tMCGeo_Proj = 0.9;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            else
            {
                // Second table. For most zones it repeats or slightly lowers the CE1 value; for
                // example, H1B gives 1.2 here against 1.3 for CE1.
                if (aZoneMeteo == "H3")
                    tMCGeo_Proj = 0.8;
                else if (aZoneMeteo == "H2B")
                    tMCGeo_Proj = 1;
                else if (aZoneMeteo == "H2A")
                    tMCGeo_Proj = 1.1;
                else if (aZoneMeteo == "H2C")
                    tMCGeo_Proj = 0.9;
                else if (aZoneMeteo == "H1B")
                    tMCGeo_Proj = 1.2;
                else if (aZoneMeteo == "H1C")
                    tMCGeo_Proj = 1.1;
                else if (aZoneMeteo == "H1A")
                    tMCGeo_Proj = 1.1;
                else if (aZoneMeteo == "H2D")
                    tMCGeo_Proj = 0.9;
                else
                    throw new RT2012.Extensions.InputDataException("Zone météo inconnue");
            }
            return tMCGeo_Proj;
        }

        /// <summary>
        /// Ignores the category and returns 0, 0.2 or 0.4 by altitude class.
        /// </summary>
        public override double GetM_CAlt(Entree.Eex.E_Classe_Altitude aE_Classe_Altitude, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Entre_0m_et_400m_inclus)
                return 0;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Entre_400m_et_800m_inclus)
                return 0.2;
            else if (aE_Classe_Altitude == Entree.Eex.E_Classe_Altitude.Superieure_a_800m)
                return 0.4;
            else
                throw new RT2012.Extensions.InputDataException("L'altitude rentrée n'est pas reconnue.");
        }

        /// <summary>
        /// Converts each connected network's CO2 content into a band value. Up to 50 gives 0.3, up
        /// to 100 gives 0.2, up to 150 gives 0.1, and above that gives 0. The first matching test
        /// wins, so a boundary value such as 50 goes to the higher modulation, 0.3.
        /// </summary>
        public override double GetM_CGes(RT_Data_Groupe aRT_Data_Groupe)
        {
            double tCout1 = 0;
            double tCout2 = 0;
            double tCout3 = 0;

            // With both networks connected the two band values are averaged. Example: heating at
            // 40 gives 0.3 and cooling at 120 gives 0.1, so the result is 0.2.
            if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur && aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    tCout1 = 0.3;
                else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                    tCout1 = 0.2;
                else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                    tCout1 = 0.1;
                else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    tCout1 = 0;

                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    tCout2 = 0.3;
                else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                    tCout2 = 0.2;
                else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                    tCout2 = 0.1;
                else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    tCout2 = 0;

                tCout3 = (tCout1 + tCout2) / 2;

            }
            else if (aRT_Data_Groupe.Is_Reseau_Ch == E_Is_Reseau_Ch.Zone_raccordee_a_un_reseau_chaleur)
            {
                // Only the heating network is connected, so its band value is used as is.
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 50)
                    tCout3 = 0.3;
                else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 100)
                    tCout3 = 0.2;
                else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch && aRT_Data_Groupe.Contenu_CO2_Reseau_Ch <= 150)
                    tCout3 = 0.1;
                else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Ch)
                    tCout3 = 0;
            }
            else if (aRT_Data_Groupe.Is_Reseau_Fr == E_Is_Reseau_Fr.Zone_raccordee_a_un_reseau_froid)
            {
                // Only the cooling network is connected, so the cooling content is banded alone.
                if (aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 50)
                    tCout3 = 0.3;
                else if (50 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 100)
                    tCout3 = 0.2;
                else if (100 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr && aRT_Data_Groupe.Contenu_CO2_Reseau_Fr <= 150)
                    tCout3 = 0.1;
                else if (150 <= aRT_Data_Groupe.Contenu_CO2_Reseau_Fr)
                    tCout3 = 0;
            }
            else
                tCout3 = 0;

            // A zone on neither network keeps 0.
            return tCout3;
        }

        /// <summary>
        /// No surface modulation of the consumption limit for this typology, whatever the area or
        /// category.
        /// </summary>
        public override double GetM_CSurf(double aMCtype, double aShonRt_Zone, int aNbLogement, E_Categorie_Ce1_Ce2 aE_Categorie_Ce1_Ce2)
        {
            return 0;
        }

        /// <summary>
        /// Fixed surface factor of 1.2.
        /// </summary>
        public override double Get_Coefficient_Multiplicatif_De_Surface()
        {
            return 1.2;
        }
    }
}
